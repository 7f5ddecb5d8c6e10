/*
 * Exercises the news plug-in from channel lists to files on the phone. The constructor wipes a
 * per-process temp root and builds a phone folder and a data folder, which a local NewsServer
 * serves over HTTP. It routes web requests through that server by making it the default proxy, and
 * resets the static StaticCheckClass state the plug-in shares. Tests either call
 * BookedChannelManage and RssDB directly, or start a download with BeginCheck and Download and
 * wait on isLoading before reading the news files and rss.db on the phone. Because that state is
 * static, the reset depends on xUnit running the tests of one class one at a time.
 */
using System;
using System.Data.SQLite;
using System.IO;
using System.Net;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using PriviZo.Functions.RssNews;
using PriviZo.Functions.RssNews.RssUtility;
using PriviZo.Mobile.iPhone;
using PriviZo.SDK.Utility;
using PriviZo.Windows.Forms;
using Xunit;

namespace PriviZo.Tests.RssNews
{
    /// <summary>
    /// The news plug-in on a phone folder, with the news server stand-in on 127.0.0.1 as the proxy.
    /// One phone folder for all (RssDB keeps one instance per process), emptied before each test.
    /// </summary>
    public class RssNewsTests : IDisposable
    {
        /// <summary>
        /// Named with the process id, so it is shared by every test in the process; this is why the
        /// constructor deletes it first.
        /// </summary>
        static readonly string Root = Path.Combine(Path.GetTempPath(), "PriviZoRssTests" + System.Diagnostics.Process.GetCurrentProcess().Id);
        static readonly string Phone = Path.Combine(Root, "phone");
        static readonly string Data = Path.Combine(Root, "data");
        /// <summary>
        /// Phone-relative folders joined onto Phone: one for the preference files the channel lists
        /// are saved to, one for the downloaded news and rss.db.
        /// </summary>
        const string Prefs = "private/var/root/Library/Preferences/iPhonePcSuite v2/";
        const string News = "private/var/mobile/Media/Books/Panda News/";
        /// <summary>
        /// The feed address; its host is reached through the proxy set in the constructor.
        /// </summary>
        const string FeedUrl = "http://news.example/feeds/f.xml";
        readonly NewsServer.NewsServer server;

        public RssNewsTests()
        {
            // Clears whatever an earlier test left in the shared root.
            if (Directory.Exists(Root)) Directory.Delete(Root, true);
            Directory.CreateDirectory(Phone + "/Applications/PandaReader.app");
            File.WriteAllText(Phone + "/Applications/PandaReader.app/Info.plist", "<plist/>");
            // A system channel laid out as channels/site/ID_title/story.html, with its image under
            // NdImages. The tests expect ID 7 and title Alpha to be taken from the folder name
            // 7_Alpha.
            Write(Data + "/channels/Site A/7_Alpha/First story.html", "<html><body><img src=\"NdImages/p.png\">Alpha news</body></html>");
            new System.Drawing.Bitmap(4, 4).Save(Data + "/channels/Site A/7_Alpha/NdImages/p.png", System.Drawing.Imaging.ImageFormat.Png);
            // RFC 1123 dates (format "R"): two items are dated now and one is 30 days old, past
            // the 10 days that Settings keeps.
            string r = DateTime.Now.ToString("R"), old = DateTime.Now.AddDays(-30).ToString("R");
            // Three items: Fresh with escaped HTML and an image, Old, and Empty with no
            // description. After a download, only Fresh reaches the phone.
            Write(Data + "/feeds/f.xml", "<rss version=\"2.0\"><channel><title>F</title>"
                + Item("Fresh", r, "&lt;p&gt;Fresh news&lt;/p&gt;&lt;img src='i.png' alt='i'&gt;")
                + Item("Old", old, "Old news") + Item("Empty", r, "") + "</channel></rss>");
            File.Copy(Data + "/channels/Site A/7_Alpha/NdImages/p.png", Data + "/feeds/i.png");
            // Two resource lines: the finish tip, which takes three counts, and the channel label
            // that appears as "Channel:Mine" in the news window.
            Write(Root + "/lang.txt", "RssNews.Tip.ComeOut={0} updated, {1} timed out, {2} unchanged\nRssLatestNews.Channel=Channel:");
            Environment.SetEnvironmentVariable("PRIVIZO_PHONE_ROOT", Phone);
            server = new NewsServer.NewsServer(Data);
            // Start(0) returns the port the server listens on, and the default proxy sends
            // WebRequest traffic to it.
            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + server.Start(0));
            // Copies of the channel lists left in the temp folder by an earlier test are removed,
            // so each test reads only the lists it writes. File.Delete does not fail on a missing
            // file.
            foreach (string f in new[] { "channels.ini", "RssSource.ini", "UserDefineChannel.ini" })
                File.Delete(Folder.TempFolder + f);
            // Set in this order: the phone interface is created after PRIVIZO_PHONE_ROOT is set,
            // and the RssDB is built on that interface.
            StaticCheckClass.ndMobile = new iPhoneInterface();
            StaticCheckClass.ndResource = new ResourceInterface(Root + "/lang.txt");
            StaticCheckClass.rssDb = new RssDB(StaticCheckClass.ndMobile);
            // Without this, a busy flag or news window left by an earlier test would carry over.
            StaticCheckClass.isLoading = false;
            StaticCheckClass.rssNews = null;
        }

