/*
 * Loads the checked channels of FullSite on a background thread, saves each new article as an HTML
 * file per site and channel, and records it in StaticCheckClass.rssDb. Progress and totals are
 * reported through two events. LoadRss first seeds old news when the phone lacks the database
 * file, and, when enabled, removes phone folders of unchecked channels. It then passes each
 * checked channel to LoadChannel. System channels go to LoadNdSourceChannel; other channels are
 * read as RSS, cleaned by handleHtml, given local images by loadImages and written by saveFile.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Net;
using System.Xml;
using System.Threading;
using System.Runtime.CompilerServices;
using PriviZo.SDK.Utility;
using System.Text.RegularExpressions;
using System.IO;
using PriviZo.Mobile.iPhone;
using System.Windows.Forms;
using System.Drawing;
namespace PriviZo.Functions.RssNews.RssUtility
{
    public class Feed
    {
        /// <summary>
        /// The sites to load. LoadRss walks it twice, once to count and clean up and once to load,
        /// so it must be set through FullSite before Download.
        /// </summary>
        private Sites site = null;
        /// <summary>
        /// Relative path and running byte size of the article in progress. They are reset for each
        /// RSS item, filled by saveFile and loadImages, then passed to InsertRss, so they hold one
        /// item at a time.
        /// </summary>
        private string singleNewsName = string.Empty;
        private int singleNewsSize = 0;
        public Feed()
        {
        }

        /// <summary>
        /// Progress types above those of reading: 1, 2 and 3 report reading, WriteDb the old news
        /// written to the database (15), ChannelNoUpdate an unbooked channel removed (16).
        /// </summary>
        public enum enmReadProgressType
        {
            RuleTemp = 14,
            WriteDb = 15,
            ChannelNoUpdate = 16
        }

        public Sites FullSite
        {
            set { site = value; }
            get { return site; }
        }

        /// <summary>
        /// type 1 comes before each checked channel, 2 after each server package (with its
        /// zero-based index and the package count), and 3 after each saved RSS article; 15 and 16
        /// follow enmReadProgressType. subTitle, subCount and subTotalCount are empty or zero for
        /// types 1, 15 and 16.
        /// </summary>
        public delegate void FeedReadProgressHandler(string siteName,string channelName,
            int currentCount, int totalCount,
            string subTitle, int subCount, int subTotalCount, int type);

        /// <summary>
        /// The counts follow LoadChannel's results 3, 1 and 2. Since it returns only those values,
        /// the three add up to the number of checked channels once the load loop completes.
        /// </summary>
        public delegate void FeedReadFinishHandler(Sites sites,
            int updateCount, int timeOutCount, int noUpdateCount);
        /// <summary>
        /// Read Finish Event
        /// </summary>
        FeedReadFinishHandler readFinish;
        public event FeedReadFinishHandler ReadFinish
        {
            // MethodImplOptions.Synchronized locks the Feed instance while adding or removing
            // handlers. Raising the event reads the field directly on the worker thread.
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            add
            {
                readFinish += value;
            }
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            remove
            {
                readFinish -= value;
            }
        }

        /// <summary>
        /// 定义进度委托及进度事件
        /// </summary>
        FeedReadProgressHandler readProgress;

        public event FeedReadProgressHandler ReadProgress
        {
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            add
            {
                readProgress += value;
            }
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            remove
            {
                readProgress -= value;
            }
        }
      
        /// <summary>
        /// The worker started by the latest Download; ThreadAbort stops only this one.
        /// </summary>
        Thread thread;
        /// <summary>
        /// Returns at once. The load runs on a background thread, which does not keep the process
        /// alive, and both events are raised on that thread.
        /// </summary>
        public void Download()
        {
            thread = new Thread(new ThreadStart(LoadRss));
            thread.IsBackground = true;
            thread.Start();
        }
        private void LoadRss()
        {
            // A process-wide switch. With it off, handlers running on this worker thread can touch
            // controls without raising the cross-thread exception.
            Control.CheckForIllegalCrossThreadCalls = false;
            // Set when the local database changed (old news seeded or a channel's rows deleted),
            // so it is uploaded once after cleanup.
            bool isDownRssDb = false;

            // Seeding runs only when the phone is connected, has the news folder and lacks the
            // database file. A failed InsertOldNews leaves nothing to upload.
            if (StaticCheckClass.ndMobile.IsConnected
                 && StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneNewsPath)
                 && !StaticCheckClass.ndMobile.Exists(StaticCheckClass.rssDb.rssDBOnPhone))
            {
                if (readProgress!=null)
                {
                    readProgress("", "", 0, 0, string.Empty, 0, 0, (int)enmReadProgressType.WriteDb);
                }

                OldNewsManage oldNews = new OldNewsManage();
                if (oldNews.InsertOldNews())
                {
                    isDownRssDb = true;
                }
            }

            // Links of channels listed in the phone's order file. An unchecked channel whose
            // trimmed link is found here keeps its folder and rows.
            Dictionary<string, Channel> dicChannelsToBeDeleteds = ChannelIsCheckOniPhone();

            // Only checked channels are counted; this total is the denominator of every progress
            // report.
            int totalCount = 0;
            for (int i = 0; i < site.Count; i++)
            {
                for (int j = 0; j < site[i].Count; j++)
                {
                    if (site[i][j].IsChecked)
                    {
                        totalCount++;
                    }
                    else if(StaticCheckClass.isDeleteUncheck)
                    {
                        // Cleanup needs isDeleteUncheck, a connected phone, a link absent from the
                        // order file and an existing folder. For example, site A, channel B
                        // removes iPhoneNewsPath + "A/B/" recursively and deletes the rows titled
                        // B.
                        if (StaticCheckClass.ndMobile.IsConnected && !dicChannelsToBeDeleteds.ContainsKey(site[i][j].Link.Trim()))
                        {
                            if (StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneNewsPath + site[i].Site + "/" + site[i][j].Title + "/"))
                            {
                                if (readProgress != null)
                                {
                                    readProgress(site[i].Site, site[i][j].Title, 0, 0, string.Empty, 0, 0, (int)enmReadProgressType.ChannelNoUpdate);
                                }

                                StaticCheckClass.ndMobile.DeleteDirectory(StaticCheckClass.iPhoneNewsPath + site[i].Site + "/" + site[i][j].Title + "/", true);

                                StaticCheckClass.rssDb.DeleteByChannelTitle(site[i][j].Title);

                                isDownRssDb = true;
                            }
                        }
                    }
                }
            }

            // One upload covers both the seeding and every deletion above.
            if (isDownRssDb)
            {
                StaticCheckClass.rssDb.UploadDb();
            }

            int updateCount = 0;
            int timeOutCount = 0;
            int noUpdateCount = 0;
            // currentCount advances only for checked channels, so reports run from 0 to totalCount
            // - 1.
            int currentCount = 0;
            for (int i = 0; i < site.Count; i++)
            {
                for (int j = 0; j < site[i].Count; j++)
                {
                    if (site[i][j].IsChecked)
                    {
                        if (readProgress!=null)
                        {
                            readProgress(site[i].Site, site[i][j].Title, currentCount, totalCount, string.Empty, 0, 0, 1);
                        }

                        // 1 means the request or parse failed, 2 that nothing new was saved, and 3
                        // that at least one news item was stored.
                        switch (LoadChannel(site[i].Site, site[i][j], site[i].IsSystem, currentCount, totalCount))
                        {
                            case 1:
                                timeOutCount++;
                                break;
                            case 2:
                                noUpdateCount++;
                                break;
                            case 3:
                                updateCount++;
                                break;
                        }
                        currentCount++;
                    }
                }
            }
            // Not reached when the thread is aborted, so listeners then get no finish call.
            if (readFinish != null)
            {
                readFinish(site, updateCount, timeOutCount, noUpdateCount);
            }
        }

        /// <summary>
        /// Other channels are fetched as RSS with an 8 second timeout. Any exception outside the
        /// per-item handler, such as a timeout, a missing channel element or a failed XML load,
        /// returns 1. Otherwise the result is 3 if an item was saved and 2 if none. The response is
        /// closed in every case.
        /// </summary>
        private int LoadChannel(string siteName, Channel channel, bool isSystemDefine, int currentCount, int totalCount)
        {
            if (isSystemDefine)
            {
                return LoadNdSourceChannel(siteName, channel, isSystemDefine, currentCount, totalCount);
            }

            HttpWebResponse response = null;
            try
            {
                XmlDocument doc = new XmlDocument();
                // With no resolver, loading the feed does not fetch external DTDs or entities.
                doc.XmlResolver = null;
                HttpWebRequest req;
                req = (HttpWebRequest)HttpWebRequest.Create(channel.Link);
                req.Timeout = 8000;
                req.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 2.0.40607; .NET CLR 1.1.4322)";
                response = (HttpWebResponse)req.GetResponse();
                DateTime dt = response.LastModified;
                Stream stream = response.GetResponseStream();

                // Only the exact text "GBK" after "charset=" switches to a GB2312 reader; any
                // other value, case or suffix lets XmlDocument detect the encoding itself. A
                // missing Content-Type header throws, and the channel returns 1.
                if (GetCharset(response.Headers["Content-Type"].ToString()) == "GBK")
                {
                    StreamReader re = new StreamReader(stream, Encoding.GetEncoding("GB2312"));
                    doc.Load(re);
                }
                else
                {
                    doc.Load(stream);
                }

                DateTime pubDate;
                try
                {
                    // Drops a "GMT" marker so Convert.ToDateTime can read the text. "... 12:00:00
                    // GMT" becomes "... 12:00:00"; for "... 12:00:00 GMT +0800" the part after the
                    // next space is appended directly, giving "... 12:00:00+0800".
                    string pubDateText = doc.DocumentElement["channel"].SelectSingleNode("pubDate").InnerText;
                    string _pubdate = pubDateText;
                    int nIndex = pubDateText.ToLower().IndexOf("gmt");

                    if (nIndex > 0)
                    {
                        _pubdate = pubDateText.Substring(0, nIndex).TrimEnd();
                        nIndex = pubDateText.IndexOf(" ", nIndex);
                        if (nIndex > 0)
                        {
                            _pubdate += pubDateText.Substring(nIndex).TrimStart();
                        }
                    }

                    pubDate = Convert.ToDateTime(_pubdate);
                }
                catch (Exception)
                {
                    if (DateTime.Now > dt)
                    {
                        pubDate = dt;
                    }
                    else
                    {
                        pubDate = DateTime.Now;
                    }
                }

                bool isUpdateDate = false;
                // totalNewsCount counts every item node, including those skipped later.
                XmlNodeList nls = doc.DocumentElement["channel"].SelectNodes("item");

                int totalNewsCount = nls.Count;

                int subCurrentCount = 0;

                foreach (XmlNode nd in nls)
                {
                    try
                    {
                        // Cleared per item, so a skipped item's name or size never reaches the
                        // next insert.
                        singleNewsName = string.Empty;
                        singleNewsSize = 0;
                        Item item = new Item();
                        // Texts are kept as the feed gives them; InsertRss escapes them for SQL.
                        item.Title = nd.SelectSingleNode("title").InnerText;
                        // The title is cut to 50 characters before it is used in the file name,
                        // the progress report and the database row.
                        if (item.Title.Length > 50)
                        {
                            item.Title = item.Title.Substring(0, 50);
                        }

                        // A missing title or link node throws, and the per-item catch skips the
                        // item. Description and pubDate fall back to empty text and the channel
                        // date instead.
                        item.Link = nd.SelectSingleNode("link").InnerText;
                        try
                        {
                            item.Description = nd.SelectSingleNode("description").InnerText;
                        }
                        catch (Exception)
                        {
                            item.Description = string.Empty;
                        }
                        try
                        {
                            item.PubDate = nd.SelectSingleNode("pubDate").InnerText;
                        }
                        catch (Exception)
                        {
                            item.PubDate = pubDate.ToShortDateString();
                        }

                        // deleteDates is an age limit in days, with 0 turning it off. With 7, an
                        // item published more than 7 days ago is skipped; an unparsable PubDate
                        // throws and is skipped too.
                        if (StaticCheckClass.deleteDates != 0)
                        {
                            DateTime DeleteLimitDate = DateTime.Now.Subtract(new TimeSpan(StaticCheckClass.deleteDates, 0, 0, 0));
                            if (DeleteLimitDate > DateTime.Parse(item.PubDate))
                            {
                                continue;
                            }
                        }

                        if (StaticCheckClass.ndMobile.IsConnected)
                        {
                            // The name is title plus PubDate with ':' as '_', e.g. "T(D
                            // 12_00_00).html". The item is skipped if that file is on the phone or
                            // IsNewsExists finds an earlier day.
                            string newsFileName = Common.GetLegalWinName(item.Title + "(" + item.PubDate.Replace(':', '_') + ").html");

                            if (StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneNewsPath + siteName + "/" + channel.Title + "/" + newsFileName)
                                 || IsNewsExists(StaticCheckClass.iPhoneNewsPath + siteName + "/" + channel.Title + "/", newsFileName))
                            {
                                continue;
                            }
                        }

                        string result = string.Empty;
                        if (isSystemDefine)
                        {
                        }
                        else
                        {
                            result = handleHtml(item.Description);
                        }

                        // An item whose cleaned description is only whitespace gets neither a file
                        // nor a row.
                        if (result.Trim(new char[] { ' ', '\r', '\f', '\n', '\t', '\v' }) == string.Empty)
                        {
                            continue;
                        }


                        channel.Items.Add(item);
                        // A news whose file could not be written is neither counted nor stored.
                        if (!saveFile(item.PubDate, item.Link, channel, item.Title, result, siteName, channel.Title, isSystemDefine))
                        {
                            continue;
                        }
                        
                        // Set only after a file is written, so a channel whose items were all
                        // skipped returns 2.
                        isUpdateDate = true;

                        if (readProgress!=null)
                        {
                            // subCurrentCount counts only saved items, so the last report for a
                            // channel can stay below totalNewsCount.
                            readProgress(siteName, channel.Title,
                                currentCount, totalCount, item.Title, ++subCurrentCount, totalNewsCount, 3);
                        }

                        // The stored summary has tags, tabs and &nbsp; removed and is cut to 200
                        // characters plus "...", so it is at most 203.
                        string desc = RemoveHtmlTag(item.Description);
                        if (desc.Length > 200)
                        {
                            desc = desc.Substring(0, 200) + "...";
                        }

                        // singleNewsName now holds the relative HTML path; singleNewsSize holds
                        // that file's size plus its saved images.
                        StaticCheckClass.rssDb.InsertRss(item.Title, desc, singleNewsName, DateTime.Parse(item.PubDate),
                            channel.Title, siteName, singleNewsSize,"");
                    }
                    catch (Exception)
                    {
                    }
                }

                // Stores the feed-level date on the channel whether or not any item was saved.
                channel.LastModified = pubDate;
                if (isUpdateDate)
                {
                    return 3;
                }
                else
                {
                    return 2;
                }
            }
            catch (Exception)
            {
                return 1;
            }
            finally
            {
                if (response != null)
                {
                    response.Close();
                }
            }
        }

        private bool IsNewsExists(string filePath, string fileName)
        {
            // Only names ending in a midnight time "00_00_00).html" are checked; others return
            // false.
            if (!fileName.EndsWith("00_00_00).html"))
            {
                return false;
            }

            DateTime pubDate;
            try
            {
                // The text inside the last parentheses is turned back into a date with '_' as ':'.
                // A parse failure counts as existing, so the item is skipped.
                string timeString = fileName.Substring(fileName.LastIndexOf('(') + 1, fileName.LastIndexOf(')') - fileName.LastIndexOf('(') - 1).Replace('_', ':');
                pubDate = DateTime.Parse(timeString);
            }
            catch (Exception)
            {
                return true;
            }

            if (StaticCheckClass.ndMobile.IsConnected)
            {
                string firstPart = fileName.Substring(0, fileName.LastIndexOf('(') + 1);
                // Looks for the same title on each of the 10 previous days in "yyyy-MM-dd
                // HH:mm:ss" form. For "T(D 00_00_00).html" it tries "T(D-1 00_00_00).html" through
                // D-10.
                for (int i = 1; i <= 10; i++)
                {
                    DateTime dateTime = pubDate.Subtract(new TimeSpan(i, 0, 0, 0));
                    if (StaticCheckClass.ndMobile.Exists(filePath + firstPart + dateTime.ToString("yyyy-MM-dd HH:mm:ss").Replace(":", "_") + ").html"))
                    {
                        return true;
                    }
                }
                return false;
            }
            else
            {
                // Without a connection every candidate counts as existing; LoadChannel only calls
                // this while connected.
                return true;
            }
        }

        #region 综合NDSource
        /// <summary>
        /// The query holds the phone serial, an empty user ID, the channel ID and LastModified as
        /// current-culture text. It is passed through UrlIncrypt and sent with a 3 second timeout.
        /// Returns 1 if the request fails, 2 if the trimmed reply is under 5 characters, and 3
        /// otherwise, even if every line then fails.
        /// </summary>
        private int LoadNdSourceChannel(string siteName, Channel channel, bool isSystemDefine, int currentCount, int totalCount)
        {
            string userId = "";
            string format = "1*{0}*{1}*280*{2}*{3}";
            string apiString = string.Format(format, StaticCheckClass.ndMobile.Serial, userId, channel.ID, channel.LastModified.ToString());
            apiString = new SecurityHelper().UrlIncrypt(apiString);
            string fullAppUrl = "http://panda.news.example/rss/LoadChannel.aspx?info=" + apiString;
            string listAppString = string.Empty;
            HttpWebResponse res = null;
            try
            {
                HttpWebRequest req = (HttpWebRequest)HttpWebRequest.Create(fullAppUrl);
                req.Timeout = 3000;
                req.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 2.0.40607; .NET CLR 1.1.4322)";
                res = (HttpWebResponse)req.GetResponse();
                Stream inStream = res.GetResponseStream();
                StreamReader inStreamReader = new StreamReader(inStream, System.Text.Encoding.UTF8);
                listAppString = inStreamReader.ReadToEnd();
                inStreamReader.Close();
                inStream.Close();
            }
            catch (Exception)
            {
                return 1;
            }
            finally
            {
                if (res != null)
                {
                    res.Close();
                }
            }

            if (listAppString.Trim().Length < 5)
            {
                channel.LastModified = DateTime.Now;
                return 2;
            }

            // Only the last 80 lines are used. 100 lines give start 20 and indexes 20 to 99; 30
            // lines are all used.
            int count = 80;
            string[] listApps = listAppString.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

            if (listApps.Length < count)
            {
                count = listApps.Length;
            }
            int start = listApps.Length - count;
            for (int i = start; i < listApps.Length; i++)
            {
                try
                {
                    string[] nowProperty = listApps[i].Split(new char[] { '`' });
                    // A line needs exactly five '`'-separated fields. Field 4 is the address of a
                    // zip package, which is unpacked into the channel's local folder.
                    if (nowProperty.Length == 5)
                    {
                        Http http = new Http();
                        string newsZipFile = http.DownLoadFile(nowProperty[4], false, false);
                        if (newsZipFile.Length > 0)
                        {
                            Common2.unzip(newsZipFile, StaticCheckClass.LocalNewsDic + siteName + "\\" + channel.Title + "\\");
                        }

                        // The package's NewsInfo.xml lists its news. It is deleted after import,
                        // so the next package's list is not mixed with this one.
                        string netInfoPath = StaticCheckClass.LocalNewsDic + siteName + "\\" + channel.Title + "\\" + "NewsInfo.xml";
                        if (File.Exists(netInfoPath))
                        {
                            NewsInfoCollection newsInfo = ObjectSerializable.loadNewsInfo(netInfoPath);
                            if (newsInfo != null)
                            {
                                bool isRequest = false;

                                // At most two passes. If a non-empty list inserts nothing, the
                                // database is reloaded with Reload(true), old news is reseeded and
                                // the list is inserted again; isRequest then ends the loop.
                                while (true)
                                {
                                    int rt = 0;
                                    foreach (NewsInfo item in newsInfo)
                                    {
                                        if (StaticCheckClass.rssDb.InsertRss(item.Title, item.Summary, siteName + "/" + channel.Title + "/" + item.FileFullPath, item.UpdateDate, item.NewsType, item.Source, item.FileSize, item.Keyword))
                                            rt++;
                                    }

                                    if (isRequest)
                                        break;

                                    if (rt == 0 && newsInfo.Count > 0)
                                    {
                                        StaticCheckClass.rssDb.Reload(true);
                                        OldNewsManage oldNews = new OldNewsManage();
                                        oldNews.InsertOldNews();
                                        isRequest = true;
                                        continue;
                                    }

                                    break;
                                }
                            }

                            File.Delete(netInfoPath);
                        }

                        if (readProgress != null)
                        {
                            // The name reported runs from the last '/' onward, slash included. i -
                            // start is the zero-based position among the count lines used.
                            readProgress(siteName, channel.Title,
                                currentCount, totalCount, nowProperty[4].Substring(nowProperty[4].LastIndexOf('/')), i - start, count, 2);
                        }
                    }

                    // Advanced after every line, even one without five fields. A failing line is
                    // skipped by the empty catch.
                    channel.LastModified = DateTime.Now;
                }
                catch (Exception)
                {
                }
            }

            return 3;
        }
        #endregion

        #region 综合处理
        /// <summary>
        /// Removes script and style blocks, style=" values up to the first space, slash, '&gt;' or
        /// quote, and width= values. Then it deletes CRLF pairs, while single line breaks stay.
        /// Without isLoadImage, every tag starting with i is dropped; under IgnoreCase the class
        /// [i|I] also matches &lt;input&gt;, &lt;iframe&gt;, &lt;i&gt; and '|'.
        /// </summary>
        private string handleHtml(string strPage)
        {
            //去掉脚本内容
            Regex r = new Regex("<script[\\s\\S]+?</script *>", RegexOptions.IgnoreCase | RegexOptions.Multiline);
            strPage = r.Replace(strPage, "");
            //去掉样式标签
            r = new Regex("<style[\\s\\S]+?</style *>", RegexOptions.IgnoreCase | RegexOptions.Multiline);
            strPage = r.Replace(strPage, "");
            //去掉样式标签
            r = new Regex("style\\s*=\\s*\"[^\\s///>\"]*", RegexOptions.IgnoreCase | RegexOptions.Multiline);
            strPage = r.Replace(strPage, "");
            //去掉图片标签图片
            if (StaticCheckClass.isLoadImage)
            {
            }
            else
            {
                r = new Regex("<[i|I][^>]*>", RegexOptions.IgnoreCase | RegexOptions.Multiline);
                strPage = r.Replace(strPage, "");
            }

            //去掉width
            r = new Regex("width\\s*=[^a-z///>]*", RegexOptions.IgnoreCase | RegexOptions.Multiline);
            // width= and what follows, up to the first letter, slash or '>', becomes one space.
            // width="600" height=... keeps only " height=...".
            strPage = r.Replace(strPage, " ");

            strPage = strPage.Replace("\r\n", "");

            return strPage;
        }
        #endregion

        #region 保存文件
        /// <summary>
        /// Writes one article as UTF-8 HTML, overwriting any old file: the title and date as a
        /// heading, then the content, then the source link. With isLoadImage, content first goes
        /// through loadImages. Sets singleNewsName to site/channel/file with forward slashes and
        /// adds the HTML size to singleNewsSize. Any exception returns false, and the caller then
        /// skips the row.
        /// </summary>
        private bool saveFile(string pubDate, string link, Channel channel, string title, string content, string siteaname, string channelName, bool isSystemDefine)
        {
            try
            {
                // The same "(date with ':' as '_')" suffix is used for the HTML name and every
                // image name of this article.
                string datatime = "(" + pubDate.Replace(':', '_') + ")";

                string usrPath = StaticCheckClass.LocalNewsDic + siteaname + "\\" + channelName + "\\";

                if (StaticCheckClass.isLoadImage)
                {
                    // 导入图片和文件
                    string imgPath = StaticCheckClass.ndMobile.CommonPath.Books_Folder + "/Panda News/" + siteaname + "/" + channelName + "/";

                    content = loadImages(content, datatime, usrPath, siteaname, channelName, channel);
                }

                singleNewsName = siteaname + "/" + channelName + "/" + Common.GetLegalWinName(title + datatime + ".html");
                string inputFilePath = usrPath + Common.GetLegalWinName(title + datatime + ".html");
                string strFile = "<html><head><title></title></head><body><table><br /><h4>" + title + "(" + pubDate + ")</h4>" + content;
                strFile = strFile + "<br /><br />URL:  " + link + "<br /></table></body></html>";
                FileInfo file = new FileInfo(inputFilePath);
                DirectoryInfo dir = file.Directory;
                // Creates the site and channel folders on first use.
                if (!dir.Exists)
                {
                    dir.Create();
                }

                using (StreamWriter st = new StreamWriter(inputFilePath, false, Encoding.UTF8))
                {
                    st.Write(strFile);
                    st.Flush();
                    singleNewsSize += (int)new FileInfo(inputFilePath).Length;
                }

                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
        #endregion
        /// <summary>
        /// Joins an img tag's quoted src value to the folder of the channel link. Link
        /// "x/y/feed.xml" and src "/img/p.jpg" give "x/y/img/p.jpg", with leading slashes dropped.
        /// An empty link returns empty text, and the tag is kept. A tag without src= or a quote
        /// makes Substring throw, which ends in saveFile's catch.
        /// </summary>
        private string RelativePathConvert(Channel channel, string relativePath)
        {
            if (string.IsNullOrEmpty(channel.Link))
            {
                return string.Empty;
            }

            string baseAddress = channel.Link.Substring(0, channel.Link.LastIndexOf('/'));

            string l = relativePath.Substring(relativePath.ToLower().IndexOf("src="));
            // The src value ends at its own closing quote, double or single.
            int start = l.IndexOfAny(new char[] { '"', '\'' });
            int end = l.IndexOf(l[start], start + 1);
            int count = end - start - 1;
            l = l.Substring(start + 1, count);

            return baseAddress + "/" + l.TrimStart('/');
        }

        private string loadImages(string content, string dateString, string channelPath, string siteName, string channelName, Channel channel)
        {
            Regex r = new Regex("(\\<img(.[^\\<]*)?()\\>)", RegexOptions.IgnoreCase | RegexOptions.Multiline);
            MatchCollection ms = r.Matches(content);

            foreach (Match m in ms)
            {
                string imgALL = m.ToString();
                r = new Regex("[a-zA-z|\"]+://[^\\s]*", RegexOptions.IgnoreCase | RegexOptions.Multiline);
                string temp = r.Match(imgALL).ToString();
                string imageUrl = temp.Trim(new char[] { ' ', '"', '\'' });

                if (imageUrl.Trim() == string.Empty)
                {
                    imageUrl = RelativePathConvert(channel, imgALL);
                }

                if (imageUrl.Trim() != string.Empty)
                {
                    try
                    {
                        DirectoryInfo localDirectoryInfo = new DirectoryInfo(channelPath + @"NdImages\");
                        if (!localDirectoryInfo.Exists)
                        {
                            localDirectoryInfo.Create();
                        }

                        // A legal name, so the temp copy stays inside the temp folder.
                        string fileName = Common.GetLegalWinName(imageUrl.Substring(imageUrl.LastIndexOf('/') + 1));

                        // Names over 100 characters keep only their last 20.
                        if (fileName.Length > 100)
                        {
                            fileName = fileName.Substring(fileName.Length - 20);
                        }

                        string replaceImageUrl = string.Empty;

                        // The local name drops the extension and adds the date suffix: "pic.png"
                        // with "(D 12_00_00)" gives "NdImages\pic(D 12_00_00).jpg".
                        replaceImageUrl = @"NdImages\" + Common.GetLegalWinName((fileName.Contains(".")
                            ? fileName.Remove(fileName.LastIndexOf('.')) : fileName))
                            + dateString + ".jpg";

                        Http http = new Http();
                        http.DownLoadFile(imageUrl, Folder.TempFolder + fileName, null, false);

                        // Success is judged only by the temp file existing.
                        if (File.Exists(Folder.TempFolder + fileName))
                        {
                           
                            //处理图片
                            Image image = PriviZo.Functions.ImageEdit.ImageManage.ZoonInByWeidth(Folder.TempFolder + fileName, 280);
                                
                            // The scaled size is read before Dispose, for the height and width of
                            // the new tag.
                            Size imageInfo = image.Size;
                            using (FileStream imageFile = File.Create(channelPath + replaceImageUrl))
                            {
                                image.Save(imageFile, System.Drawing.Imaging.ImageFormat.Jpeg);
                            }

                            image.Dispose();

                            System.GC.Collect();

                            singleNewsSize += (int)new FileInfo(channelPath + replaceImageUrl).Length;

                           
                            // 远程图片下载, 转成与设定一致的格式
                            content = content.Replace(imgALL
                                , string.Format("<img src=\"file:///var/root/Media/EBooks/Panda News/" + siteName + "/" + channelName + "/" + replaceImageUrl.Replace('\\', '/') + "\" height={0} width={1} >"
                                 , imageInfo.Height, imageInfo.Width));
                        }
                        else
                        {
                            content = content.Replace(imgALL, "");
                        }
                    }
                    catch (Exception)
                    {
                        // 获取图片失败
                        content = content.Replace(imgALL, "");
                    }
                }
               
            }
            return content;
        }
        #region 转换函数
        /// <summary>
        /// Returns everything after "charset=": "text/xml; charset=GBK" gives "GBK". Without
        /// "charset=" the index is -1 + 8 = 7, so the tail from index 7 is returned, "l" for
        /// "text/xml". A header shorter than that throws.
        /// </summary>
        private string GetCharset(string s)
        {
            int start = s.IndexOf("charset=") + 8;
            return s.Substring(start, s.Length - start);
        }

        private string RemoveHtmlTag(string strInput)
        {
            //去HTML
            Regex r = new Regex("<.+?>", RegexOptions.IgnoreCase);
            strInput = r.Replace(strInput, "");
            strInput = strInput.Replace("\t", "");
            strInput = strInput.Replace("&nbsp;", "");

            return strInput;
        }
        #endregion
        /// <summary>
        /// Aborts the worker only if Download ran, and clears isLoading; ReadFinish is then not
        /// raised.
        /// </summary>
        public void ThreadAbort()
        {
            if (thread != null)
            {
                thread.Abort();
                StaticCheckClass.isLoading = false;
            }
        }

        /// <summary>
        /// Reads the phone's order file through a temp copy, using the encoding
        /// Common.CheckEncoding picks. A line needs exactly five non-empty '`'-separated fields.
        /// The trimmed fourth is the key, with the channel title from the third, and the first line
        /// with a key wins. A missing file or any error returns what was gathered so far.
        /// </summary>
        private Dictionary<string, Channel> ChannelIsCheckOniPhone()
        {
            Dictionary<string, Channel> chanelDic = new Dictionary<string, Channel>();
            try
            {
                string iPhonePath = "/var/mobile/Library/Preferences/PandaReader/rsslocalorder.ini";
                string tempFilePath = Folder.TempFolder + "rsslocalorder.ini";
                if (StaticCheckClass.ndMobile.Exists(iPhonePath) && StaticCheckClass.ndMobile.DownFromPhone(iPhonePath, tempFilePath))
                {
                    using (StreamReader sr = new StreamReader(tempFilePath, Common.CheckEncoding(tempFilePath)))
                    {
                        string line = string.Empty;
                        while ((line = sr.ReadLine()) != null)
                        {
                            string[] parts = line.Split(new char[] { '`' }, StringSplitOptions.RemoveEmptyEntries);

                            if (parts == null || parts.Length != 5)
                            {
                                continue;
                            }
                            else
                            {
                                if (!chanelDic.ContainsKey(parts[3].Trim()))
                                {
                                    chanelDic.Add(parts[3].Trim(), new RssUtility.Channel(parts[2], parts[3]));
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
            }

            return chanelDic;

        }
    }
}
