/*
 * Tests the calendar control by driving its protected mouse and key handlers from a test subclass,
 * then checking its events, item list, selection and date settings. The helpers At and Y turn a
 * day offset and an hour into the expected DateTime and the pixel row the tests click on. Each
 * action is one synchronous call into the handlers, so every assertion directly after it sees the
 * finished result. The last two tests check that the month calendar parts can be disposed as soon
 * as they are built, and that VFileReader splits calendar text into whole entries.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PriviZo.Functions.Calendar;
using Xunit;

namespace PriviZo.Tests.Calendar
{
    public class ScheduleListViewTests
    {
        // Drives the control's own mouse and key handlers; 400x500, scrolled to 8:00.
        class View : ndScheduleListView
        {
            public View(int days)
            {
                Width = 400; Height = 500; DisplayDays = days;
                // FirstDate keeps this 10:37 time, as the cancel test shows, but At counts columns
                // from midnight, so column dates are expected to use only the date part.
                FirstDate = new DateTime(2024, 1, 1, 10, 37, 0);
            }
            /// <summary>
            /// The handlers see a button press, then one move straight to the end point, then a
            /// release there; Click is the same sequence with no movement.
            /// </summary>
            public void Drag(int x1, int y1, int x2, int y2)
            {
                OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0));
                OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, x2, y2, 0));
                OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0));
            }
            public void Click(int x, int y) { Drag(x, y, x, y); }
            public void Delete() { OnKeyDown(new KeyEventArgs(Keys.Delete)); }
        }

        /// <summary>
        /// At(1, 9) is 2024-01-02 09:00, the second column; by Y, Y(10.5) = 20 + 420 - 320 = 120 px
        /// and Y(9) = 60 px.
        /// </summary>
        static DateTime At(int day, double hour) { return new DateTime(2024, 1, 1).AddDays(day).AddHours(hour); }
        // Header 20 px, 40 px an hour, 8:00 at the top.
        static int Y(double hour) { return 20 + (int)(hour * 40) - 320; }

        [Fact]
        public void DragOverEmptyCellsSelectsHalfHourRangeAndCreatesItem()
        {
            View v = new View(3);
            SelectionRangeChangedEventArgs range = null;
            v.SelectionRangeChanged += (s, e) => range = e;
            v.ItemAutoCreated += (s, e) => e.Item.Text = "new";
            v.Drag(220, Y(10.5) + 5, 220, Y(9) + 5);   // second column, dragged upwards
            // The drag starts at 125 px, in the 10:30 cell, and ends at 65 px, in the 9:00 cell,
            // so the expected 9:00 to 11:00 range is put in order and takes in both end cells
            // whole.
            Assert.Equal(At(1, 9), range.Start);
            Assert.Equal(At(1, 11), range.End);
            Assert.Equal(At(1, 9), v.ItemList[0].StartDate);
            Assert.Equal(At(1, 11), v.ItemList[0].EndDate);
            // The item created on release also becomes the selected item; the handler above only
            // sets its text.
            Assert.Same(v.ItemList[0], v.SelectedItem);

            View c = new View(3);
            c.ItemAutoCreated += (s, e) => e.Cancel = true;
            c.Drag(220, Y(9) + 5, 220, Y(10) + 5);
            Assert.Empty(c.ItemList);
            // With creation cancelled, no item is added but the dragged range stays selected.
            Assert.Equal(At(1, 9), c.SelectionStart);
            c.Click(60, Y(12) + 5);                     // a click alone creates nothing
            Assert.Empty(c.ItemList);
        }

        [Fact]
        public void OverlappingItemsSitSideBySide()
        {
            View v = new View(1);
            ndScheduleListItem a = new ndScheduleListItem("a", "A", At(0, 9), At(0, 11));
            ndScheduleListItem b = new ndScheduleListItem("b", "B", At(0, 10), At(0, 12));
            ndScheduleListItem c = new ndScheduleListItem("c", "C", At(0, 13), At(0, 14));
            v.AddItem(a); v.AddItem(b); v.AddItem(c);
            List<ndScheduleListItem> clicked = new List<ndScheduleListItem>();
            v.ItemClick += (s, e) => clicked.Add(e.Item);
            // A (9 to 11) and B (10 to 12) overlap at 10:30, so A is expected in the left half at
            // x 60 and B in the right half at x 300.
            v.Click(60, Y(10.5));
            v.Click(300, Y(10.5));
            // C overlaps nothing, so a click at x 300 must still hit it; it is expected to fill
            // the whole column width.
            v.Click(300, Y(13.5));
            Assert.Equal(new[] { a, b, c }, clicked);
        }

        [Fact]
        public void MoveAndResizeRaiseTimeSpanChangedAndCancelRestores()
        {
            View v = new View(1);
            ndScheduleListItem item = new ndScheduleListItem("i", "I", At(0, 9), At(0, 10));
            v.AddItem(item);
            SelectionItemTimeSpanChangedEventArgs last = null;
            bool cancel = false;
            // This one handler records each change and applies the cancel flag, so the same wiring
            // serves both the accepted and the vetoed drags.
            v.SelectionItemTimeSpanChanged += (s, e) => { last = e; e.Cancel = cancel; };

            // The drag grabs at 9:30, inside the 9 to 10 item, and lets go at 10:30, so both ends
            // shift one hour to 10 to 11.
            v.Drag(60, Y(9.5), 60, Y(10.5));            // body: move one hour
            Assert.Equal(At(0, 10), last.Start);
            Assert.Equal(At(0, 11), item.EndDate);
            // Y(11) - 1 is one pixel above the item's lower edge and is expected to grab the
            // resize edge, so only the end moves, to 12:00.
            v.Drag(60, Y(11) - 1, 60, Y(12) - 1);       // bottom edge
            Assert.Equal(At(0, 10), item.StartDate);
            Assert.Equal(At(0, 12), item.EndDate);
            // The top edge dragged from 10:00 to 15:00, beyond the 12:00 end, leaves the start at
            // 11:30, so the item is never shorter than one half-hour cell.
            v.Drag(60, Y(10), 60, Y(15));               // top edge past the end stops half an hour short
            Assert.Equal(At(0, 11.5), item.StartDate);

            cancel = true;
            // This would move the 11:30 to 12:00 item by 2.25 hours, but the handler vetoes it, so
            // both ends must come back.
            v.Drag(60, Y(11.75), 60, Y(14));
            Assert.Equal(At(0, 11.5), item.StartDate);
            Assert.Equal(At(0, 12), item.EndDate);

            item.Readonly = true;
            last = null;
            // A read-only item raises no change event at all and does not move.
            v.Drag(60, Y(11.75), 60, Y(14));
            Assert.Null(last);
            Assert.Equal(At(0, 11.5), item.StartDate);
        }

        [Fact]
        public void DeleteRemovesSelectedItemOrRangeUnlessCancelledOrReadonly()
        {
            View v = new View(1);
            ndScheduleListItem a = new ndScheduleListItem("a", "A", At(0, 9), At(0, 10));
            ndScheduleListItem r = new ndScheduleListItem("r", "R", false, At(0, 11), At(0, 12), true);
            ndScheduleListItem b = new ndScheduleListItem("b", "B", At(0, 14), At(0, 15));
            v.AddItem(a); v.AddItem(r); v.AddItem(b);
            List<ScheduleItemDeleteEventArgs> deleted = new List<ScheduleItemDeleteEventArgs>();
            bool cancel = true;
            // Cancel starts true, so the first deletion is vetoed.
            v.ItemDeleted += (s, e) => { deleted.Add(e); e.Cancel = cancel; };

            // The click selects A; Delete raises ItemDeleted, but the veto keeps all three items.
            v.Click(60, Y(9.5)); v.Delete();
            Assert.Equal(3, v.ItemList.Count);
            cancel = false;
            // There is no new click, so A is still selected after the vetoed attempt, and this
            // second event is for A again.
            v.Delete();
            Assert.Same(a, deleted[1].Item);
            v.Click(60, Y(11.5)); v.Delete();           // readonly: no event, stays
            Assert.Equal(2, deleted.Count);

            // With SelectAreaNewEvent off, the drag is expected to leave a plain range without a
            // new item, and Delete then acts on the range.
            v.SelectAreaNewEvent = false;
            v.Drag(60, Y(10.25), 60, Y(15.5));          // range 10:00-16:00 over R and B
            v.Delete();
            Assert.True(deleted[2].IsDeleteRange);
            // B, inside the range, is removed, while the read-only R stays.
            Assert.Equal(new[] { r }, v.ItemList);
        }

        [Fact]
        public void FirstDateAndDisplayDaysChangesCanBeCancelled()
        {
            View v = new View(3);
            // These handlers veto any new first date in 2030 and any day count above 7.
            v.FirstDateChanged += (s, e) => e.Cancel = e.NewFirstDate.Year == 2030;
            v.DisplayDaysChanged += (s, e) => e.Cancel = e.NewDisplayDays > 7;
            v.FirstDate = new DateTime(2030, 1, 1);
            v.DisplayDays = 9;
            // Vetoed changes leave the old values, down to the 10:37 time set in the View
            // constructor.
            Assert.Equal(new DateTime(2024, 1, 1, 10, 37, 0), v.FirstDate);
            Assert.Equal(3, v.DisplayDays);
            v.FirstDate = new DateTime(2025, 1, 1);
            Assert.Equal(2025, v.FirstDate.Year);
        }

        [Fact]
        public void MonthPartsDisposeBeforeAnyRegionIsSet()
        {
            ndMonthCalendar calendar = new ndMonthCalendar();
            ndMonthEvent events = new ndMonthEvent();
            IDisposable[] parts = { new Header(calendar), new Footer(calendar), new eHeader(events),
                new PriviZo.Functions.Calendar.Day(calendar), new WeekNumber(calendar), new eFooter(events), new Event(events, null) };
            // Each part is disposed right after it is built; the test passes if no Dispose throws.
            foreach (IDisposable part in parts)
            {
                part.Dispose();
            }
        }

        [Fact]
        public void VFileReaderSplitsWholeEntries()
        {
            string one = "BEGIN:VCALENDAR\r\nBEGIN:VEVENT\r\nSUMMARY:A\r\nEND:VEVENT\r\nEND:VCALENDAR";
            string two = one.Replace(":A", ":B");
            // Two calendar blocks, each followed by CRLF, must come back as two entries, each
            // equal to its block without the line break at the end.
            var list = VFileReader.ReadFile(one + "\r\n" + two + "\r\n");
            Assert.Equal(new object[] { one, two }, list.ToArray());
        }
    }
}
