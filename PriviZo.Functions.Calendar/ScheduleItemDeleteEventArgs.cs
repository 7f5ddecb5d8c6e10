/*
 * Describes a deletion in one of two forms fixed by the constructor: an item with IsDeleteRange
 * false, or a date range from dt1 to dt2 with no item and IsDeleteRange true. Cancel starts false
 * in both forms. IsDeleteRange has no setter, so the form cannot change after construction, though
 * Item and the dates remain settable.
 */
using System;

namespace PriviZo.Functions.Calendar
{
    public class ScheduleItemDeleteEventArgs : EventArgs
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

        DateTime fromDate;
        public DateTime FromDate
        {
            get
            {
                return this.fromDate;
            }
            set
            {
                this.fromDate = value;
            }
        }

        DateTime toDate;
        public DateTime ToDate
        {
            get
            {
                return this.toDate;
            }
            set
            {
                this.toDate = value;
            }
        }

        bool isDeleteRange = false;
        public bool IsDeleteRange
        {
            get
            {
                return this.isDeleteRange;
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


        /// <summary>
        /// Leaves Item null and IsDeleteRange false: the item form, with no item.
        /// </summary>
        public ScheduleItemDeleteEventArgs()
        {

        }

        public ScheduleItemDeleteEventArgs(DateTime dt1, DateTime dt2)
        {
            this.item = null;
            this.fromDate = dt1;
            this.toDate = dt2;
            this.isDeleteRange = true;
            this.cancel = false;
        }

        /// <summary>
        /// FromDate and ToDate stay at DateTime.MinValue in this form.
        /// </summary>
        public ScheduleItemDeleteEventArgs(ndScheduleListItem item)
        {
            this.item = item;
            this.isDeleteRange = false;
            this.cancel = false;
        }
    }
}
