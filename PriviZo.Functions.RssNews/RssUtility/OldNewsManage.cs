/*
 * Walks the device's news folder three levels deep (site, then channel, then file) and records
 * each .html file as an RSS entry in the database, taking the title and publish date from the file
 * name. It runs only when a device object exists with a version number of at least 200. It returns
 * true after the walk and false otherwise.
 */
using System;

namespace PriviZo.Functions.RssNews.RssUtility
{
    // 把iphone上已经存在的离线新闻，写入到RSs数据库中去
    public class OldNewsManage
    {
        public OldNewsManage()
        { 
        }

        public bool InsertOldNews()
        {
            if (StaticCheckClass.ndMobile != null && StaticCheckClass.ndMobile.VersionNumber >= 200)
            {
                string[] webSite = StaticCheckClass.ndMobile.GetDirectories(StaticCheckClass.iPhoneNewsPath);
                foreach (string web in webSite)
                {
                    string[] channels = StaticCheckClass.ndMobile.GetDirectories(StaticCheckClass.iPhoneNewsPath + web + "/");

                    foreach (string channel in channels)
                    {
                        string[] newss = StaticCheckClass.ndMobile.GetFiles(StaticCheckClass.iPhoneNewsPath + web + "/" + channel + "/");
                        foreach (string news in newss)
                        {
                            if (news.EndsWith(".html"))
                            {
                                // The title is everything before the last '(' in the file name.
                                string title = news.Substring(0, news.LastIndexOf('('));
                                // Underscores inside the parentheses become colons so the time can
                                // be parsed, e.g. "10_30" becomes "10:30".
                                DateTime pubDate = DateTime.Parse(news.Substring(news.LastIndexOf('(') + 1, news.LastIndexOf(')') - news.LastIndexOf('(') - 1).Replace('_', ':'));
                                long size = StaticCheckClass.ndMobile.FileSize(StaticCheckClass.iPhoneNewsPath + web + "/" + channel + "/" + news);
                                // The stored path is relative to the news root
                                // (site/channel/file).
                                StaticCheckClass.rssDb.InsertRss(title, "", web + "/" + channel + "/" + news, pubDate, channel, web, (int)size,"");
                            }
                        }
                    }
                }

                return true;
            }

            return false;
        }
    }
}
