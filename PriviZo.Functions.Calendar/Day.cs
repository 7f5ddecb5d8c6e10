/*
 * Holds the state of one day cell in an ndMonthCalendar: colours, text alignment, date, selection,
 * focus and visibility flags, a rectangle and an optional region. The owning calendar passes
 * itself to the constructor, which builds the cell's own font from the calendar font's family. The
 * cell owns that font and the region and releases both in Dispose; the calendar object is only
 * referenced. Date, Selection, Focused, TextAlign and Visible can be set from outside the class
 * but not read.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    internal class Day : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Color m_backColor = Color.White;
        private Color m_textColor = Color.Black;
        private Font m_font;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        private DateTime m_date;

        private bool m_selection = false;
        private bool m_focused = false;
        private bool m_visible = true;
        private Rectangle m_rect = new Rectangle();

        private Region m_region;

        /// <summary>
        /// Auto-property with its own storage, separate from m_rect, so setting Rect leaves m_rect
        /// unchanged.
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

        Point notifyPoint = new Point();
        public Day(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_textColor = Color.Black;
            // Only the family name is taken from the calendar font; the size is fixed at 8.25 and
            // the style is regular, and a later change to the calendar font does not reach an
            // existing cell.
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f);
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
