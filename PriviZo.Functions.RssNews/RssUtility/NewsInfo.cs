/*
 * Describes one stored news article: its title, summary, article file path, source, update time,
 * channel type and size, plus the reader flags for collected, read, star and keyword. It is a
 * serializable property bag. The only rule it enforces is the 500-character cap on Summary,
 * applied in that property's setter.
 */
using System;

namespace PriviZo.Functions.RssNews.RssUtility
{
    [Serializable]
    public class NewsInfo
    {
        /// <summary>
        /// Starts at -1, and no constructor sets it, so it stays -1 until Id is assigned.
        /// </summary>
        private int id = -1;

        /// <summary>
        /// 标题
        /// </summary>
        private string titleName = string.Empty;

        /// <summary>
        /// 文章文件的路径
        /// </summary>
        private string fileFullPath = string.Empty;

        /// <summary>
        /// 摘要,最长500字符
        /// </summary>
        private string summary = string.Empty;

        /// <summary>
        /// 更新时间
        /// </summary>
        private DateTime updateDate;

        /// <summary>
        /// 类型
        /// </summary>
        private string newstype = string.Empty;

        private bool collection = false;
        private string source = string.Empty;
        private bool readed = false;
        private int size = 0;
        /// <summary>
        /// Also starts at -1, unlike size, which starts at 0.
        /// </summary>
        private int star = -1;
        private string keyword = string.Empty;

        public NewsInfo()
        {
        }

        /// <summary>
        /// Fills every field except id, collection, readed, star and keyword, which keep their
        /// defaults. The summary goes straight into the field, so a summary longer than 500
        /// characters passed here is not cut.
        /// </summary>
        public NewsInfo(string title, string summary, string fileFullPath, string source, DateTime updateDate,
            string type, int filesize)
        {
            this.titleName = title;
            this.summary = summary;
            this.fileFullPath = fileFullPath;
            this.source = source;
            this.updateDate = updateDate;
            this.newstype = type;
            this.size = filesize;
        }

        public int Id
        {
            get { return id; }
            set { id = value; }
        }

        public string Title
        {
            get { return titleName; }
            set { titleName = value; }
        }

        public string Summary
        {
            get { return summary; }
            // Keeps only the first 500 characters, so a 620-character value is stored as 500. The
            // value must not be null, because its Length is read.
            set 
            { 
                summary = value;
                if (summary.Length > 500)
                {
                    summary = summary.Substring(0, 500);
                }
            }
        }

        public string FileFullPath
        {
            get { return fileFullPath; }
            set { fileFullPath = value; }
        }

        public DateTime UpdateDate
        {
            get { return updateDate; }
            set { updateDate = value; }
        }

        public string NewsType
        {
            get { return newstype; }
            set { newstype = value; }
        }

        public bool IsCollection
        {
            get { return collection; }
            set { collection = value; }
        }

        public string Source
        {
            get { return source; }
            set { source = value; }
        }

        public bool IsReaded
        {
            get { return readed; }
            set { readed = value; }
        }

        public int FileSize
        {
            get { return size; }
            set { size = value; }
        }

        public int Star
        {
            get { return star; }
            set { star = value; }
        }

        public string Keyword
        {
            get { return keyword; }
            set { keyword = value; }
        }
    }
}
