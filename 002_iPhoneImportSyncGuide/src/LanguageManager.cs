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
    }
}
