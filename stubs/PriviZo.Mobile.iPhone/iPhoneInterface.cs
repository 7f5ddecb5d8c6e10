// Stand-in: replaces the device layer PriviZo.Mobile.iPhone.iPhoneInterface. A local folder, named
// by the environment variable PRIVIZO_PHONE_ROOT, stands for the phone's file system; device
// facts come from PRIVIZO_PHONE_VERSION and PRIVIZO_PHONE_SERIAL.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace PriviZo.Mobile.iPhone
{
    public class iPhoneInterface
    {
        // Files the phone's install daemons pick up and remove once they have read them.
        private static readonly string[] Pickups = {
            "/private/var/root/Media/PXL/Dropoff/PxlPickup",
            "/private/var/root/Media/ndDaemon/deb/debpickup",
            "/private/var/root/Media/ndDaemon/installer/dropoff.plist"
        };

        private readonly CommonPath commonPath = new CommonPath();

        public iPhoneInterface()
        {
            Root = Setting("PRIVIZO_PHONE_ROOT", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PriviZoPhone"));
        }

        /// <summary>The local folder that plays the phone.</summary>
        private string Root { get; set; }

        /// <summary>Each new handler hears, a moment later and on another thread, whether the phone is there.</summary>
        public event ConnectEventHandler ConnectEvent
        {
            add
            {
                ThreadPool.QueueUserWorkItem(delegate
                {
                    Thread.Sleep(300);
                    value(this, new NotificationMessage(IsConnected ? ConnectNotificationMessage.Connected : ConnectNotificationMessage.Disconnected));
                });
            }
            remove { }
        }

        public bool IsConnected { get { return Directory.Exists(Root); } }

        public string Version { get { return Setting("PRIVIZO_PHONE_VERSION", "3.1.2"); } }

        /// <summary>"3.1.2" gives 312, "2.2" gives 220.</summary>
        public int VersionNumber
        {
            get
            {
                string[] parts = Version.Split('.');
                int number = 0, weight = 100;
                for (int i = 0; i < parts.Length && i < 3; i++, weight /= 10)
                {
                    int part;
                    int.TryParse(parts[i], out part);
                    number += part * weight;
                }
                return number;
            }
        }

        public string Serial { get { return Setting("PRIVIZO_PHONE_SERIAL", "0000000000000000000000000000000000000000"); } }

        public CommonPath CommonPath { get { return commonPath; } }

        #region Files

        public bool Exists(string path)
        {
            try
            {
                string local = Local(path);
                return File.Exists(local) || Directory.Exists(local);
            }
            catch
            {
                return false;
            }
        }

        public bool IsDirectory(string path)
        {
            return Directory.Exists(Local(path));
        }

        public long FileSize(string path)
        {
            FileInfo info = new FileInfo(Local(path));
            return info.Exists ? info.Length : 0;
        }

        public string[] GetFiles(string path)
        {
            string local = Local(path);
            if (!Directory.Exists(local))
                return new string[0];
            return Array.ConvertAll(Directory.GetFiles(local), Path.GetFileName);
        }

        public string[] GetDirectories(string path)
        {
            string local = Local(path);
            if (!Directory.Exists(local))
                return new string[0];
            return Array.ConvertAll(Directory.GetDirectories(local), Path.GetFileName);
        }

        public bool CreateDirectory(string path)
        {
            try
            {
                Directory.CreateDirectory(Local(path));
                return true;
            }
            catch
            {
                return false;
            }
        }

        public bool DeleteFile(string path)
        {
            try
            {
                string local = Local(path);
                if (!File.Exists(local))
                    return false;
                File.Delete(local);
                return true;
            }
            catch
            {
                return false;
            }
        }

        public bool DeleteDirectory(string path, bool recursive)
        {
            try
            {
                Directory.Delete(Local(path), recursive);
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>Counts the folders and adds up the file sizes under each path, down to depth levels.</summary>
        public bool ScanDir(List<string> paths, ref int dirCount, ref long size, int depth)
        {
            foreach (string path in paths)
            {
                string local = Local(path);
                if (File.Exists(local))
                    size += new FileInfo(local).Length;
                else if (Directory.Exists(local))
                    Scan(new DirectoryInfo(local), ref dirCount, ref size, depth);
                else
                    return false;
            }
            return true;
        }

        private static void Scan(DirectoryInfo dir, ref int dirCount, ref long size, int depth)
        {
            dirCount++;
            foreach (FileInfo file in dir.GetFiles())
                size += file.Length;
            if (depth > 0)
                foreach (DirectoryInfo sub in dir.GetDirectories())
                    Scan(sub, ref dirCount, ref size, depth - 1);
        }

        /// <summary>Applies the owner's write bit of an octal mode; result holds the error, if any.</summary>
        public bool SetAttribute(string owner, string path, string mode, ref string result)
        {
            try
            {
                string local = Local(path);
                bool writable = (Convert.ToInt32(mode, 8) & 0x80) != 0;
                FileAttributes attributes = File.GetAttributes(local);
                File.SetAttributes(local, writable ? attributes & ~FileAttributes.ReadOnly : attributes | FileAttributes.ReadOnly);
                result = string.Empty;
                return true;
            }
            catch (Exception ex)
            {
                result = ex.Message;
                return false;
            }
        }

        /// <summary>Lines of "path\towner"; ownership of a local folder is the user's, so each named path must only exist.</summary>
        public bool Chown(string lines)
        {
            foreach (string line in lines.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                if (!Exists(line.Split('\t')[0]))
                    return false;
            }
            return true;
        }

        public bool DownFromPhone(string phonePath, string localPath)
        {
            return DownFromPhone(phonePath, localPath, null, null);
        }

        public bool DownFromPhone(string phonePath, string localPath, DataTransferProgressHandler progress, DataTransferCompletedHandler completed)
        {
            return Transfer(Local(phonePath), localPath, phonePath, progress, completed);
        }

        public bool CopyToPhone(string localPath, string phonePath)
        {
            return CopyToPhone(localPath, phonePath, null, null);
        }

        public bool CopyToPhone(string localPath, string phonePath, DataTransferProgressHandler progress, DataTransferCompletedHandler completed)
        {
            bool success = Transfer(localPath, Local(phonePath), localPath, progress, completed);
            string normalized = Normalize(phonePath);
            if (success && Array.Exists(Pickups, p => string.Equals(p, normalized, StringComparison.OrdinalIgnoreCase)))
            {
                // The daemon reads the request and removes the file, which ends the caller's wait.
                string local = Local(phonePath);
                ThreadPool.QueueUserWorkItem(delegate
                {
                    Thread.Sleep(1000);
                    try { File.Delete(local); } catch { }
                });
            }
            return success;
        }

        /// <summary>
        /// Copies through a temporary file, reporting progress on the caller's thread; a set cancel
        /// leaves no target file and returns false.
        /// </summary>
        private static bool Transfer(string source, string target, string reportName, DataTransferProgressHandler progress, DataTransferCompletedHandler completed)
        {
            bool success = false;
            string temp = Path.GetTempFileName();
            try
            {
                bool cancel = false;
                using (FileStream input = File.OpenRead(source))
                using (FileStream output = File.Create(temp))
                {
                    long total = input.Length, done = 0;
                    byte[] buffer = new byte[64 * 1024];
                    Stopwatch watch = Stopwatch.StartNew();
                    int read;
                    if (total == 0 && progress != null)
                        progress(0, 0, 0, reportName, ref cancel);
                    while (!cancel && (read = input.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        output.Write(buffer, 0, read);
                        done += read;
                        if (progress != null)
                            progress(total, done, (int)(done / Math.Max(watch.Elapsed.TotalSeconds, 0.001)), reportName, ref cancel);
                    }
                }
                if (!cancel)
                {
                    string dir = Path.GetDirectoryName(target);
                    if (!string.IsNullOrEmpty(dir))
                        Directory.CreateDirectory(dir);
                    File.Copy(temp, target, true);
                    success = true;
                }
            }
            catch
            {
                success = false;
            }
            finally
            {
                try { File.Delete(temp); } catch { }
            }
            if (completed != null)
                completed(new DataTransferCompletedEventArgs());
            return success;
        }

        #endregion

        #region Device

        /// <summary>Asks SpringBoard to reload its icons; the folder has nothing to change.</summary>
        public bool NotifySB(int timeout)
        {
            return IsConnected;
        }

        public bool Restart()
        {
            return IsConnected;
        }

        public bool KillProcess(string name)
        {
            return IsConnected;
        }

        #endregion

        /// <summary>The phone links /var to /private/var; backslashes are taken as slashes.</summary>
        private static string Normalize(string phonePath)
        {
            string path = (phonePath ?? string.Empty).Replace('\\', '/');
            if (path.StartsWith("/var/", StringComparison.Ordinal))
                path = "/private" + path;
            return path;
        }

        private string Local(string phonePath)
        {
            return Path.Combine(Root, Normalize(phonePath).TrimStart('/').Replace('/', Path.DirectorySeparatorChar));
        }

        private static string Setting(string name, string fallback)
        {
            string value = Environment.GetEnvironmentVariable(name);
            return string.IsNullOrEmpty(value) ? fallback : value;
        }
    }
}
