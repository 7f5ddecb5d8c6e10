using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using PriviZo.Windows.Forms;

namespace PriviZoHost
{
    /// <summary>
    /// Loads the news plug-in as the shell would: its internal entry is built with the phone and
    /// the texts, starts its background check, and opens its window through ndFunInterface.
    /// </summary>
    static class RssExample
    {
        public static void Run(string[] args)
        {
            Assembly plugin = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RssNews.dll"));
            Type entryType = plugin.GetType("PriviZo.Functions.RssNews.RssNews_Entry", true);
            ndFunInterface entry = (ndFunInterface)Activator.CreateInstance(entryType, Program.Phone, Program.Resource);
            if (entry.CheckiPhoneConnected && !Program.Phone.IsConnected)
            {
                Console.Error.WriteLine("No phone: PRIVIZO_PHONE_ROOT must name an existing folder.");
                return;
            }
            entryType.GetMethod("BeginCheck").Invoke(entry, null);
            // "rss cleanlinks": the shell's call that drops rss.db rows whose news file is gone.
            if (args.Length > 1 && args[1] == "cleanlinks")
            {
                Console.WriteLine("DeleteRssDBEmptyLink: " + entryType.GetMethod("DeleteRssDBEmptyLink").Invoke(entry, null));
                return;
            }
            Form form = entry.OpenTargetForm();
            if (!form.IsDisposed && !entry.Model)
                Application.Run(form);
        }
    }
}
