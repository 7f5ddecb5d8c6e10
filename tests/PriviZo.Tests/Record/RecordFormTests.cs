/*
 * Drives RecordForm through whole sessions against a phone folder built under a unique temp root.
 * The constructor writes SQLite databases and audio files through Local, creates the form, shows
 * it and pumps messages so it can fill its lists. Tests then reach private fields and handlers by
 * reflection (Field, Call) rather than by clicking, and use Answer to reply to the modal message
 * boxes those handlers raise. xUnit builds a new instance for each test, so every test starts from
 * the same four memo rows and four SpeakEasy rows. Dispose removes the root, the form and the
 * environment variable.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using PriviZo.Functions.Record;
using PriviZo.Functions.Record.Entity;
using PriviZo.Mobile.iPhone;
using PriviZo.SDK.Utility;
using PriviZo.Windows.Controls;
using PriviZo.Windows.Forms;
using Xunit;

namespace PriviZo.Tests.Record
{
    /// <summary>
    /// RecordForm opened as PriviZoHost opens it, on a phone folder made here: the Voice Memos
    /// database, the Speak Easy database of the PXL install and of an App Store install, and
    /// their audio files.
    /// </summary>
    public class RecordFormTests : IDisposable
    {
        /// <summary>
        /// Static and read once, so the dates written into the memo file names and the dates the
        /// assertions rebuild from Now are the same instant.
        /// </summary>
        static readonly DateTime Now = DateTime.Now;
        readonly string root = Path.Combine(Path.GetTempPath(), "recphone" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Phone path of the Documents folder of the app-store install. The delete test uses it for
        /// its row count and file checks.
        /// </summary>
        readonly string ipaDocs;
        readonly iPhoneInterface phone;
        readonly RecordForm form;

        public RecordFormTests()
        {
            // Set before the iPhoneInterface and the form are created. The tests write every file
            // under root and expect the form to find it through the phone paths that CommonPath
            // hands out.
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_ROOT", root);
            phone = new iPhoneInterface();
            CommonPath cp = phone.CommonPath;
            string memos = Path.GetDirectoryName(cp.VoiceMemos_DB) + "/";
            // Four recordings: row 1 has label preset 1 and no custom label, row 2 has a custom
            // label holding a slash, row 3 is three years old with zero duration, and row 4 has
            // duration -1. The first test expects only three of them to be listed, row 4 left out,
            // and preset 1 shown as "Podcast".
            Db(cp.VoiceMemos_DB, "create table ZRECORDING(Z_PK integer primary key, ZLABELPRESET integer, ZDURATION real, ZPATH text, ZCUSTOMLABEL text)",
                "insert into ZRECORDING values(@p0,@p1,@p2,@p3,@p4)",
                Memo(1, 1, 5, Now, null, 3000), Memo(2, 0, 65, Now.AddDays(-1), "Trip/Paris", 100),
                Memo(3, 0, 0, Now.AddYears(-3), null, 1153434), Memo(4, 0, -1, Now.AddDays(-2), null, 10));
            // The same schema serves both SpeakEasy databases. The insert fixes comments,
            // playCount, location and image, so @p0 to @p6 match the seven values Speak returns.
            const string seSchema = "create table recordings(pk integer primary key, title text, audioFileName text, size text, category text, comments text, length real, playCount integer, createdDate real, location integer, image blob)";
            const string seInsert = "insert into recordings values(@p0,@p1,@p2,@p3,@p4,'',@p5,0,@p6,0,null)";
            // The PXL database gets a titled row and an untitled one; the first test expects only
            // "Hello" from it.
            Db(cp.Pxl_SpeakEasy_DB, seSchema, seInsert, Speak(cp.Pxl_SpeakEasy_Folder, 1, "Hello", "12 KB", 3.2, 800), Speak(cp.Pxl_SpeakEasy_Folder, 2, "", "1 KB", 2, 80));
            ipaDocs = cp.IPA_Folder + "0A1B-SPEAK/Documents/";
            // A second app folder with no database, beside the one that has speakeasydb.sql; only
            // the rows of the latter are expected in the list.
            Directory.CreateDirectory(Local(cp.IPA_Folder + "0C2D-OTHER/Documents"));
            Db(ipaDocs + "speakeasydb.sql", seSchema, seInsert, Speak(ipaDocs, 7, "Remote", "1 KB", 0.4, 90), Speak(ipaDocs, 8, "Remote2", "5 KB", 9, 500));
            // The language file is resolved by walking up from the test output folder.
            form = new RecordForm(phone, new ResourceInterface(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../examples/PriviZoHost/en_US.txt")));
            // Show followed by a 600 ms pump lets the form handle its load messages before any
            // test reads the lists.
            form.Show();
            Pump(600);
        }

        public void Dispose()
        {
            // A test may already have closed the form, so it is disposed only if still alive. The
            // temp tree is then removed and the variable cleared, so the next instance sets its
            // own root.
            if (!form.IsDisposed) form.Dispose();
            Directory.Delete(root, true);
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_ROOT", null);
        }

        /// <summary>
        /// Joins by plain concatenation onto root, which has no trailing separator. phonePath must
        /// therefore start with a separator for the result to land inside root.
        /// </summary>
        string Local(string phonePath) { return root + phonePath; }

        /// <summary>
        /// Writes a zero-filled file of size bytes, named after date as yyyyMMdd HHmmss.m4a, next
        /// to the memos database. It returns the row in ZRECORDING column order, with ZPATH set to
        /// that phone path. The size is what the list shows: 3000 bytes appear as 2.93 KB.
        /// </summary>
        object[] Memo(int pk, int preset, double duration, DateTime date, string label, int size)
        {
            string path = Path.GetDirectoryName(phone.CommonPath.VoiceMemos_DB) + "/" + date.ToString("yyyyMMdd HHmmss") + ".m4a";
            Directory.CreateDirectory(Path.GetDirectoryName(Local(path)));
            File.WriteAllBytes(Local(path), new byte[size]);
            return new object[] { pk, preset, duration, path, label };
        }

        /// <summary>
        /// Writes a{pk}.caf of the given length and returns the row. audioFileName is stored
        /// without the extension, while the form's Path ends in .caf. createdDate is Now minus pk
        /// minutes in phone time, which gives each row its own creation time.
        /// </summary>
        object[] Speak(string folder, int pk, string title, string size, double length, int bytes)
        {
            Directory.CreateDirectory(Local(folder));
            File.WriteAllBytes(Local(folder + "a" + pk + ".caf"), new byte[bytes]);
            return new object[] { pk, title, "a" + pk, size, "Work", length, Common.GetPhoneTime(Now.AddMinutes(-pk)) };
        }

        void Db(string phonePath, string schema, string insert, params object[][] rows)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Local(phonePath)));
            using (var conn = new SQLiteConnection("Data Source=" + Local(phonePath) + ";Version=3"))
            {
                conn.Open();
                new SQLiteCommand(schema, conn).ExecuteNonQuery();
                foreach (object[] row in rows)
                {
                    var cmd = new SQLiteCommand(insert, conn);
                    for (int i = 0; i < row.Length; i++) cmd.Parameters.AddWithValue("@p" + i, row[i]);
                    cmd.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Counts the rows in table of the local copy of a phone database. The table name is pasted
        /// into the SQL, so it must be a plain identifier.
        /// </summary>
        long Rows(string phonePath, string table)
        {
            using (var conn = new SQLiteConnection("Data Source=" + Local(phonePath) + ";Version=3"))
            {
                conn.Open();
                return (long)new SQLiteCommand("select count(*) from " + table, conn).ExecuteScalar();
            }
        }

        /// <summary>
        /// Processes window messages on the calling thread for ms milliseconds, sleeping 10 ms
        /// between passes, so timers and queued UI work run while a test waits.
        /// </summary>
        static void Pump(int ms)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            while (DateTime.Now < end) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
        }

        /// <summary>Answers the next message box with the result; the list gets its text.</summary>
        static List<string> Answer(DialogResult result)
        {
            var seen = new List<string>();
            // A Windows Forms timer ticks on the UI thread, so it keeps firing inside the message
            // loop of a modal box opened by the handler the test calls next. For that reason
            // Answer must be called before that handler.
            var timer = new Timer { Interval = 100 };
            timer.Tick += delegate
            {
                Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "MessageBoxForm" && f.Visible);
                if (box == null) return;
                // Stopped at the first visible box found, so one Answer call replies to a single
                // box; a second box raised in the same call would stay open.
                timer.Stop();
                seen.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                // Setting DialogResult on a form shown modally closes it, and the handler resumes
                // with that result.
                box.DialogResult = result;
            };
            timer.Start();
            // The list is empty on return and is filled only when the timer finds a box, so
            // callers read it after the handler call.
            return seen;
        }

        /// <summary>
        /// Reads a private instance field of the form by name. A wrong name makes GetField return
        /// null, and the GetValue call then throws.
        /// </summary>
        T Field<T>(string name) { return (T)typeof(RecordForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form); }

        object Call(string name, params object[] args)
        {
            // Takes the first non-public instance method with this name and argument count, so
            // overloads that differ only in parameter types cannot be told apart.
            MethodInfo method = typeof(RecordForm).GetMethods(BindingFlags.NonPublic | BindingFlags.Instance).First(m => m.Name == name && m.GetParameters().Length == args.Length);
            // A generic method definition is closed over the runtime type of the first argument.
            // Invoke also writes any ref results back into args.
            return (method.IsGenericMethodDefinition ? method.MakeGenericMethod(args[0].GetType()) : method).Invoke(form, args);
        }

        ListView Memos { get { return Field<ListView>("lvVoiceMemos"); } }
        ListView Speaks { get { return Field<ListView>("lvSpeakEasy"); } }
        /// <summary>
        /// Status text on the right of the form's layout container, in the form "n item(s)".
        /// </summary>
        string Counter { get { return Field<ndLayoutContainer>("ndLayoutContainer").ndStatusRight; } }

        void ShowSpeakEasy()
        {
            // Ticking the SpeakEasy tree node switches the right pane, and the short pump lets the
            // switch take effect before the lists are read.
            Field<ndTreeView>("ndLeftTree").Nodes["SpeakEasy"].Checked = true;
            Pump(50);
        }

        /// <summary>
        /// Text of one column for every item, in display order; column 0 is the item text itself.
        /// </summary>
        static string[] Column(ListView lv, int col) { return lv.Items.Cast<ListViewItem>().Select(i => i.SubItems[col].Text).ToArray(); }

        [Fact]
        public void OpensWithTreeAndGroupedMemos_SwitchesToBothSpeakEasyInstalls_SortsSizeByValue()
        {
            ndTreeView tree = Field<ndTreeView>("ndLeftTree");
            Assert.Equal("Voice Memos", tree.Nodes["Recorder"].ChildNodes["VoiceMemos"].Text);
            Assert.Equal("Speak Easy", tree.Nodes["Recorder"].ChildNodes["SpeakEasy"].Text);
            Assert.True(Memos.Visible);
            // Each listed memo falls into the group named for its date: today, yestoday, or the
            // year for the three-year-old memo. The duration -1 memo is absent.
            Assert.Equal(new[] { "today", "yestoday", (Now.Year - 3).ToString() }, Memos.Items.Cast<ListViewItem>().Select(i => i.Group.Name));
            // Preset 1 with no custom label shows "Podcast"; row 3 has neither and shows an empty
            // label.
            Assert.Equal(new[] { "Podcast", "Trip/Paris", "" }, Column(Memos, 3));
            Assert.Equal("3 item(s)", Counter);
            Assert.Equal("Size", Memos.Columns["filesize"].Text);

            // Sorting on column 2 compares byte counts, not text. The counts are 100, then 3000
            // (3000 / 1024 = 2.93 KB), then 1153434 (1153434 / 1048576 = 1.10 MB). A text sort
            // would put "1.10 MB" first.
            Call("lvVoiceMemos_ColumnClick", Memos, new ColumnClickEventArgs(2));
            Assert.Equal(new[] { "100 Bytes", "2.93 KB", "1.10 MB" }, Column(Memos, 2));

            ShowSpeakEasy();
            Assert.True(Speaks.Visible && !Memos.Visible);
            // Rows of the PXL install come before those of the app-store install, and the untitled
            // PXL row is not listed.
            Assert.Equal(new[] { "Hello", "Remote", "Remote2" }, Column(Speaks, 0));
            Assert.Equal("3 item(s)", Counter);
            // Path joins the install folder with audioFileName plus .caf.
            Assert.Equal(phone.CommonPath.Pxl_SpeakEasy_Folder + "a1.caf", ((SpeakEasy)Speaks.Items[0].Tag).Path);
        }

        [Fact]
        public void DateGroups_LastWeek()
        {
            // Maps DayOfWeek, where Sunday is 0, to Monday 1 through Sunday 7 using ((d + 6) % 7)
            // + 1. For example, Wednesday 3 gives 3 and Sunday 0 gives 7.
            int weekDay = ((int)Now.DayOfWeek + 6) % 7 + 1;
            // Going back weekDay days reaches last Sunday, and 6 more days reach Monday of last
            // week; on a Wednesday that is 9 days back. Passing the array itself as the params
            // argument lets the test read back the same ListViewItem.
            object[] args = { Now.AddDays(-(6 + weekDay)), Memos, new ListViewItem() };
            Call("GroupItemByCreateDate", args);
            Assert.Equal("lastWeek", ((ListViewItem)args[2]).Group.Name);
        }

        [Fact]
        public void DoubleClickFetchesToTemp_ZeroLengthGivesNotice()
        {
            // The folder that the double-click copies the memo into, as the assertion below
            // checks.
            string temp = Folder.TempFolder + "Recordings";
            // One second of slack, so a copy written within the same clock second as start still
            // counts.
            DateTime start = DateTime.Now.AddSeconds(-1);
            Memos.Items[0].Selected = true;
            Call("lvVoiceMemos_DoubleClick", Memos, EventArgs.Empty);
            // Item 0 is today's 3000-byte memo, so a new .m4a of that length must appear in the
            // temp folder.
            Assert.Contains(new DirectoryInfo(temp).GetFiles("*.m4a"), f => f.Length == 3000 && f.LastWriteTime >= start);

            // Item 0 is deselected so that only the zero-duration memo, item 2 in group order, is
            // double-clicked.
            Memos.SelectedItems.Clear();
            Memos.Items[2].Selected = true;
            // Armed before the call, because the notice is modal and the handler does not return
            // until it is answered.
            List<string> seen = Answer(DialogResult.OK);
            Call("lvVoiceMemos_DoubleClick", Memos, EventArgs.Empty);
            // The notice names the file by its date stem, without .m4a.
            Assert.Equal(new[] { "\"" + Now.AddYears(-3).ToString("yyyyMMdd HHmmss") + "\" is empty (zero length) and cannot be played." }, seen);
        }

        [Fact]
        public void ExportBuildsSavePaths_AsksBeforeOverwrite_SkipsOneFile()
        {
            string outDir = Path.Combine(root, "out");
            // Set directly so the exports land under root and are deleted with it.
            typeof(RecordForm).GetField("saveFolder", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, outDir);
            // Today's Podcast memo and yesterday's Trip/Paris memo, in list order.
            var memos = Memos.Items.Cast<ListViewItem>().Take(2).Select(i => (VoiceMemos)i.Tag).ToList();
            var phonePaths = memos.Select(m => m.Path).ToList();
            var savePaths = memos.Select(m => (string)Call("GetSavePath", m)).ToList();
            string name0 = Now.ToString("yyyyMMdd_HHmmss") + ".m4a", name1 = Now.AddDays(-1).ToString("yyyyMMdd_HHmmss") + ".m4a";
            // The save path is saveFolder\Voice Memos\label\date.m4a. The slash in Trip/Paris
            // becomes an underscore, as does the space in the date part of the phone file name.
            Assert.Equal(new[] { outDir + @"\Voice Memos\Podcast\" + name0, outDir + @"\Voice Memos\Trip_Paris\" + name1 }, savePaths);

            // Returns the number of files copied. Both targets are new, so no question is asked.
            Assert.Equal(2, Call("ExportRecordingFile", phonePaths, savePaths));
            Assert.Equal(3000, new FileInfo(Path.Combine(outDir, "Voice Memos/Podcast", name0)).Length);
            Assert.Equal(100, new FileInfo(Path.Combine(outDir, "Voice Memos/Trip_Paris", name1)).Length);

            // No at the overwrite question keeps the old file; Skip drops the next file only.
            File.WriteAllText(Path.Combine(outDir, "Voice Memos/Podcast", name0), "old");
            File.Delete(Path.Combine(outDir, "Voice Memos/Trip_Paris", name1));
            List<string> seen = Answer(DialogResult.No);
            Field<ProgressForm>("downProcessForm").IsSkip = true;
            Call("ExportRecordingFile", phonePaths, savePaths);
            // Only the first file, which exists, raises the overwrite question.
            Assert.Equal(new[] { "\"" + name0 + "\" already exists. Replace it?" }, seen);
            Assert.Equal("old", File.ReadAllText(Path.Combine(outDir, "Voice Memos/Podcast", name0)));
            Assert.Empty(Directory.GetFiles(Path.Combine(outDir, "Voice Memos/Trip_Paris")));

            ShowSpeakEasy();
            // SpeakEasy save paths are saveFolder\SpeakEasy\category\title_created.caf, with the
            // creation time written as yyyy-MM-dd_HH-mm-ss.
            Assert.Equal(outDir + @"\SpeakEasy\Work\Hello_" + ((SpeakEasy)Speaks.Items[0].Tag).CreateDate.ToString("yyyy-MM-dd_HH-mm-ss") + ".caf",
                Call("GetSavePath", Speaks.Items[0].Tag));
        }

        [Fact]
        public void DeleteRemovesFilesAndRowsOnThePhone()
        {
            // Item 1 is yesterday's memo.
            string memoPath = ((VoiceMemos)Memos.Items[1].Tag).Path;
            Memos.Items[1].Selected = true;
            Answer(DialogResult.Yes);
            Call("DeleteRecord");
            Assert.False(File.Exists(Local(memoPath)));
            // Four rows become three: the unlisted duration -1 row stays in the database.
            Assert.Equal(3, Rows(phone.CommonPath.VoiceMemos_DB, "ZRECORDING"));
            Assert.Equal(2, Memos.Items.Count);

            ShowSpeakEasy();
            // Item 0 is Hello from the PXL database and item 2 is Remote2 from the app-store one,
            // so one delete touches both databases.
            Speaks.Items[0].Selected = true;
            Speaks.Items[2].Selected = true;
            Answer(DialogResult.Yes);
            Call("DeleteRecord");
            // Each database drops one row, from 2 to 1, and each audio file is deleted from its
            // own folder.
            Assert.Equal(1, Rows(phone.CommonPath.Pxl_SpeakEasy_DB, "recordings"));
            Assert.Equal(1, Rows(ipaDocs + "speakeasydb.sql", "recordings"));
            Assert.False(File.Exists(Local(ipaDocs + "a8.caf")) || File.Exists(Local(phone.CommonPath.Pxl_SpeakEasy_Folder + "a1.caf")));
            // Remote is left in the list. The untitled PXL row stays in its database but is still
            // not listed, so the counter reads 1.
            Assert.Equal(new[] { "Remote" }, Column(Speaks, 0));
            Assert.Equal("1 item(s)", Counter);
        }

        [Fact]
        public void SelectButtons_ConnectState()
        {
            // These handlers run with a null sender and null args.
            Call("btnSelectAll_Click", null, null);
            Assert.Equal(3, Memos.SelectedItems.Count);
            Memos.Items[0].Selected = false;
            // Inverts the selection. After item 0 is deselected from all three, only item 0 ends
            // up selected.
            Call("btnReSelect_Click", null, null);
            Assert.Equal(new[] { 0 }, Memos.SelectedIndices.Cast<int>());
            // Export is enabled while anything is selected and disabled when nothing is.
            Assert.True(Field<ndButton>("btnExport").Enabled);
            Call("btnSelectNone_Click", null, null);
            Assert.Empty(Memos.SelectedItems);
            Assert.False(Field<ndButton>("btnExport").Enabled);

            // A disconnect notice disables the tree and both lists. A connect notice re-enables
            // the tree and the memo list, which is the one shown.
            Call("ndMobile_ConnectEvent", phone, new NotificationMessage(ConnectNotificationMessage.Disconnected));
            Assert.False(((Control)Field<ndTreeView>("ndLeftTree")).Enabled || Memos.Enabled || Speaks.Enabled);
            Call("ndMobile_ConnectEvent", phone, new NotificationMessage(ConnectNotificationMessage.Connect));
            Assert.True(((Control)Field<ndTreeView>("ndLeftTree")).Enabled && Memos.Enabled);
        }
    }
}
