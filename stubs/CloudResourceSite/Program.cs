// Stand-in for the cloud resource site: starts Site on 127.0.0.1 at the port given as the first
// argument, or else by the Port setting in CloudResourceSite.exe.config.
using System;
using System.Configuration;
using System.IO;
using System.Threading;

namespace CloudResourceSite
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            var settings = ConfigurationManager.AppSettings;
            var port = int.Parse(args.Length > 0 ? args[0] : settings["Port"] ?? "8080");
            var dataFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, settings["DataFile"] ?? "data.json");
            var site = new Site(dataFile, settings["SignKey"] ?? "YOUR_SIGN_KEY");
            Console.WriteLine("Cloud resource site at " + site.Start(port) + " (Ctrl+C stops it)");
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
