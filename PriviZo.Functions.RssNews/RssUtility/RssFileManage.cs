/*
 * Keeps the RSS news store on a connected phone in step with a local news folder, working through
 * the shared StaticCheckClass.ndMobile connection and the path settings on StaticCheckClass.
 * DeleteOldNew fixes a cutoff time in the dtLevel field. It then starts a background thread that
 * purges database rows and removes phone-side news and image files whose names carry an older
 * time, raising DeleteProgress per file and DeleteFinish at the end. UploadNews copies local
 * articles and images that are not older than that same cutoff, collects each created folder and
 * copied file for a Chown call, and returns a text summary of what was new. The other methods move
 * the two plist settings files between the phone and local paths. Because IsFileOutTime reads
 * dtLevel, the cutoff UploadNews applies is the one left by the latest DeleteOldNew call.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class RssFileManage
    {
        #region field#
        /// <summary>
        /// 设置删除时间（Rss保留的时间）
        /// </summary>
        public int oldDays = 10;

        /// <summary>
        /// Holds the most recently started cleanup worker; each DeleteOldNew call replaces it with
        /// a new thread, and nothing here waits on or stops an earlier one.
        /// </summary>
        private Thread thread = null;

        #endregion

        #region 删除陈旧文件
        /// <summary>
        /// Cutoff time shared by IsFileOutTime, the delete worker and UploadNews; it starts at the
        /// same fixed value IsFileOutTime uses as its parse fallback and is only moved by
        /// DeleteOldNew.
        /// </summary>
        DateTime dtLevel = new DateTime(1984, 4, 20);

        /// <summary>
        /// 删除过时的文件
        /// </summary>
        public void DeleteOldNew()
        {
            // Set on the calling thread before the worker starts, so the worker and any later
            // upload see a cutoff of now minus oldDays whole days.
            dtLevel = System.DateTime.Now.Subtract(new TimeSpan(oldDays, 0, 0, 0));
            //此处开线程
            thread = new Thread(new ThreadStart(DeleteOldNews));
            // A background thread does not keep the process alive, so closing the application can
            // end the cleanup part way through.
            thread.IsBackground = true;
            thread.Start();
        }
        /// <summary>
        /// Returns without raising DeleteFinish when the phone is not connected at the start.
        /// Otherwise it purges the database first, then walks channel folders and their sub-channel
        /// folders, and raises DeleteFinish once at the end even if the connection drops during the
        /// walk.
        /// </summary>
        private void DeleteOldNews()
        {
            Control.CheckForIllegalCrossThreadCalls = false;
            //从数据库中删除旧记录
            if (StaticCheckClass.ndMobile.IsConnected)
            {
                // The database purge and upload run before any phone file is touched, using the
                // same cutoff as the file checks below.
                StaticCheckClass.rssDb.DeleteOverTimeRss(dtLevel);
                StaticCheckClass.rssDb.UploadDb();

                // With no news root on the phone there is nothing to clean, so the finish event is
                // raised here and the walk is skipped.
                if (!StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneNewsPath))
                {
                    if (DeleteFinish != null)
                    {
                        DeleteFinish();
                    }
                    return;
                }
            }
            else
            {
                return;
            }

            //删除iPhone上的旧文件
            if (StaticCheckClass.ndMobile.IsConnected)
            {
                // The returned entries are joined onto the root path with "/" below, so they are
                // used as bare folder names rather than full paths.
                string[] files = StaticCheckClass.ndMobile.GetDirectories(StaticCheckClass.iPhoneNewsPath);
                foreach (string channel in files)//频道
                {
                    // IsConnected is rechecked at each level, so a disconnect mid-walk skips the
                    // remaining folders rather than calling the phone.
                    if (StaticCheckClass.ndMobile.IsConnected)
                    {
                        string[] channelSubs = StaticCheckClass.ndMobile.GetDirectories(StaticCheckClass.iPhoneNewsPath + channel + "/");
                        foreach (string cs in channelSubs)
                        {
                            if (StaticCheckClass.ndMobile.IsConnected)
                            {
                                //移除主文件
                                string[] mainFiles = StaticCheckClass.ndMobile.GetFiles(StaticCheckClass.iPhoneNewsPath + channel + "/" + cs + "/");
                                // Starts true and is cleared by any article still within the
                                // cutoff; files with other extensions are skipped and never clear
                                // it, so a folder holding only images or other files counts as
                                // having no current articles.
                                bool bRemoveDic = true;
                                foreach (string mf in mainFiles)
                                {
                                    // Only .txt and .html names are judged; the test trims and
                                    // lowercases, so a name ending in ".HTML " still qualifies.
                                    if (!mf.Trim().ToLower().EndsWith(".txt") && !mf.Trim().ToLower().EndsWith(".html"))
                                    {
                                        continue;
                                    }
                                    // Judged only from the time written in the file name, not from
                                    // any timestamp on the phone.
                                    if (IsFileOutTime(mf))//超时删除
                                    {
                                        if (StaticCheckClass.ndMobile.IsConnected)
                                        {
                                            StaticCheckClass.ndMobile.DeleteFile(StaticCheckClass.iPhoneNewsPath + channel + "/" + cs + "/" + mf);
                                            if (DeleteProgress != null)
                                            {
                                                // Receives the sub-channel folder name and the bare
                                                // file name, and fires only for files passed to
                                                // DeleteFile while connected.
                                                DeleteProgress(cs, mf);
                                            }
                                        }
                                    }
                                    else//没超时
                                    {
                                        bRemoveDic = false;
                                    }
                                }
                                //如果目录内为空，则删除本目录(事实证明副栏目可能无文章，但有文章的图片)
                                if (bRemoveDic)
                                {
                                    if (StaticCheckClass.ndMobile.IsConnected)
                                    {
                                        // Runs after the article loop, so the folder goes when
                                        // every article in it was out of time or it had none; the
                                        // image pass below is skipped when NdImages no longer
                                        // exists after this step.
                                        StaticCheckClass.ndMobile.DeleteDirectory(StaticCheckClass.iPhoneNewsPath + channel + "/" + cs, true);
                                    }
                                }
                                //去除图片
                                if (StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneNewsPath + channel + "/" + cs + "/NdImages/"))
                                {
                                    // Image names get the same name-based time test as articles,
                                    // limited to .jpg and .png.
                                    string[] pics = StaticCheckClass.ndMobile.GetFiles(StaticCheckClass.iPhoneNewsPath + channel + "/" + cs + "/NdImages/");
                                    foreach (string p in pics)
                                    {
                                        if (!p.Trim().ToLower().EndsWith(".jpg") && !p.Trim().ToLower().EndsWith(".png"))
                                        {
                                            continue;
                                        }
                                        //图片文件没有更新时间，靠文件名称判断是否失效
                                        if (IsFileOutTime(p))
                                        {
                                            StaticCheckClass.ndMobile.DeleteFile(StaticCheckClass.iPhoneNewsPath + channel + "/" + cs + "/NdImages/" + p);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            // Reached after the walk whether or not the connection held, so listeners get the
            // finish signal even when some folders were skipped.
            if (DeleteFinish != null)
            {
                DeleteFinish();
            }
        }

        /// <summary>
        /// 判断文件是否过时删除
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        private bool IsFileOutTime(string fileName)
        {
            // Any name ending in "xml", in any case and with or without a dot, is out of time
            // whatever the cutoff is.
            if (fileName.ToLower().EndsWith("xml"))
            {
                return true;
            }
            else
            {
                //若无括号，则为旧文件文件名称，应删除
                DateTime dtFileDown;
                try
                {
                    // Takes the text between the last '(' and the last ')' and turns '_' into ':',
                    // so a time written as 12_30_05 parses as 12:30:05. With no '(' the start
                    // becomes 0; with no ')' as well, the length works out to -1 and Substring
                    // throws into the catch.
                    string strDt = fileName.Substring(fileName.LastIndexOf('(') + 1, fileName.LastIndexOf(')') - fileName.LastIndexOf('(') - 1).Replace('_', ':');
                    dtFileDown = DateTime.Parse(strDt);
                }
                catch
                {
                    // Unparsable names get the same fixed value dtLevel starts with. After
                    // DeleteOldNew has set the cutoff they compare as older and are out of time;
                    // before that the two values are equal, the > test is false, and such names
                    // are kept.
                    dtFileDown = new DateTime(1984, 4, 20);
                }

                // Only a time strictly older than the cutoff is out of time; a name whose time
                // equals the cutoff is kept.
                if (dtLevel > dtFileDown)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        public delegate void DeleteProgressHandler(string channel, string file);
        
        /// <summary>
        /// Handlers for this event and DeleteFinish are called on the cleanup thread started by
        /// DeleteOldNew, not on the caller's thread.
        /// </summary>
        public event DeleteProgressHandler DeleteProgress;

        public delegate void DeleteFinishHandler();
        
        public event DeleteFinishHandler DeleteFinish;
        #endregion

        #region 上传本地文件到iPhone

        /// <summary>
        /// isImage is false for article files and true for pictures; currentCount and totalCount
        /// are positions within the single folder being copied, not across the whole upload.
        /// </summary>
        public delegate void UploadProgressHandler(string channel, string file, int currentCount, int totalCount, bool isImage);

        public event UploadProgressHandler UploadProgress;

        public delegate void UploadFinishHandler();

        public event UploadFinishHandler UploadFinish;
      
        /// <summary>
        /// Returns an empty string when the local news folder is missing, the phone is not
        /// connected at the start, or no article was copied; otherwise returns the localized
        /// summary that starts with the update line and lists each channel and sub-channel that
        /// gained articles.
        /// </summary>
        public string UploadNews()
        {
            DirectoryInfo di = new DirectoryInfo(StaticCheckClass.LocalNewsDic);
            if (!di.Exists)
            {
                return string.Empty;
            }
            DirectoryInfo[] channels = di.GetDirectories();
            bool bUnpdate = false;
            string strNews =  "\r\n===========================================================\r\n";
            string deltaRail = "\r\n--------------------------------------------\r\n";
            string strUpdate = string.Format(StaticCheckClass.ndResource.Language.GetString("RssLatestNews.UpdateContent") + "( Time: {0} )", DateTime.Now.ToLocalTime());
            // Gathers one "path, tab, 501" line per folder or file this run adds on the phone,
            // handed to Chown after all copies are done.
            string chownStr = string.Empty;

            #region Chown
            if (StaticCheckClass.ndMobile.IsConnected)
            {
                if (!StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneNewsPath))
                {
                    // The root and channel paths are only listed here when absent; the
                    // CreateDirectory calls in this method are made for sub-channel and image
                    // folders.
                    chownStr += StaticCheckClass.iPhoneNewsPath + '\t' + "501\r\n";
                }
            }else
            {
                return string.Empty;
            }
            #endregion

            for (int i = 0; i < channels.Length; i++)//频道
            {
                string serverChannelPath = StaticCheckClass.iPhoneNewsPath + channels[i].Name + "/";

                #region Chown
                if (StaticCheckClass.ndMobile.IsConnected)
                {
                    if (!StaticCheckClass.ndMobile.Exists(serverChannelPath))
                    {
                        chownStr += serverChannelPath + '\t' + "501\r\n";
                    }
                }
                #endregion

                bool isAdd = false;
                // Section text for this channel, starting with a separator and the localized
                // channel label; it is dropped unless some sub-channel adds an article.
                string itemNws = strNews + StaticCheckClass.ndResource.Language.GetString("RssLatestNews.Channel") + channels[i].Name;
                DirectoryInfo[] subChannels = channels[i].GetDirectories();
                foreach (DirectoryInfo subChannel in subChannels)//副栏目
                {
                    string newsArticle = string.Empty;
                    string serverNewsPath = serverChannelPath + subChannel.Name + "/";
                    //上传副栏目文件夹

                    #region Chown
                    if (StaticCheckClass.ndMobile.IsConnected)
                    {
                        if (!StaticCheckClass.ndMobile.Exists(serverNewsPath))
                        {
                            StaticCheckClass.ndMobile.CreateDirectory(serverNewsPath);
                            chownStr += serverNewsPath + '\t' + "501\r\n";
                        }
                    }
                    #endregion

                    FileInfo[] fileCollection = subChannel.GetFiles();
                    int count = 0;
                    foreach (FileInfo fileInfo in fileCollection)
                    {
                        try
                        {
                            // Counted before the time test, so skipped files still advance the
                            // position; with five files where only the third is new, progress
                            // reports 3 of 5.
                            count++;
                            // Out-of-time local files are left where they are and are not copied.
                            if(IsFileOutTime(fileInfo.Name))
                            {
                                continue;
                            }

                            if (StaticCheckClass.ndMobile.IsConnected)
                            {
                                //超过100字符的文件名统一处理，否则影响下载
                                string serverFileName = fileInfo.Name;
                                if (serverFileName.Length > 100)
                                {
                                    // Keeps the first 70 and last 30 characters, giving exactly
                                    // 100; a 120-character name loses characters 70 through 89, so
                                    // its extension and the trailing time in parentheses survive.
                                    serverFileName = serverFileName.Substring(0, 70) + serverFileName.Substring(serverFileName.Length - 30);
                                }
                                // A phone file that already has the (possibly shortened) name
                                // counts as uploaded, so it is neither copied again nor listed in
                                // the summary.
                                if (!StaticCheckClass.ndMobile.Exists(serverNewsPath + serverFileName))
                                {
                                    // Summary line drops the "(date)" suffix; a name without '('
                                    // throws here, and the catch below skips that file. The line is
                                    // added only once the article is on the phone.
                                    string article = "        " + fileInfo.Name.Remove(fileInfo.Name.LastIndexOf('(')) + "\r\n";
                                    // Rewrites the local file before the copy so the phone
                                    // receives the adjusted image paths; the change stays in the
                                    // local file.
                                    ChangeNewsImagePath(fileInfo.FullName);//修改图片地址
                                    if (!StaticCheckClass.ndMobile.CopyToPhone(fileInfo.FullName, serverNewsPath + serverFileName))
                                    {
                                        // A failed copy skips the summary line, the Chown entry
                                        // and the progress event for that file.
                                        continue;
                                    }
                                    newsArticle += article;

                                    #region Chown
                                    chownStr += serverNewsPath + serverFileName + '\t' + "501\r\n";
                                    #endregion

                                    if (UploadProgress != null)
                                    {
                                        // Reports the full local name even when the phone copy was
                                        // stored under a shortened name.
                                        UploadProgress(subChannel.Name, fileInfo.Name, count, fileCollection.Length, false);
                                    }
                                }
                            }
                        }
                        catch
                        {
                        }
                    }

                    // A sub-channel enters the summary only if at least one article was copied;
                    // new images alone do not add it.
                    if (newsArticle.Trim() != string.Empty)//如果有新文件
                    {
                        isAdd = true;
                        bUnpdate = true;
                        itemNws = itemNws + deltaRail + "    " + StaticCheckClass.ndResource.Language.GetString("RssLatestNews.Railing") + subChannel.Name + deltaRail + newsArticle;
                    }

                    //处理图片文件夹
                    DirectoryInfo[] channelPicInfo = subChannel.GetDirectories();
                    foreach (DirectoryInfo direcPics in channelPicInfo)
                    {
                        // Each sub-folder of a sub-channel is treated as an image folder and
                        // mirrored under the same name on the phone; an exception stops work on
                        // this folder only, and the next folder is still tried.
                        try
                        {
                            string serverPicDicPath = serverNewsPath + direcPics.Name + "/";
                            if (StaticCheckClass.ndMobile.IsConnected)
                            {
                                if (!StaticCheckClass.ndMobile.Exists(serverPicDicPath))
                                {
                                    StaticCheckClass.ndMobile.CreateDirectory(serverPicDicPath);

                                    #region Chown
                                    chownStr += serverPicDicPath + '\t' + "501\r\n";
                                    #endregion
                                }
                            }
                            FileInfo[] picInfo = direcPics.GetFiles();
                            // Reset for each image folder, and non-image entries still advance it,
                            // so image progress is relative to that folder's full file list.
                            count = 0;
                            foreach (FileInfo picFile in picInfo)
                            {
                                count++;
                                if (!picFile.Name.ToLower().EndsWith(".jpg") && !picFile.Name.ToLower().EndsWith(".png"))
                                {
                                    continue;
                                }

                                if (IsFileOutTime(picFile.Name))
                                {
                                    continue;
                                }

                                if (StaticCheckClass.ndMobile.IsConnected)
                                {
                                    if (!StaticCheckClass.ndMobile.Exists(serverPicDicPath + picFile.Name))
                                    {
                                        // The Chown entry and progress event below follow whatever
                                        // this copy returns.
                                        StaticCheckClass.ndMobile.CopyToPhone(picFile.FullName, serverPicDicPath + picFile.Name);

                                        #region Chown
                                        chownStr += serverPicDicPath + picFile.Name + '\t' + "501\r\n";
                                        #endregion

                                        if (UploadProgress != null)
                                        {
                                            UploadProgress(subChannel.Name, picFile.Name, count, picInfo.Length, true);
                                        }
                                    }
                                }
                            }
                        }
                        catch
                        {
                        }
                    }
                }

                if (isAdd)
                {
                    strUpdate += itemNws;
                }
            }

            #region Chown
            if (StaticCheckClass.ndMobile.IsConnected)
            {
                // Chown is attempted only for VersionNumber 113 and above and only when something
                // was listed; a false result gets one retry, whose result is not checked.
                if (StaticCheckClass.ndMobile.VersionNumber >= 113 && chownStr != string.Empty)
                {
                    bool isChowned = StaticCheckClass.ndMobile.Chown(chownStr);
                    if (!isChowned)
                    {
                        StaticCheckClass.ndMobile.Chown(chownStr);
                    }
                }
            }
            #endregion

            // Chown has already run here, so ownership changes are applied even when no article
            // was copied and an empty string is returned.
            if (!bUnpdate)
            {
                return string.Empty;
            }
            else
            {
                // UploadFinish fires only on this path, before the phone-side restart or process
                // kill.
                if (UploadFinish != null)
                {
                    UploadFinish();
                }
                if (StaticCheckClass.ndMobile.IsConnected)
                {
                    //1.2.1 必须杀死iPhone程序，不然iPhone会崩溃
                    if (StaticCheckClass.ndMobile.VersionNumber < 200)
                        StaticCheckClass.ndMobile.Restart();
                    else
                        StaticCheckClass.ndMobile.KillProcess("PandaReader");
                }
                return strUpdate;
            }
        }
        public void ChangeNewsImagePath(string filePath)
        {
            // Below VersionNumber 200 the file is left untouched.
            if (StaticCheckClass.ndMobile.VersionNumber < 200)
            {
                return;
            }
            StreamReader sr;

            string content = string.Empty;
            using (sr = new StreamReader(filePath, Encoding.UTF8))
            {
                content = sr.ReadToEnd();
            }
            // Every occurrence of the root media prefix is swapped for the mobile one, so running
            // this again on the same file changes nothing further.
            content = content.Replace("file:///var/root/Media/EBooks", "file:///var/mobile/Media/EBooks");
            //修改后写入文件
            StreamWriter sw;
            // Overwrites the whole file as UTF-8; Encoding.UTF8 makes the writer emit a byte order
            // mark at the start.
            using (sw = new StreamWriter(filePath, false, Encoding.UTF8))
            {
                sw.Write(content);
                sw.Flush();
            }

        }
        #endregion

        #region 删除本地新闻(用于Debug)
        /// <summary>
        /// Removes the whole local news folder tree; any error is swallowed and the result is true
        /// in every case, so it does not tell whether anything was deleted.
        /// </summary>
        public bool DeleteLocalNews()
        {
            try
            {
                if (Directory.Exists(StaticCheckClass.LocalNewsDic))
                {
                    Directory.Delete(StaticCheckClass.LocalNewsDic, true);
                }
            }
            catch
            {
            }
            return true;
        }
        #endregion

        #region 文件上传下载
        /// <summary>
        /// 下载配置文件RssSource.plist
        /// </summary>
        /// <returns></returns>
        public bool DownloadIni()
        {
            // Returns false when there is no connection or the phone has no RssSource.plist;
            // otherwise passes on the result of DownFromPhone into LocalIniPath.
            if (StaticCheckClass.ndMobile != null && StaticCheckClass.ndMobile.IsConnected)
            {
                if (StaticCheckClass.ndMobile == null)
                {
                    return false;
                }
                else
                {
                    if (StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneIniPath + "RssSource.plist"))
                    {
                        return StaticCheckClass.ndMobile.DownFromPhone(StaticCheckClass.iPhoneIniPath + "RssSource.plist", StaticCheckClass.LocalIniPath);
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// 上传配置文件RssSource.plist
        /// </summary>
        /// <returns></returns>
        public bool UploadIni()
        {
            // Creates the phone-side settings folder first when it is absent, then returns the
            // result of copying the local file to RssSource.plist; false when not connected.
            if (StaticCheckClass.ndMobile.IsConnected)
            {
                if (!StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneIniPath))
                {
                    StaticCheckClass.ndMobile.CreateDirectory(StaticCheckClass.iPhoneIniPath);
                }
                return StaticCheckClass.ndMobile.CopyToPhone(StaticCheckClass.LocalIniPath, StaticCheckClass.iPhoneIniPath + "RssSource.plist");
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// 下载配置文件UserDefineChannel.plist
        /// </summary>
        /// <returns></returns>
        public bool DownloadUserDefineChannel()
        {
            // Same steps as DownloadIni, for UserDefineChannel.plist and
            // LocalUserDefineChannelPath.
            if (StaticCheckClass.ndMobile != null && StaticCheckClass.ndMobile.IsConnected)
            {
                if (StaticCheckClass.ndMobile == null)
                {
                    return false;
                }
                else
                {
                    if (StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneIniPath + "UserDefineChannel.plist"))
                    {
                        return StaticCheckClass.ndMobile.DownFromPhone(StaticCheckClass.iPhoneIniPath + "UserDefineChannel.plist", StaticCheckClass.LocalUserDefineChannelPath);
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// 上传配置文件UserDefineChannel.plist
        /// </summary>
        /// <returns></returns>
        public bool UploadUserDefineChannel()
        {
            // Same steps as UploadIni, sending LocalUserDefineChannelPath to
            // UserDefineChannel.plist.
            if (StaticCheckClass.ndMobile.IsConnected)
            {
                if (!StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneIniPath))
                {
                    StaticCheckClass.ndMobile.CreateDirectory(StaticCheckClass.iPhoneIniPath);
                }
                return StaticCheckClass.ndMobile.CopyToPhone(StaticCheckClass.LocalUserDefineChannelPath, StaticCheckClass.iPhoneIniPath + "UserDefineChannel.plist");
            }
            else
            {
                return false;
            }
        }
        #endregion
    }
}
