using System;
using iPhoneImportSyncGuide;

namespace PriviZoHost
{
    /// <summary>
    /// The `sync` verb: the import guide's eight items copy and read the phone's databases and
    /// plists into a work folder, printing the progress lines.
    /// PriviZoHost sync FROM TO (FROM: a folder holding the phone's /var/mobile; TO: the work folder)
    /// </summary>
    static class SyncExample
    {
        public static void Run(string[] args)
        {
            string from = args[1], to = args[2];
            SyncManager manager = new SyncManager(to);
            manager.SyncList.Add(new NoteSync(from, to));
            manager.SyncList.Add(new CalendarSync(from, to));
            manager.SyncList.Add(new ContactSync(from, to));
            manager.SyncList.Add(new SMSSync(from, to));
            manager.SyncList.Add(new CallHistorySync(from, to));
            manager.SyncList.Add(new ClockSync(from, to));
            manager.SyncList.Add(new ApplicationsSync(from, to));
            manager.SyncList.Add(new BooksSync(from, to));
            manager.SyncMainProgress += (s, e) => Console.WriteLine("[{0}/{1}] {2}", e.Step, e.Total, e.Text);
            manager.SyncSubProgress += (s, e) => Console.WriteLine("    {0}/{1} {2}", e.Step, e.Total, e.Text);
            manager.SyncSubCompleted += (s, e) => Console.WriteLine("  {0} done{1}", s.GetType().Name, e.LastErr == null ? "" : ": " + e.LastErr.Message);
            manager.SyncMainCompleted += (s, e) => Console.WriteLine("Import finished{0}", e.IsCancel ? " (cancelled)" : "");
            manager.Import();
        }
    }
}
