using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Functions.Calendar;

namespace PriviZoHost
{
    /// <summary>
    /// The `schedule` verb: the Calendar schedule view over three days with a few items. Drag over empty
    /// cells to select and create, drag an item to move it, its top or bottom edge to resize it,
    /// Delete to remove it; each event is written to the console.
    /// </summary>
    static class ScheduleExample
    {
        public static void Run(string[] args)
        {
            DateTime today = DateTime.Today;
            ndScheduleListView view = new ndScheduleListView();
            view.Dock = DockStyle.Fill;
            view.FirstDate = today;
            view.AddItem(new ndScheduleListItem("meeting", "Team meeting", today.AddHours(9), today.AddHours(10.5)) { BackColor = Color.LightYellow });
            view.AddItem(new ndScheduleListItem("call", "Call", today.AddHours(10), today.AddHours(11)) { BackColor = Color.LightGreen });
            view.AddItem(new ndScheduleListItem("holiday", "Holiday (read-only)", false, today.AddDays(1).AddHours(8), today.AddDays(1).AddHours(12), true) { BackColor = Color.LightGray });

            view.SelectionRangeChanged += (s, e) => Console.WriteLine("SelectionRangeChanged {0:g} - {1:g}", e.Start, e.End);
            view.ItemAutoCreated += (s, e) => { e.Item.Text = "New event"; Console.WriteLine("ItemAutoCreated {0:g} - {1:g}", e.Item.StartDate, e.Item.EndDate); };
            view.ItemCreated += (s, e) => { e.Item.Text = "New event"; Console.WriteLine("ItemCreated {0:g} - {1:g}", e.Item.StartDate, e.Item.EndDate); };
            view.ItemClick += (s, e) => Console.WriteLine("ItemClick {0}", e.Item.Text);
            view.ItemDoubleClick += (s, e) => Console.WriteLine("ItemDoubleClick {0}", e.Item.Text);
            view.SelectionItemTimeSpanChanged += (s, e) => Console.WriteLine("SelectionItemTimeSpanChanged {0} {1:g} - {2:g}", e.Item.Text, e.Start, e.End);
            view.ItemDeleted += (s, e) => Console.WriteLine("ItemDeleted {0}", e.IsDeleteRange ? "range" : e.Item.Text);

            Form form = new Form();
            form.Text = "Schedule";
            form.ClientSize = new Size(700, 560);
            form.Controls.Add(view);
            Application.Run(form);
        }
    }
}
