/*
 * Copies the message database from Library/SMS into tmpFolder and reports the address of each
 * message, in ROWID order, as one progress record. It has no done step, so nothing is saved after
 * the records.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;

namespace iPhoneImportSyncGuide
{
    public class SMSSync: SyncInterface
    {
        #region 变量定义
        private string SMS_DB;
        private string SMS_Folder;
        private string tmpFolder;
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
        #endregion
        /// <summary>
        /// phoneFolder holds the phone's files (its /var/mobile).
        /// </summary>
        public SMSSync(string phoneFolder, string tmpFolder)
        {
            this.SMS_Folder = System.IO.Path.Combine(phoneFolder, "Library/SMS");
            this.SMS_DB = "sms.db";
            this.tmpFolder = tmpFolder;
        }

        public bool Import()
        {
            // Util.ReadCopy turns a NULL address into "".
            return Util.Import(this, () => Util.ReadCopy(System.IO.Path.Combine(this.SMS_Folder, this.SMS_DB), this.tmpFolder, "SELECT address FROM message ORDER BY ROWID"), null, this.SyncProgress, this.SyncCompleted);
        }
        [SQLiteFunction(Arguments = 1, FuncType = FunctionType.Scalar, Name = "read")]
        class Read : SQLiteFunction
        {
        }
        private Dictionary<string, long> m_dicHash = new Dictionary<string, long>();
    }
}
