using System;
using ndTools.DataBaseUtility.vCard;
using System.Data.SQLite;

namespace iPhoneImportSyncGuide
{
    public class ContactSync : SyncInterface
    {
        #region 变量定义
        private string Contact_DB;
        private string ContactImage_DB;
        private string tmpFolder;
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
        #endregion
    }

    /// <summary>
    /// Label constants written as upper-case type names for contact phone, address and date
    /// entries.
    /// </summary>
    public class LableKeyType
    {
        public const string Home = "HOME";
        public const string Work = "WORK";
        public const string Other = "OTHER";
        public const string Custom = "CUSTOM";
        public const string Pager = "PAGER";
        public const string Mobile = "MOBILE";
        public const string Anniversary = "ANNIVERSARY";
    }
}
