using System;
using System.Collections;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace PriviZo.SDK.Utility
{
    public delegate int ListViewItemCompareDelegate(object x, object y);

    public static class Common
    {
        /// <summary>The value of key in "key=value" pairs joined by separator; "" when absent.</summary>
        public static string GetValue(string text, string key, char separator)
        {
            foreach (string pair in (text ?? "").Split(separator))
            {
                int i = pair.IndexOf('=');
                if (i > 0 && string.Equals(pair.Substring(0, i).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    return pair.Substring(i + 1);
                }
            }
            return "";
        }

        /// <summary>
        /// The sales channel this copy was installed from: [main] chl of the "chlinfo" file next to
        /// the program (the same form the phone keeps); "" when none is configured.
        /// </summary>
        public static string GetChannelID()
        {
            return IniClass.GetIniSectionKey("main", "chl", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "chlinfo")).Trim();
        }

        /// <summary>The text of the element after &lt;key&gt;key&lt;/key&gt; in plist text; "" when absent.</summary>
        public static string SearchXmlByKey(string text, string key)
        {
            Match m = Regex.Match(text ?? "", "<key>\\s*" + Regex.Escape(key) + "\\s*</key>\\s*<(\\w+)\\s*(/>|>(.*?)</\\1>)", RegexOptions.Singleline);
            if (!m.Success)
            {
                return "";
            }
            return m.Groups[2].Value == "/>" ? m.Groups[1].Value : System.Net.WebUtility.HtmlDecode(m.Groups[3].Value);
        }

        /// <summary>The file's encoding: its BOM, else UTF-8 when the bytes are valid UTF-8, else GB2312.</summary>
        public static Encoding CheckEncoding(string path)
        {
            byte[] b = File.Exists(path) ? File.ReadAllBytes(path) : new byte[0];
            if (b.Length >= 3 && b[0] == 0xEF && b[1] == 0xBB && b[2] == 0xBF)
            {
                return Encoding.UTF8;
            }
            if (b.Length >= 2 && b[0] == 0xFF && b[1] == 0xFE)
            {
                return Encoding.Unicode;
            }
            if (b.Length >= 2 && b[0] == 0xFE && b[1] == 0xFF)
            {
                return Encoding.BigEndianUnicode;
            }
            try
            {
                new UTF8Encoding(false, true).GetString(b);
                return new UTF8Encoding(false);
            }
            catch (ArgumentException)
            {
                return Encoding.GetEncoding(936);
            }
        }

        /// <summary>"N Bytes", "x.xx KB", "x.xx MB" or "x.xx GB".</summary>
        public static string FormatFileSize(long size)
        {
            if (size < 1024)
            {
                return size + " Bytes";
            }
            string[] units = { "KB", "MB", "GB" };
            double value = size / 1024.0;
            int i = 0;
            while (value >= 1024 && i < units.Length - 1)
            {
                value /= 1024;
                i++;
            }
            return value.ToString("0.00", CultureInfo.InvariantCulture) + " " + units[i];
        }

        public static int DBConvertToInt32(object value)
        {
            return value == null || value is DBNull ? 0 : Convert.ToInt32(value);
        }

        public static double DBConvertToDouble(object value)
        {
            return value == null || value is DBNull ? 0 : Convert.ToDouble(value);
        }

        /// <summary>The phone's time: seconds counted from standard_time.</summary>
        public static DateTime GetPcTime(long date_integer, DateTime standard_time)
        {
            return standard_time.AddSeconds(date_integer);
        }

        /// <summary>Seconds since 1970-01-01 08:00:00, the inverse of GetPcTime with that base.</summary>
        public static long GetPhoneTime(DateTime time)
        {
            return (long)(time - new DateTime(1970, 1, 1, 8, 0, 0)).TotalSeconds;
        }

        /// <summary>Opens the folder in the desktop's file manager.</summary>
        public static void OpenExplorer(string path)
        {
            try
            {
                if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                {
                    Process.Start("explorer.exe", "\"" + path + "\"");
                }
                else
                {
                    Process.Start("xdg-open", "\"" + path.Replace('\\', '/') + "\"");
                }
            }
            catch (Exception ex)
            {
                Debug.WriteLine(ex.Message);
            }
        }

        public static void ListViewSort(int column, ListView listView, bool isNumber)
        {
            ListViewSort(column, listView, isNumber, null);
        }

        /// <summary>
        /// Sorts the list by the column; a second click on the same column reverses the order.
        /// compare, when given, compares the two ListViewItems instead of the column text.
        /// </summary>
        public static void ListViewSort(int column, ListView listView, bool isNumber, ListViewItemCompareDelegate compare)
        {
            ListViewSorter old = listView.ListViewItemSorter as ListViewSorter;
            bool ascending = !(old != null && old.Column == column && old.Ascending);
            listView.ListViewItemSorter = new ListViewSorter { Column = column, Ascending = ascending, IsNumber = isNumber, Compare = compare };
            listView.Sort();
        }

        private class ListViewSorter : IComparer
        {
            public int Column;
            public bool Ascending;
            public bool IsNumber;
            public ListViewItemCompareDelegate Compare;

            int IComparer.Compare(object x, object y)
            {
                int result;
                if (Compare != null)
                {
                    result = Compare(x, y);
                }
                else
                {
                    string a = Text(x), b = Text(y);
                    double da, db;
                    if (IsNumber && double.TryParse(a, out da) && double.TryParse(b, out db))
                    {
                        result = da.CompareTo(db);
                    }
                    else
                    {
                        result = string.Compare(a, b, StringComparison.CurrentCulture);
                    }
                }
                return Ascending ? result : -result;
            }

            private string Text(object item)
            {
                ListViewItem lvi = (ListViewItem)item;
                return Column < lvi.SubItems.Count ? lvi.SubItems[Column].Text : "";
            }
        }

        public static bool NetworkIsAvailable()
        {
            return System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable();
        }

        /// <summary>The name with the characters Windows forbids in file names replaced by '_'.</summary>
        public static string GetLegalWinName(string name)
        {
            return Regex.Replace(name ?? "", "[\\\\/:*?\"<>|\\r\\n\\t]", "_");
        }

        /// <summary>A new unique file name without a folder.</summary>
        public static string GetTempFileName()
        {
            return Guid.NewGuid().ToString("N") + ".tmp";
        }
    }
}
