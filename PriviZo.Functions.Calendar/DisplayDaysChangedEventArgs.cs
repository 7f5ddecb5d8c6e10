/*
 * Event data for a change in the number of shown days: the first date, the old count and the
 * proposed count, which a handler may overwrite.
 */
using System;

namespace PriviZo.Functions.Calendar
{
	public class DisplayDaysChangedEventArgs : EventArgs
	{
		private int oldDisplayDays;
		private int newDisplayDays;
		private DateTime firstDate;
		private bool cancel = false;

		public int OldDisplayDays { get { return this.oldDisplayDays; } }
		public int NewDisplayDays { get { return this.newDisplayDays; } set { this.newDisplayDays = value; } }
		public DateTime FirstDate { get { return this.firstDate; } }

		/// <summary>
		/// Starts false in both constructors; a handler sets it true to signal cancelling the
		/// change.
		/// </summary>
		public bool Cancel { get { return this.cancel; } set { this.cancel = value; } }

		public DisplayDaysChangedEventArgs()
		{

		}

		public DisplayDaysChangedEventArgs(DateTime firstDate, int oldDays, int newDays)
		{
			this.firstDate = firstDate;
			this.oldDisplayDays = oldDays;
			this.newDisplayDays = newDays;
			this.cancel = false;
		}
	}
}
