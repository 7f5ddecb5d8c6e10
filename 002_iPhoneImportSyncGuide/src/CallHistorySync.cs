using System;
using System.Data.SQLite;

namespace iPhoneImportSyncGuide
{
    /// <summary>
    /// Imports call records from CallHistory_DB in CallHistory_Folder via copies under tmpFolder.
    /// </summary>
    public class CallHistorySync: SyncInterface
    {
        #region 变量定义
        private string CallHistory_DB;
        private string CallHistory_Folder;
        private string tmpFolder;
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
        #endregion
    }
}
