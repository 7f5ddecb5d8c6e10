/*
 * Holds an ArrayList for parsed vCalendar data and, set by the constructor, a regex alternation of
 * property names such as BEGIN, END and SUMMARY.
 */
using System.Collections;

namespace PriviZo.Functions.Calendar
{
		public class vCalendar
		{
			/// <summary>
			/// 存储表格；
			/// </summary>
			public ArrayList alVCalendar = new ArrayList();

			/// <summary>
			/// Tab正则；
			/// </summary>
			private string regexFilter = string.Empty;

			public vCalendar()
			{
				//赋值过滤器
				regexFilter = "DESCRIPTION|BEGIN|END|DTSTAMP|METHOD|TRANSP|SEQUENCE|CREATED|SUMMARY|DTEND|X-|TRIGGER|ACTION|NICKNAME|PHOTO|BDAY|ADR|LABEL|TEL|EMAIL|MAILER|TZ|GEO|TITLE|ROLE|LOGO|AGENT|ORG|CATEGORIES|NOTE|PRODID|REV|SORT-STRING|SOUND|URL|UID|VERSION|CLASS|KEY|SOURCE|NAME|PROFILE";
		
			}
		}
}
