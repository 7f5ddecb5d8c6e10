/*
 * Draws a multi-day grid of half-hour rows and turns mouse and key input into range selection,
 * item moves and resizes, creation and deletion. LayoutItems rebuilds m_Rect and each item's
 * per-day rectangles in DateRectDic; OnPaint and OnMouseDown run it first, while hover,
 * double-click and hit tests otherwise reuse the last layout. TimeToY maps a time to a pixel row
 * through scrollbar.Value, and PointToTime reverses it, snapped to a half-hour cell. A press
 * records its point and mode in isMouseDown, isMoveSelectArea and m_Action; moves recompute the
 * item from selectedItem_src_start and selectedItem_src_end, and release commits or restores those
 * times.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace PriviZo.Functions.Calendar
{
    public partial class ndScheduleListView
    {
        /// <summary>
        /// A day holds 48 half-hour rows.
        /// </summary>
        const int dayHeight = 48 * halfHourHeight;

        /// <summary>
        /// Only stores the item; Invalidate leads to OnPaint, which runs LayoutItems and so gives
        /// the new item its rectangles.
        /// </summary>
        public void AddItem(ndScheduleListItem item)
        {
            this.m_itemList.Add(item);
            Invalidate();
        }

        /// <summary>
        /// The range runs from the top of the day to its bottom less the visible grid height;
        /// a scroll bar reaches Maximum - LargeChange + 1.
        /// </summary>
        void AdjustScrollbar()
        {
            // The grid area below the header, held at 0 when the control is shorter than
            // headerHeight.
            int visible = Math.Max(0, this.Height - headerHeight);
            this.scrollbar.Minimum = 0;
            // Sets Maximum so the highest reachable Value is dayHeight less the visible height.
            // With dayHeight 960, visible 400 and LargeChange 100, Maximum is 659 and the top
            // Value is 560, which puts the day's last row at the bottom edge. A control taller
            // than the day gets a top Value of 0.
            this.scrollbar.Maximum = Math.Max(0, dayHeight - visible) + this.scrollbar.LargeChange - 1;
            int max = this.scrollbar.Maximum - this.scrollbar.LargeChange + 1;
            // Growing the control lowers the reachable maximum, so a Value left above it is pulled
            // back down.
            if (this.scrollbar.Value > max)
            {
                this.scrollbar.Value = max;
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            // Keeps the scroll range in step with the new height; the layout itself is rebuilt on
            // the next paint.
            AdjustScrollbar();
        }

        int ColumnWidth
        {
            get
            {
                // Integer division: the pixels left over from m_Rect.Width stay blank at the
                // right, and a zero day count gives width 0 instead of dividing by zero.
                return this.displayDays > 0 ? this.m_Rect.Width / this.displayDays : 0;
            }
        }

        int TimeToY(DateTime day, DateTime t)
        {
            // Minutes since the day's midnight become pixels at one halfHourHeight per 30 minutes,
            // then shift up by the scroll offset. For example, 09:30 is 570 minutes, 19 half-hour
            // rows down. The cast cuts any fraction toward zero.
            return this.m_Rect.Y - this.scrollbar.Value + (int)((t - day).TotalMinutes * halfHourHeight / 30);
        }

        /// <summary>
        /// The rectangle of column d (the day "day") from one time to another, each cut to the day.
        /// </summary>
        Rectangle TimeRect(int d, DateTime day, DateTime from, DateTime to)
        {
            // Clipping to the day gives an item that crosses midnight one rectangle per day it
            // touches, each cut at that day's edge.
            if (from < day)
            {
                from = day;
            }
            if (to > day.AddDays(1))
            {
                to = day.AddDays(1);
            }
            int top = TimeToY(day, from);
            // The left edge is column d's offset within m_Rect, and the full column width is used;
            // PlaceGroup narrows it into lanes.
            return new Rectangle(this.m_Rect.X + d * ColumnWidth, top, ColumnWidth, TimeToY(day, to) - top);
        }

        /// <summary>
        /// The half-hour cell under a point, as its start time; points outside the columns fall on
        /// the nearest one.
        /// </summary>
        DateTime PointToTime(int x, int y)
        {
            // Integer division truncates toward zero, so a point a little left of m_Rect.X still
            // gives column 0; the clamp below handles the rest.
            int d = ColumnWidth > 0 ? (x - this.m_Rect.X) / ColumnWidth : 0;
            d = Math.Max(0, Math.Min(this.displayDays - 1, d));
            // Floor rather than truncation gives points above the grid a negative row before the
            // clamp. With halfHourHeight 20, no scroll and y 70 pixels below m_Rect.Y, row is 3,
            // which is 01:30.
            int row = (int)Math.Floor((y - this.m_Rect.Y + this.scrollbar.Value) / (double)halfHourHeight);
            row = Math.Max(0, Math.Min(47, row));
            // Uses the date part of m_firstDate, so a cell starts on a day boundary plus whole
            // half hours.
            return this.m_firstDate.Date.AddDays(d).AddMinutes(row * 30);
        }

        /// <summary>
        /// Lays the items out per day: overlapping items share the column side by side, each in the
        /// first lane free at its start; a group of overlapping items splits the width by its lanes.
        /// </summary>
        void LayoutItems()
        {
            // Columns lose the scroll bar's width only while it is shown.
            int sbw = this.scrollbarVisiable ? this.scrollbar.Width : 0;
            // m_Rect is the grid area right of the hour gutter and below the header; the other
            // coordinates in this file are built on it.
            this.m_Rect = new Rectangle(hourLabelWidth, headerHeight, Math.Max(0, this.ClientSize.Width - hourLabelWidth - sbw), Math.Max(0, this.ClientSize.Height - headerHeight));

            foreach (ndScheduleListItem item in this.m_itemList)
            {
                // Cleared first so an item now outside the shown days keeps no old rectangle for
                // painting or hit tests.
                item.DateRectDic.Clear();
            }

            for (int d = 0; d < this.displayDays; d++)
            {
                DateTime day = this.m_firstDate.Date.AddDays(d);
                // Strict overlap with the day: an item ending exactly at midnight is not placed on
                // the next day.
                List<ndScheduleListItem> dayItems = this.m_itemList.FindAll(i => i.StartDate < day.AddDays(1) && i.EndDate > day);
                // Earlier start comes first; on equal starts the longer item comes first and so
                // takes the lower lane.
                dayItems.Sort((a, b) => a.StartDate != b.StartDate ? a.StartDate.CompareTo(b.StartDate) : b.EndDate.CompareTo(a.EndDate));

                List<DateTime> laneEnds = new List<DateTime>();
                List<ndScheduleListItem> group = new List<ndScheduleListItem>();
                DateTime groupEnd = DateTime.MinValue;
                foreach (ndScheduleListItem item in dayItems)
                {
                    // An item starting at or after the latest end in the current group overlaps
                    // none of it, so that group is placed and a new one begins. On the first item
                    // the group is empty and PlaceGroup does nothing.
                    if (item.StartDate >= groupEnd)
                    {
                        PlaceGroup(group, laneEnds.Count, d, day);
                        group.Clear();
                        laneEnds.Clear();
                    }
                    // Reuses the first lane whose last item has ended by this start. A at 09:00 to
                    // 11:00 takes lane 0 and B at 09:30 to 10:00 takes lane 1. C at 10:00 to 12:00
                    // finds lane 0 busy until 11:00 and lane 1 free at 10:00, so it goes to lane
                    // 1, and the group has two lanes.
                    int lane = laneEnds.FindIndex(end => end <= item.StartDate);
                    if (lane < 0)
                    {
                        lane = laneEnds.Count;
                        laneEnds.Add(item.EndDate);
                    }
                    else
                    {
                        laneEnds[lane] = item.EndDate;
                    }
                    // SortIndex holds the lane for this day only; PlaceGroup reads it before a
                    // later day can overwrite it for an item spanning days.
                    item.SortIndex = lane;
                    group.Add(item);
                    if (item.EndDate > groupEnd)
                    {
                        groupEnd = item.EndDate;
                    }
                }
                // Places the last group, which the loop never closes itself.
                PlaceGroup(group, laneEnds.Count, d, day);
            }
        }

        /// <summary>
        /// Each item in a group gets the same width, the column less ItemIndent split evenly by the
        /// group's lane count, even if it overlaps fewer items. An empty group runs no division, so
        /// a lane count of 0 is never divided by.
        /// </summary>
        void PlaceGroup(List<ndScheduleListItem> group, int lanes, int d, DateTime day)
        {
            foreach (ndScheduleListItem item in group)
            {
                int w = (ColumnWidth - ItemIndent) / lanes;
                Rectangle r = TimeRect(d, day, item.StartDate, item.EndDate);
                r.X += item.SortIndex * w;
                r.Width = w;
                // Keyed by day, so an item spanning several days keeps one rectangle per shown
                // day.
                item.DateRectDic[day] = r;
            }
        }

        /// <summary>
        /// The topmost item under a point and the rectangle hit.
        /// </summary>
        ndScheduleListItem HitItem(Point p, out Rectangle rect)
        {
            // Searches from the end of the list because OnPaint draws items in list order, so
            // later items lie on top; the rectangles come from the last layout.
            for (int i = this.m_itemList.Count - 1; i >= 0; i--)
            {
                foreach (Rectangle r in this.m_itemList[i].DateRectDic.Values)
                {
                    if (r.Contains(p))
                    {
                        rect = r;
                        return this.m_itemList[i];
                    }
                }
            }
            rect = Rectangle.Empty;
            return null;
        }

        #region Paint

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Layout is rebuilt on every paint, so size, scroll and item changes need only
            // Invalidate.
            LayoutItems();
            Graphics g = e.Graphics;
            int colWidth = ColumnWidth;

            using (Pen hourPen = new Pen(this.hourSeperatorColor))
            using (Pen halfPen = new Pen(this.hourSeperatorColor) { DashStyle = DashStyle.Dot })
            using (SolidBrush workBrush = new SolidBrush(this.workingHourColor))
            {
                for (int d = 0; d < this.displayDays; d++)
                {
                    DateTime day = this.m_firstDate.Date.AddDays(d);
                    // Working hours count whole hours from midnight; TimeRect clips them to the
                    // day.
                    g.FillRectangle(workBrush, TimeRect(d, day, day.AddHours(this.workingHourStart), day.AddHours(this.workingHourEnd)));
                    // One line at the bottom of each half hour: even rows end an hour and use the
                    // solid pen, odd rows the dotted one.
                    for (int row = 1; row <= 48; row++)
                    {
                        int y = TimeToY(day, day.AddMinutes(row * 30));
                        g.DrawLine(row % 2 == 0 ? hourPen : halfPen, this.m_Rect.X + d * colWidth, y, this.m_Rect.X + (d + 1) * colWidth, y);
                    }
                    // Left edge of each column; the right edge of the last column gets no line.
                    g.DrawLine(hourPen, this.m_Rect.X + d * colWidth, this.m_Rect.Y, this.m_Rect.X + d * colWidth, this.m_Rect.Bottom);
                }

                // DateTime.MinValue marks no selection.
                if (this.selectionStart != DateTime.MinValue)
                {
                    using (SolidBrush selBrush = new SolidBrush(this.selectionColor))
                    {
                        for (int d = 0; d < this.displayDays; d++)
                        {
                            DateTime day = this.m_firstDate.Date.AddDays(d);
                            // Uses the same overlap test as LayoutItems, so a selection running
                            // over midnight is filled in each day it touches.
                            if (this.selectionStart < day.AddDays(1) && this.selectionEnd > day)
                            {
                                g.FillRectangle(selBrush, TimeRect(d, day, this.selectionStart, this.selectionEnd));
                            }
                        }
                    }
                }

                DateTime now = DateTime.Now;
                // Column index of today. It is negative, or not below displayDays, when today is
                // not shown, and then no line is drawn.
                int nowDay = (now.Date - this.m_firstDate.Date).Days;
                if (this.displayNowSeperator && nowDay >= 0 && nowDay < this.displayDays)
                {
                    using (Pen nowPen = new Pen(this.nowSeperatorColor, 2))
                    {
                        // Measured from today's midnight, so the line sits at the current minute
                        // under the current scroll.
                        int y = TimeToY(now.Date, now);
                        g.DrawLine(nowPen, this.m_Rect.X + nowDay * colWidth, y, this.m_Rect.X + (nowDay + 1) * colWidth, y);
                    }
                }

                // Drawn in list order, which HitItem relies on when it searches backwards.
                foreach (ndScheduleListItem item in this.m_itemList)
                {
                    foreach (Rectangle r in item.DateRectDic.Values)
                    {
                        using (SolidBrush back = new SolidBrush(item.BackColor))
                        using (SolidBrush fore = new SolidBrush(item.ForeColor))
                        using (Pen border = new Pen(item.BorderColor))
                        using (StringFormat sf = AlignFormat(item.TextAlign))
                        {
                            g.FillRectangle(back, r);
                            // Width and height less one keep the border inside r, where the fill
                            // was drawn.
                            g.DrawRectangle(border, r.X, r.Y, r.Width - 1, r.Height - 1);
                            g.DrawString(item.Text, item.Font, fore, r, sf);
                        }
                        if (item == this.selectedItem)
                        {
                            using (Pen selPen = new Pen(this.selectedItemBorderColor, 2))
                            {
                                // The selection outline is inset one pixel so its 2-pixel pen
                                // stays within the item.
                                g.DrawRectangle(selPen, r.X + 1, r.Y + 1, r.Width - 2, r.Height - 2);
                            }
                        }
                    }
                }

                // Hour gutter and header are drawn last so the scrolled grid stays under them.
                using (SolidBrush backBrush = new SolidBrush(this.BackColor))
                using (SolidBrush hourBrush = new SolidBrush(this.hourColor))
                {
                    // Covers any grid or items scrolled into the gutter before the labels are
                    // drawn.
                    g.FillRectangle(backBrush, 0, headerHeight, hourLabelWidth, this.m_Rect.Height);
                    DateTime day0 = this.m_firstDate.Date;
                    for (int h = 0; h < 24; h++)
                    {
                        // Hour labels scroll with the grid because they use the same TimeToY.
                        int y = TimeToY(day0, day0.AddHours(h));
                        g.DrawLine(hourPen, hourLabelIndent, y, hourLabelWidth - hourLabelIndent, y);
                        g.DrawString(h.ToString(), this.hourFont, hourBrush, new Rectangle(hourLabelIndent, y, hourLabelWidth - 20, halfHourHeight * 2), new StringFormat() { Alignment = StringAlignment.Far });
                        // A small minutes suffix beside each hour number, drawn in the header's
                        // weekday font.
                        g.DrawString("00", this.headerWeekFont, hourBrush, hourLabelWidth - 20, y + 2);
                    }

                    // The header band is filled over last, so items scrolled above m_Rect.Y are
                    // hidden.
                    g.FillRectangle(backBrush, 0, 0, this.m_Rect.Right, headerHeight);
                    g.DrawLine(hourPen, 0, headerHeight - 1, this.m_Rect.Right, headerHeight - 1);
                    for (int d = 0; d < this.displayDays; d++)
                    {
                        DateTime day = this.m_firstDate.Date.AddDays(d);
                        int x = this.m_Rect.X + d * colWidth;
                        g.DrawLine(hourPen, x, 0, x, headerHeight);
                        // Weekday and month/day are formatted in the current culture; the date is
                        // right-aligned in the column.
                        g.DrawString(day.ToString("ddd"), this.headerWeekFont, Brushes.Black, x + 2, 4);
                        g.DrawString(day.ToString("M/d"), this.headerDateFont, Brushes.Black, new Rectangle(x, 2, colWidth - 2, headerHeight - 2), new StringFormat() { Alignment = StringAlignment.Far });
                    }
                }
            }
        }

        static StringFormat AlignFormat(ContentAlignment align)
        {
            int a = (int)align;
            StringFormat sf = new StringFormat();
            // The Left alignments are 0x1, 0x10 and 0x100 and the Center ones 0x2, 0x20 and 0x200,
            // so any other value is Right. Rows go by size: below 0x10 is Top, below 0x100 Middle,
            // else Bottom. For example, MiddleCenter is 0x20; it matches 0x222 and lies between
            // 0x10 and 0x100, so both alignments are Center.
            sf.Alignment = (a & 0x111) != 0 ? StringAlignment.Near : (a & 0x222) != 0 ? StringAlignment.Center : StringAlignment.Far;
            sf.LineAlignment = a < 0x10 ? StringAlignment.Near : a < 0x100 ? StringAlignment.Center : StringAlignment.Far;
            return sf;
        }

        #endregion

        #region Mouse and keys

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // Takes focus so Delete reaches OnKeyDown.
            this.Focus();
            // Rebuilds the rectangles so the hit test matches the current scroll and size, not
            // those of the last paint.
            LayoutItems();
            // Presses in the header or hour gutter do nothing and leave isMouseDown false, so the
            // following moves and release ignore that drag.
            if (e.X < this.m_Rect.X || e.Y < this.m_Rect.Y)
            {
                return;
            }
            this.isMouseDown = true;
            this.MouseDown_X = e.X;
            this.MouseDown_Y = e.Y;

            Rectangle r;
            ndScheduleListItem item = HitItem(e.Location, out r);
            if (item != null)
            {
                this.SelectedItem = item;
                this.m_Action = SelectionItemAction.Default;
                if (e.Button == MouseButtons.Left && !item.Readonly)
                {
                    // The top and bottom itemResizeBorderHeight pixels resize and the rest moves.
                    // Readonly items and other buttons stay Default, so later moves leave them
                    // alone.
                    this.m_Action = e.Y < r.Top + itemResizeBorderHeight ? SelectionItemAction.ResizeTop
                        : e.Y >= r.Bottom - itemResizeBorderHeight ? SelectionItemAction.ResizeBottom
                        : SelectionItemAction.Move;
                }
                if (ItemClick != null)
                {
                    ItemClick(this, new ItemClickEventArgs(item));
                }
            }
            else
            {
                // Clears the field directly, then starts a one-cell selection at the pressed cell
                // for drags to stretch.
                this.selectedItem = null;
                this.selectionStart = PointToTime(e.X, e.Y);
                this.selectionEnd = this.selectionStart.AddMinutes(30);
                this.isMoveSelectArea = true;
                Invalidate();
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // Without a press only the cursor changes: it shows SizeNS over an editable item's
            // resize band, using the rectangles from the last layout.
            if (!this.isMouseDown)
            {
                Rectangle r;
                ndScheduleListItem hover = HitItem(e.Location, out r);
                this.Cursor = hover != null && !hover.Readonly && (e.Y < r.Top + itemResizeBorderHeight || e.Y >= r.Bottom - itemResizeBorderHeight) ? Cursors.SizeNS : Cursors.Default;
                return;
            }

            DateTime t = PointToTime(e.X, e.Y);
            // Both points snap to cells, so a drag works in whole half hours and, across columns,
            // whole days.
            DateTime down = PointToTime(this.MouseDown_X, this.MouseDown_Y);
            if (this.isMoveSelectArea)
            {
                // Start is the earlier cell and end is 30 minutes past the later one, so both end
                // cells are included whichever way the drag goes.
                this.selectionStart = t < down ? t : down;
                this.selectionEnd = (t < down ? down : t).AddMinutes(30);
                Invalidate();
            }
            else if (this.selectedItem != null && this.m_Action != SelectionItemAction.Default)
            {
                // Each move starts from the times saved before the drag, not the current ones, so
                // the deltas of successive moves do not add up.
                TimeSpan delta = t - down;
                TimeSpan halfHour = TimeSpan.FromMinutes(30);
                DateTime start = this.selectedItem_src_start, end = this.selectedItem_src_end;
                if (this.m_Action == SelectionItemAction.Move)
                {
                    start += delta;
                    end += delta;
                }
                else if (this.m_Action == SelectionItemAction.ResizeTop)
                {
                    // Keeps at least 30 minutes. An item at 09:00 to 10:00 dragged down one hour
                    // would start at 10:00, so it stops at 09:30.
                    start = start + delta < end - halfHour ? start + delta : end - halfHour;
                }
                else
                {
                    // The bottom edge likewise stops 30 minutes after the start.
                    end = end + delta > start + halfHour ? end + delta : start + halfHour;
                }
                this.selectedItem.StartDate = start;
                this.selectedItem.EndDate = end;
                Invalidate();
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (!this.isMouseDown)
            {
                return;
            }
            this.isMouseDown = false;

            // A range drag ends here; the range is reported before any item is made from it.
            if (this.isMoveSelectArea)
            {
                this.isMoveSelectArea = false;
                if (SelectionRangeChanged != null)
                {
                    SelectionRangeChanged(this, new SelectionRangeChangedEventArgs(this.selectionStart, this.selectionEnd));
                }
                // A drag over more than one cell makes a new item for the range.
                if (this.selectAreaNewEvent && this.selectionEnd - this.selectionStart > TimeSpan.FromMinutes(30))
                {
                    // The new item has empty texts and the selection's times; AddCreated adds it
                    // only if the handler neither cancels nor leaves args.Item null.
                    ScheduleItemCreateEventArgs args = new ScheduleItemCreateEventArgs(new ndScheduleListItem("", "", this.selectionStart, this.selectionEnd));
                    if (ItemAutoCreated != null)
                    {
                        ItemAutoCreated(this, args);
                    }
                    AddCreated(args);
                }
            }
            else if (this.selectedItem != null && this.m_Action != SelectionItemAction.Default)
            {
                this.m_Action = SelectionItemAction.Default;
                ndScheduleListItem item = this.selectedItem;
                // Only a real change raises the event; pressing and releasing in place just clears
                // the mode.
                if (item.StartDate != this.selectedItem_src_start || item.EndDate != this.selectedItem_src_end)
                {
                    SelectionItemTimeSpanChangedEventArgs args = new SelectionItemTimeSpanChangedEventArgs(item.StartDate, item.EndDate, item);
                    if (SelectionItemTimeSpanChanged != null)
                    {
                        SelectionItemTimeSpanChanged(this, args);
                    }
                    // A cancel restores the saved times; otherwise the times read back from
                    // args.Start and args.End are applied.
                    item.StartDate = args.Cancel ? this.selectedItem_src_start : args.Start;
                    item.EndDate = args.Cancel ? this.selectedItem_src_end : args.End;
                    // The committed times become the base for the next drag of this item.
                    this.selectedItem_src_start = item.StartDate;
                    this.selectedItem_src_end = item.EndDate;
                }
                Invalidate();
            }
        }

        /// <summary>
        /// A double click on an item raises ItemDoubleClick; on empty cells it makes a new item for
        /// the selected range.
        /// </summary>
        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            Rectangle r;
            // Uses the rectangles from the last layout.
            ndScheduleListItem item = HitItem(e.Location, out r);
            if (item != null)
            {
                if (ItemDoubleClick != null)
                {
                    ItemDoubleClick(this, new ItemClickEventArgs(item));
                }
            }
            else if (this.selectAreaNewEvent && this.selectionStart != DateTime.MinValue)
            {
                // Same creation path as a multi-cell drag, but raised through ItemCreated and for
                // a selection of any size, even one cell.
                ScheduleItemCreateEventArgs args = new ScheduleItemCreateEventArgs(new ndScheduleListItem("", "", this.selectionStart, this.selectionEnd));
                if (ItemCreated != null)
                {
                    ItemCreated(this, args);
                }
                AddCreated(args);
            }
        }

        void AddCreated(ScheduleItemCreateEventArgs args)
        {
            // Ends range dragging so a following move does not stretch the selection.
            this.isMoveSelectArea = false;
            if (!args.Cancel && args.Item != null)
            {
                // The new item is added and selected; Invalidate lays it out on the next paint.
                this.m_itemList.Add(args.Item);
                this.SelectedItem = args.Item;
            }
            Invalidate();
        }

        /// <summary>
        /// Delete removes the selected item, or with no item the items inside the selected range;
        /// readonly items stay.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode != Keys.Delete)
            {
                return;
            }
            if (this.selectedItem != null)
            {
                // A readonly selected item blocks Delete entirely, without raising ItemDeleted or
                // falling back to the range.
                if (this.selectedItem.Readonly)
                {
                    return;
                }
                ScheduleItemDeleteEventArgs args = new ScheduleItemDeleteEventArgs(this.selectedItem);
                if (ItemDeleted != null)
                {
                    ItemDeleted(this, args);
                }
                if (!args.Cancel)
                {
                    // Handlers see the item through ItemDeleted before it leaves the list.
                    this.m_itemList.Remove(this.selectedItem);
                    this.selectedItem = null;
                }
            }
            else if (this.selectionStart != DateTime.MinValue)
            {
                ScheduleItemDeleteEventArgs args = new ScheduleItemDeleteEventArgs(this.selectionStart, this.selectionEnd);
                if (ItemDeleted != null)
                {
                    ItemDeleted(this, args);
                }
                if (!args.Cancel)
                {
                    // Removes only items wholly inside the range read back from the args; items
                    // only partly inside, and readonly items, stay.
                    this.m_itemList.RemoveAll(i => !i.Readonly && i.StartDate >= args.FromDate && i.EndDate <= args.ToDate);
                }
            }
            Invalidate();
        }

        #endregion
    }
}
