/*
 * Typed list of Item objects built on CollectionBase; the indexer casts each stored entry back to
 * Item.
 */
using System.Collections.Generic;
using System.Collections;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class ItemCollection : System.Collections.CollectionBase
    {
        public ItemCollection()
        {
        }

        public Item this[int index]
        {
            get { return ((Item)(List[index])); }
            set { List[index] = value; }
        }
        public int Add(Item item)
        {
            // Returns the index the item was stored at, 0 for the first Add.
            return (List.Add(item));
        }

    }
}
