/*
 * Manages a working copy of the phone's news database, kept as rss.db in the local temp folder.
 * Reload fetches the phone's copy, or builds an empty one with CreateRssDB, and stores a new
 * connection. The insert and delete methods each open that connection, run one statement or query,
 * and close it again in finally. UploadDb closes the connection and copies the file back to the
 * phone's news folder. Reload must succeed before the query methods are used; otherwise there is
 * no connection, and OpenConnect makes them return false.
 */
using System;
using System.Data.SQLite;
using System.Data;
using System.IO;
using System.Windows.Forms;
using PriviZo.Mobile.iPhone;
using PriviZo.SDK.Utility;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public sealed class RssDB:IDisposable
    {
        private iPhoneInterface iphone = null;
        private SQLiteConnection rssConn = null;
        /// <summary>
        /// Built by plain concatenation, so TempFolder is expected to end with a path separator.
        /// </summary>
        string mstrRssTempDB = Folder.TempFolder + "rss.db";
        /// <summary>
        /// U盘中rss.db的路径
        /// </summary>
        public readonly string rssDBOnPhone = StaticCheckClass.iPhoneNewsPath + "rss.db";
        /// <summary>
        /// Removed from the phone when Reload creates a new database, and again in UploadDb after
        /// each copy attempt that finds the local file.
        /// </summary>
        private readonly string iniFileOnPhone = StaticCheckClass.iPhoneNewsPath + "db.ini";

        /// <summary>
        /// Shared instance for GetInstance. The public constructor can still make separate
        /// instances, as StaticCheckClass does.
        /// </summary>
        private static RssDB instance = null;
        private static readonly object locker = new object();

        /// <summary>
        /// Calls Folder.CheckFolder first. The connection stays null until Reload succeeds.
        /// </summary>
        public RssDB(iPhoneInterface iphone)
        {
            Folder.CheckFolder();
            this.iphone = iphone;
        }

        #region IDisposable 成员

        /// <summary>
        /// Closes an open connection but neither disposes it nor clears the field, and it swallows
        /// any error from Close.
        /// </summary>
        public void Dispose()
        {
            try
            {
                if (rssConn != null && rssConn.State == ConnectionState.Open)
                    rssConn.Close();
            }
            catch
            {
            }
        }
        #endregion
   
        /// <summary>
        /// The outer test skips the lock once the instance exists. The inner test stops two threads
        /// that both saw null from each creating one. The iphone argument matters only on the first
        /// call; later calls return the existing instance whatever they pass.
        /// </summary>
        public static RssDB GetInstance(iPhoneInterface iphone)
        {
            if (instance == null)
            {
                lock (locker)//不允许创2次
                {
                    if (instance == null)
                    {
                        instance = new RssDB(iphone);                        
                    }
                } 
            }
            return instance;
        }

        /// <summary>
        /// Prefers the database already on the phone; Reload(true) forces a new empty one.
        /// </summary>
        public bool Reload()
        {
            return Reload(false);
        }

        /// <summary>
        /// 载入最新的数据库
        /// </summary>
        /// <param name="isCreateDB">是否新建数据库</param>
        /// <returns></returns>
        public bool Reload(bool isCreateDB)
        {
            // Closes the connection, deletes the local copy, then either downloads the phone
            // database or creates a new one. It returns false when the phone is missing or
            // disconnected, when the phone database cannot be downloaded or the new one created, or
            // when an exception occurs.
            bool bRet = false;
            try
            {
                // Closing and deleting are best effort: a failure here is ignored and the load
                // goes on.
                try
                {
                    CloseConnect();
                    if (File.Exists(mstrRssTempDB))
                    {
                        File.Delete(mstrRssTempDB);
                    }
                }
                catch
                {
                }
                if (iphone != null && iphone.IsConnected)
                {
                    //只要U盘里有rss.db就取现成的下载过去
                    if (!isCreateDB && iphone.Exists(rssDBOnPhone))
                    {
                        // The download writes to the same local path that was just deleted.
                        if (!iphone.DownFromPhone(rssDBOnPhone, mstrRssTempDB))
                        {
                            return false;
                        }
                    }
                    else//没有就新建一个
                    {
                        // Creating a new database also removes db.ini from the phone, the same
                        // file UploadDb removes after copying.
                        iphone.DeleteFile(iniFileOnPhone);
                        if (!CreateRssDB(mstrRssTempDB))
                        {
                            return false;
                        }
                    }

                    // The old connection object is closed and disposed before a new one is made
                    // for the same file.
                    if (rssConn != null)
                    {
                        rssConn.Close();
                        rssConn.Dispose();
                        rssConn = null;
                    }

                    string conString = "Data Source=" + mstrRssTempDB + ";Version=3";
                    // bRet turns true only after this call, so an exception from
                    // GetSQLiteConnection is caught and reported as false.
                    rssConn = SQLiteClass.GetSQLiteConnection(conString);
                    bRet = true;
                }
            }
            catch
            {
                bRet = false;
            }
            return bRet;
        }

        /// <summary>
        /// 打开Sqlite数据库的连接
        /// </summary>
        /// <returns>连接是否打开</returns>
        public bool OpenConnect()
        {
            // Returns true if the connection was already open or opens now. Returns false if
            // Reload has not set a connection yet or Open throws.
            if (rssConn != null)
            {
                if (rssConn.State != ConnectionState.Open)
                {
                    try
                    {
                        rssConn.Open();
                    }
                    catch
                    {
                        return false;
                    }
                }
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// 关闭Sqlite数据库的连接
        /// </summary>
        /// <returns>连接是否关闭</returns>
        public bool CloseConnect()
        {
            // Returns false only when Close throws; a missing or already closed connection counts
            // as closed.
            if (rssConn != null)
            {
                if (rssConn.State == ConnectionState.Open)
                {
                    try
                    {
                        rssConn.Close();
                    }
                    catch
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        public bool UploadDb()
        {
            try
            {
                // Closing first means no connection of this class is open on the local file while
                // it is copied.
                CloseConnect();
                if (iphone != null && iphone.IsConnected)
                {
                    //只要有rss.db就上传
                    if (File.Exists(mstrRssTempDB))
                    {
                        // The news folder is created on the phone first, so the copy has a target
                        // directory.
                        if (!iphone.Exists(StaticCheckClass.iPhoneNewsPath))
                        {
                            iphone.CreateDirectory(StaticCheckClass.iPhoneNewsPath);
                        }

                        // This copy's result is what the method returns. The ownership change and
                        // the db.ini removal below run whether or not it succeeded.
                        bool bRet = iphone.CopyToPhone(mstrRssTempDB, rssDBOnPhone);

                        //Chown Db file
                        string s = rssDBOnPhone + '\t' + "501\r\n";
                        // The ownership request goes through StaticCheckClass.ndMobile, not the
                        // iphone field, and is sent only when its VersionNumber is at least 113.
                        if (StaticCheckClass.ndMobile.VersionNumber >= 113)
                            StaticCheckClass.ndMobile.Chown(s);

                        //如果PDA端放了db.ini这个说明，以前的判断机制可能弄混了
                        if (StaticCheckClass.ndMobile.Exists(iniFileOnPhone))
                        {
                            StaticCheckClass.ndMobile.DeleteFile(iniFileOnPhone);
                        }
                        return bRet;
                    }
                }
                // Reached when there is no phone, the phone is disconnected, or the local database
                // file does not exist.
                return false;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// 创建数据库
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public bool CreateRssDB(string path)
        {
            // Schema of the single news table. The date column holds the integer from
            // Common.GetPhoneTime, and the flag and size columns default to 0. The script first
            // drops a group_member table if one exists.
            string strSqlCreate = @"DROP TABLE IF EXISTS [group_member];CREATE TABLE 'rssinfo'([Id] integer PRIMARY KEY ASC AUTOINCREMENT UNIQUE NOT NULL,[name] varchar(256),[summary] varchar(1024),
                              [filename] varchar(256),[date] integer DEFAULT 0,[type] varchar(50),[collection] integer DEFAULT 0,[source] varchar(50),[readed] integer DEFAULT 0,
                              [size] integer DEFAULT 0,[star] integer DEFAULT 0,[keyword] varchar(50))";
            string errMsg = string.Empty;
            string conString = "Data Source=" + path + ";Version=3";
            // Opens its own connection to the given path instead of using rssConn. The transaction
            // begins outside the try, so a failure in these two steps reaches the caller.
            SQLiteConnection createdbConn = SQLiteClass.GetSQLiteConnection(conString);
            SQLiteTransaction tran = createdbConn.BeginTransaction();
            try
            {
                // Success depends on whether an exception escapes; the errMsg filled here is not
                // checked.
                SQLiteClass.ExecuteNoneQuery(strSqlCreate, createdbConn, null, tran, ref errMsg);
                tran.Commit();
                return true;
            }
            catch
            {
                tran.Rollback();
                return false;
            }
            finally
            {
                // The connection is closed on every path, whether committed or rolled back.
                createdbConn.Close();
            }
        }

        /// <summary>
        /// 添加一条新闻描述记录
        /// </summary>
        /// <param name="name">名称</param>
        /// <param name="summary">摘要</param>
        /// <param name="filename">文件名</param>
        /// <param name="date">新闻生成的时间</param>
        /// <param name="type">类型</param>
        /// <param name="source">来源</param>
        /// <param name="size">大小</param>
        /// <param name="keyword">关键词</param>
        /// <returns>是否添加成功</returns>
        public bool InsertRss(string name, string summary, string filename, DateTime date, string type, string source, int size, string keyword)
        {
            bool bRet = false;
            try
            {
                // The date becomes the phone-time integer stored in the date column.
                // DeleteOverTimeRss converts with the same call, so its comparisons line up with
                // these values.
                int intdate = (int)Common.GetPhoneTime(date);
                string errMsg = string.Empty;
                string strSqlInsert = string.Empty;
                strSqlInsert = "Insert into [rssinfo](name,summary,filename,date,type,source,size,keyword) values('{0}','{1}','{2}',{3},'{4}','{5}',{6},'{7}')";
                // Each text value passes through SQLiteClass.ReplaceSQL before being placed inside
                // quoted literals; the date and size go in as bare numbers.
                strSqlInsert = string.Format(strSqlInsert, SQLiteClass.ReplaceSQL(name), SQLiteClass.ReplaceSQL(summary), SQLiteClass.ReplaceSQL(filename)
                    , intdate, SQLiteClass.ReplaceSQL(type), SQLiteClass.ReplaceSQL(source), size, SQLiteClass.ReplaceSQL(keyword));
                // Needs a connection from a prior Reload. Each call opens it and closes it again
                // in finally.
                if (!OpenConnect())
                {
                    return false;
                }
                SQLiteClass.ExecuteNoneQuery(strSqlInsert, rssConn, null, null, ref errMsg);
                // Success means ExecuteNoneQuery left errMsg empty.
                bRet = string.IsNullOrEmpty(errMsg);
            }
            catch
            {
                bRet = false;
            }
            finally
            {
                CloseConnect();
            }
            return bRet;
        }

        /// <summary>
        /// 删除过期的新闻描述记录
        /// </summary>
        /// <param name="date">删除此时间之前的记录</param>
        /// <returns>是否删除成功</returns>
        public bool DeleteOverTimeRss(DateTime date)
        {
            bool bRet = false;
            try
            {
                int intdate = (int)Common.GetPhoneTime(date);
                string errMsg = string.Empty;
                string sql = string.Empty;
                // Removes every row whose date is strictly earlier, so a row dated exactly at the
                // cutoff is kept.
                sql = "delete from [rssinfo] where date<{0}";
                sql = string.Format(sql, intdate);
                if (!OpenConnect())
                {
                    return false;
                }
                SQLiteClass.ExecuteNoneQuery(sql, rssConn, null, null, ref errMsg);
                bRet = string.IsNullOrEmpty(errMsg);
            }
            catch
            {
                bRet = false;
            }
            finally
            {
                CloseConnect();
            }
            return bRet;
        }

        /// <summary>
        /// 删除相应的章节文件已经不存在,但是描述信息还在的新闻
        /// </summary>
        /// <returns>操作是否成功</returns>
        public bool DeleteEmptyLink()
        {
            bool bRet = false;
            try
            {
                string errMsg = string.Empty;
                string sql = string.Empty;
                sql = "select [Id],[filename] from [rssinfo]";
                if (!OpenConnect())
                {
                    return false;
                }
                // Loads all Id and filename pairs first, then runs the deletes on the same open
                // connection.
                DataTable dt = SQLiteClass.ExecuteSQL(sql, rssConn, ref errMsg);
                if (dt != null && string.IsNullOrEmpty(errMsg))
                {
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        DataRow dr = dt.Rows[i];
                        // Rows are checked only while StaticCheckClass.ndMobile is connected; if
                        // it disconnects partway, the remaining rows are kept.
                        if (StaticCheckClass.ndMobile.IsConnected)
                        {
                            // A row is dropped when its stored filename no longer exists under the
                            // phone's news folder.
                            if (!StaticCheckClass.ndMobile.Exists(StaticCheckClass.iPhoneNewsPath + dr[1].ToString()))
                            {
                                sql = "delete from [rssinfo] where Id={0}";
                                sql = string.Format(sql, dr[0].ToString());
                                SQLiteClass.ExecuteNoneQuery(sql, rssConn, null, null, ref errMsg);
                            }
                        }
                    }
                    // True once the select succeeded, whatever the individual deletes reported.
                    bRet = true;
                }
            }
            catch
            {
                bRet = false;
            }
            finally
            {
                CloseConnect();
            }
            return bRet;
        }

        /// <summary>
        /// 根据频道名称来删除一系列的新闻描述信息
        /// </summary>
        /// <param name="channelTitle">频道名称</param>
        /// <returns>操作是否成功</returns>
        public bool DeleteByChannelTitle(string channelTitle)
        {
            bool bRet = false;
            try
            {
                string errMsg = string.Empty;
                string sql = string.Empty;
                // The type column holds the channel title, which is bound as a parameter instead
                // of being formatted into the text.
                sql = "delete from [rssinfo] where type=@type";
                SQLiteParameter[] parameters = new SQLiteParameter[] { new SQLiteParameter("@type", channelTitle) };
                if (!OpenConnect())
                {
                    return false;
                }
                SQLiteClass.ExecuteNoneQuery(sql, rssConn, parameters, null, ref errMsg);
                bRet = string.IsNullOrEmpty(errMsg);
            }
            catch
            {
                bRet = false;
            }
            finally
            {
                CloseConnect();
            }
            return bRet;
        }
    }
}
