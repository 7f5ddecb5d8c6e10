/*
 * Holds the week-number column of an ndMonthCalendar: colours, alignment, a list of week numbers
 * alongside a list of rectangles, a bounding rectangle and an optional region. The constructor
 * keeps the calendar reference and makes an 8.25-point font from the calendar font's family.
 * WeekNumber owns that font and frees it in Dispose, together with the region when one was set.
 * The internal auto-properties keep their own storage apart from the m_ fields, so BackColor and
 * ForeColor start as default(Color).
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    internal class WeekNumber : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        private Region m_region;
        private List<int> m_weekNumberList = new List<int>();
        private List<Rectangle> m_weekNumberRectList = new List<Rectangle>();

        private Rectangle m_rect = new Rectangle();

        public WeekNumber(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f);
        }

        #region Property

        internal Color BackColor
        {
            get;
            set;
        }



        internal Color ForeColor
        {
            get;
            set;
        }



        internal Font Font
        {
            get;
            set;
        }



        internal ContentAlignment TextAlign
        {
            get;
            set;
        }

        internal ReadOnlyCollection<int> WeekNumberList
        {
            get;
        }
        #endregion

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
