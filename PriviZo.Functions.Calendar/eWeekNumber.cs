/*
 * Holds the week-number column of the event calendar: styling, a list of week numbers, a list of
 * rectangles, an image list and a region. Dispose frees the font and the region.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Collections.ObjectModel;

namespace PriviZo.Functions.Calendar
{
	public partial class eWeekNumber:IDisposable
	{
		ndMonthEvent m_calendar;
		private Color m_backColor = Color.White;
		private Color m_fontColor = Color.Black;
		private Font m_font;
		private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
		private List<int> m_weekNumberList = new List<int>();
		private List<Rectangle> m_weekNumberRectList = new List<Rectangle>();
		private Region m_region;

		private Rectangle m_rect = new Rectangle();
		private List<Image> m_listImage = new List<Image>();

		internal ReadOnlyCollection<int> WeekNumberList
		{
			// Each read wraps the live list in a new read-only view, so callers see later changes
			// but cannot add or remove numbers.
			get { return new ReadOnlyCollection<int>(this.m_weekNumberList); }
		}
		internal Color BackColor { set; get; }		//背景颜色
		internal Color ForeColor { set; get; }		//前景颜色
		internal Font Font { set; get; }
		/// <summary>
		/// Unlike the auto-properties, this property reads and writes its backing field, which
		/// starts at MiddleCenter.
		/// </summary>
		internal ContentAlignment TextAlign
		{
			get { return m_textAlign; }
			set { m_textAlign = value; }
		}
		public eWeekNumber(ndMonthEvent calendar)
		{
			m_calendar = calendar;
			m_font = new Font(m_calendar.Font.FontFamily.Name, (float)8.25, FontStyle.Regular);
		}

		public void Dispose()
		{
			if (m_region != null) m_region.Dispose();
			m_font.Dispose();
		}
	}
}
