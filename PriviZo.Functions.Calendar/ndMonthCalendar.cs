using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Owner of the month parts (Day, Month, Week, Header, Footer, WeekNumber); they read its Font.
    /// </summary>
    internal class ndMonthCalendar : Control
    {
    }
}
