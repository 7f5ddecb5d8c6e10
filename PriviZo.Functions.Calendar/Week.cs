/*
 * Holds the styling of a calendar's weekday row: colors, font, alignment, and lists of texts and
 * rectangles. It frees its font and region on Dispose.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
	internal partial class Week : IDisposable
	{
		ndMonthCalendar m_calendar;
		private Color m_backColor;
		private Color m_foreColor;
		private Font m_font;
		private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
		private List<string> m_weekTextList = new List<string>();
		private List<Rectangle> m_weekRectList = new List<Rectangle>();
		private Region m_region;

		private Rectangle m_rect = new Rectangle();
		public Color BackColor { set; get; }		//背景颜色
		public Color ForeColor { set; get; }		//前景颜色
		public Font Font { set; get; }
		public ContentAlignment TextAlign { set; get; }	//对齐方式

		public Week(ndMonthCalendar calendar)
		{
			m_calendar = calendar;
			m_backColor = Color.White;
			m_foreColor = Color.Black;
			// Uses a fixed 8.25 points in the owning calendar's font family, so that calendar's
			// Font must be set before construction.
			m_font = new Font(m_calendar.Font.FontFamily.Name, (float)8.25, FontStyle.Regular);
		}

		public void Dispose()
		{
			// The region may never have been assigned, so it is null-checked, while the font
			// always exists after construction.
			if (m_region != null) m_region.Dispose();
			m_font.Dispose();
		}
	}
}
