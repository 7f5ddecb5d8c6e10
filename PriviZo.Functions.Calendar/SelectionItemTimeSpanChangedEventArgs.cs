/*
 * Carries a proposed new start and end for an ndScheduleListItem in SelectionItemTimeSpanChanged,
 * together with a Cancel flag. All four values are settable, so handlers can change the times or
 * set Cancel.
 */
using System;

namespace PriviZo.Functions.Calendar
{
    public class SelectionItemTimeSpanChangedEventArgs : EventArgs
    {
        public DateTime Start
        {
            get
            {
                return this.start;
            }
            set
            {
                this.start = value;
            }
        }

        public DateTime End
        {
            get
            {
                return this.end;
            }
            set
            {
                this.end = value;
            }
        }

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

        bool cancel;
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
        /// Backing fields for Start and End, declared after the properties; with the parameterless
        /// constructor both stay DateTime.MinValue and cancel stays false.
        /// </summary>
        DateTime start;
        DateTime end;

        public SelectionItemTimeSpanChangedEventArgs()
        {

        }

        /// <summary>
        /// dt1 becomes Start and dt2 End; their order is not checked.
        /// </summary>
        public SelectionItemTimeSpanChangedEventArgs(DateTime dt1, DateTime dt2, ndScheduleListItem item)
        {
            this.item = item;
            this.start = dt1;
            this.end = dt2;
            this.cancel = false;
        }
    }
}
