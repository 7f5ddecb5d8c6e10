using System;
using System.Collections.Generic;
using System.IO;

namespace iPhoneImportSyncGuide
{
    /// <summary>
    /// Imports installed applications from the phone's Applications folder into tmpFolder.
    /// </summary>
    public class ApplicationsSync : SyncInterface
    {
        #region 变量定义
        private string tmpFolder;
        private string applicationsFolder;
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
        #endregion
        /// <summary>
        /// applicationsFolder is the phone's Applications folder under phoneFolder (its /var/mobile);
        /// tmpFolder receives each application's Info.plist under its .app name.
        /// </summary>
        public ApplicationsSync(string phoneFolder, string tmpFolder)
        {
            this.applicationsFolder = System.IO.Path.Combine(phoneFolder, "Applications");
            this.tmpFolder = tmpFolder;
        }

        public bool Import()
        {
            return Util.Import(this, () =>
            {
                List<string> apps = new List<string>();
                foreach (string app in Directory.GetDirectories(this.applicationsFolder, "*.app", SearchOption.AllDirectories))
                {
                    Util.CopyToTmp(Path.Combine(app, "Info.plist"), Path.Combine(this.tmpFolder, Path.GetFileName(app)));
                    apps.Add(Path.GetFileNameWithoutExtension(app));
                }
                return apps;
            }, null, this.SyncProgress, this.SyncCompleted);
        }
    }
}
