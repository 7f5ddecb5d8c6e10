/*
 * The BooksSync part that holds the sync events, the tmpFolder field and the path properties for
 * reading-app data. Every path here except bookFolderLink is built by joining tmpRoot with a
 * relative path written with "/" separators.
 */
using System;
using System.IO;

namespace iPhoneImportSyncGuide
{
    public partial class BooksSync : SyncInterface
    {
        #region 变量定义
        /// <summary>
        /// Read only through TmpFolder. Nothing in this part assigns it.
        /// </summary>
        private string tmpFolder;

        private string bookFolder {
            get {
                return Path.Combine(tmpRoot, "Applications/iBooks/Documents");
            }
        }
        private string RssNews 
        {
            get { return Path.Combine(tmpRoot, "Applications/iBooks/Caches/com.apple.ibooks/RSS/News"); }
        }
        private string RssImages
        {
            get { return Path.Combine(tmpRoot, "Applications/iBooks/Caches/com.apple.ibooks/RSS/Icons"); }
               
        }
        private string bookFolderLink
        {
            // A fixed path on the device. Unlike the other properties, it is not joined with
            // tmpRoot.
            get { return "/var/mobile/Media/iTunes_Control/iTunes/iBooks/Books"; }
        }

        

        private string bookHistory
        {
            get { return Path.Combine(tmpRoot, "Applications/iBooks/Documents/Library/Caches/com.apple.iBooks/History.plist"); }
        } 
        private string bookDBHistory
        {
            get { return Path.Combine(tmpRoot, "Applications/iBooks/Documents/BKUserDatabase.sqlite"); }
        }
        private string pandaFolder
        {
            get { return Path.Combine(tmpRoot, "Applications/MobileStoreDemoMode"); }
        }
        #endregion
        public string TmpFolder
        {
            get { return tmpFolder; }
        }
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public  event EventHandler<SyncCompletedEventArgs> SyncCompleted;
    }
}
