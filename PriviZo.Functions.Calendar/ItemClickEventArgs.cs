/*
 * Carries the ndScheduleListItem passed to ItemClick and ItemDoubleClick handlers; Item cannot be
 * changed after construction.
 */
using System;

namespace PriviZo.Functions.Calendar
{
    public class ItemClickEventArgs : EventArgs
    {
        public ndScheduleListItem Item
        {
            get
            {
                return item;
            }
        }
        ndScheduleListItem item = null;

        public ItemClickEventArgs(ndScheduleListItem item)
        {
            this.item = item;
        }
    }
}
