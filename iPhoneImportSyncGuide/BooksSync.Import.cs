using System;
using System.Collections.Generic;
using System.IO;

namespace iPhoneImportSyncGuide
{
    public partial class BooksSync
    {
        /// <summary>
        /// The local folder holding the phone's files (its /var/mobile).
        /// </summary>
        private string tmpRoot;

        public BooksSync(string tmpRoot, string tmpFolder)
        {
            this.tmpRoot = tmpRoot;
            this.tmpFolder = tmpFolder;
        }

        /// <summary>
        /// Copies the books (.epub, .pdf) of bookFolder, History.plist and BKUserDatabase.sqlite
        /// into tmpFolder; the books are the records.
        /// </summary>
        public bool Import()
        {
            return Util.Import(this, () =>
            {
                List<string> books = new List<string>();
                foreach (string book in Directory.GetFiles(this.bookFolder))
                {
                    string ext = Path.GetExtension(book).ToLower();
                    if (ext == ".epub" || ext == ".pdf")
                    {
                        Util.CopyToTmp(book, this.tmpFolder);
                        books.Add(Path.GetFileName(book));
                    }
                }
                Util.CopyToTmp(this.bookHistory, this.tmpFolder);
                Util.CopyToTmp(this.bookDBHistory, this.tmpFolder);
                return books;
            }, null, this.SyncProgress, this.SyncCompleted);
        }
    }
}
