using System;
using System.Text.RegularExpressions;

namespace PriviZo.Functions.Calendar
{
	/// <summary>
	/// Splits raw text into separate calendar entries.
	/// </summary>
	public class VFileReader
	{
		public VFileReader()
		{

		}

		/// <summary>
		/// Read all the vCalendar entries from the given text. Returns an array list of strings; each index
		/// contains a string that is the representation of one entry.
		/// </summary>
		public static System.Collections.ArrayList ReadFile(string fileInput)
		{
			// Define a regular expression to state separation between each entry.
			Regex regex = new Regex("(BEGIN:VCAL(.)+?END:VCALENDAR)", RegexOptions.Singleline);
			// Singleline lets the dot cross line breaks, and the lazy match makes each entry stop
			// at its nearest END:VCALENDAR; empty input gives an empty list.
			System.Collections.ArrayList arrayList = new System.Collections.ArrayList();
			//Match the regular expression with the entries available in the input.
			foreach (Match match in regex.Matches(fileInput))
			{
				// Store each entry present into the array list.
				arrayList.Add(match.Value.Trim());
			}
			// Return the array list
			return arrayList;
		}

	}
}
