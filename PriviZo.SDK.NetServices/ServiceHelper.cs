/*
 * Wraps the PhoneService web-service proxy for the PC-side backend: albums and photos, play and
 * reading histories, calendar and word data, invitation counts and book download addresses.
 * SourceService creates the proxy on first use and takes its URL from the portal value BaseUrl in
 * NetUtility. Login or AttachCookie installs the LoginInfo cookie that later calls carry. Each
 * wrapper turns a missing proxy or a thrown exception into a fixed result such as -1, false, null
 * or an empty DataSet, or for void calls into nothing, instead of propagating it.
 */
using System;
using System.Net;
using System.Data;
using System.IO;
using System.IO.Compression;

using PriviZo.SDK.NetServices.PhoneService;
using PriviZo.SDK.Utility;
using PriviZo.SDK.NetServices.Properties;

namespace PriviZo.SDK.NetServices
{
    public class ServiceHelper
    {
        /// <summary>
        /// Created lazily and kept for the life of this helper, so the URL and cookie container set
        /// on it apply to every later call.
        /// </summary>
        private PhoneService.PhoneService m_Service;
        /// <summary>
        /// PC版WEB服务源
        /// </summary>
        public PhoneService.PhoneService SourceService
        {
            get
            {
                // If construction throws, the field stays null and the next access tries again;
                // until then callers get null, and each wrapper checks for that.
                if (m_Service == null)
                {
                    try
                    {
                        m_Service = new PhoneService.PhoneService();
                        // The address is the BaseUrl value from NetUtility's decrypted portal
                        // string with the fixed service path appended.
                        m_Service.Url = NetUtility.GetQueryValue("BaseUrl") + "/Service/PhoneService.asmx";
                    }
                    catch { }
                }

                return m_Service;
            }
        }

        /// <summary>
        /// True as soon as the proxy object exists; no request is sent, so this says nothing about
        /// whether the server can be reached or whether the user is logged in.
        /// </summary>
        public bool IsConnected
        {
            get { return this.SourceService != null; }
        }

        /// <summary>
        /// 检查是否已经登录了
        /// </summary>
        public bool IsLogin
        {
            get
            {
                // Each read is a round trip to the server through CheckLogin; any failure reads as
                // not logged in.
                try
                {
                    if (this.SourceService != null)
                    {
                        return SourceService.CheckLogin();
                    }
                    else
                    {
                        return false;
                    }
                }
                catch { return false; }
            }
        }

        /// <summary>
        /// 设置登录信息
        /// </summary>
        /// <param name="key">从BDLoader得到的32位登录密钥</param>
        /// <returns>是否登成功</returns>
        public bool Login(string key)
        {
            // Replaces the proxy's cookie container with one holding a single LoginInfo cookie set
            // to key, with the portal's Domain value and path "/". True means only that the cookie
            // was attached; IsLogin is the check against the server.
            bool isOk = false;
            try
            {
                if (this.SourceService != null)
                {
                    CookieContainer cc = new CookieContainer();
                    Cookie cookie = new Cookie();
                    cookie.Name = "LoginInfo";
                    cookie.Domain = NetUtility.GetQueryValue("Domain");
                    cookie.Value = key;
                    cookie.Path = "/";
                    cc.Add(cookie);
                    this.SourceService.CookieContainer = cc;
                    isOk = true;
                }
            }
            catch { }
            return isOk;
        }

        public bool AttachCookie(string cookies, string domain)
        {
            bool isOk = false;
            try
            {
                if (this.SourceService != null)
                {
                    CookieContainer cc = new CookieContainer();
                    // A null string attaches an empty container, which clears any earlier cookies
                    // and still returns true.
                    if (cookies != null)
                    {
                        cookies = cookies.TrimStart('?');
                        foreach (string cookie in cookies.Split(';'))
                        {
                            string name = string.Empty;
                            string value = string.Empty;
                            string tc = cookie.Trim();
                            // Any segment containing "LoginInfo" becomes a cookie whose value is
                            // the text after "LoginInfo=", and all other cookies are dropped. For
                            // "a=1; LoginInfo=abc", the second segment trims to "LoginInfo=abc", i
                            // is 0 and the value is "abc".
                            int i = tc.IndexOf("LoginInfo");
                            if (i != -1)
                            {
                                name = "LoginInfo";
                                value = tc.Substring(i + "LoginInfo=".Length);

                                Cookie c = new Cookie();
                                c.Name = name;
                                c.Domain = domain;
                                c.Value = value;
                                c.Path = "/";
                                cc.Add(c);
                            }
                        }
                    }
                    this.SourceService.CookieContainer = cc;
                    isOk = true;
                }
            }
            catch { }
            return isOk;
        }

