/*
 * Carries the item for ItemCreated or ItemAutoCreated in ndScheduleListView, plus a Cancel flag
 * that starts false; handlers can replace Item or set Cancel. The parameterless constructor leaves
 * Item null.
 */
using System;

namespace PriviZo.Functions.Calendar
{
    public class ScheduleItemCreateEventArgs : EventArgs
    {
        ndScheduleListItem item;
        public ndScheduleListItem Item
        {
            get
            {
                return this.item;
            }
            set
            {
                this.item = value;
            }
        }

        bool cancel = false;
        public bool Cancel
        {
            get
            {
                return this.cancel;
            }
            set
            {
                this.cancel = value;
            }
        }

        public ScheduleItemCreateEventArgs()
        {

        }

        public ScheduleItemCreateEventArgs(ndScheduleListItem item)
        {
            this.item = item;
            this.cancel = false;
        }
    }
}
