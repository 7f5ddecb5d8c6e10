/*
 * Defines eDay, one day cell of an ndMonthEvent calendar, and Event, one entry drawn in such a
 * cell. Both take their colours, font and text alignment from the calendar when constructed, and
 * copy a drawing callback from the calendar's m_month (BeforeDayDraw for a day, BeforeEventDraw
 * for an event). So m_month must exist and its delegates must be set before cells and events are
 * created; later changes there do not reach existing objects. Fonts are borrowed from the calendar
 * and not disposed; each object frees only its own regions.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Resources;
using System.ComponentModel.Design;


namespace PriviZo.Functions.Calendar
{
    public partial class eDay : IDisposable
    {
        private ndMonthEvent m_calendar;

        private Color m_backColor = Color.White;
        private Color m_textColor = Color.Black;
        private Color m_HeadColor = Color.LightBlue;
        private Color m_MoreColor = Color.Black;
        /// <summary>
        /// Refers to the same Font object as m_calendar.DayFont rather than a copy, which is why
        /// Dispose leaves it alone.
        /// </summary>
        private Font m_font;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        private bool m_selection = false;
        private bool m_focused = false;
        private bool m_visible = true;
        private Rectangle m_rect = new Rectangle();
        private int ShowCount = 0;
        private bool isMore = false;

        //更多按鈕區域
        private Region m_regionMore = new Region();
        /// <summary>
        /// Null until assigned, which Dispose checks for; m_regionMore is created with the object
        /// and always disposed.
        /// </summary>
        private Region m_region;

        internal DateTime m_date;
        /// <summary>
        /// One dictionary maps string keys to plain objects, the other to Event instances, whose
        /// constructor takes such an object.
        /// </summary>
        internal Dictionary<string, Object> m_DictEventList = new Dictionary<string, Object>();
        internal Dictionary<string, Event> m_EventList = new Dictionary<string, Event>();

        internal Rectangle Rect
        {
            get;
            set;
        }
        /// <summary>
        /// Auto-property with its own storage, so Date and the field m_date can hold different
        /// values.
        /// </summary>
        internal DateTime Date
        {
            get;
            set;
        }

        internal bool Selection
        {
            set
            {
                m_selection = value;
            }
        }
        internal bool Focused
        {
            set
            {
                m_focused = value;
            }
        }
        internal ContentAlignment TextAlign
        {
            set
            {
                m_textAlign = value;
            }
        }
        internal bool Visible
        {
            set
            {
                m_visible = value;
            }
        }

        internal bool DisplayMonth
        {
            set
            {
                m_DisplayMonth = value;
            }
        }

        //每天日期，事件區域劃分 跟事件是否彈出的判斷
        private int m_Margin = 10;

        /// <summary>
        /// Fixed heights for the day head and for one event row; they are not taken from the
        /// calendar.
        /// </summary>
        private int m_HeadHeight = 21;

        private int m_EventHeight = 17;

        //更多按鈕高度
        private int m_MoreHeigh = 10;

        //更多按鈕開始地方
        private int m_MoreY = 5;

        //更多按鈕位置矩型日型
        private Rectangle m_rectMore = new Rectangle();

        private bool m_DisplayMonth = false;


        #region var

        /// <summary>
        /// Public delegate fields rather than events: any holder can overwrite or invoke them, and
        /// assigning one replaces the whole invocation list.
        /// </summary>
        public BeforeDayDrawDelegate BeforeDayShow;

        public ShowDayEventDetailDelegate ShowEventDetail;

        #endregion


        internal bool isDayChange = true;

        public eDay(ndMonthEvent calendar)
        {
            m_calendar = calendar;

            // Reads m_calendar.m_month, so constructing an eDay before the calendar's month exists
            // throws NullReferenceException; the delegate is captured as it is at this moment.
            this.BeforeDayShow = m_calendar.m_month.BeforeDayDraw;


            // Style is read from the calendar once; later changes to the calendar's Day properties
            // do not reach an existing cell.
            m_HeadColor = m_calendar.DayHeadBackColor;
            m_backColor = m_calendar.DayBackColor;
            m_textColor = m_calendar.DayFontColor;
            m_font = m_calendar.DayFont;
            m_textAlign = m_calendar.DayTextAlign;
        }

        /// <summary>
        /// The Event objects in m_EventList are not disposed here; each needs its own Dispose.
        /// </summary>
        public void Dispose()
        {
            m_regionMore.Dispose();
            if (m_region != null) m_region.Dispose();
        }
    }


    /// <summary>
    /// One entry in a day cell; keeps the object given to the constructor in m_objEvent.
    /// </summary>
    public class Event : IDisposable
    {
        private ndMonthEvent m_calendar;
        private System.Drawing.Color m_backColor = Color.BlueViolet;
        private Color m_textColor = Color.Black;
        private Color m_SelectColor = Color.Blue;
        private Font m_font;

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        private bool m_selection = false;
        private bool m_focused = false;

        internal bool m_visiable = true;

        private Rectangle m_rect = new Rectangle();

        internal int m_radius = 10;

        private string m_text = string.Empty;

        //畫外框時記錄舊的text & 用來記錄編輯時 編輯框存在，一旦發生change事件時清除修改值
        private string m_textTemp = string.Empty;

        internal string m_Name = string.Empty;
        internal string m_oldName = string.Empty;
        internal object m_objEvent = null;

        //是否正被選擇
        internal bool m_isSelect = false;

        internal bool m_isBlue = true;

        private DateTime m_date;

        //繪圖區域路徑
        private Region m_region;
        /// <summary>
        /// Rect and Focused are auto-properties whose storage is separate from m_rect and
        /// m_focused.
        /// </summary>
        internal Rectangle Rect
        {
            get;
            set;
        }
        internal DateTime Date
        {
            set
            {
                m_date = value;
            }
        }

        internal bool Selection
        {
            set
            {
                m_selection = value;
            }
        }
        internal bool Focused
        {
            get;
            set;
        }
        internal bool isBlue
        {
            set
            {
                m_isBlue = value;
            }
        }
        internal ContentAlignment TextAlign
        {
            set
            {
                m_textAlign = value;
            }
        }


        private GraphicsPath m_graphicsPath;
        internal Color BackColor
        {
            set
            {
                m_backColor = value;
            }
        }
        internal string Text
        {
            set
            {
                m_text = value;
            }
        }


        #region function

        public Event(ndMonthEvent calendar, object e)
        {
            m_calendar = calendar;
            m_objEvent =  e;
            m_textColor = m_calendar.EventFontColor;
            m_font = m_calendar.EventFont;
            m_textAlign = m_calendar.EventTextAlign;

            // Captures the month's BeforeEventDraw as it is now, so that delegate must be assigned
            // before events are created.
            this.BeforeEventDraw = m_calendar.m_month.BeforeEventDraw;
        }

        /// <summary>
        /// Releases the region, when one was set; the font is the calendar's EventFont.
        /// </summary>
        public void Dispose()
        {
            if (m_region != null)
            {
                m_region.Dispose();
            }
        }

        #endregion


        #region var

        public BeforeEventDrawDelegate BeforeEventDraw;

        #endregion

    }
}
