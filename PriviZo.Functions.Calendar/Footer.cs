/*
 * Holds the look of a calendar footer: colors, font, text, alignment, layout rectangles and a
 * region. It owns the font and the region and frees both on Dispose.
 */
using System;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
	internal class Footer : IDisposable
	{
		ndMonthCalendar m_calendar;
		private Color m_backColor;
		private Color m_foreColor;
		private Font m_font;
		private string m_text;
		private ContentAlignment m_textAlign = ContentAlignment.MiddleLeft;
		private Rectangle m_colorRect = new Rectangle();
		private Rectangle m_textRect = new Rectangle();
		private Region m_region;

		private Rectangle m_rect = new Rectangle();
		internal Color BackColor { set; get; }		//底部颜色
		internal Color ForeColor { set; get; }		//底部字颜色
		internal Font Font { set; get; }			//字体
		internal ContentAlignment TextAlign { set; get; }	//文本的位置
		internal string Text { set; get; }				//底部文本内容

		public Footer(ndMonthCalendar calendar)
		{
			m_calendar = calendar;
			m_backColor = Color.White;
			m_foreColor = Color.Black;
			// Takes the owning calendar's font family at a fixed 8.25 points, so the calendar and
			// its Font must be non-null here, or a NullReferenceException is thrown; Dispose frees
			// this font.
			m_font = new Font(m_calendar.Font.FontFamily.Name, (float)8.25, FontStyle.Regular);
		}

		/// <summary>
		/// Releases the region, when one was set, and the font.
		/// </summary>
		public void Dispose()
		{
			if (m_region != null)
			{
				m_region.Dispose();
			}
			m_font.Dispose();
		}
	}
}
