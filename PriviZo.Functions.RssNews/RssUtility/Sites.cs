/*
 * Typed list of ChannelCollection objects built on CollectionBase: the indexer casts stored
 * entries back, Add returns the new entry's index, and Remove drops a matching entry.
 */
using System.Collections.Generic;
using System.Collections;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class Sites : CollectionBase
    {
        public Sites()
        {
            
        }

        public ChannelCollection this[int index]
        {
            get { return ((ChannelCollection)(List[index])); }
            set { List[index] = value; }
        }
        public int Add(ChannelCollection channelcollection)
        {
            return (List.Add(channelcollection));
        }
        public void Remove(ChannelCollection channelcollection)
        {
            List.Remove(channelcollection);
        }
    }
}
