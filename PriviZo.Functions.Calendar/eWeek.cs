/*
 * Holds the weekday header styling for the event calendar, starting from light cyan and black,
 * along with lists of texts and rectangles and a font it disposes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
	public partial class eWeek : IDisposable
	{
		ndMonthEvent m_calendar;
		private Color m_backColor = Color.LightCyan;
		private Color m_fontColor = Color.Black;
		private Font m_font;
		private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
		private List<string> m_weekTextList = new List<string>();
		private List<Rectangle> m_weekRectList = new List<Rectangle>();
		private Region m_region;

		private Rectangle m_rect = new Rectangle();
		public Color BackColor{set; get;}		//背景颜色
		public Color ForeColor { set; get; }		//前景颜色
		public Font Font { set; get; }
		public ContentAlignment TextAlign { set; get; }	//对齐方式

		public eWeek(ndMonthEvent calendar)
		{
			m_calendar = calendar;
			// Only the font is set here, so the colors keep their field initializers, unlike Week,
			// which assigns white and black in its constructor.
			m_font = new Font(m_calendar.Font.FontFamily.Name, (float)8.25, FontStyle.Regular);
		}

		public void Dispose()
		{
			if (m_region != null) m_region.Dispose();
			m_font.Dispose();
		}
	}
}
