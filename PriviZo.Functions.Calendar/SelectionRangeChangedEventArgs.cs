using System;

namespace PriviZo.Functions.Calendar
{
	/// <summary>
	/// Holds the start and end of a changed selection.
	/// </summary>
	public class SelectionRangeChangedEventArgs : EventArgs
	{
		private DateTime start;
		private DateTime end;

		public DateTime Start
		{
			get { return this.start; }
			set { this.start = value; }
		}

		public DateTime End
		{
			get { return this.end; }
			set { this.end = value; }
		}

		public SelectionRangeChangedEventArgs() { }

		/// <summary>
		/// Start and end are stored as given, with no check that start comes before end.
		/// </summary>
		public SelectionRangeChangedEventArgs(DateTime start, DateTime end)
		{
			this.start = start;
			this.end = end;
		}
	}
}
