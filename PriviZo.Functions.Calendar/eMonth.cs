/*
 * Holds the day grid of an ndMonthEvent calendar: colours, font, cell and padding sizes,
 * drag-selection fields, and a 42-slot eDay array whose entries are null until assigned.
 * DayEventList replaces that array wholesale and does not check its length. BeforeDayDraw and
 * BeforeEventDraw are copied by each eDay and Event constructor at creation, so they must be set
 * before cells and events are built. The constructor makes its own 8.25-point font from the
 * calendar font's family; Dispose frees that font and the region but not the cells.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    public partial class eMonth : IDisposable
    {
        private ndMonthEvent m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private Region m_region;

        //月曆橫列長度
        internal Rectangle m_rect = new Rectangle();

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        internal eDay[] m_days = new eDay[42];

        private int cellWidth;
        private int cellHeight;
        private int paddingX;
        private int paddingY;

        Point oldMouseLocation = new Point();
        int focusedIndex = 0;
        bool isSelectEmpty = false;

        bool m_trailingSmallerDateVisiable = true;
        bool m_trailingLagerDateVisiable = true;

        internal bool isMonthChange = true;

        public eMonth(ndMonthEvent calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f);
        }

        #region Property
        /// <summary>
        /// The auto-properties in this region keep their own storage, so BackColor and ForeColor
        /// start as default(Color), not the White and Black stored in m_backColor and m_foreColor.
        /// </summary>
        public Color BackColor
        {
            get;
            set;
        }

        public Color ForeColor
        {
            get;
            set;
        }

        public Font Font
        {
            get;
            set;
        }

        public ContentAlignment TextAlign
        {
            get;
            set;
        }

        public bool TrailingSmallerDateVisiable
        {
            get;
            set;
        }

        public bool TrailingLagerDateVisiable
        {
            get;
            set;
        }

        /// <summary>
        /// Replaces the reference, so the caller's array and m_days become the same object, and the
        /// previous cells are not disposed.
        /// </summary>
        public eDay[] DayEventList
        {
            set
            {
                m_days = value;
            }
        }

        #endregion

        #region var

        public BeforeMonthDrawDelegate BeforeMonthDraw;
        public BeforeDayDrawDelegate BeforeDayDraw;
        public BeforeEventDrawDelegate BeforeEventDraw;

        public ShowDayEventDetailDelegate ShowEventDetail;

        #endregion




        #region 

        bool isMouseDown = false;
        /// <summary>
        /// An int here, unlike the DateTime field of the same name in ndScheduleListView.
        /// </summary>
        int selectionStart = 0;
        Rectangle m_SelectionRect = new Rectangle();
        List<DateTime> dateSelectionList = new List<DateTime>();

        #endregion

        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }
    }
}
