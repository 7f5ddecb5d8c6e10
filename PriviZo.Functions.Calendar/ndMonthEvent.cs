using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    public delegate void BeforeMonthDrawDelegate(eMonth month);
    public delegate void BeforeDayDrawDelegate(eDay day);
    public delegate void BeforeEventDrawDelegate(Event e);
    public delegate void ShowDayEventDetailDelegate(eDay day);

    /// <summary>
    /// Owner of the event calendar parts; each cell and event takes its colors, fonts and the month's
    /// delegates from here when built.
    /// </summary>
    public class ndMonthEvent : Control
    {
        internal eMonth m_month;

        public Color DayHeadBackColor { get; set; } = Color.LightBlue;
        public Color DayBackColor { get; set; } = Color.White;
        public Color DayFontColor { get; set; } = Color.Black;
        public Font DayFont { get; set; } = new Font("Arial", 8.25f, FontStyle.Bold);
        public ContentAlignment DayTextAlign { get; set; } = ContentAlignment.MiddleCenter;
        public Color EventFontColor { get; set; } = Color.Black;
        public Font EventFont { get; set; } = new Font("Arial", 8.25f, FontStyle.Bold);
        public ContentAlignment EventTextAlign { get; set; } = ContentAlignment.MiddleCenter;

        public ndMonthEvent()
        {
            m_month = new eMonth(this);
        }
    }
}
