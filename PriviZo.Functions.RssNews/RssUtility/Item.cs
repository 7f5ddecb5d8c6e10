/*
 * Holds one feed entry's title, link, description, publication date and article text as plain
 * properties. The only logic is in the PubDate setter, which turns whatever date text it receives
 * into one fixed format before storing it.
 */
using System;

namespace PriviZo.Functions.RssNews.RssUtility
{
    /// <summary>
    /// Item的摘要说明。
    /// </summary>
    public class Item
    {
        private string title;
        private string link;
        private string description;
        private string pubDate;
        /// <summary>
        /// Article starts as an empty string, while the other fields start as null.
        /// </summary>
        private string article = string.Empty;

        public Item()
        {
        }

        public string Title
        {
            get
            {
                return title;
            }
            set
            {
                title = value;
            }
        }

        public string Link
        {
            get
            {
                return link;
            }
            set
            {
                link = value;
            }
        }

        public string Description
        {
            get
            {
                return description;
            }
            set
            {
                description = value;
            }
        }

        public string PubDate
        {
            get
            {
                return pubDate;
            }
            set
            {
                pubDate = C_Date(value);
            }
        }

        public string Article
        {
            get
            {
                return article;
            }
            set
            {
                article = value;
            }
        }

        /// <summary>
        /// Cuts out a "gmt" marker (any case, found after the first character) and appends whatever
        /// follows the next space directly, with no space between. For example, "Tue, 10 Jun 2003
        /// 04:00:00 GMT" becomes "Tue, 10 Jun 2003 04:00:00". The result is parsed with the current
        /// culture's rules. Any failure, including null input at ToLower, gives today at midnight.
        /// The result is always formatted as "yyyy-MM-dd HH:mm:ss", e.g. "2003-06-10 04:00:00".
        /// </summary>
        private string C_Date(string input)
        {
            DateTime dt;
            try
            {
                string ret = input;
                int idx = input.ToLower().IndexOf("gmt");

                if (idx > 0)
                {
                    ret = input.Substring(0, idx).TrimEnd();
                    idx = input.IndexOf(" ", idx);

                    if (idx > 0)
                    {
                        ret += input.Substring(idx).TrimStart();
                    }
                }

                dt = Convert.ToDateTime(ret);
            }
            catch
            {
                dt = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day);
            }
            return dt.ToString("yyyy-MM-dd HH:mm:ss");
        }
    }
}
