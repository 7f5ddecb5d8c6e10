/*
 * Copies the phone's calendar SQLite database into tmpFolder, reads it through CalendarDB, and
 * reports one progress record per event before saving all the calendars to a cache file.
 * CalendarDB keeps one connection open on the copy. GetCalendars loads the Calendar rows and then
 * fills each calendar's EventList through GetEvents, which joins Event with Recurrence and then
 * queries Alarm for each event. Import's read and done callbacks share the calendars list.
 * Util.Import runs done only after read has returned and every record has passed without a cancel,
 * so done serializes exactly what read loaded. CalendarEntity and CalendarEventEntity are the
 * serializable holders for those rows.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Drawing;
using System.Xml.XPath;
using System.Windows;
namespace iPhoneImportSyncGuide
{
    public class CalendarSync : SyncInterface
    {
        #region 变量定义
        private string Calendar_DB;
        private string Calendar_Folder;
        private string tmpFolder;
        public event EventHandler<SyncProgressEventArgs> SyncProgress;
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
        #endregion
        /// <summary>
        /// phoneFolder holds the phone's files (its /var/mobile).
        /// </summary>
        public CalendarSync(string phoneFolder, string tmpFolder)
        {
            // Relative paths under phoneFolder, with the database file name kept apart so that
            // CopyToTmp can place a file of the same name in tmpFolder.
            this.Calendar_Folder = System.IO.Path.Combine(phoneFolder, "Library/Calendar");
            this.Calendar_DB = "Calendar.sqlitedb";
            this.tmpFolder = tmpFolder;
        }

        /// <summary>
        /// Reads the calendars with their events from the copy (one record per event) and stores
        /// them with Util.Serialize in tmpFolder's Calendar.cache.
        /// </summary>
        public bool Import()
        {
            // Captured by both lambdas. It is set in read and saved in done.
            List<CalendarEntity> calendars = null;
            return Util.Import(this, () =>
            {
                // The connection opens on the copy that CopyToTmp returns, not on the phone's
                // file. The using block closes it before the records are built from the entities
                // already in memory.
                using (CalendarDB db = new CalendarDB(Util.CopyToTmp(System.IO.Path.Combine(this.Calendar_Folder, this.Calendar_DB), this.tmpFolder), 0))
                {
                    calendars = db.GetCalendars();
                }
                List<string> records = new List<string>();
                foreach (CalendarEntity calendar in calendars)
                {
                    foreach (CalendarEventEntity ev in calendar.EventList)
                    {
                        // One record per event, as "calendar title: event name", for example
                        // "Home: Dentist". A calendar with no events adds no record, so the
                        // progress total counts events only.
                        records.Add(calendar.Title + ": " + ev.Name);
                    }
                }
                return records;
            }, () =>
            {
                // Util.Serialize reports failure as false. Throwing turns that into an error that
                // Util.Import catches, passes in SyncCompleted's LastErr, and makes Import return
                // false.
                if (!Util.Serialize(System.IO.Path.Combine(this.tmpFolder, "Calendar.cache"), calendars))
                {
                    throw new System.IO.IOException("Calendar.cache");
                }
            }, this.SyncProgress, this.SyncCompleted);
        }
    }

    #region CalendarEntity
    /// <summary>
    /// A calendar row. ID and StoreID default to 1, and Color to white, when the database gives
    /// NULL or empty values.
    /// </summary>
    [Serializable]
    public class CalendarEntity
    {
        private int rowid = 1;
        /// <summary>
        /// 日历ID
        /// </summary>
        public int ID
        {
            get { return rowid; }
            set { rowid = value; }
        }

        private int store_id = 1;
        /// <summary>
        /// 所在数据库文件的ID
        /// </summary>
        public int StoreID
        {
            get { return store_id; }
            set { store_id = value; }
        }

        private string title = "";
        /// <summary>
        /// 标题
        /// </summary>
        public string Title
        {
            get { return title; }
            set { title = value; }
        }

        private bool readOnly;

        public bool ReadOnly
        {
            get { return readOnly; }
            set { readOnly = value; }
        }
        private Color color = Color.White;
        /// <summary>
        /// 日历颜色
        /// </summary>
        public Color Color
        {
            get { return color; }
            set { color = value; }
        }
        private bool hidden;
        /// <summary>
        /// 是否隐藏日历
        /// </summary>
        public bool Hidden
        {
            get { return hidden; }
            set { hidden = value; }
        }

        private bool colorDisplay;
        /// <summary>
        /// 是否以彩色显示日历
        /// </summary>
        public bool ColorDisplay
        {
            get { return colorDisplay; }
            set { colorDisplay = value; }
        }

        /// <summary>
        /// Starts as an empty list, so a calendar that has not been filled still has a usable
        /// EventList. Only this assembly can replace the list.
        /// </summary>
        private List<CalendarEventEntity> eventList = new List<CalendarEventEntity>();
        /// <summary>
        /// 日历下所有活动
        /// </summary>
        public List<CalendarEventEntity> EventList
        {
            get { return eventList; }
            internal set { eventList = value; }
        }
    }
    #endregion CalendarEntity

    #region CalendarDB
    /// <summary>
    /// Owns one SQLite connection from construction until Dispose. Dispose sets the field to null,
    /// so a second Dispose does nothing.
    /// </summary>
    public sealed class CalendarDB : IDisposable
    {
        private SQLiteConnection calendarConn = null;
        private int iPhoneVersion = 0;
        public CalendarDB(string dbFile, int iPhoneVersion)
        {
            this.iPhoneVersion = iPhoneVersion;
            calendarConn = new SQLiteConnection("Data Source=" + dbFile + ";Version=3");
            calendarConn.Open();
        }

        public void Dispose()
        {
            if (calendarConn != null)
            {
                calendarConn.Dispose();
                calendarConn = null;
            }
        }

        /// <summary>
        /// The calendars, each with its events in EventList.
        /// </summary>
        public List<CalendarEntity> GetCalendars()
        {
            List<CalendarEntity> calendars = new List<CalendarEntity>();
            // Columns are read by position, so the order in this SELECT must match reader[0] to
            // reader[6] below.
            using (SQLiteCommand cmd = new SQLiteCommand("SELECT ROWID, store_id, title, read_only, color, hidden, color_is_display FROM Calendar ORDER BY ROWID", calendarConn))
            using (SQLiteDataReader reader = cmd.ExecuteReader())
            {
                while (reader.Read())
                {
                    CalendarEntity calendar = new CalendarEntity();
                    // GetValue returns the given default for NULL or a value that doesn't convert.
                    calendar.ID = Util.GetValue<int>(reader[0], 1);
                    calendar.StoreID = Util.GetValue<int>(reader[1], 1);
                    calendar.Title = Util.GetValue<string>(reader[2], "");
                    // Any nonzero integer counts as true.
                    calendar.ReadOnly = Util.GetValue<int>(reader[3], 0) != 0;
                    string color = Util.GetValue<string>(reader[4], "");
                    if (color.Length > 0)
                    {
                        // ColorTranslator.FromHtml accepts forms such as "#RRGGBB" or a color
                        // name. Text it can't parse throws, which ends the import through
                        // Util.Import's catch.
                        calendar.Color = ColorTranslator.FromHtml(color);
                    }
                    calendar.Hidden = Util.GetValue<int>(reader[5], 0) != 0;
                    calendar.ColorDisplay = Util.GetValue<int>(reader[6], 0) != 0;
                    calendars.Add(calendar);
                }
            }
            // Events are loaded only after the calendar reader above has been disposed.
            foreach (CalendarEntity calendar in calendars)
            {
                calendar.EventList = GetEvents(calendar.ID);
            }
            return calendars;
        }

        /// <summary>
        /// Events of one calendar with their recurrence (frequency 1-4 for day, week, month,
        /// year; RepeatTypes is frequency * 10 + interval) and alarms (trigger in seconds before
        /// the start).
        /// </summary>
        private List<CalendarEventEntity> GetEvents(int calendarID)
        {
            List<CalendarEventEntity> events = new List<CalendarEventEntity>();
            // The LEFT JOIN keeps events that have no Recurrence row, with NULL in columns 10 to
            // 16. An event with several Recurrence rows comes back once per row. Rows are ordered
            // by start time.
            using (SQLiteCommand cmd = new SQLiteCommand("SELECT e.ROWID, e.summary, e.location, e.description, e.start_date, e.end_date, e.start_tz, e.all_day, e.orig_event_id, e.orig_start_date, r.frequency, r.interval, r.week_start, r.count, r.end_date, r.specifier, r.by_month_months FROM Event e LEFT JOIN Recurrence r ON r.event_id = e.ROWID WHERE e.calendar_id = @id ORDER BY e.start_date", calendarConn))
            {
                cmd.Parameters.AddWithValue("@id", calendarID);
                using (SQLiteDataReader reader = cmd.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        CalendarEventEntity ev = new CalendarEventEntity();
                        ev.ID = Util.GetValue<int>(reader[0], 1);
                        ev.Name = Util.GetValue<string>(reader[1], "");
                        ev.Location = Util.GetValue<string>(reader[2], "");
                        ev.Description = Util.GetValue<string>(reader[3], "");
                        // Read before Start and End because ToPcTime needs it. A NULL start_tz
                        // becomes "_float".
                        ev.TimeZone = Util.GetValue<string>(reader[6], "_float");
                        ev.Start = ToPcTime(reader[4], ev.TimeZone);
                        ev.End = ToPcTime(reader[5], ev.TimeZone);
                        ev.IsAllDay = Util.GetValue<int>(reader[7], 0) != 0;
                        ev.CalendarID = calendarID;
                        ev.OrigEventID = Util.GetValue<int>(reader[8], 0);
                        ev.OrigStartDate = Util.GetValue<long>(reader[9], 0);
                        // A NULL frequency means no recurrence row matched, so the recurrence
                        // fields keep their defaults.
                        if (!(reader[10] is DBNull))
                        {
                            // Frequency 2 with interval 3 gives 23. A NULL interval counts as 1,
                            // giving 21.
                            ev.Repeat = (RepeatTypes)(Util.GetValue<int>(reader[10], 0) * 10 + Util.GetValue<int>(reader[11], 1));
                            ev.WeekStart = Util.GetValue<int>(reader[12], 1);
                            ev.RepeatCount = Util.GetValue<int>(reader[13], 0);
                            // The event repeats without end only when there is neither an end date
                            // nor a count.
                            ev.RepeatForever = reader[14] is DBNull && ev.RepeatCount == 0;
                            if (!(reader[14] is DBNull))
                            {
                                ev.EndRepeatDate = ToPcTime(reader[14], ev.TimeZone);
                            }
                            ev.Specifier = Util.GetValue<string>(reader[15], "");
                            ev.By_month_months = Util.GetValue<int>(reader[16], 0);
                        }
                        events.Add(ev);
                    }
                }
            }
            // A second pass runs one Alarm query per event, after the event reader is closed.
            foreach (CalendarEventEntity ev in events)
            {
                using (SQLiteCommand cmd = new SQLiteCommand("SELECT trigger FROM Alarm WHERE event_id = @id ORDER BY ROWID", calendarConn))
                {
                    cmd.Parameters.AddWithValue("@id", ev.ID);
                    using (SQLiteDataReader reader = cmd.ExecuteReader())
                    {
                        // The first alarm row sets AlertBefore and the second sets ReAlertBefore;
                        // any further rows are not read. The trigger is negated and divided by 60
                        // as an integer, so -900 gives 15 and -90 gives 1. With no alarm, both
                        // stay -1.
                        if (reader.Read())
                        {
                            ev.Alert = true;
                            ev.AlertBefore = -Util.GetValue<int>(reader[0], 0) / 60;
                            if (reader.Read())
                            {
                                ev.ReAlertBefore = -Util.GetValue<int>(reader[0], 0) / 60;
                            }
                        }
                    }
                }
            }
            return events;
        }

        /// <summary>
        /// The phone counts seconds from 2001-01-01 UTC; a "_float" time is wall-clock time and is
        /// not moved into the local zone.
        /// </summary>
        private static DateTime ToPcTime(object value, string timeZone)
        {
            // NULL gives 0 seconds, which is the reference instant itself. 86400 gives one day
            // later.
            DateTime time = Util.GetPcTime(Util.GetValue<long>(value, 0), new DateTime(2001, 1, 1, 0, 0, 0, DateTimeKind.Utc));
            // For "_float", the UTC clock digits are kept and only the Kind changes to
            // Unspecified. Any other zone is converted to the PC's local time.
            return timeZone == "_float" ? DateTime.SpecifyKind(time, DateTimeKind.Unspecified) : time.ToLocalTime();
        }
    }
    #endregion CalendarDB

    #region CalendarEventEntity
    /// <summary>
    /// An event row with its recurrence and alarm fields. Repeat is built by GetEvents from
    /// frequency and interval.
    /// </summary>
    [Serializable]
    public class CalendarEventEntity
    {
        private int rowid = 1;

        /// <summary>
        /// 活动ID
        /// </summary>
        public int ID
        {
            get { return rowid; }
            set { rowid = value; }
        }

        private string summary;
        /// <summary>
        /// 活动名称
        /// </summary>
        public string Name
        {
            get { return summary; }
            set { summary = value; }
        }

        private string location;
        /// <summary>
        /// 位置信息
        /// </summary>
        public string Location
        {
            get { return location; }
            set { location = value; }
        }

        private string description;
        /// <summary>
        /// 详细信息，备注
        /// </summary>
        public string Description
        {
            get { return description; }
            set { description = value; }
        }

        private DateTime start;
        /// <summary>
        /// 起始时间
        /// </summary>
        public DateTime Start
        {
            get { return start; }
            set { start = value; }
        }

        private DateTime end;
        /// <summary>
        /// 结束时间
        /// </summary>
        public DateTime End
        {
            get { return end; }
            set { end = value; }
        }


        /// <summary>
        /// Matches the default GetEvents uses for a NULL zone, which makes ToPcTime skip the local
        /// conversion.
        /// </summary>
        private string timeZone = "_float";

        /// <summary>
        /// 时区
        /// </summary>
        public string TimeZone
        {
            get { return timeZone; }
            set { timeZone = value; }
        }

        private bool all_day;
        /// <summary>
        /// 是否为全天活动
        /// </summary>
        public bool IsAllDay
        {
            get
            {
                return all_day;
            }
            set { all_day = value; }
        }

        private int calendarID;
        /// <summary>
        /// 此活动所属的日历
        /// </summary>
        public int CalendarID
        {
            get { return calendarID; }
            set { calendarID = value; }
        }

        private RepeatTypes repeat;
        /// <summary>
        /// 重复方式
        /// </summary>
        public RepeatTypes Repeat
        {
            get { return repeat; }
            set { repeat = value; }
        }

        /// <summary>
        /// 是否永久重复，如果是True，EndRepeatDate的值无意义
        /// </summary>
        private bool repeatForever;

        public bool RepeatForever
        {
            get { return repeatForever; }
            set { repeatForever = value; }
        }

        /// <summary>
        /// 截止重复日期
        /// </summary>
        private DateTime endRepeatDate;

        public DateTime EndRepeatDate
        {
            get { return endRepeatDate; }
            set { endRepeatDate = value; }
        }

        private int weekStart = 1;
        /// <summary>
        /// 一周从什么时候开始
        /// </summary>
        public int WeekStart
        {
            get { return weekStart; }
            set { weekStart = value; }
        }

        private int repeatCount;
        /// <summary>
        /// 指示活动重复几次
        /// </summary>
        public int RepeatCount
        {
            get { return repeatCount; }
            set { repeatCount = value; }
        }

        private string specifier;
        /// <summary>
        /// 重复规则的附加说明
        /// </summary>
        public string Specifier
        {
            get { return specifier; }
            set { specifier = value; }
        }

        private int by_month_months;
        public int By_month_months
        {
            get { return by_month_months; }
            set { by_month_months = value; }
        }

        /// <summary>
        /// 是否提示
        /// </summary>
        private bool alert;

        public bool Alert
        {
            get { return alert; }
            set { alert = value; }
        }

        private int alertBefore = -1;
        /// <summary>
        /// 有alert是此指标有效，提前几分钟提示；-1 表示默认值
        /// </summary>
        public int AlertBefore
        {
            get { return alertBefore; }
            set { alertBefore = value; }
        }

        private int reAlertBefore = -1;
        /// <summary>
        /// 再次提示；-1 表示默认值
        /// </summary>
        public int ReAlertBefore
        {
            get { return reAlertBefore; }
            set { reAlertBefore = value; }
        }


        /// <summary>
        /// 原活动ID
        /// </summary>
        private int orig_event_id;

        public int OrigEventID
        {
            get { return orig_event_id; }
            set { orig_event_id = value; }
        }
        /// <summary>
        /// 原活动开始时间
        /// </summary>
        private long orig_start_date;

        public long OrigStartDate
        {
            get { return orig_start_date; }
            set { orig_start_date = value; }
        }
    }
    #endregion CalendarEventEntity
}
