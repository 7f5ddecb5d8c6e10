using System.Collections;

namespace PriviZo.Functions.RssNews.RssUtility
{
    /// <summary>
    /// Typed list of NewsInfo, the content of a news package's NewsInfo.xml (XmlSerializer).
    /// </summary>
    public class NewsInfoCollection : CollectionBase
    {
        public NewsInfoCollection()
        {
        }

        public NewsInfo this[int index]
        {
            get { return ((NewsInfo)(List[index])); }
            set { List[index] = value; }
        }
        public int Add(NewsInfo newsInfo)
        {
            return (List.Add(newsInfo));
        }
    }
}
