using System.Collections.Generic;
using System.Windows.Forms;

namespace iPhoneImportSyncGuide
{
    public partial class LanguageManager
    {
        /// <summary>
        /// Single shared instance; the constructors are private so callers go through the static
        /// accessor.
        /// </summary>
        private static LanguageManager langManager;
        private Dictionary<string, string> langDic = new Dictionary<string, string>();

        /// <summary>
        /// The dictionary is filled once here from the given language file.
        /// </summary>
        private LanguageManager(string langFile)
        {
            InitLangDic(langFile);
        }
        private LanguageManager()
        {

        }

        /// <summary>
        /// Lines of key=value (split at the first "="; keys lower-cased, the first one wins);
        /// blank lines, [sections] and lines starting with ', ; or / are skipped; \r\n, \r and \n
        /// in a value become line breaks.
        /// </summary>
        private void InitLangDic(string langFile)
        {
            foreach (string text in System.IO.File.ReadAllLines(langFile, PriviZo.SDK.Utility.Common.CheckEncoding(langFile)))
            {
                string line = text.Trim().Replace("\t", "");
                int offset = line.IndexOf('=');
                if (line.Length == 0 || "';/".IndexOf(line[0]) >= 0 || offset < 1)
                {
                    continue;
                }
                string key = line.Substring(0, offset).ToLower().Trim();
                if (!langDic.ContainsKey(key))
                {
                    langDic.Add(key, line.Substring(offset + 1).TrimStart().Replace("\\r\\n", "\r\n").Replace("\\r", "\r\n").Replace("\\n", "\r\n"));
                }
            }
        }
    }
}
