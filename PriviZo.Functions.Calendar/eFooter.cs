/*
 * Holds footer styling for the event calendar: back and fore colors, font, text, alignment, layout
 * rectangles and a region. Dispose frees the region when one was set, and then the font.
 */
using System;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
	public class eFooter : IDisposable
	{
		ndMonthEvent m_calendar;
		private Color m_backColor;			//背景色
		private Color m_foreColor;
		private Font m_font;
		private string m_text;				//文本
		private ContentAlignment m_textAlign = ContentAlignment.MiddleLeft;//文本对齐方式
		private Rectangle m_colorRect = new Rectangle();		//颜色
		private Rectangle m_textRect = new Rectangle();		
		private Region m_region;

		private Rectangle m_rect = new Rectangle();
		internal Color BackColor { set; get; }		//底部颜色
		internal Color ForeColor { set; get; }		//底部字颜色
		internal Font Font { set; get; }			//字体
		internal ContentAlignment TextAlign { set; get; }	//文本的位置
		internal string Text { set; get; }				//底部文本内容

		public eFooter(ndMonthEvent calendar)
		{
			m_calendar = calendar;
			m_backColor = Color.White;
			m_foreColor = Color.Black;
			// Uses the owning calendar's font family at 8.25 points regular, so a null calendar or
			// calendar Font throws a NullReferenceException here.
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
