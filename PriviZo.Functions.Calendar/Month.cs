/*
 * Holds the day grid of an ndMonthCalendar: colours, font, alignment, cell and padding sizes, and
 * a 42-slot Day array whose entries are null until assigned. The constructor stores the calendar
 * reference and creates an 8.25-point font from the calendar font's family. Month owns that font
 * and frees it in Dispose together with the region when one was set; the Day objects in m_days are
 * not disposed there. The unnamed region keeps mouse-drag state: isMouseDown, an int
 * selectionStart, a rectangle and a list of selected dates.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    internal partial class Month : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private Region m_region;

        //月曆橫列長度
        private Rectangle m_rect = new Rectangle();

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        /// <summary>
        /// The array is allocated here but every element starts null, so each slot must be filled
        /// before use.
        /// </summary>
        internal Day[] m_days = new Day[42];

        private int cellWidth;
        private int cellHeight;
        private int paddingX;
        private int paddingY;

        Point oldMouseLocation = new Point();
        int focusedIndex = 0;
        bool isSelectEmpty = false;

        bool m_trailingSmallerDateVisiable = true;
        bool m_trailingLagerDateVisiable = true;

        public Month(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f);
        }

        #region Property
        /// <summary>
        /// The auto-properties in this region keep their own storage, so BackColor and ForeColor
        /// start as default(Color), not the White and Black placed in m_backColor and m_foreColor.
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

        #endregion

        #region 

        bool isMouseDown = false;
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
