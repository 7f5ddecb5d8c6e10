/*
 * Holds the connect event arguments, NoteSync, and SyncManager. SyncManager runs a list of
 * SyncInterface items in order and reports two levels of progress. It raises SyncMainProgress once
 * per item and relays each item's own events as SyncSubProgress and SyncSubCompleted. It raises
 * SyncMainCompleted once at the end, carrying only whether the run was cancelled. Items are added
 * through SyncList, which returns the list itself.
 */
namespace iPhoneImportSyncGuide
{
    using System;
    using System.Collections.Generic;
    using System.Data.SQLite;
    using System.IO;

    public class iPhoneConnectEventArgs : EventArgs
    {
        private bool isConnect;
        private string name;
        private string version;
        private string serial;

        public bool IsConnect
        {
            get
            {
                return this.isConnect;
            }
            set
            {
                this.isConnect = value;
            }
        }

        public string Name
        {
            get
            {
                return this.name;
            }
            set
            {
                this.name = value;
            }
        }

        public string Version
        {
            get
            {
                return this.version;
            }
            set
            {
                this.version = value;
            }
        }

        public string Serial
        {
            get
            {
                return this.serial;
            }
            set
            {
                this.serial = value;
            }
        }
    }

    public class NoteSync : SyncInterface
    {
        private string Note_DB;
        private string Note_Folder;
        private string tmpFolder;

        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;

        /// <summary>
        /// phoneFolder holds the phone's files (its /var/mobile).
        /// </summary>
        public NoteSync(string phoneFolder, string tmpFolder)
        {
            this.Note_Folder = Path.Combine(phoneFolder, "Library/Notes");
            this.Note_DB = "notes.db";
            this.tmpFolder = tmpFolder;
        }

        public bool Import()
        {
            // Reports each note's title in ROWID order, reading from a copy of notes.db in
            // tmpFolder.
            return Util.Import(this, () => Util.ReadCopy(Path.Combine(this.Note_Folder, this.Note_DB), this.tmpFolder, "SELECT title FROM Note ORDER BY ROWID"), null, this.SyncProgress, this.SyncCompleted);
        }
    }

    public partial class SyncManager
    {
        public List<SyncInterface> SyncList
        {
            get
            {
                return this.m_SyncList;
            }
        }

        public event EventHandler<iPhoneConnectEventArgs> iPhoneConnect;
        public event EventHandler<SyncProgressEventArgs> SyncMainProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncMainCompleted;
        public event EventHandler<SyncProgressEventArgs> SyncSubProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncSubCompleted;

        private string tmpFolder = string.Empty;
        private List<SyncInterface> m_SyncList = new List<SyncInterface>();
        /// <summary>
        /// A null or empty tmpFolder leaves the field empty and creates no folder.
        /// </summary>
        public SyncManager(string tmpFolder)
        {
            if (string.IsNullOrEmpty(tmpFolder))
            {
                return;
            }
            this.tmpFolder = tmpFolder;
            if (!Directory.Exists(tmpFolder))
            {
                Directory.CreateDirectory(tmpFolder);
            }
        }
        public void Import()
        {
            this.DoSync();
        }

        /// <summary>
        /// Runs each item's Import in turn, relaying its events as SyncSub*; a Cancel set on a
        /// main or sub progress stops the run.
        /// </summary>
        private void DoSync()
        {
            // Captured by the progress relay, so a Cancel set by a sub handler during one item
            // stops the loop before the next item. Util.Import stops the current item itself.
            bool cancel = false;
            EventHandler<SyncProgressEventArgs> progress = (sender, e) =>
            {
                if (this.SyncSubProgress != null)
                {
                    this.SyncSubProgress(sender, e);
                }
                // Combined with OR, so once set it stays set for the rest of the run.
                cancel = cancel || e.Cancel;
            };
            EventHandler<SyncCompletedEventArgs> completed = (sender, e) =>
            {
                if (this.SyncSubCompleted != null)
                {
                    this.SyncSubCompleted(sender, e);
                }
            };
            for (int i = 0; i < this.m_SyncList.Count && !cancel; i++)
            {
                SyncInterface item = this.m_SyncList[i];
                // The text is the item's type name, for example "CalendarSync".
                SyncProgressEventArgs main = new SyncProgressEventArgs(i + 1, this.m_SyncList.Count, item.GetType().Name);
                if (this.SyncMainProgress != null)
                {
                    this.SyncMainProgress(this, main);
                }
                cancel = main.Cancel;
                if (cancel)
                {
                    break;
                }
                // The relays are attached only while Import runs. The finally block detaches them
                // even if Import throws; that exception then leaves DoSync, and SyncMainCompleted
                // is not raised.
                item.SyncProgress += progress;
                item.SyncCompleted += completed;
                try
                {
                    item.Import();
                }
                finally
                {
                    item.SyncProgress -= progress;
                    item.SyncCompleted -= completed;
                }
            }
            if (this.SyncMainCompleted != null)
            {
                // Carries only the cancel flag. Item errors are reported only through
                // SyncSubCompleted.
                this.SyncMainCompleted(this, new SyncCompletedEventArgs(cancel));
            }
        }

    }
}
