// Stand-in for InfoCollectionService of the Sytazo.UserInfo library (usage recording):
// it only writes each recorded event to the trace listeners.
using System.Diagnostics;

namespace Sytazo.UserInfo
{
    public static class InfoCollectionService
    {
        public static void Record(string name)
        {
            Trace.WriteLine("InfoCollection: " + name);
        }
    }
}
