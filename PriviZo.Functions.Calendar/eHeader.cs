using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
	public class eHeader : IDisposable
	{
		/// <summary>
		/// Owning calendar, used for the font family of the header font.
		/// </summary>
		ndMonthEvent m_calendar;
		private string m_text;
		private string m_dateString;
		private Region m_region;
		private Color m_backColor = SystemColors.ActiveCaption;
		private Color m_foreColor = SystemColors.ActiveCaptionText;
		/// <summary>
		/// The constructor replaces the colors above and sets the font, 8.25 bold.
		/// </summary>
		private Font m_font;
		private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
		private bool m_yearSelector = true;
		private bool m_monthSelector = true;

		/// <summary>
		/// 上一年按钮矩形
		/// </summary>
		private Rectangle m_prevYearBtnRect = new Rectangle();
		/// <summary>
		/// 下一年按钮矩形
		/// </summary>
		private Rectangle m_nextYearBtnRect = new Rectangle();
		/// <summary>
		/// Each header button tracks its own pressed state; Flat is the unpressed look.
		/// </summary>
		private ButtonState m_prevYearBtnState = ButtonState.Flat;
		private ButtonState m_nextYearBtnState = ButtonState.Flat;
		private Rectangle m_prevBtnRect = new Rectangle();
		private Rectangle m_nextBtnRect = new Rectangle();
		private ButtonState m_prevBtnState = ButtonState.Flat;
		private ButtonState m_nextBtnState = ButtonState.Flat;

		private Rectangle m_textRect = new Rectangle();

		private Rectangle m_rect = new Rectangle();

		/// <summary>
		/// 鼠标是否按下
		/// </summary>
		private bool isMouseDown = false;

		/// <summary>
		/// 构造方法
		/// </summary>
		public eHeader(ndMonthEvent calendar)
		{
			m_calendar = calendar;
			// The constructor replaces the field defaults with a blue background and white text.
			m_backColor = Color.FromArgb(0, 84, 227);
			m_foreColor = Color.White;
			m_font = new Font(m_calendar.Font.FontFamily.Name, (float)8.25, FontStyle.Bold);
		}

		/// <summary>
		/// These auto-properties are separate from the m_ fields above, so setting them does not
		/// change the stored colors, font or text.
		/// </summary>
		internal Color BackColor { set; get; }		//中间头部背景颜色		
		internal Color ForeColor { set; get; }		//中间头部前景颜色
		internal Font Font { set; get; }			//字体
		internal ContentAlignment TextAlign { set; get; }	//中间文本的位置
		internal string Text { set; get; }				//中间头部文本内容
		internal string DateString { set; get; }         //日期的格式
		internal bool YearSelector { set; get; }
		internal bool MonthSelector { set; get; }
		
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