        /// <summary>
        /// 在PC后台添加照片相册信息
        /// </summary>
        /// <param name="albumName">相册名称</param>
        /// <param name="accessType">获取使用方式</param>
        /// <returns>相册ID</returns>
        /// <remarks>添加之前会先检查Cookie信息，没登录后台返回-1</remarks>
        public int AddPicAlbum(string albumName, int accessType)
        {
            // -1 when no proxy exists or the call throws; otherwise the id the service returns.
            int albumid = -1;
            if (this.SourceService != null)
            {
                try
                {
                    albumid = this.SourceService.AddPicAlbum(albumName, accessType);
                }
                catch { }
            }
            return albumid;
        }

        /// <summary>
        /// 提交照片信息到PC后台
        /// </summary>
        /// <param name="picsInfoTable">照片信息,列名见 PhotoService.picInfoTableSave</param>
        /// <returns>列名见 PhotoService.picInfoTableSave</returns>
        /// <remarks>添加之前会先检查Cookie信息，没登录后台返回-1</remarks>
        public int AddPic(DataTable picsInfoTable)
        {
            int code = -1;
            if (this.SourceService != null)
            {
                try
                {
                    DataSet ds = new DataSet();
                    // A DataTable can belong to only one DataSet, so if picsInfoTable is already
                    // in one, Add throws and the result stays -1; after success the table remains
                    // attached to this new DataSet.
                    ds.Tables.Add(picsInfoTable);
                    code = this.SourceService.AddPic(ds);
                }
                catch { }
            }
            return code;
        }

        /// <summary>
        /// 取得用户已登录相册
        /// </summary>
        /// <returns>列名 id,name,role,thumb </returns>
        public DataTable GetPicAlbum()
        {
            DataTable picAblum = null;
            try
            {
                if (this.SourceService != null)
                {
                    DataSet ds = SourceService.LoadPicAlbum();

                    // Only the first table of the returned set is used; an empty set or any
                    // failure gives null.
                    if (ds.Tables.Count > 0)
                    {
                        picAblum = ds.Tables[0];
                    }
                }
            }
            catch { }
            return picAblum;
        }

        /// <summary>
        /// 提交音乐播放历史到PC后台
        /// </summary>
        /// <param name="musicInfoTable">
        /// 歌曲信息DataTable，列名如下：
        /// MusicId,StartTime,EndTime,Duration
        /// </param>
        /// <returns>1-成功，-1-失败</returns>
        [Obsolete]
        public int AddMusicHistory(DataTable musicInfoTable)
        {

            int code = -1;
            if (this.SourceService != null)
            {
                try
                {
                    DataSet ds = new DataSet();
                    ds.Tables.Add(musicInfoTable);
                }
                catch { }
            }
            return code;
        }

        /// <summary>
        /// 提交音乐播放历史到PC后台
        /// </summary>
        /// <param name="imei">用户imei</param>
        /// <param name="musicInfoTable">
        /// 歌曲信息DataTable，列名如下：
        /// MusicId,StartTime,EndTime,Duration
        /// </param>
        /// <returns>1-成功，-1-失败</returns>
        public int AddMusicHistory(string imei, DataTable musicInfoTable)
        {

            int code = -1;
            if (this.SourceService != null)
            {
                try
                {
                    DataSet ds = new DataSet();
                    ds.Tables.Add(musicInfoTable);
                    // The table is wrapped in a new DataSet as in AddPic, so a table already owned
                    // by another DataSet makes this return -1.
                    code = this.SourceService.AddMusicHistory(imei, ds);
                }
                catch { }
            }
            return code;
        }

        /// <summary>
        /// 提交电子书阅读历史到PC后台
        /// </summary>
        /// <param name="bookInfoTable">
        /// 电子书阅读信息DataTable，列名如下：
        /// BookId,StartTime,EndTime,Duration
        /// </param>
        /// <returns>1-成功，-1-失败</returns>
        [Obsolete]
        public int AddBookReadHistory(DataTable bookInfoTable)
        {

            int code = -1;
            if (this.SourceService != null)
            {
                try
                {
                    DataSet ds = new DataSet();
                    ds.Tables.Add(bookInfoTable);
                }
                catch { }
            }
            return code;
        }

