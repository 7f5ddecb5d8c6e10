/*
 * Builds and edits the in-memory list of channel groups from two sources: a default channel list
 * cached as channels.ini in the temp folder, and a user-defined channel INI whose keys are channel
 * names and whose values are links. A third, personal INI at StaticCheckClass.LocalIniPath holds
 * each channel's subscribed flag and last-modified time, keyed by group name and channel title.
 * loadSite merges all three sources and saveSite writes the flags back. Each editing method
 * downloads the INI files it changes through RssFileManage, edits them with IniClass, uploads
 * them, and only then updates the in-memory objects passed in.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using PriviZo.SDK.Utility;

/*
 * 用于订阅频道的管理,包括从默认频道中订阅频道，或是从用户自己定义的频道中进行订阅
 */

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class BookedChannelManage
    {
        private string filePath = string.Empty;
        /// <summary>
        /// Used by every method to move the two INI files to and from the server; each edit wraps
        /// its local changes in a Download call and the matching Upload call.
        /// </summary>
        private RssFileManage rssFile = new RssFileManage();

        public BookedChannelManage()
        {
            //得到用户的路径，
            filePath = StaticCheckClass.LocalIniPath;
        }

        //得到已经订阅的频道列表
        public Sites loadSite()
        {
            // Groups are added in a fixed order: default groups from channels.ini first, then
            // user-defined groups, and then one pass over all groups sets IsChecked and
            // LastModified from the personal INI.
            Sites sites = new Sites();

            ChannelCollection channels;

            //判断文件是否存在，如果不存在则从服务器中查找,得到默认频道列表
            bool isExists = false;
            string settingPath = Folder.TempFolder + "channels.ini";                       
            // A cached channels.ini is reused as it is; only a missing file triggers the download,
            // which is tried at most twice. If both tries fail, no default groups are added, but
            // user groups still load.
            if (!File.Exists(settingPath))
            {
                //重新从服务中读取
                string strxml = string.Empty;
                // The fields are joined with '*', the last one empty, and the result is encoded by
                // SecurityHelper.UrlIncrypt before it goes into the query string.
                string info = string.Format("1*{0}*{1}", StaticCheckClass.ndMobile.Serial, strxml);
                info = new SecurityHelper().UrlIncrypt(info);
                string file_Url = "http://rss.example/rss/GetChannel.aspx?info=" + info;

                Http _objMyWebClient = new Http();
                if (_objMyWebClient.DownLoadFile(file_Url, settingPath, null, false))
                {
                    isExists = true;
                }
                else if (_objMyWebClient.DownLoadFile(file_Url, settingPath, null, false))
                {
                    isExists = true;
                }
            }
            else
            {
                isExists = true;
            }

            //如果文件存在或下载成功
            if (isExists)
            {
                //读取文件
                StreamReader sr = new StreamReader(settingPath, UTF8Encoding.UTF8);
                string content = sr.ReadToEnd();
                sr.Close();

                // Splitting on CRLF drops empty lines but keeps whitespace-only ones, which the
                // next check handles. An empty file gives no lines, so no default group is added.
                string[] _xmlStrList = content.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
                channels = new ChannelCollection();
                bool isFirst = true;
                for (int i = 0; i < _xmlStrList.Length; i++)
                {
                    // A blank last line still goes on to the final add below.
                    if (_xmlStrList[i].Trim() == string.Empty && i + 1 < _xmlStrList.Length)
                        continue;

                    // A line such as [News] closes the group being filled and starts a new one
                    // named News; the first header has no earlier group to close.
                    if (_xmlStrList[i].Trim().StartsWith("[") && _xmlStrList[i].Trim().EndsWith("]"))
                    {
                        if (!isFirst)
                        {
                            sites.Add(channels);
                        }
                        channels = new ChannelCollection();
                        channels.Site = _xmlStrList[i].TrimStart('[').TrimEnd(']');
                        isFirst = false;

                    }
                    else if (_xmlStrList[i].Trim() != string.Empty)
                    {
                        // A channel line needs exactly four backtick-separated fields: 12=`A`B`C
                        // gives new Channel("A", "C", 12) once trailing '=' are trimmed from the
                        // first field. Lines with any other field count are skipped, and a
                        // non-integer first field makes int.Parse throw.
                        string[] rssValues = _xmlStrList[i].Split('`');
                        if (rssValues.Length == 4)
                            channels.Add(new Channel(rssValues[1], rssValues[3], int.Parse(rssValues[0].TrimEnd('='))));
                    }

                    //最后一个要添加
                    if (i + 1 == _xmlStrList.Length)
                    {
                        // A header on the last line still adds its empty group here.
                        sites.Add(channels);
                    }
                }
            }

            //得到用户自定义频道列表
            if (rssFile.DownloadUserDefineChannel())
            { 
                // Each section becomes a group with IsSystem false, and keys with blank values are
                // left out. The key list comes back as one NUL-separated string, which is why it
                // is split on '\0'.
                string[] sectionList = IniClass.GetIniAllSection(StaticCheckClass.LocalUserDefineChannelPath);
                foreach (string section in sectionList)
                {
                    channels = new ChannelCollection();
                    channels.Site = section;
                    string[] sectionKey = IniClass.GetIniSectionAllKey(section, StaticCheckClass.LocalUserDefineChannelPath).Split(new char[] { '\0' }, StringSplitOptions.RemoveEmptyEntries);
                    foreach (string key in sectionKey)
                    {
                        string value = IniClass.GetIniSectionKey(section, key, StaticCheckClass.LocalUserDefineChannelPath);
                        if (value.Trim() != string.Empty)
                        {
                            channels.Add(new Channel(key, value));
                        }
                    }
                    channels.IsSystem = false;
                    sites.Add(channels);
                }
            }

            //判断的频道是否被订阅，，本过程可针对默认和用户自定义频道同时进行判断
            rssFile.DownloadIni();
            // Values have the form saveSite writes, such as True`<time>. A value starting with
            // "true" in any case sets IsChecked; anything else, including a missing key, clears
            // it.
            for (int i = 0; i < sites.Count; i++)
            {
                for (int j = 0; j < sites[i].Count; j++)
                {
                    string xml = IniClass.GetIniSectionKey(sites[i].Site, sites[i][j].Title, StaticCheckClass.LocalIniPath);
                    if (xml.Trim().ToLower().StartsWith("true"))
                    {
                        sites[i][j].IsChecked = true;
                    }
                    else
                    {
                        sites[i][j].IsChecked = false;
                    }

                    // Removing the flag prefix leaves the time text. If that text does not parse,
                    // the exception is swallowed and LastModified keeps the value the Channel
                    // already had.
                    xml = xml.ToLower().Replace("true`", "").Replace("false`", "");
                    if (xml.Trim() != string.Empty)
                    {
                        try
                        {
                            sites[i][j].LastModified = DateTime.Parse(xml.Trim());
                        }
                        catch (Exception) { }
                    }
               }
            }

            return sites;
        }


        /// <summary>
        /// 保存频道设置
        /// </summary>
        /// <param name="sites"></param>
        public void saveSite(Sites sites)
        {
            //循环公用设置
            //判断的频道是否被订阅，，本过程可针对默认和用户自定义频道同时进行判断

            for (int i = 0; i < sites.Count; i++)
            {
                for (int j = 0; j < sites[i].Count; j++)
                {
                    // Writes one key per channel in the form loadSite reads back: section is the
                    // group name, key is the title, and the value is IsChecked and LastModified
                    // joined by a backtick. DateTime.ToString and DateTime.Parse both use the
                    // current culture.
                    IniClass.SetIniSectionKey(sites[i].Site, sites[i][j].Title, 
                        sites[i][j].IsChecked.ToString()+"`"+sites[i][j].LastModified.ToString(), StaticCheckClass.LocalIniPath);
                }
            }

            // Only the personal INI is uploaded; the user-defined channel file is not touched.
            rssFile.UploadIni();
        }

        /// <summary>
        /// 添加频道组
        /// </summary>
        /// <param name="sites"></param>
        /// <param name="SiteName">新增频道组名称</param>
        /// <returns></returns>
        public int AddSite(ref Sites sites, string SiteName)
        {
            rssFile.DownloadUserDefineChannel();
            // An empty section makes the group exist in the user-defined file before it has any
            // channels. The method returns whatever sites.Add returns.
            IniClass.SetIniSectionAllKey(SiteName, string.Empty, StaticCheckClass.LocalUserDefineChannelPath);
            rssFile.UploadUserDefineChannel();

            ChannelCollection channels = new ChannelCollection();
            channels.IsSystem = false;
            channels.Site = SiteName;
            return sites.Add(channels);
        }

        /// <summary>
        /// 编辑频道组名称
        /// </summary>
        /// <param name="channels"></param>
        /// <param name="siteName"></param>
        public void EditSite(ref ChannelCollection channels, string siteName)
        {
            // Renaming to the same name returns before any download or upload.
            if (siteName == channels.Site)
                return;

            rssFile.DownloadUserDefineChannel();
            // In both files the order is: create the new section, copy every key of the old
            // section into it, then delete the old one. Deleting first would lose the keys.
            // Running the copy on both files moves links and subscription flags alike.
            IniClass.SetIniSectionAllKey(siteName, string.Empty, StaticCheckClass.LocalUserDefineChannelPath);

            //获取旧的线路
            string strSectionKeys = IniClass.GetIniSectionAllKey(channels.Site, StaticCheckClass.LocalUserDefineChannelPath);
            string[] sectionKeys = strSectionKeys.Split(new char[] { '\0' }, StringSplitOptions.RemoveEmptyEntries);
            foreach (string key in sectionKeys)
            {
                string value = IniClass.GetIniSectionKey(channels.Site, key, StaticCheckClass.LocalUserDefineChannelPath);

                IniClass.SetIniSectionKey(siteName, key, value, StaticCheckClass.LocalUserDefineChannelPath);
            }

            //删除旧的线路记录
            IniClass.DeleteSection(channels.Site, StaticCheckClass.LocalUserDefineChannelPath);

            rssFile.UploadUserDefineChannel();


            //修改用户个人设置
            rssFile.DownloadIni();
            IniClass.SetIniSectionAllKey(siteName, string.Empty, StaticCheckClass.LocalIniPath);

            //获取旧的线路
            strSectionKeys = IniClass.GetIniSectionAllKey(channels.Site, StaticCheckClass.LocalIniPath);
            sectionKeys = strSectionKeys.Split(new char[] { '\0' }, StringSplitOptions.RemoveEmptyEntries);
            foreach (string key in sectionKeys)
            {
                string value = IniClass.GetIniSectionKey(channels.Site, key, StaticCheckClass.LocalIniPath);

                IniClass.SetIniSectionKey(siteName, key, value, StaticCheckClass.LocalIniPath);
            }

            //删除旧的线路记录
            IniClass.DeleteSection(channels.Site, StaticCheckClass.LocalIniPath);
            rssFile.UploadIni();

            // The old name has to stay in channels.Site until now, because both copy passes use it
            // to find the old section.
            channels.Site = siteName;
        }

        /// <summary>
        /// 删除频道组
        /// </summary>
        /// <param name="sites"></param>
        /// <param name="channels"></param>
        public void RemoveSite(ref Sites sites, ChannelCollection channels)
        {
            //修改默认频道信息
            rssFile.DownloadUserDefineChannel();
            // The section is removed from both files before the group leaves the in-memory list.
            IniClass.DeleteSection(channels.Site, StaticCheckClass.LocalUserDefineChannelPath);
            rssFile.UploadUserDefineChannel();

            //修改用户个人设置
            rssFile.DownloadIni();
            IniClass.DeleteSection(channels.Site, StaticCheckClass.LocalIniPath);
            rssFile.UploadIni();

            sites.Remove(channels);
        }


        /// <summary>
        /// 增加新频道
        /// </summary>
        /// <param name="channels"></param>
        /// <param name="channelName"></param>
        /// <param name="channelLink"></param>
        public int AddChannel(ref ChannelCollection channels, string channelName, string channelLink)
        {
            //修改默认频道设置
            rssFile.DownloadUserDefineChannel();
            // Only the user-defined INI gets the new channel; its checked state reaches the
            // personal INI the next time saveSite runs. LastModified starts at a fixed date.
            IniClass.SetIniSectionKey(channels.Site, channelName, channelLink, StaticCheckClass.LocalUserDefineChannelPath);
            rssFile.UploadUserDefineChannel();

            Channel rssChannel = new Channel(channelName, channelLink);
            rssChannel.LastModified = new DateTime(1984, 4, 20);
            rssChannel.IsChecked = true;
            return channels.Add(rssChannel);
        }

        public void EditChannel(ref ChannelCollection channels, ref Channel channel, string channelName, string channelLink)
        {
            //修改默认频道信息
            rssFile.DownloadUserDefineChannel();
            // The old key is deleted before the new one is written, so an unchanged name just
            // rewrites the link.
            IniClass.DeleteSectionKey(channels.Site, channel.Title, StaticCheckClass.LocalUserDefineChannelPath);
            IniClass.SetIniSectionKey(channels.Site, channelName, channelLink, StaticCheckClass.LocalUserDefineChannelPath);
            rssFile.UploadUserDefineChannel();

            //修改用户个人设置
            rssFile.DownloadIni();
            // The old title's personal value is copied to the new name before the old key is
            // deleted. When the name is unchanged the delete is skipped, since it would remove the
            // value just written.
            IniClass.SetIniSectionKey(channels.Site, channelName, 
                IniClass.GetIniSectionKey(channels.Site, channel.Title, StaticCheckClass.LocalIniPath), StaticCheckClass.LocalIniPath);
            if (channelName != channel.Title)
                IniClass.DeleteSectionKey(channels.Site, channel.Title, StaticCheckClass.LocalIniPath);
            rssFile.UploadIni();

            // The in-memory channel is renamed only after both files have been updated under the
            // old title.
            channel.Title = channelName;
            channel.Link = channelLink;
        }

        public void RemoveChannel(ref ChannelCollection channels, Channel channel)
        {
            //修改默认频道信息,先下载
            rssFile.DownloadUserDefineChannel();
            // The key is removed from both files, and only then is the object removed from the
            // collection.
            IniClass.DeleteSectionKey(channels.Site, channel.Title, StaticCheckClass.LocalUserDefineChannelPath);
            rssFile.UploadUserDefineChannel();

            //修改用户个人设置
            rssFile.DownloadIni();
            IniClass.DeleteSectionKey(channels.Site, channel.Title, StaticCheckClass.LocalIniPath);
            rssFile.UploadIni();

            channels.Remove(channel);
        }
    }
}
