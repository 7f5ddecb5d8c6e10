/*
 * Defines ndScheduleListView, a user-painted, double-buffered, focusable control, and
 * ndScheduleListItem, the entries it keeps in m_itemList. The control measures time vertically in
 * half-hour steps of halfHourHeight, as its right-docked scrollbar's step sizes and starting value
 * show, and any scroll repaints it. Changing DisplayDays or FirstDate first raises a cancellable
 * event whose args supply the value actually stored, then repaints. Assigning SelectedItem records
 * the item's original start and end and clears the selected time range. Mouse state lives in
 * fields shared across the partial class, and each item owns its font.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Resources;
using System.ComponentModel.Design;

namespace PriviZo.Functions.Calendar
{
    [DefaultEvent("SelectionRangeChanged")]
    public partial class ndScheduleListView : Control
    {
        /// <summary>
        /// With halfHourHeight 20, an hour spans 2 * 20 = 40 units of the scrollbar range, the same
        /// steps used for SmallChange and LargeChange.
        /// </summary>
        const int headerHeight = 20;
        const int halfHourHeight = 20;
        const int hourLabelWidth = 50;
        const int hourLabelIndent = 2;
        const int ItemIndent = 10;
        const int itemResizeBorderHeight = 2;
        /// <summary>
        /// Created in the constructor and added to Controls, so it is a child control of this one.
        /// </summary>
        VScrollBar scrollbar = null;

        /// <summary>
        /// Read only when the constructor sets scrollbar.Visible; changing the field later does not
        /// by itself hide or show the bar.
        /// </summary>
        bool scrollbarVisiable = true;


        Rectangle m_Rect = new Rectangle();

        #region Property


        /// <summary>
        /// Defaults: three days from m_firstDate and working hours 8 to 17; workingHourStart also
        /// sets the initial scroll position in the constructor.
        /// </summary>
        int displayDays = 3;
        int workingHourStart = 8;
        int workingHourEnd = 17;
        bool displayNowSeperator = true;
        /// <summary>
        /// Includes the current time of day, not midnight.
        /// </summary>
        DateTime m_firstDate = DateTime.Now;

        /// <summary>
        /// The control creates these fonts; the property setters replace the reference without
        /// disposing the previous font.
        /// </summary>
        Font hourFont = new Font("Arial", 12);
        Font headerWeekFont = new Font("Arial", 8);
        Font headerDateFont = new Font("Arial", 9, System.Drawing.FontStyle.Bold);
        Color hourColor = Color.FromArgb(101, 147, 207);
        Color hourSeperatorColor = Color.FromArgb(165, 191, 225);
        Color workingHourColor = Color.FromArgb(255, 255, 255);
        /// <summary>
        /// Alpha 100 of 255 makes the selection fill translucent, so what lies under it stays
        /// visible.
        /// </summary>
        Color selectionColor = Color.FromArgb(100, 41, 76, 122);
        Color nowSeperatorColor = Color.FromArgb(240, 157, 33);

        bool isMouseDown = false;
        int MouseDown_X=0, MouseDown_Y=0;

        /// <summary>
        /// DateTime.MinValue in both fields means no time range is selected; they start so and
        /// SelectedItem resets them to it.
        /// </summary>
        DateTime selectionStart = DateTime.MinValue;
        DateTime selectionEnd = DateTime.MinValue;
        /// <summary>
        /// StartDate and EndDate of selectedItem as they were when it was assigned, captured by the
        /// SelectedItem setter.
        /// </summary>
        DateTime selectedItem_src_start = DateTime.MinValue;
        DateTime selectedItem_src_end = DateTime.MinValue;
        ndScheduleListItem selectedItem = null;

        Color selectedItemBorderColor = Color.Blue;


        /// <summary>
        /// Kind of drag applied to the selected item: none, resizing from the top or bottom edge,
        /// or moving it; m_Action starts at Default.
        /// </summary>
        enum SelectionItemAction
        {
            Default,
            ResizeTop,
            ResizeBottom,
            Move
        };

        SelectionItemAction m_Action = SelectionItemAction.Default;

        /// <summary>
        /// Backing list for ItemList; callers outside the class receive only a read-only wrapper
        /// over it.
        /// </summary>
        List<ndScheduleListItem> m_itemList = new List<ndScheduleListItem>();

        #region Public Property



        /// <summary>
        /// Like WorkingHourEnd and the font and colour properties below, the setter stores the
        /// value with no range check and no Invalidate, so the new value shows only on the next
        /// repaint.
        /// </summary>
        [Category("ScheduleListView")]
        public int WorkingHourStart
        {
            get
            {
                return workingHourStart;
            }
            set
            {
                workingHourStart = value;
            }
        }

        [Category("ScheduleListView")]
        public int WorkingHourEnd
        {
            get
            {
                return workingHourEnd;
            }
            set
            {
                workingHourEnd = value;
            }
        }

        [Category("ScheduleListView")]
        public bool DisplayNowSeperator
        {
            get
            {
                return displayNowSeperator;
            }
            set
            {
                displayNowSeperator = value;
            }
        }

        [Category("ScheduleListView")]
        public Font HourFont
        {
            get
            {
                return this.hourFont;
            }
            set
            {
                this.hourFont = value;
            }
        }

        [Category("ScheduleListView")]
        public Font HeaderWeekFont
        {
            set
            {
                this.headerWeekFont = value;
            }
            get
            {
                return this.headerWeekFont;
            }
        }

        [Category("ScheduleListView")]
        public Font HeaderDateFont
        {
            set
            {
                this.headerDateFont = value;
            }
            get
            {
                return this.headerDateFont;
            }
        }

        [Category("ScheduleListView")]
        public Color HourColor
        {
            get
            {
                return this.hourColor;
            }
            set
            {
                this.hourColor = value;
            }
        }

        [Category("ScheduleListView")]
        public Color HourSeperatorColor
        {
            get
            {
                return this.hourSeperatorColor;
            }
            set
            {
                this.hourSeperatorColor = value;
            }
        }

        [Category("ScheduleListView")]
        public Color WorkingHourColor
        {
            get
            {
                return this.workingHourColor;
            }
            set
            {
                this.workingHourColor = value;
            }
        }

        [Category("ScheduleListView")]
        public Color SelectionColor
        {
            get
            {
                return this.selectionColor;
            }
            set
            {
                this.selectionColor = value;
            }
        }

        [Category("ScheduleListView")]
        public Color NowSeperatorColor
        {
            get
            {
                return this.nowSeperatorColor;
            }
            set
            {
                this.nowSeperatorColor = value;
            }
        }

        [Category("ScheduleListView")]
        public Color SelectedItemBorderColor
        {
            get
            {
                return this.selectedItemBorderColor;
            }
            set
            {
                this.selectedItemBorderColor = value;
            }
        }

        /// <summary>
        /// An equal value does nothing. Otherwise DisplayDaysChanged receives the first date, the
        /// current count and the proposed one; if a handler sets Cancel the count stays, else the
        /// count is read from e.NewDisplayDays, which may differ from value, and the control
        /// repaints. Example: changing 3 to 5 with no handler stores 5. This setter makes no range
        /// check.
        /// </summary>
        [Category("ScheduleListView")]
        public int DisplayDays
        {
            get
            {
                return this.displayDays;
            }
            set
            {
                if (this.displayDays != value)
                {
                    DisplayDaysChangedEventArgs e = new DisplayDaysChangedEventArgs(this.m_firstDate, this.displayDays, value);

                    // With no subscribers the event field is null; then e is applied with the
                    // values it was built with.
                    if (DisplayDaysChanged != null)
                    {
                        DisplayDaysChanged(this, e);
                    }

                    if (e.Cancel)
                    {
                        return;
                    }
                    this.displayDays = e.NewDisplayDays;

                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Same pattern as DisplayDays: an equal value does nothing, otherwise FirstDateChanged may
        /// cancel or supply e.NewFirstDate before the store and repaint. DateTime equality compares
        /// ticks, so the same day at another time of day counts as a change.
        /// </summary>
        [Category("ScheduleListView")]
        public DateTime FirstDate
        {
            get
            {
                return this.m_firstDate;
            }
            set
            {
                if (this.m_firstDate != value)
                {
                    FirstDateChangedEventArgs e = new FirstDateChangedEventArgs(this.m_firstDate, value);

                    if (FirstDateChanged != null)
                    {
                        FirstDateChanged(this, e);
                    }

                    if (e.Cancel)
                    {
                        return;
                    }
                    this.m_firstDate = e.NewFirstDate;

                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Assigning an item records its current StartDate and EndDate, resets the selected time
        /// range to MinValue and repaints. Assigning null only clears the field: the recorded times
        /// and the range remain and no repaint is requested.
        /// </summary>
        [Browsable(false)]
        public ndScheduleListItem SelectedItem
        {
            get
            {
                return this.selectedItem;
            }
            set
            {
                this.selectedItem = value;

                if (this.selectedItem != null)
                {
                    this.selectedItem_src_start = this.selectedItem.StartDate;
                    this.selectedItem_src_end = this.selectedItem.EndDate;
                    this.selectionStart = DateTime.MinValue;
                    this.selectionEnd = DateTime.MinValue;

                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// DateTime.MinValue when no range is held, like SelectionEnd.
        /// </summary>
        [Browsable(false)]
        public DateTime SelectionStart
        {
            get
            {
                return this.selectionStart;
            }
        }

        [Browsable(false)]
        public DateTime SelectionEnd
        {
            get
            {
                return this.selectionEnd;
            }
        }

        /// <summary>
        /// Each read creates a new ReadOnlyCollection wrapping m_itemList itself rather than a
        /// copy, so it reflects later additions and removals but cannot be used to change the list.
        /// </summary>
        [Browsable(false)]
        public ReadOnlyCollection<ndScheduleListItem> ItemList
        {
            get
            {
                return new ReadOnlyCollection<ndScheduleListItem>(this.m_itemList);
            }
        }

        /// <summary>
        /// Starts true; the property has no getter, so only code inside the class can read the
        /// value.
        /// </summary>
        bool selectAreaNewEvent = true;

        /// <summary>
        /// 當 此屬性為 true, 使用者可增加新的行事曆
        /// 當 此屬性為 false, 使用者不可增加新的行事曆
        /// </summary>
        [Category("ScheduleListView")]
        public bool SelectAreaNewEvent
        {
            set
            {
                this.selectAreaNewEvent = value;
            }
        }

        #endregion


        #region Public Event



        [Category("ScheduleListView")]
        public event EventHandler<FirstDateChangedEventArgs> FirstDateChanged;

        [Category("ScheduleListView")]
        public event EventHandler<DisplayDaysChangedEventArgs> DisplayDaysChanged;

        /// <summary>
        /// Named by DefaultEvent on the class, so the Windows Forms designer binds to this event
        /// when the control is double-clicked.
        /// </summary>
        [Category("ScheduleListView")]
        public event EventHandler<SelectionRangeChangedEventArgs> SelectionRangeChanged;

        [Category("ScheduleListView")]
        public event EventHandler<ItemClickEventArgs> ItemClick;

        [Category("ScheduleListView")]
        public event EventHandler<ItemClickEventArgs> ItemDoubleClick;

        /// <summary>
        /// ItemCreated and ItemAutoCreated share ScheduleItemCreateEventArgs, whose Cancel flag and
        /// Item a handler can set.
        /// </summary>
        [Category("ScheduleListView")]
        public event EventHandler<ScheduleItemCreateEventArgs> ItemCreated;

        [Category("ScheduleListView")]
        public event EventHandler<ScheduleItemCreateEventArgs> ItemAutoCreated;

        /// <summary>
        /// The args describe either a single item or a date range, as IsDeleteRange tells.
        /// </summary>
        [Category("ScheduleListView")]
        public event EventHandler<ScheduleItemDeleteEventArgs> ItemDeleted;

        /// <summary>
        /// The args carry the proposed Start and End for the item and a Cancel flag.
        /// </summary>
        [Category("ScheduleListView")]
        public event EventHandler<SelectionItemTimeSpanChangedEventArgs> SelectionItemTimeSpanChanged;



        #endregion



        bool isMoveSelectArea = false;
        
        #endregion


        public ndScheduleListView()
        {
            // UserPaint makes the control paint itself, OptimizedDoubleBuffer draws through an
            // off-screen buffer to avoid flicker, ResizeRedraw repaints the whole control on
            // resize, and Selectable lets it take focus; UpdateStyles applies the styles at once.
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.OptimizedDoubleBuffer, true);
            UpdateStyles();

            this.scrollbar = new VScrollBar();
            // One small step scrolls one half-hour (20) and one large step a full hour (40).
            this.scrollbar.SmallChange = halfHourHeight;
            this.scrollbar.LargeChange = halfHourHeight * 2;
            this.scrollbar.Dock = DockStyle.Right;
            this.scrollbar.Visible = scrollbarVisiable;
            this.scrollbar.Scroll += new ScrollEventHandler(scrollbar_Scroll);
            this.AdjustScrollbar();
            // Starts scrolled to the working-hour start: with the defaults, 8 * 2 * 20 = 320.
            // ScrollBar.Value throws ArgumentOutOfRangeException outside Minimum..Maximum, so the
            // range in force after AdjustScrollbar must include this value.
            this.scrollbar.Value = this.workingHourStart * 2 * halfHourHeight;

            // A docked child overlaps the control's right edge; ClientRectangle still includes the
            // area under the bar.
            this.Controls.Add(this.scrollbar);

            this.BackColor = Color.FromArgb(213, 228, 242);


            this.Width = 200;
            this.Height = 100;
        }

        /// <summary>
        /// Every scroll event, including each ThumbTrack step while the thumb is dragged, repaints
        /// the whole control so the painted rows follow scrollbar.Value.
        /// </summary>
        void scrollbar_Scroll(object sender, ScrollEventArgs e)
        {
            Invalidate();
        }

        /// <summary>
        /// Pairs a list of item indexes with a list of items; the constructor leaves both empty.
        /// </summary>
        class HalfHourLayout
        {
            internal List<int> itemIndexList = new List<int>();
            internal List<ndScheduleListItem> ItemList = new List<ndScheduleListItem>();

            public HalfHourLayout()
            {

            }
        }

    }

    [Serializable]
    public partial class ndScheduleListItem : IDisposable
    {
        private string m_name = string.Empty;
        private string m_text = string.Empty;
        private bool m_allDay = false;
        /// <summary>
        /// Start defaults to now and end to 30 minutes later; every constructor overwrites both.
        /// </summary>
        private DateTime m_startDate = DateTime.Now;
        private DateTime m_endDate = DateTime.Now.AddMinutes(30);
        private bool m_readonly = false;
        private ContentAlignment m_textAlign = ContentAlignment.TopLeft;
        /// <summary>
        /// The item disposes this font in Dispose, including any font assigned through the Font
        /// property, so a font shared with other items or controls should not be assigned.
        /// </summary>
        private Font m_font = new Font("Arial", 8);
        private Color m_backColor = Color.White;
        private Color m_foreColor = Color.Black;
        private Color m_borderColor = Color.FromArgb(154, 149, 25);
        private object m_tag = null;

        /// <summary>
        /// Layout data kept per item: a sort position, indexes of conflicting items, and per-date
        /// rectangles and int values keyed by DateTime.
        /// </summary>
        internal int SortIndex = 0;
        internal List<int> ConflictIndexList = new List<int>();
        internal Dictionary<DateTime, Rectangle> DateRectDic = new Dictionary<DateTime, Rectangle>();
        internal Dictionary<DateTime, int> DateConflictDic = new Dictionary<DateTime, int>();

        #region Public Property
        [Category("ScheduleListItem")]
        public string Name
        {
            set
            {
                m_name = value;
            }
        }
        [Category("ScheduleListItem")]
        public string Text
        {
            get
            {
                return m_text;
            }
            set
            {
                m_text = value;
            }
        }
        [Category("ScheduleListItem")]
        public bool AllDay
        {
            set
            {
                m_allDay = value;
            }
        }
        [Category("ScheduleListItem")]
        public bool Readonly
        {
            get
            {
                return m_readonly;
            }
            set
            {
                m_readonly = value;
            }
        }
        [Category("ScheduleListItem")]
        public ContentAlignment TextAlign
        {
            get
            {
                return m_textAlign;
            }
            set
            {
                m_textAlign = value;
            }
        }
        [Category("ScheduleListItem")]
        public Font Font
        {
            get
            {
                return m_font;
            }
            set
            {
                m_font = value;
            }
        }
        [Category("ScheduleListItem")]
        public Color BackColor
        {
            get
            {
                return m_backColor;
            }
            set
            {
                m_backColor = value;
            }
        }
        [Category("ScheduleListItem")]
        public Color ForeColor
        {
            get
            {
                return m_foreColor;
            }
            set
            {
                m_foreColor = value;
            }
        }
        [Category("ScheduleListItem")]
        public Color BorderColor
        {
            get
            {
                return m_borderColor;
            }
            set
            {
                m_borderColor = value;
            }
        }
        [Browsable(false)]
        public DateTime StartDate
        {
            get
            {
                return m_startDate;
            }
            set
            {
                m_startDate = value;
            }
        }
        [Browsable(false)]
        public DateTime EndDate
        {
            get
            {
                return m_endDate;
            }
            set
            {
                m_endDate = value;
            }
        }
        [Browsable(false)]
        public object Tag
        {
            set
            {
                m_tag = value;
            }
        }
        #endregion

        /// <summary>
        /// Each shorter constructor forwards down the chain to the six-argument one, defaulting to
        /// an empty name and text, allDay false, start now, end now plus 30 minutes and readonly
        /// false.
        /// </summary>
        public ndScheduleListItem()
            : this("")
        {

        }
        public ndScheduleListItem(string text)
            : this("", text)
        {

        }

        public ndScheduleListItem(string name, string text)
            : this(name, text, false)
        {

        }

        /// <summary>
        /// DateTime.Now is read twice, so end minus start is at least 30 minutes and can exceed it
        /// by the time between the two reads.
        /// </summary>
        public ndScheduleListItem(string name, string text, bool allDay)
            : this(name, text, allDay, DateTime.Now, DateTime.Now.AddMinutes(30))
        {

        }
        public ndScheduleListItem(string name, string text, DateTime start, DateTime end)
            : this(name, text, false, start, end)
        {

        }

        public ndScheduleListItem(string name, string text, bool allDay, DateTime start, DateTime end)
            : this(name, text, allDay, start, end, false)
        {

        }

        /// <summary>
        /// Values are stored as given; start is not checked against end.
        /// </summary>
        public ndScheduleListItem(string name, string text, bool allDay, DateTime start, DateTime end, bool isReadonly)
        {
            m_name = name;
            m_text = text;
            m_allDay = allDay;
            m_startDate = start;
            m_endDate = end;
            m_readonly = isReadonly;
        }

        /// <summary>
        /// After this the item's Font has been disposed and must not be used for drawing.
        /// </summary>
        public void Dispose()
        {
            DateRectDic.Clear();
            m_font.Dispose();
        }
    }
}
