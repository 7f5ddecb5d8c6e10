using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Claunia.PropertyList;
using ICSharpCode.SharpZipLib.Zip;

namespace PriviZo.SDK.Utility
{
    public static class Common2
    {
        public enum enmCallType { MethodInvoke }

        public static string FormatFileSize(long size)
        {
            return Common.FormatFileSize(size);
        }

        /// <summary>
        /// Extracts the one entry named entryName (case-insensitive, '\' or '/') into outDir,
        /// keeping its subfolders; false when the archive has no such entry.
        /// </summary>
        public static bool unzip(string zipFile, string entryName, string outDir)
        {
            string name = entryName.Replace('\\', '/').TrimStart('/');
            using (ZipFile zip = new ZipFile(zipFile))
            {
                ZipEntry entry = zip.Cast<ZipEntry>().FirstOrDefault(e => e.IsFile && string.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase));
                if (entry == null)
                {
                    return false;
                }
                string target = Path.Combine(outDir, name.Replace('/', Path.DirectorySeparatorChar));
                Directory.CreateDirectory(Path.GetDirectoryName(target));
                using (Stream input = zip.GetInputStream(entry))
                using (Stream output = File.Create(target))
                {
                    input.CopyTo(output);
                }
                return true;
            }
        }

        /// <summary>Extracts the whole archive into outDir, keeping its folders.</summary>
        public static bool unzip(string zipFile, string outDir)
        {
            try
            {
                Directory.CreateDirectory(outDir);
                new FastZip().ExtractZip(zipFile, outDir, null);
                return true;
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine(ex.Message);
                return false;
            }
        }

        /// <summary>A binary or XML plist file as XML text; "" when it cannot be read.</summary>
        public static string PropertyListToXML(string path)
        {
            try
            {
                return PropertyListParser.Parse(path).ToXmlPropertyList();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine(ex.Message);
                return "";
            }
        }

        /// <summary>
        /// Shortens a long text to maxLength characters: the start, "...", and its last
        /// rightPaddingLength characters.
        /// </summary>
        public static string GetShortString(string value, int maxLength, int rightPaddingLength)
        {
            string result = value.Trim();
            if (result.Length > maxLength)
            {
                result = result.Substring(0, Math.Max(0, maxLength - rightPaddingLength - 3)) + "..." + result.Substring(result.Length - Math.Min(rightPaddingLength, result.Length));
            }
            return result;
        }

        /// <summary>Waits the seconds while the window keeps handling its messages.</summary>
        public static void WaitSeconds(int seconds)
        {
            DateTime end = DateTime.Now.AddSeconds(seconds);
            while (DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        /// <summary>
        /// Makes an instance of the class (full or short name) from the DLL with the arguments;
        /// null when the DLL or class is missing.
        /// </summary>
        public static object LoadClass(string dllFile, string className, object[] args)
        {
            try
            {
                if (!File.Exists(dllFile))
                {
                    return null;
                }
                Type type = Assembly.LoadFrom(dllFile).GetTypes().FirstOrDefault(t => t.FullName == className || t.Name == className);
                return type == null ? null : Activator.CreateInstance(type, args);
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine(ex.Message);
                return null;
            }
        }

        /// <summary>Calls the method by name; null when obj is null.</summary>
        public static object ndCallByName(object obj, string memberName, enmCallType callType, object[] args)
        {
            if (obj == null)
            {
                return null;
            }
            return obj.GetType().InvokeMember(memberName, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.InvokeMethod, null, obj, args);
        }
    }
}
