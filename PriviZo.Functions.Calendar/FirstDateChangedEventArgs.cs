/*
 * Event data for a change of first date: the old date is read-only, while the new date and the
 * Cancel flag stay open for handlers to rewrite.
 */
using System;

namespace PriviZo.Functions.Calendar
{
	public class FirstDateChangedEventArgs : EventArgs
	{
		private DateTime oldFirstDate;
		private DateTime newFirstDate;
		/// <summary>
		/// False by default in both constructors.
		/// </summary>
		private bool cancel = false;

		public DateTime OldFirstDate { get { return this.oldFirstDate; } }
		public DateTime NewFirstDate { get { return this.newFirstDate; } set { this.newFirstDate = value; } }

		public bool Cancel { get { return this.cancel; } set { this.cancel = value; } }

		public FirstDateChangedEventArgs()
		{

		}

		public FirstDateChangedEventArgs(DateTime oldDate, DateTime newDate)
		{
			this.oldFirstDate = oldDate;
			this.newFirstDate = newDate;
			this.cancel = false;
		}
	}
}
