using System;
using System.IO;

namespace PriviZo.SDK.Utility
{
    /// <summary>
    /// The folders the parts share. Each path ends with a separator so callers can append names.
    /// </summary>
    public static class Folder
    {
        /// <summary>The suite's work folder under the user's temp folder; made when asked for.</summary>
        public static string TempFolder
        {
            get
            {
                string path = Path.Combine(Path.GetTempPath(), "PriviZo") + Path.DirectorySeparatorChar;
                Directory.CreateDirectory(path);
                return path;
            }
        }

        /// <summary>The folder the program and its function DLLs are loaded from.</summary>
        public static string DllsFolder
        {
            get { return AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\', '/') + Path.DirectorySeparatorChar; }
        }

        /// <summary>Makes the shared folders when they are missing.</summary>
        public static void CheckFolder()
        {
            Directory.CreateDirectory(TempFolder);
            Directory.CreateDirectory(DllsFolder);
        }
    }
}
