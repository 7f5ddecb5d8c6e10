using System.Collections.Generic;
using System.IO;

namespace PriviZo.Windows.Forms
{
    /// <summary>The resources a host hands to each function window: its screen texts.</summary>
    public class ResourceInterface
    {
        public ResourceInterface(string languageFile)
        {
            Language = new Language(File.ReadAllText(languageFile));
        }

        public Language Language { get; private set; }
    }

    /// <summary>
    /// Screen texts from key=value lines: keys ignore case, the first definition wins, lines
    /// starting with ', ; or / and lines without "=" are skipped, and \r\n, \r, \n in a value
    /// become line breaks.
    /// </summary>
    public class Language
    {
        private readonly Dictionary<string, string> m_Texts = new Dictionary<string, string>();

        public Language(string text)
        {
            using (StringReader reader = new StringReader(text))
            {
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    line = line.Trim().Replace("\t", "");
                    int offset = line.IndexOf('=');
                    if (line.Length == 0 || "';/".IndexOf(line[0]) >= 0 || offset < 0)
                    {
                        continue;
                    }
                    string key = line.Substring(0, offset).Trim().ToLower();
                    string value = line.Substring(offset + 1).TrimStart()
                        .Replace("\\r\\n", "\r\n").Replace("\\r", "\r\n").Replace("\\n", "\r\n");
                    if (!m_Texts.ContainsKey(key))
                    {
                        m_Texts.Add(key, value);
                    }
                }
            }
        }

        /// <summary>The text of a key, or "" when the key is missing.</summary>
        public string GetString(string key)
        {
            string text;
            return key != null && m_Texts.TryGetValue(key.ToLower(), out text) ? text : "";
        }
    }
}
