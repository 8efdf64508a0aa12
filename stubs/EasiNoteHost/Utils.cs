// Stands in for the host application: its log and its language strings.
using System;
using System.Diagnostics;
using System.Windows;

namespace Sytazo.EasiNote.Utils
{
    public static class Log
    {
        public static void Error(Exception exception)
        {
            Trace.TraceError(exception.ToString());
        }

        public static void Info(string message)
        {
            Trace.TraceInformation(message);
        }
    }

    public static class Lang
    {
        // Looks the key up in the application's resources; an unknown key is shown as it is.
        public static string Get(string key)
        {
            return Application.Current?.TryFindResource(key) as string ?? key;
        }
    }
}