        public void Dispose()
        {
            // The server is stopped before its data folder is deleted.
            server.Stop();
            Directory.Delete(Root, true);
        }

        /// <summary>
        /// Builds one RSS item whose link is the feed host plus the title. desc is inserted
        /// unescaped, so callers escape HTML themselves, as Fresh does.
        /// </summary>
        static string Item(string title, string date, string desc)
        {
            return "<item><title>" + title + "</title><link>http://news.example/" + title + "</link><description>" + desc
                + "</description><pubDate>" + date + "</pubDate></item>";
        }

        /// <summary>
        /// Also creates an NdImages folder beside the file; the constructor relies on it when
        /// saving p.png there.
        /// </summary>
        static void Write(string path, string text)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(path) + "/NdImages");
            File.WriteAllText(path, text);
        }

        static string PhoneText(string path)
        {
            return File.ReadAllText(Path.Combine(Phone, path));
        }

        /// <summary>
        /// Saves settings that delete news older than 10 days, turn the reminder on, and put the
        /// last update two hours back, so the timer test sees an update as due. The mode and
        /// deleteUnbooked vary per test.
        /// </summary>
        static void Settings(int mode, bool deleteUnbooked)
        {
            RssSettingUtility s = new RssSettingUtility();
            s.UpdateMode = mode;
            s.IsDelete = true;
            s.DeleteDays = 10;
            s.DeleteUnbooked = deleteUnbooked;
            s.HaveRemindSet = true;
            s.LastUpdateTime = DateTime.Now.AddHours(-2);
            Assert.True(s.saveIni());
        }

        /// <summary>
        /// where is pasted into the SQL, so callers double the quotes inside values, as in
        /// 'New''s'.
        /// </summary>
        static long Rows(string where)
        {
            using (SQLiteConnection c = new SQLiteConnection("Data Source=" + Path.Combine(Phone, News + "rss.db")))
            {
                c.Open();
                return (long)new SQLiteCommand("select count(*) from rssinfo where " + where, c).ExecuteScalar();
            }
        }

        /// <summary>
        /// Pumps messages while the busy flag is set, for at most 90 s, and fails if it is still
        /// set. It then waits a further 1.5 s before the caller reads results.
        /// </summary>
        static void WaitForDownload()
        {
            DateTime end = DateTime.Now.AddSeconds(90);
            while (StaticCheckClass.isLoading && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(50);
            }
            Assert.False(StaticCheckClass.isLoading);
            Thread.Sleep(1500);
        }

        [Fact]
        public void SitesListedAndTicksSavedToPhone()
        {
            BookedChannelManage manage = new BookedChannelManage();
            // System sites come from the channels folder that the server serves.
            Sites sites = manage.loadSite();
            Assert.Equal("Site A", sites[0].Site);
            Assert.True(sites[0].IsSystem);
            // ID and Title are split from the folder name 7_Alpha.
            Assert.Equal(7, sites[0][0].ID);
            Assert.Equal("Alpha", sites[0][0].Title);
            Assert.False(sites[0][0].IsChecked);
            sites[0][0].IsChecked = true;
            manage.saveSite(sites);
            // The tick is saved on the phone as a line of the form title=True followed by a
            // backquote and a time, here on the file's second line.
            Assert.StartsWith("Alpha=True`", PhoneText(Prefs + "RssSource.plist").Split('\n')[1]);
            // A new manager reads the tick back from the phone.
            Assert.True(new BookedChannelManage().loadSite()[0][0].IsChecked);
        }

        [Fact]
        public void UserChannelAddEditRemove()
        {
            BookedChannelManage manage = new BookedChannelManage();
            Sites sites = manage.loadSite();
            // AddSite appends the site, so it becomes the last one.
            manage.AddSite(ref sites, "Mine");
            ChannelCollection mine = sites[sites.Count - 1];
            AddRssChannel add = new AddRssChannel(mine, null);
            // null means the name and link pass every check.
            Assert.Null(add.CheckChannel("Feed", FeedUrl));
            manage.AddChannel(ref mine, "Feed", FeedUrl);
            Assert.Contains("Feed=" + FeedUrl, PhoneText(Prefs + "UserDefineChannel.plist"));

            Channel channel = mine[0];
            // Passing the channel being edited lets its own name and link pass, instead of
            // counting as already booked.
            Assert.Null(new AddRssChannel(mine, channel, null).CheckChannel("Feed", FeedUrl));
            // The plist line is rewritten, not added: the old Feed= line disappears.
            manage.EditChannel(ref mine, ref channel, "Renamed", FeedUrl + "?2");
            string text = PhoneText(Prefs + "UserDefineChannel.plist");
            Assert.Contains("Renamed=" + FeedUrl + "?2", text);
            Assert.DoesNotContain("Feed=", text);

            manage.RemoveChannel(ref mine, channel);
            Assert.DoesNotContain("Renamed", PhoneText(Prefs + "UserDefineChannel.plist"));
            Assert.Equal(0, mine.Count);
            // The emptied site stays on the list, second after Site A.
            Assert.Equal("Mine", new BookedChannelManage().loadSite()[1].Site);
        }

        [Fact]
        public void ChannelAddChecks()
        {
            ChannelCollection c = new ChannelCollection();
            c.Add(new Channel("A", "http://a/rss"));
            AddRssChannel form = new AddRssChannel(c, null);
            // Each failed check returns its message key: an empty name, or a link without a scheme
            // such as b/rss. The same name and link as a listed channel give HaveBooked; the same
            // name with another link gives RssExist.
            Assert.Equal("RssNews.Message.NoEmptyName", form.CheckChannel("", "http://b"));
            Assert.Equal("RssNews.Message.NotRssAddress", form.CheckChannel("B", "b/rss"));
            Assert.Equal("RssNews.Message.HaveBooked", form.CheckChannel("A", "http://a/rss"));
            Assert.Equal("RssNews.Message.RssExist", form.CheckChannel("A", "http://b"));
        }

        [Fact]
        public void IniChannelLists()
        {
            // Lines take the form ID=`title`x`link under a [site] header. The line with no = and
            // the blank line are skipped, leaving S1 with one channel.
            File.WriteAllText(Folder.TempFolder + "channels.ini", "[S1]\r\n1=`A`x`http://a\r\nbad`line\r\n[S2]\r\n2=`B`x`http://b\r\n \r\n");
            Directory.CreateDirectory(Path.Combine(Phone, Prefs));
            // Ticks are matched by title within the site section, and the time after the backquote
            // becomes LastModified.
            File.WriteAllText(Path.Combine(Phone, Prefs + "RssSource.plist"), "[S2]\r\nB=True`2026-01-02 03:04:05\r\n");
            // User channels are written as title=link. D has an empty link and is dropped.
            File.WriteAllText(Path.Combine(Phone, Prefs + "UserDefineChannel.plist"), "[U]\r\nC=http://c\r\nD=\r\n");
            Sites sites = new BookedChannelManage().loadSite();
            // The three sites are S1, S2 and the user site U.
            Assert.Equal(3, sites.Count);
            Assert.Equal(1, sites[0].Count);
            Assert.True(sites[1][0].IsChecked);
            Assert.Equal(new DateTime(2026, 1, 2, 3, 4, 5), sites[1][0].LastModified);
            Assert.False(sites[2].IsSystem);
            Assert.Equal(1, sites[2].Count);
            Assert.Equal("http://c", sites[2][0].Link);
        }

        [Fact]
        public void FeedImagesKeptInTempAndRelativeSrcLoaded()
        {
            // A backslashed URL name stays in the temp folder; relative src, double or single quoted, joins the feed's folder.
            File.Copy(Data + "/feeds/i.png", Data + "/up.png");
            // Deleted first, so the check below sees only what loadImages writes.
            File.Delete(Path.GetTempPath() + "up.png");
            // The private method is given the page, a name suffix, the local folder, the site, the
            // channel title and the channel.
            string page = (string)typeof(Feed).GetMethod("loadImages", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(new Feed(), new object[] {
                "<img src=\"http://news.example/feeds/..\\up.png\" alt=\"u\"><img src=\"i.png\" alt=\"r\"><img src='i.png'>",
                "(d)", Root + "/local/", "S", "C", new Channel("C", FeedUrl) });
            Assert.False(File.Exists(Path.GetTempPath() + "up.png"));
            // All three img tags, double or single quoted, are rewritten to NdImages paths.
            Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(page, "NdImages/").Count);
            // Local names carry the suffix and a .jpg extension, so i.png becomes i(d).jpg.
            Assert.Contains("NdImages/i(d).jpg", page);
        }

        [Fact]
        public void CheckUpdatePutsNewsOnPhone()
        {
            // Mode 2 with delete-unbooked on.
            Settings(2, true);
            BookedChannelManage manage = new BookedChannelManage();
            Sites sites = manage.loadSite();
            // Alpha is ticked. Feed is added and left ticked; Kept and Gone are unticked below.
            sites[0][0].IsChecked = true;
            manage.AddSite(ref sites, "Mine");
            ChannelCollection mine = sites[1];
            manage.AddChannel(ref mine, "Feed", FeedUrl);
            manage.AddChannel(ref mine, "Kept", "http://kept/rss");
            manage.AddChannel(ref mine, "Gone", "http://gone/rss");
            mine[1].IsChecked = mine[2].IsChecked = false;
            manage.saveSite(sites);
            // Unticked channels are removed from the phone unless the reader lists them as its own.
            string fresh = "/x(" + DateTime.Now.ToString("yyyy-MM-dd HH_mm_ss") + ").html";
            Write(Path.Combine(Phone, News + "Mine/Kept") + fresh, "x");
            Write(Path.Combine(Phone, News + "Mine/Gone") + fresh, "x");
            // The reader's order list names Kept by its link; Dup appears twice.
            Write(Path.Combine(Phone, "private/var/mobile/Library/Preferences/PandaReader/rsslocalorder.ini"),
                "order\r\n1`x`Dup`http://dup/rss`y\r\n2`x`Dup`http://dup/rss`y\r\n3`x`Kept`http://kept/rss`y\r\n");

            // BeginCheck(false) reads the settings, and Download starts the run that sets
            // isLoading.
            StaticCheckClass.BeginCheck(false);
            StaticCheckClass.Download();
            WaitForDownload();

            string[] alpha = Directory.GetFiles(Path.Combine(Phone, News + "Site A/Alpha"), "*.html");
            // Copied stories get a timestamp in brackets after the title.
            Assert.StartsWith("First story(", Path.GetFileName(alpha[0]));
            Assert.Single(Directory.GetFiles(Path.Combine(Phone, News + "Site A/Alpha/NdImages")));
            string[] feed = Directory.GetFiles(Path.Combine(Phone, News + "Mine/Feed"), "*.html");
            // Of the three feed items, only Fresh is written.
            Assert.Single(feed);
            Assert.StartsWith("Fresh(", Path.GetFileName(feed[0]));
            // The page's image is rewritten to a local NdImages copy whose name carries a suffix.
            Assert.Contains("NdImages/i(", File.ReadAllText(feed[0]));
            Assert.Single(Directory.GetFiles(Path.Combine(Phone, News + "Mine/Feed/NdImages")));
            Assert.True(Directory.Exists(Path.Combine(Phone, News + "Mine/Kept")));
            Assert.False(Directory.Exists(Path.Combine(Phone, News + "Mine/Gone")));
            // Rows record the channel title as type, the site as source, and the phone-relative
            // file name.
            Assert.Equal(1, Rows("type='Alpha' and source='Site A' and filename like 'Site A/Alpha/First story(%'"));
            Assert.Equal(1, Rows("type='Feed' and filename like 'Mine/Feed/Fresh(%'"));
            // Three rows in all.
            Assert.Equal(3, Rows("1=1"));
            // The news window shown at the end names site Mine after the Channel: label.
            Assert.Contains("Channel:Mine", StaticCheckClass.rssNews.Controls.Find("txtNews", false)[0].Text);
            Assert.True(StaticCheckClass.rssNews.Visible);
        }

        [Fact]
        public void SettingsTimerExpiryAndEmptyLinks()
        {
            // Mode 1, with unbooked channels kept.
            Settings(1, false);
            StaticCheckClass.BeginCheck(false);
            // BeginCheck turns the reminder on, starts the timer and copies the 10 kept days.
            Assert.True(StaticCheckClass.alarm);
            Assert.True(StaticCheckClass.timer.Enabled);
            Assert.Equal(10, StaticCheckClass.deleteDates);

            // The tick starts the update once the interval has passed since the last one.
            typeof(StaticCheckClass).GetMethod("timer_Tick", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { null, EventArgs.Empty });
            // Reads the settings back from the ini to see that the tick saved a new update time.
            RssSettingUtility after = new RssSettingUtility();
            after.loadIni();
            Assert.True(DateTime.Now - after.LastUpdateTime < TimeSpan.FromMinutes(1));
            // The tick started a download, which must finish before the files below are written.
            WaitForDownload();

            // Old news past the kept days go, newer stay; a folder left without news goes too.
            string dir = Path.Combine(Phone, News + "S/C/");
            string oldName = "Old(" + DateTime.Now.AddDays(-20).ToString("yyyy-MM-dd HH_mm_ss") + ").html";
            string newName = "New(" + DateTime.Now.AddDays(-2).ToString("yyyy-MM-dd HH_mm_ss") + ").html";
            Write(dir + oldName, "x");
            Write(dir + newName, "x");
            Write(Path.Combine(Phone, News + "S/D/Undated.html"), "x");
            // Reload fetches the phone database. The rows are added to that copy, and UploadDb
            // puts it back.
            Assert.True(StaticCheckClass.rssDb.Reload());
            StaticCheckClass.rssDb.InsertRss("Old", "", "S/C/" + oldName, DateTime.Now.AddDays(-20), "C", "S", 1, "");
            // The apostrophe in the name exercises quoting in the insert and in the count below.
            StaticCheckClass.rssDb.InsertRss("New's", "", "S/C/" + newName, DateTime.Now.AddDays(-2), "C", "S", 1, "");
            // No file is written for this row.
            StaticCheckClass.rssDb.InsertRss("Lost", "", "S/C/Lost(2000-01-01 00_00_00).html", DateTime.Now, "C", "S", 1, "");
            Assert.True(StaticCheckClass.rssDb.UploadDb());
            RssFileManage files = new RssFileManage();
            // Matches the 10 days in the settings, so the 20-day-old file goes and the 2-day-old
            // file stays.
            files.oldDays = 10;
            ManualResetEvent done = new ManualResetEvent(false);
            // DeleteOldNew works in the background and signals through DeleteFinish; the wait
            // allows 30 s.
            files.DeleteFinish += () => done.Set();
            files.DeleteOldNew();
            Assert.True(done.WaitOne(30000));
            Assert.False(File.Exists(dir + oldName));
            Assert.True(File.Exists(dir + newName));
            Assert.False(Directory.Exists(Path.Combine(Phone, News + "S/D")));
            Assert.Equal(0, Rows("name='Old'"));
            Assert.Equal(1, Rows("name='New''s'"));

            // DeleteRssDBEmptyLink drops the row whose file is gone.
            Assert.Equal(1, Rows("name='Lost'"));
            Type entry = typeof(StaticCheckClass).Assembly.GetType("PriviZo.Functions.RssNews.RssNews_Entry");
            object e = Activator.CreateInstance(entry, StaticCheckClass.ndMobile, StaticCheckClass.ndResource);
            // RssNews_Entry is reached by name through reflection and built with the phone and
            // resource interfaces.
            Assert.True((bool)entry.GetMethod("DeleteRssDBEmptyLink").Invoke(e, null));
            Assert.Equal(0, Rows("name='Lost'"));
            // Only New's is left.
            Assert.Equal(1, Rows("1=1"));
        }

        [Fact]
        public void DbDeletesByChannelAndFailedReload()
        {
            RssDB db = StaticCheckClass.rssDb;
            // Fetches the phone database before inserting.
            Assert.True(db.Reload());
            Assert.True(db.InsertRss("a", "", "S/C/a.html", DateTime.Now, "C", "S", 1, ""));
            Assert.True(db.InsertRss("b", "", "S/D/b.html", DateTime.Now, "D", "S", 1, ""));
            // Deletes by the type column, which holds the channel title; the site is not
            // considered.
            Assert.True(db.DeleteByChannelTitle("C"));
            // Changes reach the phone only after UploadDb.
            Assert.True(db.UploadDb());
            Assert.Equal(0, Rows("type='C'"));
            Assert.Equal(1, Rows("type='D'"));
            // A phone copy that cannot be fetched is a failed reload.
            File.Delete(Path.Combine(Phone, News + "rss.db"));
            // A folder in place of the file makes the fetch fail.
            Directory.CreateDirectory(Path.Combine(Phone, News + "rss.db"));
            Assert.False(db.Reload());
        }

        [Fact]
        public void FailedDownloadStartLeavesNoRunBlocked()
        {
            // A channel list line whose ID is not a number fails the site load after the busy flag is set.
            File.WriteAllText(Folder.TempFolder + "channels.ini", "[S1]\r\nx=`A`x`http://a\r\n");
            StaticCheckClass.Download();
            Assert.False(StaticCheckClass.isLoading);
        }
    }
}
