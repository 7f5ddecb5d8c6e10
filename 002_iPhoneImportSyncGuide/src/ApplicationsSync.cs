using System;

namespace iPhoneImportSyncGuide
{
    /// <summary>
    /// Imports installed applications; tmpFolder and tempFolder are separate fields and are not
    /// interchangeable.
    /// </summary>
    public class ApplicationsSync : SyncInterface
    {
        #region 变量定义
        private string tmpFolder;
        private string tempFolder;
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
        #endregion
    }
}
