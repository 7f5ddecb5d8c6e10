/*
 * A typed CollectionBase of Channel objects, tagged with a site name and the IsSystem flag. Feed
 * uses that flag to pick server or RSS loading.
 */
using System.Collections;

namespace PriviZo.Functions.RssNews.RssUtility
{
    /// <summary>
    /// Typed list of the channels of one site; a user site sets IsSystem to false.
    /// </summary>
    public class ChannelCollection : CollectionBase
    {
        private string site = string.Empty;
        /// <summary>
        /// Defaults to true, so a collection counts as system unless set to false.
        /// </summary>
        private bool isSystem = true;

        public ChannelCollection()
        {
        }

        public string Site
        {
            get { return site; }
            set { site = value; }
        }

        public bool IsSystem
        {
            get { return isSystem; }
            set { isSystem = value; }
        }

        public Channel this[int index]
        {
            // The cast throws InvalidCastException if a non-Channel was stored through the untyped
            // IList.
            get { return ((Channel)(List[index])); }
            set { List[index] = value; }
        }
        public int Add(Channel channel)
        {
            return (List.Add(channel));
        }
        public void Remove(Channel channel)
        {
            List.Remove(channel);
        }
    }
}