        /// <summary>
        /// 提交电子书阅读历史到PC后台
        /// </summary>
        /// <param name="bookInfoTable">
        /// 电子书阅读信息DataTable，列名如下：
        /// BookId,StartTime,EndTime,Duration
        /// </param>
        /// <returns>1-成功，-1-失败</returns>
        public int AddBookReadHistory(string imei, DataTable bookInfoTable)
        {

            int code = -1;
            if (this.SourceService != null)
            {
                try
                {
                    DataSet ds = new DataSet();
                    ds.Tables.Add(bookInfoTable);
                    // Same wrapping as AddMusicHistory, with the same -1 result for a table that
                    // already belongs to a DataSet.
                    code = this.SourceService.AddBookReadHistory(imei, ds);
                }
                catch { }
            }
            return code;
        }


        public void AddDownNovelHistory(long bookId)
        {
            try
            {
                if (this.SourceService != null)
                {
                    // The service's result is not returned, and failures, including a missing
                    // proxy, are silent.
                    this.SourceService.AddDownNovelHistory(bookId);
                }
            }
            catch { }
        }

        public void AddDownMusicHistory(string songname, string singername, string albumname)
        {
            try
            {
                if (this.SourceService != null)
                {
                    // Same silent handling as AddDownNovelHistory: no result is returned and
                    // errors are ignored.
                    this.SourceService.AddDownMusicHistory(songname, singername, albumname);
                }
            }
            catch { }
        }

        /// <summary>
        /// 从手机传送过来的日历数据
        /// </summary>
        /// <returns>存储日历对应数据的DataSet数据集</returns>

        public DataSet GetCalendarData()
        {
            DataSet dsCalendarNum = null;
            try
            {
                if (this.SourceService != null)
                {
                    //从手机取得日历数据
                    dsCalendarNum = this.SourceService.GetCalendarData();
                }

            }
            catch { }

            // null stands for either no proxy or a failed call; callers cannot tell the two apart.
            return dsCalendarNum;

        }

        public DataSet ExportMyCalDatas()
        {
            DataSet dsCaldatas = null;
            try
            {
                if (this.SourceService != null)
                {
                    dsCaldatas = this.SourceService.ExportMyCalDatas();
                }


            }
            catch { }

            return dsCaldatas;
        }

        public DataSet ExportSpecifyCalDatas(DateTime dt1, DateTime dt2, int calendarId, string key)
        {
            DataSet dsCaldatas = null;
            try
            {
                //如果dt1>dt2，则交换
                DateTime dt=dt1;
                // After the swap dt1 is never later than dt2, so the service always receives the
                // earlier time first; equal values pass unchanged.
                if (dt1 > dt2)
                {
                    dt1 = dt2;
                    dt2 = dt;
                }


                if (this.SourceService != null)
                {
                    dsCaldatas = this.SourceService.ExportSpecifyCalDatas(dt1, dt2, calendarId, key);
                }


            }
            catch { }

            return dsCaldatas;
        }

        public bool ImportMyCalDatas(DataSet ds)
        {
            bool restult = false;
            try
            {
                if (this.SourceService != null)
                {
                    // false covers a missing proxy, any exception and the service's own false
                    // alike.
                    restult = this.SourceService.ImportMyCalDatas(ds);
                }
            }
            catch { }

            return restult;
        }

        public int ImportOneWord(DataSet ds)
        {
            // -1 when nothing could be sent or the call failed; otherwise the service's own code.
            int restult = -1;
            try
            {
                if (this.SourceService != null)
                {
                    restult = this.SourceService.ImportOneWord(ds);
                }

            }
            catch { }

            return restult;
        }

        public DataSet ExportWord(string key)
        {
            DataSet dsworddatas = null;
            try
            {
                if (this.SourceService != null)
                {
                    // null when no proxy exists or the call fails.
                    dsworddatas = this.SourceService.ExportOneWord(key);
                }
                return dsworddatas;
            }
            catch { }
            return dsworddatas;

        }

        /// <summary>
        /// 统计邀请人数
        /// </summary>
        /// <param name="num">1表示输入邀请码, 0表示输入邀请码后来电话</param>
        public int InviteStatic(int num, string key)
        {
            try
            {
                if (this.SourceService != null)
                {
                    // Without a proxy and on failure the result is also -1, so a service that
                    // itself returns -1 cannot be told apart from these cases.
                    return this.SourceService.InviteStatic(num, key);

                }
                return -1;
            }
            catch { }
            return -1;

        }

        public DataSet GetBookDownloadAddress(string bookids)
        {
            try
            {
                // There is no null check here: a missing proxy raises an exception that is caught,
                // and every failure returns an empty DataSet rather than null, so callers can read
                // Tables without testing for null.
                return this.SourceService.GetBookDownloadAddress(bookids);
            }
            catch (Exception)
            {
                return new DataSet();
            }
        }
    }
}
