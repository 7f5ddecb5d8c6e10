/*
 * Holds one channel's title, link, server ID and checked flag, plus the items read for it. Feed
 * uses IsChecked to choose channels and fills Items. It sends ID and LastModified to the server
 * for system channels.
 */
using System;

namespace PriviZo.Functions.RssNews.RssUtility
{
    /// <summary>
    /// One channel of a site: a system channel (with its server ID) or a user RSS address.
    /// </summary>
    public class Channel
    {
        private string title;
        private string link;
        private int id;
        private bool isChecked = false;
        /// <summary>
        /// LastModified starts at a fixed past date, so the first server request sends an old
        /// timestamp. Feed overwrites it after each load.
        /// </summary>
        private DateTime lastModified = new DateTime(1984, 4, 20);
        private ItemCollection items = new ItemCollection();

        /// <summary>
        /// The two-argument form leaves ID at 0; the phone's order file is read into channels this
        /// way.
        /// </summary>
        public Channel(string title, string link)
        {
            this.title = title;
            this.link = link;
        }

        public Channel(string title, string link, int id)
            : this(title, link)
        {
            this.id = id;
        }

        public string Title
        {
            get { return title; }
            set { title = value; }
        }

        public string Link
        {
            get { return link; }
            set { link = value; }
        }

        public int ID
        {
            get { return id; }
            set { id = value; }
        }

        public bool IsChecked
        {
            get { return isChecked; }
            set { isChecked = value; }
        }

        public DateTime LastModified
        {
            get { return lastModified; }
            set { lastModified = value; }
        }

        /// <summary>
        /// Read-only reference: the list is created with the channel and never replaced, so callers
        /// add to it directly.
        /// </summary>
        public ItemCollection Items
        {
            get { return items; }
        }
    }
}
