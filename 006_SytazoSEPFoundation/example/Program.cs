/*
 * Drives the library once, end to end, against a cloud resource site. Main builds a MEF catalog of
 * the library and this assembly, so ConsoleLoginUIProvider below is the exported login dialog, and
 * installs it as the ServiceLocator before SEPService is used. Then it logs in, loads the category
 * metadata, prints a chapter tree, lists public resources, and uploads and downloads a temp file.
 * A failed step prints a message and exits with 1.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Configuration;
using System.IO;
using System.Linq;
using Microsoft.Practices.ServiceLocation;
using Sytazo.SEP.Foundation.CloudResource;
using Sytazo.SEP.Foundation.CloudResource.Models_;
using Sytazo.SEP.Foundation.CloudResource.Request_;
using Sytazo.SEP.Foundation.CloudResource.Response_;
using Sytazo.SEP.Foundation.Services;

namespace Sytazo.SEP.Foundation.Example
{
    /// <summary>
    /// Logs in to the cloud resource site, lists what it holds, uploads a file and downloads it again.
    /// Usage: SytazoSEPFoundationExample.exe [site address, e.g. 127.0.0.1:8080]
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            var catalog = new AggregateCatalog(new AssemblyCatalog(typeof(SEPService).Assembly), new AssemblyCatalog(typeof(Program).Assembly));
            var locator = new MefServiceLocator(new CompositionContainer(catalog));
            ServiceLocator.SetLocatorProvider(() => locator);

            var account = SEPService.AccountService;
            account.Cache.WebAddress = args.Length > 0 ? args[0] : ConfigurationManager.AppSettings["SiteAddress"];
            // As the tests show, LoadCache restores a login remembered from an earlier run, after
            // which Login needs no dialog.
            account.LoadCache();
            // Without a restored login, Login may show ConsoleLoginUIProvider; a false result ends
            // the run.
            if (!account.Login())
            {
                Console.WriteLine("Not logged in.");
                return 1;
            }
            Console.WriteLine("Logged in to {0} as {1}", account.WebAddress, account.CurrentUser.UserName);

            var cloud = SEPService.CloudResourceService;
            if (!cloud.LoadMetadata(new GetMetadataRequest()).Succeed) return Fail("Metadata");
            Print("Stages", cloud.ResourceStages);
            Print("Grades", cloud.ResourceGrades);
            Print("Subjects", cloud.ResourceSubjects);
            Print("Versions", cloud.ResourceVersions);
            foreach (var item in cloud.TeachingProcessItems)
                Console.WriteLine("Teaching process: {0} / {1}", item, item.Chapter.Name);

            // Index 0 of each list is taken, so every category list needs at least one item. Their
            // Values, not Names, go into the request.
            var chapters = cloud.GetResponseChapter(new GetResourceChapterRequest(cloud.ResourceStages[0].Value,
                cloud.ResourceGrades[0].Value, cloud.ResourceSubjects[0].Value, cloud.ResourceVersions[0].Value));
            if (!chapters.Succeed) return Fail("Chapters");
            Console.WriteLine("Chapters:");
            PrintChapters(chapters.Nodes, "  ");

            // TotalCount counts every match, while Items holds only the requested page, so fewer
            // items than the count may print.
            var resources = cloud.GetResources(new GetResourcesRequest(ResourceType.All, ResourceRange.Public));
            if (!resources.Succeed) return Fail("Resources");
            Console.WriteLine("Public resources ({0}):", resources.Resources.TotalCount);
            foreach (var item in resources.Resources.Items)
                Console.WriteLine("  {0} {1} ({2}, {3} bytes)", item.Id, item.Name, item.Type, item.Size);

            // Ticks make the file name unique per run, which lets the keyword search below find
            // this upload alone.
            var upload = Path.Combine(Path.GetTempPath(), "sep-example-" + DateTime.Now.Ticks + ".txt");
            File.WriteAllText(upload, "Uploaded by the example at " + DateTime.Now);
            if (!cloud.UploadResource(new UploadResourceRequest(upload, ResourceType.Document)).Succeed) return Fail("Upload");
            Console.WriteLine("Uploaded " + upload);

            // UploadResourceRequest named the resource after the file name without extension, so
            // that name is the keyword; the first match is taken.
            var mine = cloud.GetResources(new GetResourcesRequest(ResourceType.Document, ResourceRange.Personal)
            {
                KeyWords = Path.GetFileNameWithoutExtension(upload)
            });
            if (!mine.Succeed || mine.Resources.Items.Count == 0) return Fail("Listing the upload");
            var uploaded = mine.Resources.Items[0];
            var download = new DownloadResourceRequest(uploaded.Id, uploaded.Type) { SavePath = upload + ".download" };
            if (!cloud.DownloadResource(download).Succeed) return Fail("Download");
            Console.WriteLine("Downloaded {0} to {1}: {2}", uploaded.Id, download.SavePath, File.ReadAllText(download.SavePath));
            return 0;
        }

        private static void Print(string title, IEnumerable<ResourceInfo> items)
        {
            Console.WriteLine("{0}: {1}", title, string.Join(", ", items.Select(i => i.Name + " [" + i.Value + "]")));
        }

        /// <summary>
        /// Walks the tree depth first, with two more spaces of indent per level. Leaves are
        /// expected to carry an empty Children list.
        /// </summary>
        private static void PrintChapters(IEnumerable<ResourceChapterNode> nodes, string indent)
        {
            foreach (var node in nodes)
            {
                Console.WriteLine(indent + node.Name);
                PrintChapters(node.Children, indent + "  ");
            }
        }

        private static int Fail(string step)
        {
            Console.WriteLine(step + " failed.");
            return 1;
        }
    }

    /// <summary>
    /// The login dialog the host hands in: asks for account and password on the console.
    /// </summary>
    [Export(typeof(ILoginUIProvider))]
    public class ConsoleLoginUIProvider : ILoginUIProvider
    {
        public void ShowDialog(IAccountService accountService, object owner)
        {
            // At most three tries. The loop rechecks IsLogged, so a successful SingleLogin ends
            // it, and a wrong one prints a message and asks again.
            for (var tries = 0; tries < 3 && !accountService.IsLogged; tries++)
            {
                Console.Write("Account: ");
                var userId = Console.ReadLine();
                Console.Write("Password: ");
                var password = Console.ReadLine();
                // ReadLine gives null at the end of input, and then the dialog returns without a
                // login.
                if (userId == null || password == null) return;
                if (!accountService.SingleLogin(userId, password)) Console.WriteLine("Wrong account or password.");
            }
        }
    }
}
