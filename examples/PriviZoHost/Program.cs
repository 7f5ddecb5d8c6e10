using System;
using System.IO;
using System.Windows.Forms;
using PriviZo.Mobile.iPhone;
using PriviZo.Windows.Forms;

namespace PriviZoHost
{
    /// <summary>
    /// Does the host's part and no more: makes the phone (the folder named by PRIVIZO_PHONE_ROOT)
    /// and the screen texts (en_US.txt), then runs the verb: PriviZoHost verb [arguments].
    /// </summary>
    static class Program
    {
        public static readonly iPhoneInterface Phone = new iPhoneInterface();
        public static readonly ResourceInterface Resource = new ResourceInterface(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "en_US.txt"));

        [STAThread]
        static int Main(string[] args)
        {
            Application.EnableVisualStyles();
            switch (args.Length > 0 ? args[0].ToLower() : "")
            {
                case "schedule": ScheduleExample.Run(args); break;
                case "rss": RssExample.Run(args); break;
                case "record": RecordExample.Run(args); break;
                case "upload": UploadExample.Run(args); break;
                case "controls": ControlsExample.Run(args); break;
                case "morecontrols": MoreControlsExample.Run(args); break;
                case "sync": SyncExample.Run(args); break;
                default:
                    Console.Error.WriteLine("usage: PriviZoHost rss|record|controls|morecontrols|schedule|upload|sync [arguments]");
                    return 1;
            }
            return 0;
        }
    }
}
