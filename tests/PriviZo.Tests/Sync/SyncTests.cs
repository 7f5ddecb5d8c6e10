/*
 * Runs the import of eight kinds of phone data through SyncManager, against SQLite databases and
 * plist files built in a fresh temp folder. Phone lays out each source at its phone-relative path,
 * and Manager registers one SyncInterface per kind in a fixed order. Import walks those items,
 * raising a main progress event per item, a sub progress event per record and completion events,
 * and copies the sources into a separate work folder. Calendar builds a calendar database from
 * Dec1-based times, recurrences and alarms, which the calendar tests read back. Other tests check
 * the events and results produced by cancelling from a progress handler and by a missing source
 * folder.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Drawing;
using System.IO;
using iPhoneImportSyncGuide;
using Xunit;

namespace PriviZo.Tests.Sync
{
    public class SyncTests
    {
        // 281318400 s after 2001-01-01 UTC is 2009-12-01 00:00 UTC.
        const long Dec1 = 281318400;

        static string NewFolder()
        {
            // Each call gives a new folder under the temp path.
            string folder = Path.Combine(Path.GetTempPath(), "sync-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>
        /// Creates the database file and its folders, then runs sql, which holds several
        /// semicolon-separated statements.
        /// </summary>
        static void Db(string root, string rel, string sql)
        {
            string file = Path.Combine(root, rel);
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + file + ";Version=3"))
            {
                conn.Open();
                Util.ExecuteNoneQuery(conn, sql);
            }
        }

        static void Write(string root, string rel, string text)
        {
            string file = Path.Combine(root, rel);
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.WriteAllText(file, text);
        }

        static string Calendar(string root)
        {
            // One calendar, Home, that is read-only, #FF0000 and displayed by colour, with three
            // events. Dentist is floating and lasts 3600 s (one hour). Standup is zoned and runs
            // from Dec1 + 7200 to Dec1 + 9000. Rent is all-day and starts and ends at Dec1 + 9000.
            // Standup and Rent each get a recurrence, and Dentist gets two alarms.
            Db(root, "Library/Calendar/Calendar.sqlitedb",
                "CREATE TABLE Calendar(ROWID INTEGER PRIMARY KEY, title, store_id, read_only, color, hidden, color_is_display);" +
                "CREATE TABLE Event(ROWID INTEGER PRIMARY KEY, summary, location, description, start_date, start_tz, end_date, all_day, calendar_id, orig_event_id, orig_start_date);" +
                "CREATE TABLE Recurrence(ROWID INTEGER PRIMARY KEY, frequency, interval, week_start, count, end_date, specifier, by_month_months, event_id);" +
                "CREATE TABLE Alarm(ROWID INTEGER PRIMARY KEY, trigger, event_id);" +
                "INSERT INTO Calendar VALUES(1, 'Home', 1, 1, '#FF0000', 0, 1);" +
                "INSERT INTO Event VALUES(1, 'Dentist', 'Main St', '', " + Dec1 + ", '_float', " + (Dec1 + 3600) + ", 0, 1, 0, 0);" +
                "INSERT INTO Event VALUES(2, 'Standup', '', '', " + (Dec1 + 7200) + ", 'Europe/Berlin', " + (Dec1 + 9000) + ", 0, 1, 0, 0);" +
                "INSERT INTO Event VALUES(3, 'Rent', '', '', " + (Dec1 + 9000) + ", '_float', " + (Dec1 + 9000) + ", 1, 1, 0, 0);" +
                "INSERT INTO Recurrence VALUES(1, 2, 2, 1, 0, NULL, '', 0, 2);" +
                "INSERT INTO Recurrence VALUES(2, 3, 1, 1, 6, NULL, '', 0, 3);" +
                "INSERT INTO Alarm VALUES(1, -900, 1), (2, -300, 1);");
            return Path.Combine(root, "Library/Calendar/Calendar.sqlitedb");
        }

        /// <summary>
        /// Builds each source at the phone-relative path its sync item reads. Each holds one
        /// record, except the notes (two) and the calendar (three events).
        /// </summary>
        static string Phone()
        {
            string root = NewFolder();
            Db(root, "Library/Notes/notes.db", "CREATE TABLE Note(ROWID INTEGER PRIMARY KEY, title); INSERT INTO Note(title) VALUES('Shopping'), ('Ideas');");
            Calendar(root);
            Db(root, "Library/AddressBook/AddressBook.sqlitedb", "CREATE TABLE ABPerson(ROWID INTEGER PRIMARY KEY, First, Last); INSERT INTO ABPerson(First, Last) VALUES('Anna', 'Berg');");
            Db(root, "Library/AddressBook/AddressBookImages.sqlitedb", "CREATE TABLE ABFullSizeImage(record_id, data);");
            Db(root, "Library/SMS/sms.db", "CREATE TABLE message(ROWID INTEGER PRIMARY KEY, address, text); INSERT INTO message(address, text) VALUES('+4912345', 'Hi');");
            Db(root, "Library/CallHistory/call_history.db", "CREATE TABLE call(ROWID INTEGER PRIMARY KEY, address); INSERT INTO call(address) VALUES('+4967890');");
            Write(root, "Library/Preferences/com.apple.mobiletimer.plist", "<?xml version=\"1.0\"?><plist version=\"1.0\"><dict><key>alarms</key><array><dict><key>title</key><string>Wake up</string></dict></array></dict></plist>");
            Write(root, "Applications/0A1B/Maps.app/Info.plist", "<plist version=\"1.0\"><dict/></plist>");
            Write(root, "Applications/iBooks/Documents/Alice.epub", "epub");
            Write(root, "Applications/iBooks/Documents/Library/Caches/com.apple.iBooks/History.plist", "<plist version=\"1.0\"><dict/></plist>");
            Db(root, "Applications/iBooks/Documents/BKUserDatabase.sqlite", "CREATE TABLE ZBKBOOKINFO(ZBOOKTITLE);");
            return root;
        }

        static SyncManager Manager(string phone, string work)
        {
            SyncManager manager = new SyncManager(work);
            // The order of SyncList is the order in which Import runs the items and numbers the
            // main steps 1 to 8.
            manager.SyncList.AddRange(new SyncInterface[] {
                new NoteSync(phone, work), new CalendarSync(phone, work), new ContactSync(phone, work), new SMSSync(phone, work),
                new CallHistorySync(phone, work), new ClockSync(phone, work), new ApplicationsSync(phone, work), new BooksSync(phone, work) });
            return manager;
        }

        [Fact]
        public void ImportRunsTheEightItemsIntoTheWorkFolder()
        {
            string work = NewFolder();
            SyncManager manager = Manager(Phone(), work);
            List<string> lines = new List<string>();
            SyncCompletedEventArgs done = null;
            manager.SyncMainProgress += (s, e) => lines.Add("main " + e.Step + "/" + e.Total + " " + e.Text);
            manager.SyncSubProgress += (s, e) => lines.Add(e.Step + "/" + e.Total + " " + e.Text);
            manager.SyncSubCompleted += (s, e) => lines.Add("done " + s.GetType().Name + " " + e.LastErr);
            manager.SyncMainCompleted += (s, e) => done = e;
            manager.Import();

            // Each item opens with a main step i/8 named after its class, then one sub step per
            // record, then a completion whose LastErr adds nothing to the line. Calendar records
            // read as calendar: event.
            Assert.Equal(new[] {
                "main 1/8 NoteSync", "1/2 Shopping", "2/2 Ideas", "done NoteSync ",
                "main 2/8 CalendarSync", "1/3 Home: Dentist", "2/3 Home: Standup", "3/3 Home: Rent", "done CalendarSync ",
                "main 3/8 ContactSync", "1/1 Anna Berg", "done ContactSync ",
                "main 4/8 SMSSync", "1/1 +4912345", "done SMSSync ",
                "main 5/8 CallHistorySync", "1/1 +4967890", "done CallHistorySync ",
                "main 6/8 ClockSync", "1/1 Wake up", "done ClockSync ",
                "main 7/8 ApplicationsSync", "1/1 Maps", "done ApplicationsSync ",
                "main 8/8 BooksSync", "1/1 Alice.epub", "done BooksSync " }, lines);
            Assert.False(done.IsCancel);
            // Sources land in the work folder by file name; the app keeps its .app folder.
            foreach (string copy in new[] { "notes.db", "Calendar.sqlitedb", "AddressBook.sqlitedb", "AddressBookImages.sqlitedb", "sms.db", "call_history.db",
                "com.apple.mobiletimer.plist", "Maps.app/Info.plist", "Alice.epub", "History.plist", "BKUserDatabase.sqlite" })
                Assert.True(File.Exists(Path.Combine(work, copy)), copy);
            // The calendar import also writes Calendar.cache, a serialised list of calendars with
            // their events.
            List<CalendarEntity> cache = Util.Deserialize<List<CalendarEntity>>(Path.Combine(work, "Calendar.cache"));
            Assert.Equal("Home", cache[0].Title);
            // #FF0000 is read as ARGB red 255, green 0, blue 0.
            Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), cache[0].Color.ToArgb());
            Assert.Equal(new[] { "Dentist", "Standup", "Rent" }, cache[0].EventList.ConvertAll(e => e.Name));
        }

        [Fact]
        public void CancelStopsTheRun()
        {
            string work = NewFolder();
            SyncManager manager = Manager(Phone(), work);
            List<string> started = new List<string>();
            SyncCompletedEventArgs sub = null, main = null;
            manager.SyncMainProgress += (s, e) => started.Add(e.Text);
            // Cancelling the first sub step ends the whole run, so no later item starts.
            manager.SyncSubProgress += (s, e) => e.Cancel = true;
            manager.SyncSubCompleted += (s, e) => sub = e;
            manager.SyncMainCompleted += (s, e) => main = e;
            manager.Import();
            Assert.Equal(new[] { "NoteSync" }, started);
            Assert.True(sub.IsCancel);
            Assert.True(main.IsCancel);

            CalendarSync calendar = new CalendarSync(Phone(), work);
            calendar.SyncProgress += (s, e) => e.Cancel = true;
            // A cancelled Import returns false and writes no cache.
            Assert.False(calendar.Import());
            Assert.False(File.Exists(Path.Combine(work, "Calendar.cache")));
        }

        [Fact]
        public void MissingSourceReportsItsError()
        {
            // An empty phone folder, so every source is missing.
            string empty = NewFolder();
            foreach (SyncInterface item in Manager(empty, NewFolder()).SyncList)
            {
                List<SyncCompletedEventArgs> done = new List<SyncCompletedEventArgs>();
                item.SyncCompleted += (s, e) => done.Add(e);
                // Each item fails, raises SyncCompleted exactly once with an error, and is not
                // marked as cancelled.
                Assert.False(item.Import());
                Assert.Single(done);
                Assert.NotNull(done[0].LastErr);
                Assert.False(done[0].IsCancel);
            }
        }

        [Fact]
        public void CalendarReadsRepeatAlarmAndTimes()
        {
            List<CalendarEntity> calendars;
            using (CalendarDB db = new CalendarDB(Calendar(NewFolder()), 312))
                calendars = db.GetCalendars();
            CalendarEntity home = calendars[0];
            // Taken from read_only 1 and color_is_display 1.
            Assert.True(home.ReadOnly);
            Assert.True(home.ColorDisplay);
            CalendarEventEntity dentist = home.EventList[0], standup = home.EventList[1], rent = home.EventList[2];

            Assert.Equal(RepeatTypes.None, dentist.Repeat);
            Assert.True(dentist.Alert);
            // Alarm triggers are seconds before the start: -900 gives 15 minutes for the alert and
            // -300 gives 5 for the re-alert.
            Assert.Equal(15, dentist.AlertBefore);
            Assert.Equal(5, dentist.ReAlertBefore);
            // With no alarm rows, Alert is false and AlertBefore is -1.
            Assert.False(standup.Alert);
            Assert.Equal(-1, standup.AlertBefore);
            // Frequency 2, interval 2, count 0 and no end date are read as every two weeks,
            // forever.
            Assert.Equal(RepeatTypes.Every2Weeks, standup.Repeat);
            Assert.True(standup.RepeatForever);
            Assert.Equal(RepeatTypes.EveryMonth, rent.Repeat);
            // Frequency 3, interval 1 and count 6 are read as monthly, six times.
            Assert.Equal(6, rent.RepeatCount);
            Assert.False(rent.RepeatForever);
            Assert.True(rent.IsAllDay);

            // A "_float" time stays wall-clock; a zoned one is moved from UTC into local time.
            Assert.Equal(new DateTime(2009, 12, 1, 0, 0, 0), dentist.Start);
            // End is Dec1 + 3600, one hour after the start.
            Assert.Equal(new DateTime(2009, 12, 1, 1, 0, 0), dentist.End);
            // Dec1 + 7200 is two hours past midnight UTC, converted with ToLocalTime.
            Assert.Equal(new DateTime(2009, 12, 1, 2, 0, 0, DateTimeKind.Utc).ToLocalTime(), standup.Start);
        }
    }
}
