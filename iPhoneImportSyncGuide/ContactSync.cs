/*
 * Imports contacts by copying the pictures database and then the address-book database into the
 * working folder, and reading each person's first and last name from that copy. LableKeyType holds
 * upper-case label names for phone, address and date entries.
 */
using System;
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
        /// <summary>
        /// phoneFolder holds the phone's files (its /var/mobile); the pictures' database is copied
        /// with the contacts.
        /// </summary>
        public ContactSync(string phoneFolder, string tmpFolder)
        {
            this.Contact_DB = System.IO.Path.Combine(phoneFolder, "Library/AddressBook/AddressBook.sqlitedb");
            this.ContactImage_DB = System.IO.Path.Combine(phoneFolder, "Library/AddressBook/AddressBookImages.sqlitedb");
            this.tmpFolder = tmpFolder;
        }

        public bool Import()
        {
            return Util.Import(this, () =>
            {
                // The pictures database is only copied here, never read. If this copy throws, no
                // contacts are read and Import returns false.
                Util.CopyToTmp(this.ContactImage_DB, this.tmpFolder);
                // ifnull turns a missing part into empty and trim drops the joining space, so
                // First "Ann" with no Last gives "Ann"; a row with neither gives an empty record.
                return Util.ReadCopy(this.Contact_DB, this.tmpFolder, "SELECT trim(ifnull(First, '') || ' ' || ifnull(Last, '')) FROM ABPerson ORDER BY ROWID");
            }, null, this.SyncProgress, this.SyncCompleted);
        }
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
