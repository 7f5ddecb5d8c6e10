/*
 * Drives the news sync between this PC and the phone through static state. BeginCheck reads the
 * settings, sets the prompt and old-news options, may start one download at once, and arms a
 * one-minute timer whose tick starts a download once the configured interval has passed. Download
 * reloads the working database, clears the local news cache, shows progress tips and starts the
 * feed read. feed_ReadFinish then asks the user when alarm is set, uploads the articles and may
 * delete old news. rssFile_UploadFinish then prunes the database and copies it to the phone.
 * isLoading keeps runs from overlapping, while ndMobile and ndResource are assigned by other code
 * and used throughout.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

using PriviZo.Mobile.iPhone;
using PriviZo.SDK.Utility;
using PriviZo.Windows.Forms;
using PriviZo.Functions.RssNews.RssUtility;
namespace PriviZo.Functions.RssNews
{
    public static class StaticCheckClass
    {
        /// <summary>
        /// iPhoneNewsPath and PandaExist dereference this, so it must be set before they are used.
        /// </summary>
        public static iPhoneInterface ndMobile;

        public static ResourceInterface ndResource;

        /// <summary>
        /// Shows the window.
        /// </summary>
        /// <param name="hwnd">Window handle.</param>
        /// <param name="nCmdShow">Specifies how the window is to be shown.</param>
        /// <returns>
        /// If the window was previously shown, the return value is nonzero.If the window was previously hidden,
        /// the return value is zero. 
        /// </returns>
        [DllImport("user32.dll", EntryPoint = "ShowWindow", CharSet = CharSet.Auto)]
        public static extern int ShowWindow(IntPtr hwnd, int nCmdShow);

        /// <summary>
        /// A Windows Forms timer, so Tick runs on the thread that owns the message loop. BeginCheck
        /// creates it once and reuses it.
        /// </summary>
        public static Timer timer = null;

        /// <summary>
        /// When true, feed_ReadFinish asks for confirmation before uploading; BeginCheck clears it
        /// for update mode 2.
        /// </summary>
        public static bool alarm = true;

        public static RssLoadingTip rssTip = null;
        public static RssLoadingTip rssTipDelete = null;
        public static RssLoadingTip rssTipUpload = null;
        public static RssLatestNews rssNews = null;
        public static RssNews rssNewsMainForm = null;

        /// <summary>
        /// Guards Download against starting a second run. Every exit of feed_ReadFinish clears it,
        /// and so do rssFile_DeleteFinish and a Download that fails once it is set.
        /// </summary>
        public static bool isLoading = false;
        public static bool isLoadImage = true;
        /// <summary>
        /// BeginCheck sets this to the configured delete days, or to 0 when deleting is off.
        /// </summary>
        public static int deleteDates = 10;
        public static bool isDeleteUncheck = true;
        public static bool isInitialized = false;
        public static readonly object locker = new object();

        /// <summary>
        /// One-shot flags, set true just before an upload or delete pass. That pass's first
        /// progress event creates a fresh tip window and clears the flag.
        /// </summary>
        private static bool isDeleteProgressFirst = false;
        private static bool isUploadProgressFirst = false;

        private static Feed feed = null;
        /// <summary>
        /// Kept across runs, unlike feed, which Download replaces each time; hence the handlers are
        /// removed before each subscription.
        /// </summary>
        private static RssFileManage rssFile = null;
        /// <summary>
        /// Replaced by a new RssDB on each BeginCheck call.
        /// </summary>
        public static RssDB rssDb = null;

        /// <summary>
        /// Reset by each Download, so rssFile_UploadFinish acts only once per run even if the
        /// finish event arrives more than once.
        /// </summary>
        private static bool onlyFinshedOnce = true;

        /// <summary>
        /// Minutes between automatic updates and the time of the last one, both loaded from
        /// settings in BeginCheck and compared in timer_Tick.
        /// </summary>
        static int trickMiniute = 0;
        static DateTime lastUpdateTime = DateTime.Now;

        public static string LocalNewsDic
        {
            get
            {
                // These local paths use plain concatenation, so TempFolder is expected to end with
                // a separator.
                return Folder.TempFolder + "news\\";
            }
        }
        public static string LocalIniPath
        {
            get
            {
                return Folder.TempFolder + "RssSource.ini";
            }
        }
        public static string LocalUserDefineChannelPath
        {
            get
            {
                return Folder.TempFolder + "UserDefineChannel.ini";
            }
        }

        public static string iPhoneNewsPath
        {
            get
            {
                // Ends with a slash so callers can append file names directly, as RssDB does with
                // rss.db and with each stored filename.
                return ndMobile.CommonPath.Books_Folder + "/Panda News/";
            }
        }

        public static string iPhoneIniPath
        {
            get
            {
                return "/var/root/Library/Preferences/iPhonePcSuite v2/";
            }
        }

        /// <summary>
        /// 程序启动时检查更新相关事务
        /// </summary>
        public static void BeginCheck(bool isFirst)
        {
            // Without a phone nothing is set up, and isInitialized keeps its previous value.
            if (ndMobile == null)
            {
                return;
            }

            // Makes a new RssDB on each call instead of using GetInstance; Download and the upload
            // handlers use whichever one was made last.
            rssDb = new RssDB(ndMobile);

            try
            {
                // File.Delete does not throw for a missing file. Only IOException is caught here,
                // so other errors reach the caller.
                File.Delete(LocalIniPath);
                File.Delete(LocalUserDefineChannelPath);
            }
            catch (System.IO.IOException e)
            {
                Debug.WriteLine(e.ToString());
            }

            RssSettingUtility rssSettingUtility = new RssSettingUtility();
            rssSettingUtility.loadIni();

            // Mode 2 updates without asking; every other mode sets alarm so the user confirms
            // uploads.
            if (rssSettingUtility.UpdateMode == 2)
            {
                alarm = false;
            }
            else
            {
                alarm = true;
            }

            //首次自动更新
            if (isFirst)
            {
                // The start-up download runs only on the first call, and only when the setting
                // allows it and the reader app is on the phone.
                if (rssSettingUtility.FirstUpdate)
                {
                    if (PandaExist())
                    {
                        Download();
                    }
                }
            }
            //自动检查过期新闻
            if (rssSettingUtility.IsDelete)
            {
                // DeleteDays is converted through its text form, so int.Parse throws if that text
                // is not an integer.
                deleteDates = int.Parse(rssSettingUtility.DeleteDays.ToString());
            }
            else
            {
                deleteDates = 0;
            }
            //定时更新
            if (rssSettingUtility.UpdateMode == 1 || rssSettingUtility.UpdateMode == 2)
            {
                if (timer == null)
                {
                    timer = new Timer();
                    timer.Tick += new System.EventHandler(timer_Tick);
                }
                trickMiniute = (int)rssSettingUtility.UpdateTime;
                lastUpdateTime = rssSettingUtility.LastUpdateTime; 
                // The timer only polls once a minute. timer_Tick decides whether to download using
                // trickMiniute, so the real period can run up to a minute past the setting.
                timer.Interval = 60000;//60秒检查一次
                timer.Enabled = true;
                timer.Start();                
            }
            else
            {
                if (timer != null)
                {
                    timer.Stop();
                    timer.Dispose();
                }
            }
            isInitialized = true;
        }

        public static void Download()
        {
            try
            {    

                // Each guard returns quietly with isLoading still clear: no phone, phone
                // disconnected, no network, or a run already in progress.
                if (ndMobile == null)
                {
                    return;
                }

                if (ndMobile.IsConnected == false)
                {
                    return;
                }

                if (Common.NetworkIsAvailable() == false)
                {
                    return;
                }

                if (isLoading)
                {
                    return;
                }       

                // Reload replaces the working database with the phone's copy; if that fails, the
                // run stops before isLoading is set. A null rssDb throws here, and the catch below
                // handles it.
                if (rssDb.Reload() == false)
                {
                    return;
                }
                else
                {
                    // Re-arms the single database upload for this run.
                    onlyFinshedOnce = true;
                    //数据文件初始化完毕
                    RssSettingUtility rssSettingUtility = new RssSettingUtility();
                    rssSettingUtility.loadIni();

                    isLoadImage = rssSettingUtility.IsLoadImages;
                    isDeleteUncheck = rssSettingUtility.DeleteUnbooked;

                    //加载前先清空本地缓存
                    RssFileManage rssFileManage = new RssFileManage();
                    bool isDeleted = rssFileManage.DeleteLocalNews();

                    // Set only after the database and cache are ready, so the earlier failures
                    // never leave it stuck.
                    isLoading = true;

                    #region "初始化界面"
                    rssTip = new RssLoadingTip(ndResource);
                    rssTip.Show();
                    rssTip.Reload();
                    rssTip.SetText(ndResource.Language.GetString("RssNews.Tip.Checking"), 0);
                    // Lets the new tip paint before the feed work starts.
                    Application.DoEvents();
                    // The summary window is created once, then shown and hidden, which gives it a
                    // window handle. OnWindowThread relies on that handle for InvokeRequired and
                    // Invoke.
                    if (rssNews == null)
                    {
                        rssNews = new RssLatestNews(ndResource);
                        rssNews.Show();
                        rssNews.Visible = false;
                    }
                    #endregion
                }

                // Each run gets a fresh Feed with the booked site list and the two handlers;
                // feed_ReadFinish carries the run on.
                BookedChannelManage channelManage = new BookedChannelManage();
                feed = new Feed();
                feed.FullSite = channelManage.loadSite();
                feed.ReadProgress += new Feed.FeedReadProgressHandler(feed_ReadProgress);
                feed.ReadFinish += new Feed.FeedReadFinishHandler(feed_ReadFinish);
                feed.Download();
            }
            catch
            {
                // Any failure here, including a missing ndResource, clears the guard so a later
                // run can start.
                isLoading = false;
            }
        }

        /// <summary>
        /// The feed and the old-news cleanup raise their events on their own threads; the tips and
        /// the summary window belong to the thread that made them in Download, so the handler is
        /// run there (through rssNews) and true returned.
        /// </summary>
        private static bool OnWindowThread(Delegate handler, params object[] args)
        {
            // When rssNews does not exist, or the caller is already on its thread, this returns
            // false and the handler runs its own body inline. Invoke is synchronous, so the event
            // thread waits until the handler finishes.
            if (rssNews != null && rssNews.InvokeRequired)
            {
                rssNews.Invoke(handler, args);
                return true;
            }
            return false;
        }

        static void rssFile_DeleteFinish()
        {
            if (OnWindowThread(new RssFileManage.DeleteFinishHandler(rssFile_DeleteFinish)))
            {
                return;
            }
            try
            {
                if (rssTipUpload != null)
                {
                    rssTipUpload.SetText(ndResource.Language.GetString("RssNews.Message.UploadDatabase"), 0, ndResource.Language.GetString("RssNews.Message.SyncRssNews"));
                }
                // Clears the guard again when the old-news pass finishes.
                isLoading = false;
                if (rssTipDelete != null)
                {
                    rssTipDelete.SetText(ndResource.Language.GetString("RssNews.Tip.CheckOldNewsFinish"), 3000);
                }
            }
            catch
            {
            }
        }

        static void rssFile_DeleteProgress(string channel, string file)
        {
            if (OnWindowThread(new RssFileManage.DeleteProgressHandler(rssFile_DeleteProgress), channel, file))
            {
                return;
            }
            try
            {
                // The first event of a delete pass creates the tip window; later events only
                // update its text.
                if (isDeleteProgressFirst)
                {
                    rssTipDelete = new RssLoadingTip(ndResource);
                    rssTipDelete.Show();
                    rssTipDelete.SetText(ndResource.Language.GetString("RssNews.Tip.CheckOldNews"), 0);
                    rssTipDelete.Reload();
                    isDeleteProgressFirst = false;
                }

                if (rssTipDelete != null)
                {
                    // Drops everything from the last "(" onward, so "Story (3)" becomes "Story "
                    // with its trailing space kept.
                    if (!(file.LastIndexOf('(') == -1))
                    {
                        file = file.Remove(file.LastIndexOf('('));
                    }

                    rssTipDelete.SetText(ndResource.Language.GetString("Common.Button.Del") + ":   " + channel + "-->\r\n\r\n     " + file, 0, ndResource.Language.GetString("RssNews.Message.DeleteNews"));
                }
            }
            catch
            {
            }
        }

        static void feed_ReadProgress(string siteName, string channelName, int currentCount, int totalCount, string subTitle, int subCount, int subTotalCount, int type)
        {
            if (OnWindowThread(new Feed.FeedReadProgressHandler(feed_ReadProgress), siteName, channelName, currentCount, totalCount, subTitle, subCount, subTotalCount, type))
            {
                return;
            }
            try
            {
                if (rssTip != null)
                {
                    // Types below RuleTemp are download steps. The main line shows the channel
                    // position, such as 2 of 5, plus the site and channel names.
                    if (type < (int)Feed.enmReadProgressType.RuleTemp)
                    {
                        string readInfo = ndResource.Language.GetString("RssNews.Tip.DownLoading");
                        string strChannelName = ndResource.Language.GetString("RssNews.Tip.ChannelName");

                        readInfo = readInfo + string.Format(strChannelName, currentCount, totalCount, siteName, channelName);

                        // Type 3 with a sub count adds an article line such as "4/12: title"; type
                        // 2 adds the localized news count; other types add nothing.
                        if (subCount != 0 && type == 3)
                        {
                            readInfo = readInfo + string.Format("\r\n    {0}/{1}: {2}", subCount, subTotalCount, subTitle);
                        }
                        else if (subCount != 0 && type == 2)
                        {
                            readInfo = readInfo + string.Format(ndResource.Language.GetString("RssNews.Tip.RssNews"), subCount, subTotalCount);
                        }
                        rssTip.SetText(readInfo, 0);
                    }
                    else
                    {
                        // From RuleTemp upward, only ChannelNoUpdate and WriteDb change the tip;
                        // all other types are ignored.
                        switch (type)
                        {
                            case (int)Feed.enmReadProgressType.ChannelNoUpdate:
                                rssTip.SetText(ndResource.Language.GetString("RssNews.Tip.DeleteNoBook") + "    " + siteName + " -->" + channelName, 0);
                                break;
                            case (int)Feed.enmReadProgressType.WriteDb:
                                rssTip.SetText(ndResource.Language.GetString("RssNews.Tip.LoadNewsToDataBase"), 0);
                                break;

                        }
                    }
                }
            }
            catch
            {
            }
        }

        static void feed_ReadFinish(Sites sites, int updateCount, int timeOutCount, int noUpdateCount)
        {
            if (OnWindowThread(new Feed.FeedReadFinishHandler(feed_ReadFinish), sites, updateCount, timeOutCount, noUpdateCount))
            {
                return;
            }
            try
            {
                if (rssTip != null)
                {
                    rssTip.Visible = true;
                    rssTip.Reload();
                    string strFmt;
                    // If the localized text is missing or has a bad format, the three counts are
                    // joined with no separators, so 3, 0 and 1 give "301".
                    try
                    {
                        strFmt = string.Format(ndResource.Language.GetString("RssNews.Tip.ComeOut"), updateCount, timeOutCount, noUpdateCount);
                    }
                    catch
                    {
                        strFmt = updateCount.ToString() + timeOutCount.ToString() + noUpdateCount.ToString();
                    }
                    rssTip.SetText(strFmt, 2000);
                }

                // No new items means nothing to upload, so the run ends here.
                if (updateCount == 0)
                {
                    isLoading = false;
                    return;
                }

                if (alarm)
                {
                    string strMsg = string.Empty;
                    try
                    {
                        strMsg = string.Format(ndResource.Language.GetString("RssNews.Message.UpdateToPhone"), updateCount);
                    }
                    catch
                    {
                        strMsg = updateCount.ToString() + timeOutCount.ToString() + noUpdateCount.ToString();
                    }

                    // Declining discards this run's database changes: Reload deletes the local
                    // copy and fetches the phone's copy again.
                    if (DialogResult.Yes != MessageBox.Show(strMsg, ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question))
                    {
                        isLoading = false;
                        rssDb.Reload();                        
                        return;
                    }
                }
                
                // The phone may have disconnected while the feeds were read, so the run stops
                // before any upload.
                if (ndMobile.IsConnected == false)
                {
                    isLoading = false;
                    return;
                }

                //上传并开始同步
                RssSettingUtility rssSettingUtility = new RssSettingUtility();
                rssSettingUtility.loadIni();
                if (rssFile == null)
                {
                    rssFile = new RssFileManage();
                }
                // oldDays keeps its previous value when deleting is off.
                if (rssSettingUtility.IsDelete)
                {
                    rssFile.oldDays = int.Parse(rssSettingUtility.DeleteDays.ToString());
                }
                // rssFile is kept between runs, so each handler is removed before it is added.
                rssFile.UploadProgress -= new RssFileManage.UploadProgressHandler(rssFile_UploadProgress);
                rssFile.UploadProgress += new RssFileManage.UploadProgressHandler(rssFile_UploadProgress);
                rssFile.UploadFinish -= new RssFileManage.UploadFinishHandler(rssFile_UploadFinish);
                rssFile.UploadFinish += new RssFileManage.UploadFinishHandler(rssFile_UploadFinish);
                // Makes the first upload progress event create a new tip window.
                isUploadProgressFirst = true;
                // UploadNews returns the text for the summary window. An empty result skips the
                // window update, the site save and the cache cleanup below.
                string mainWeb = rssFile.UploadNews();

                //删除过期的新闻
                if (rssSettingUtility.IsDelete && ndMobile.Exists(iPhoneNewsPath))
                {
                    if (rssFile == null)
                    {
                        rssFile = new RssFileManage();
                    }
                    rssFile.oldDays = int.Parse(rssSettingUtility.DeleteDays.ToString());
                    rssFile.DeleteProgress -= new RssFileManage.DeleteProgressHandler(rssFile_DeleteProgress);
                    rssFile.DeleteProgress += new RssFileManage.DeleteProgressHandler(rssFile_DeleteProgress);
                    rssFile.DeleteFinish -= new RssFileManage.DeleteFinishHandler(rssFile_DeleteFinish);
                    rssFile.DeleteFinish += new RssFileManage.DeleteFinishHandler(rssFile_DeleteFinish);
                    // Old news is deleted only when deleting is on and the phone's news folder
                    // exists; its finish handler clears isLoading.
                    isDeleteProgressFirst = true;
                    rssFile.DeleteOldNew();
                }

                if (mainWeb != string.Empty)
                {
                    if (rssNews != null)
                    {
                        rssNews.LoadText(mainWeb);
                    }
                    BookedChannelManage channelManage = new BookedChannelManage();
                    channelManage.saveSite(sites);

                    // Clears the local news cache, as Download did before the run began.
                    rssFile.DeleteLocalNews();
                    if (rssNewsMainForm != null)
                    {
                        rssNewsMainForm.RefreshDataTime();
                    }
                }
                isLoading = false;
            }
            catch
            {
                // Any exception still clears the guard, so the next run is not blocked.
                isLoading = false;
            }
        }

        static void rssFile_UploadProgress(string channel, string file, int currentCount, int totalCount, bool isImage)
        {
            try
            {
                // The first event of an upload pass creates the tip; later events only change its
                // text.
                if (isUploadProgressFirst)
                {
                    rssTipUpload = new RssLoadingTip(ndResource);
                    rssTipUpload.Show();
                    rssTipUpload.SetText("", 0);
                    rssTipUpload.Reload();
                    isUploadProgressFirst = false;
                }

                if (rssTipUpload != null)
                {
                    if (!(file.LastIndexOf('(') == -1))
                    {
                        file = file.Remove(file.LastIndexOf('('));
                    }

                    string strTip = "";
                    // Image uploads show only the count after the sync label. Article uploads show
                    // the count and the trimmed file name, such as "4/12  Story ".
                    if (isImage)
                    {
                        strTip = channel + "-->\r\n\r\n    " + ndResource.Language.GetString("RssNews.Tip.Syncing") +
                            currentCount + "/" + totalCount;
                    }
                    else
                    {
                        strTip = channel + "-->\r\n\r\n    " + currentCount + "/" + totalCount + "  " + file;
                    }
                    rssTipUpload.SetText(strTip, 0, ndResource.Language.GetString("RssNews.Message.SyncRssNews"));
                }
            }
            catch
            {    
            }
        }

        static void rssFile_UploadFinish()
        {
            try
            {
                // Acts only when an upload tip exists and this run has not handled the event yet.
                // It then drops database rows whose files are missing and copies the database to
                // the phone.
                if (rssTipUpload != null && onlyFinshedOnce)
                {
                    onlyFinshedOnce = false;
                    rssTipUpload.SetText(ndResource.Language.GetString("RssNews.Message.CheckNewsExist"), 0, ndResource.Language.GetString("RssNews.Message.SyncRssNews"));
                    rssDb.DeleteEmptyLink();
                    rssTipUpload.SetText(ndResource.Language.GetString("RssNews.Message.UploadDatabase"), 0, ndResource.Language.GetString("RssNews.Message.SyncRssNews"));
                    // The tip reports failure whenever UploadDb returns false, for example when
                    // the phone has disconnected.
                    if (rssDb.UploadDb())
                    {
                        if (rssTipUpload != null)
                        {
                            rssTipUpload.SetText(ndResource.Language.GetString("RssNews.Message.UpdatedCompleted"), 1000);
                        }
                    }
                    else
                    {
                        rssTipUpload.SetText(ndResource.Language.GetString("RssNews.Message.UploadFail"), 3000);
                    }
                }
            }
            catch
            {
            }
        }
        private static void timer_Tick(object sender, System.EventArgs e)
        {
            // Nothing happens while lastUpdateTime lies in the future, such as after the clock was
            // set back.
            if (DateTime.Now > lastUpdateTime)
            {
                // With a 30-minute setting and a last update at 10:00, a tick at 10:31 starts a
                // download and a tick at 10:29 does not.
                if (DateTime.Now.Subtract(lastUpdateTime) > new TimeSpan(0, trickMiniute, 0))
                {
                    RssSettingUtility rssSettingUtility = new RssSettingUtility();
                    rssSettingUtility.loadIni();
                    // The new time is saved before Download, so the interval restarts even when
                    // Download returns early.
                    rssSettingUtility.LastUpdateTime = DateTime.Now;
                    rssSettingUtility.saveIni();
                    lastUpdateTime = DateTime.Now;
                    if (PandaExist())
                    {
                        Download();
                    }
                }
            }
        }

        public static bool PandaExist()
        {
            // Checks for a specific reader app: both its application folder and its Info.plist
            // must exist on the phone.
            string InfoPath = "/Applications/PandaReader.app/";
            string InfoFile = "/Applications/PandaReader.app/Info.plist";
            if (ndMobile.Exists(InfoPath) && ndMobile.Exists(InfoFile))
            {
                return true;
            }
            else
            {
                return false;
            }
        }
    }
}
