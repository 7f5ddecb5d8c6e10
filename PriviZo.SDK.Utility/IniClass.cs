using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace PriviZo.SDK.Utility
{
    /// <summary>
    /// INI files read and written in managed code with the Windows profile functions' meaning:
    /// names match without case, a missing key reads as "", writing makes the file, section or key.
    /// The file keeps its encoding (UTF-8 for a new file).
    /// </summary>
    public static class IniClass
    {
        public static string GetIniSectionKey(string section, string key, string iniPath)
        {
            List<string> lines = Read(iniPath);
            int i = Find(lines, section, key);
            return i < 0 ? "" : lines[i].Substring(lines[i].IndexOf('=') + 1).Trim();
        }

        public static bool SetIniSectionKey(string section, string key, string value, string iniPath)
        {
            List<string> lines = Read(iniPath);
            int i = Find(lines, section, key);
            if (i >= 0)
            {
                lines[i] = key + "=" + value;
            }
            else
            {
                lines.Insert(SectionEnd(lines, section, true), key + "=" + value);
            }
            return Write(iniPath, lines);
        }

        /// <summary>The section names in file order.</summary>
        public static string[] GetIniAllSection(string iniPath)
        {
            return Read(iniPath).Where(IsHeader).Select(l => l.Trim().Trim('[', ']')).ToArray();
        }

        /// <summary>The key names of the section joined by '\0'.</summary>
        public static string GetIniSectionAllKey(string section, string iniPath)
        {
            List<string> lines = Read(iniPath);
            int start = SectionStart(lines, section);
            if (start < 0)
            {
                return "";
            }
            return string.Join("\0", lines.Skip(start + 1).Take(SectionEnd(lines, section, false) - start - 1)
                .Where(l => l.Contains("=")).Select(l => l.Substring(0, l.IndexOf('=')).Trim()).ToArray());
        }

        /// <summary>Replaces the section's body with "key=value" lines separated by '\0' or line breaks; "" leaves it empty.</summary>
        public static bool SetIniSectionAllKey(string section, string keyValues, string iniPath)
        {
            List<string> lines = Read(iniPath);
            int start = SectionStart(lines, section);
            if (start < 0)
            {
                lines.Add("[" + section + "]");
                start = lines.Count - 1;
            }
            lines.RemoveRange(start + 1, SectionEnd(lines, section, false) - start - 1);
            lines.InsertRange(start + 1, (keyValues ?? "").Split(new[] { '\0', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries));
            return Write(iniPath, lines);
        }

        public static bool DeleteSection(string section, string iniPath)
        {
            List<string> lines = Read(iniPath);
            int start = SectionStart(lines, section);
            if (start < 0)
            {
                return true;
            }
            lines.RemoveRange(start, SectionEnd(lines, section, false) - start);
            return Write(iniPath, lines);
        }

        public static bool DeleteSectionKey(string section, string key, string iniPath)
        {
            List<string> lines = Read(iniPath);
            int i = Find(lines, section, key);
            if (i < 0)
            {
                return true;
            }
            lines.RemoveAt(i);
            return Write(iniPath, lines);
        }

        private static bool IsHeader(string line)
        {
            line = line.Trim();
            return line.StartsWith("[") && line.EndsWith("]");
        }

        private static int SectionStart(List<string> lines, string section)
        {
            return lines.FindIndex(l => IsHeader(l) && string.Equals(l.Trim().Trim('[', ']').Trim(), section, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>
        /// The index after the section's last line (before trailing blank lines when forInsert);
        /// with forInsert a missing section is added at the end first.
        /// </summary>
        private static int SectionEnd(List<string> lines, string section, bool forInsert)
        {
            int start = SectionStart(lines, section);
            if (start < 0)
            {
                lines.Add("[" + section + "]");
                return lines.Count;
            }
            int end = lines.FindIndex(start + 1, IsHeader);
            if (end < 0)
            {
                end = lines.Count;
            }
            if (forInsert)
            {
                while (end > start + 1 && lines[end - 1].Trim().Length == 0)
                {
                    end--;
                }
            }
            return end;
        }

        private static int Find(List<string> lines, string section, string key)
        {
            int start = SectionStart(lines, section);
            if (start < 0)
            {
                return -1;
            }
            int end = SectionEnd(lines, section, false);
            for (int i = start + 1; i < end; i++)
            {
                int eq = lines[i].IndexOf('=');
                if (eq > 0 && string.Equals(lines[i].Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    return i;
                }
            }
            return -1;
        }

        private static List<string> Read(string iniPath)
        {
            if (!File.Exists(iniPath))
            {
                return new List<string>();
            }
            return File.ReadAllLines(iniPath, Common.CheckEncoding(iniPath)).ToList();
        }

        private static bool Write(string iniPath, List<string> lines)
        {
            try
            {
                Encoding encoding = File.Exists(iniPath) ? Common.CheckEncoding(iniPath) : new UTF8Encoding(false);
                File.WriteAllText(iniPath, string.Join("\r\n", lines.ToArray()) + "\r\n", encoding);
                return true;
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine(ex.Message);
                return false;
            }
        }
    }
}
