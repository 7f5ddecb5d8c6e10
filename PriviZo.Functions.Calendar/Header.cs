/*
 * Holds the header strip of an ndMonthCalendar: caption text and date string, colours, alignment,
 * year and month selector switches, and a rectangle plus ButtonState for each previous and next
 * year and month button. Every button state starts Flat and isMouseDown starts false, so a new
 * header has no button pressed. The constructor replaces the SystemColors defaults with a fixed
 * blue background and white text, and makes its own bold 8.25-point font from the calendar font's
 * family. Dispose frees that font, and the region when one was set.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    internal class Header : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Font m_font;
        private string m_text;

        private string m_dateString;
        private Color m_backColor = SystemColors.ActiveCaption;
        private Color m_foreColor = SystemColors.ActiveCaptionText;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        private bool m_yearSelector = true;
        private bool m_monthSelector = true;

        private Rectangle m_prevYearBtnRect = new Rectangle();
        private Rectangle m_nextYearBtnRect = new Rectangle();

        private ButtonState m_prevYearBtnState = ButtonState.Flat;
        private ButtonState m_nextYearBtnState = ButtonState.Flat;

        private Rectangle m_prevBtnRect = new Rectangle();
        private Rectangle m_nextBtnRect = new Rectangle();

        private ButtonState m_prevBtnState = ButtonState.Flat;
        private ButtonState m_nextBtnState = ButtonState.Flat;

        private Rectangle m_textRect = new Rectangle();
        private Rectangle m_rect = new Rectangle();

        private Region m_region;

        bool isMouseDown = false;



        public Header(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            // These assignments run after the field initializers, so the SystemColors values never
            // reach a constructed header.
            m_backColor = Color.FromArgb(0, 84, 227);
            m_foreColor = Color.White;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Bold);
        }

        #region Property

        /// <summary>
        /// The auto-properties in this region have their own storage apart from the m_ fields set
        /// in the constructor, so BackColor and ForeColor start as default(Color). YearSelector and
        /// MonthSelector start false while m_yearSelector and m_monthSelector start true. Dispose
        /// frees m_font, not a Font assigned here.
        /// </summary>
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



        internal string Text
        {
            get;
            set;
        }

        internal string DateString
        {
            get;
            set;
        }
        internal ContentAlignment TextAlign
        {
            get;
            set;
        }

        internal bool YearSelector
        {
            get;
            set;
        }

        internal bool MonthSelector
        {
            get;
            set;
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
