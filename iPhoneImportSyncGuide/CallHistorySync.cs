/*
 * Imports the phone's call history by copying its call database into the working folder and
 * reading the address of every call row, in ROWID order, through Util.ReadCopy. Util.Import then
 * raises one progress event per address and one completion event.
 */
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
        /// <summary>
        /// phoneFolder holds the phone's files (its /var/mobile).
        /// </summary>
        public CallHistorySync(string phoneFolder, string tmpFolder)
        {
            this.CallHistory_Folder = System.IO.Path.Combine(phoneFolder, "Library/CallHistory");
            this.CallHistory_DB = "call_history.db";
            this.tmpFolder = tmpFolder;
        }

        public bool Import()
        {
            // Only the copy is opened; a missing database or table throws inside read, so the
            // completion event carries that error and Import returns false.
            return Util.Import(this, () => Util.ReadCopy(System.IO.Path.Combine(this.CallHistory_Folder, this.CallHistory_DB), this.tmpFolder, "SELECT address FROM call ORDER BY ROWID"), null, this.SyncProgress, this.SyncCompleted);
        }
    }
}
