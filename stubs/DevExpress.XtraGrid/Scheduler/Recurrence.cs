// Stands in for the DevExpress.XtraScheduler recurrence types: a RecurrenceInfo rule (daily, weekly, monthly,
// yearly), its XML form as kept in a database, the occurrences of a pattern appointment, and the weekly, monthly and
// yearly editors (plain Windows Forms controls) that read and write a rule.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;

namespace DevExpress.XtraScheduler
{
    public enum RecurrenceType { Daily, Weekly, Monthly, Yearly, Minutely, Hourly }
    public enum RecurrenceRange { NoEndDate, OccurrenceCount, EndByDate }
    public enum WeekOfMonth { None = 0, First = 1, Second = 2, Third = 3, Fourth = 4, Last = 5 }
    public enum DateSavingType { LocalTime, UniversalTime, OccurrenceDate }
    public enum AppointmentType { Normal, Pattern, Occurrence, ChangedOccurrence, DeletedOccurrence }

    [Flags]
    public enum WeekDays
    {
        Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64,
        WeekendDays = Sunday | Saturday, WorkDays = Monday | Tuesday | Wednesday | Thursday | Friday, EveryDay = 127
    }

    public class RecurrenceInfo
    {
        public RecurrenceInfo() { Start = DateTime.Today; End = DateTime.Today; }
        public Guid Id { get; set; } = Guid.NewGuid();
        public RecurrenceType Type { get; set; } = RecurrenceType.Daily;
        public RecurrenceRange Range { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public int Periodicity { get; set; } = 1;
        public WeekDays WeekDays { get; set; } = WeekDays.Monday;
        public int DayNumber { get; set; } = 1;
        public WeekOfMonth WeekOfMonth { get; set; }
        public int Month { get; set; } = 1;
        public int OccurrenceCount { get; set; } = 10;
        public bool AllDay { get; set; }
        public TimeSpan Duration { get; set; }

        public void Assign(RecurrenceInfo s)
        {
            Type = s.Type; Range = s.Range; Start = s.Start; End = s.End; Periodicity = s.Periodicity; WeekDays = s.WeekDays;
            DayNumber = s.DayNumber; WeekOfMonth = s.WeekOfMonth; Month = s.Month; OccurrenceCount = s.OccurrenceCount;
            AllDay = s.AllDay; Duration = s.Duration;
        }

        public override bool Equals(object obj)
        {
            var o = obj as RecurrenceInfo;
            return o != null && o.Id == Id && o.Type == Type && o.Range == Range && o.Start == Start && o.End == End && o.Periodicity == Periodicity
                && o.WeekDays == WeekDays && o.DayNumber == DayNumber && o.WeekOfMonth == WeekOfMonth && o.Month == Month
                && o.OccurrenceCount == OccurrenceCount && o.AllDay == AllDay && o.Duration == Duration;
        }
        public override int GetHashCode() { return Id.GetHashCode(); }

        const string DateFormat = "MM/dd/yyyy HH:mm:ss";

        public string ToXml()
        {
            var c = CultureInfo.InvariantCulture;
            return new XElement("RecurrenceInfo",
                new XAttribute("Start", Start.ToString(DateFormat, c)), new XAttribute("End", End.ToString(DateFormat, c)),
                new XAttribute("WeekDays", (int)WeekDays), new XAttribute("Id", Id), new XAttribute("OccurrenceCount", OccurrenceCount),
                new XAttribute("Periodicity", Periodicity), new XAttribute("DayNumber", DayNumber), new XAttribute("WeekOfMonth", (int)WeekOfMonth),
                new XAttribute("Month", Month), new XAttribute("Range", (int)Range), new XAttribute("Type", (int)Type),
                new XAttribute("AllDay", AllDay), new XAttribute("Duration", Duration.Ticks), new XAttribute("Version", 1)).ToString(SaveOptions.DisableFormatting);
        }

        public static RecurrenceInfo FromXml(string xml)
        {
            var x = XElement.Parse(xml);
            var c = CultureInfo.InvariantCulture;
            Func<string, string> a = n => (string)x.Attribute(n);
            Func<string, int, int> i = (n, d) => a(n) == null ? d : int.Parse(a(n), c);
            var r = new RecurrenceInfo();
            if (a("Start") != null) r.Start = DateTime.ParseExact(a("Start"), DateFormat, c);
            if (a("End") != null) r.End = DateTime.ParseExact(a("End"), DateFormat, c);
            if (a("Id") != null) r.Id = Guid.Parse(a("Id"));
            r.WeekDays = (WeekDays)i("WeekDays", (int)r.WeekDays);
            r.OccurrenceCount = i("OccurrenceCount", r.OccurrenceCount);
            r.Periodicity = i("Periodicity", r.Periodicity);
            r.DayNumber = i("DayNumber", r.DayNumber);
            r.WeekOfMonth = (WeekOfMonth)i("WeekOfMonth", 0);
            r.Month = i("Month", r.Month);
            r.Range = (RecurrenceRange)i("Range", 0);
            r.Type = (RecurrenceType)i("Type", 0);
            r.AllDay = a("AllDay") != null && bool.Parse(a("AllDay"));
            if (a("Duration") != null) r.Duration = TimeSpan.FromTicks(long.Parse(a("Duration"), c));
            return r;
        }

        static WeekDays DayOf(DateTime d) { return (WeekDays)(1 << (int)d.DayOfWeek); }

        // The day in a month that a week-of-month rule names: the first..fourth or last day in the month that is one of the days.
        static DateTime? NthDay(int year, int month, WeekOfMonth week, WeekDays days)
        {
            int n = DateTime.DaysInMonth(year, month);
            var matches = Enumerable.Range(1, n).Select(d => new DateTime(year, month, d)).Where(d => (DayOf(d) & days) != 0).ToList();
            if (matches.Count == 0) return null;
            if (week == WeekOfMonth.Last) return matches[matches.Count - 1];
            int k = (int)week - 1;
            return k < matches.Count ? matches[k] : (DateTime?)null;
        }

        // The dates of the rule in order from its start, bounded by its range.
        internal System.Collections.Generic.IEnumerable<DateTime> Dates()
        {
            int count = 0, p = Math.Max(1, Periodicity);
            var t = Start.TimeOfDay;
            Func<DateTime, bool> inRange = d => Range != RecurrenceRange.EndByDate || d.Date <= End.Date;
            for (int step = 0; step < 100000; step++)
            {
                var candidates = new System.Collections.Generic.List<DateTime>();
                switch (Type)
                {
                    case RecurrenceType.Daily:
                        candidates.Add(Start.Date.AddDays(step * p));
                        break;
                    case RecurrenceType.Weekly:
                        var weekStart = Start.Date.AddDays(-(int)Start.DayOfWeek).AddDays(7 * step * p);
                        for (int d = 0; d < 7; d++) if ((DayOf(weekStart.AddDays(d)) & WeekDays) != 0) candidates.Add(weekStart.AddDays(d));
                        break;
                    case RecurrenceType.Monthly:
                        var m = new DateTime(Start.Year, Start.Month, 1).AddMonths(step * p);
                        if (WeekOfMonth == WeekOfMonth.None) candidates.Add(m.AddDays(Math.Min(DayNumber, DateTime.DaysInMonth(m.Year, m.Month)) - 1));
                        else { var nd = NthDay(m.Year, m.Month, WeekOfMonth, WeekDays); if (nd.HasValue) candidates.Add(nd.Value); }
                        break;
                    case RecurrenceType.Yearly:
                        int y = Start.Year + step * p, mo = Math.Max(1, Math.Min(12, Month));
                        if (WeekOfMonth == WeekOfMonth.None) candidates.Add(new DateTime(y, mo, Math.Min(DayNumber, DateTime.DaysInMonth(y, mo))));
                        else { var nd = NthDay(y, mo, WeekOfMonth, WeekDays); if (nd.HasValue) candidates.Add(nd.Value); }
                        break;
                    default:
                        candidates.Add(Start.Date.AddDays(step));
                        break;
                }
                foreach (var d in candidates)
                {
                    if (d < Start.Date) continue;
                    if (!inRange(d) || (Range == RecurrenceRange.OccurrenceCount && count >= OccurrenceCount)) yield break;
                    count++;
                    yield return d + t;
                }
            }
        }
    }

    public class Appointment
    {
        public Appointment(AppointmentType type, DateTime start, DateTime end, string subject)
        {
            Type = type; Start = start; End = end; Subject = subject;
            if (type == AppointmentType.Pattern) RecurrenceInfo = new RecurrenceInfo { Start = start, End = end };
        }
        public AppointmentType Type { get; private set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public TimeSpan Duration { get { return End - Start; } }
        public string Subject { get; set; }
        public RecurrenceInfo RecurrenceInfo { get; private set; }

        // The index-th occurrence of a pattern, or null past its range.
        public Appointment GetOccurrence(int index)
        {
            if (RecurrenceInfo == null || index < 0) return null;
            var info = new RecurrenceInfo();
            info.Assign(RecurrenceInfo);
            info.Start = Start.Date + Start.TimeOfDay;
            foreach (var d in info.Dates())
                if (index-- == 0) return new Appointment(AppointmentType.Occurrence, d, d + Duration, Subject);
            return null;
        }
    }

    public class SchedulerStorage : Component
    {
        public SchedulerStorage() { }
        public SchedulerStorage(IContainer container) { container?.Add(this); }
    }

    public class SchedulerControl : UserControl
    {
        public SchedulerStorage Storage { get; set; }
    }
}

namespace DevExpress.XtraScheduler.Xml
{
    public class RecurrenceInfoXmlPersistenceHelper
    {
        readonly RecurrenceInfo info;
        public RecurrenceInfoXmlPersistenceHelper(RecurrenceInfo info, DateSavingType dateSavingType) { this.info = info; DateSavingType = dateSavingType; }
        public DateSavingType DateSavingType { get; private set; }
        public string ToXml() { return info.ToXml(); }
        public RecurrenceInfo FromXml(string xml) { return RecurrenceInfo.FromXml(xml); }
    }
}

namespace DevExpress.XtraScheduler.UI
{
    using System.Drawing;
    using DevExpress.Utils;

    public class RecurrenceControlBase : UserControl
    {
        protected readonly FlowLayoutPanel Panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.LeftToRight, WrapContents = true };
        protected readonly RecurrenceInfo Info = new RecurrenceInfo();
        public RecurrenceControlBase() { Controls.Add(Panel); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();

        public RecurrenceInfo RecurrenceInfo
        {
            get { Read(); var r = new RecurrenceInfo(); r.Assign(Info); return r; }
            set { if (value != null) Info.Assign(value); Show(); }
        }
        protected virtual void Read() { }
        protected new virtual void Show() { }

        protected static NumericUpDown Number(int min, int max) { return new NumericUpDown { Minimum = min, Maximum = max, Width = 50 }; }
        protected void Add(params Control[] controls) { foreach (var c in controls) { if (c is Label l) l.AutoSize = true; Panel.Controls.Add(c); } }
        protected static readonly WeekDays[] Days = { WeekDays.Monday, WeekDays.Tuesday, WeekDays.Wednesday, WeekDays.Thursday, WeekDays.Friday, WeekDays.Saturday, WeekDays.Sunday, WeekDays.WorkDays, WeekDays.WeekendDays, WeekDays.EveryDay };
        protected static ComboBox DayChoice() { var c = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 100 }; foreach (var d in Days) c.Items.Add(d); c.SelectedIndex = 0; return c; }
        protected static ComboBox MonthChoice() { var c = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 100 }; c.Items.AddRange(CultureInfo.CurrentCulture.DateTimeFormat.MonthNames.Take(12).ToArray()); c.SelectedIndex = 0; return c; }
        protected static ComboBox WeekChoice() { var c = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 80 }; foreach (var w in new[] { WeekOfMonth.First, WeekOfMonth.Second, WeekOfMonth.Third, WeekOfMonth.Fourth, WeekOfMonth.Last }) c.Items.Add(w); c.SelectedIndex = 0; return c; }
    }

    public class WeeklyRecurrenceControl : RecurrenceControlBase
    {
        readonly NumericUpDown weeks = Number(1, 99);
        readonly CheckBox[] boxes;
        public WeeklyRecurrenceControl()
        {
            Add(new Label { Text = "Recur every" }, weeks, new Label { Text = "week(s) on:" });
            boxes = Days.Take(7).Select(d => new CheckBox { Text = d.ToString(), AutoSize = true, Tag = d }).ToArray();
            Add(boxes);
            Info.Type = RecurrenceType.Weekly;
            Show();
        }
        protected override void Read()
        {
            Info.Type = RecurrenceType.Weekly;
            Info.Periodicity = (int)weeks.Value;
            Info.WeekDays = (WeekDays)boxes.Where(b => b.Checked).Sum(b => (int)(WeekDays)b.Tag);
        }
        protected override void Show()
        {
            weeks.Value = Math.Max(1, Math.Min(99, Info.Periodicity));
            foreach (var b in boxes) b.Checked = (Info.WeekDays & (WeekDays)b.Tag) != 0;
        }
    }

    public class MonthlyRecurrenceControl : RecurrenceControlBase
    {
        readonly RadioButton byDay = new RadioButton { Text = "Day", AutoSize = true, Checked = true }, byWeek = new RadioButton { Text = "The", AutoSize = true };
        readonly NumericUpDown day = Number(1, 31), months = Number(1, 99), months2 = Number(1, 99);
        readonly ComboBox week = WeekChoice(), weekDay = DayChoice();
        public MonthlyRecurrenceControl()
        {
            Add(byDay, day, new Label { Text = "of every" }, months, new Label { Text = "month(s)" });
            Panel.SetFlowBreak(Panel.Controls[Panel.Controls.Count - 1], true);
            Add(byWeek, week, weekDay, new Label { Text = "of every" }, months2, new Label { Text = "month(s)" });
            Info.Type = RecurrenceType.Monthly;
            Show();
        }
        protected override void Read()
        {
            Info.Type = RecurrenceType.Monthly;
            if (byDay.Checked) { Info.WeekOfMonth = WeekOfMonth.None; Info.DayNumber = (int)day.Value; Info.Periodicity = (int)months.Value; }
            else { Info.WeekOfMonth = (WeekOfMonth)week.SelectedItem; Info.WeekDays = (WeekDays)weekDay.SelectedItem; Info.Periodicity = (int)months2.Value; }
        }
        protected override void Show()
        {
            byDay.Checked = Info.WeekOfMonth == WeekOfMonth.None;
            byWeek.Checked = !byDay.Checked;
            day.Value = Math.Max(1, Math.Min(31, Info.DayNumber));
            months.Value = months2.Value = Math.Max(1, Math.Min(99, Info.Periodicity));
            if (Info.WeekOfMonth != WeekOfMonth.None) week.SelectedItem = Info.WeekOfMonth;
            if (Days.Contains(Info.WeekDays)) weekDay.SelectedItem = Info.WeekDays;
        }
    }

    public class YearlyRecurrenceControl : RecurrenceControlBase
    {
        readonly RadioButton byDay = new RadioButton { Text = "Every", AutoSize = true, Checked = true }, byWeek = new RadioButton { Text = "The", AutoSize = true };
        readonly ComboBox month = MonthChoice(), month2 = MonthChoice(), week = WeekChoice(), weekDay = DayChoice();
        readonly NumericUpDown day = Number(1, 31);
        public YearlyRecurrenceControl()
        {
            Add(byDay, month, day);
            Panel.SetFlowBreak(day, true);
            Add(byWeek, week, weekDay, new Label { Text = "of" }, month2);
            Info.Type = RecurrenceType.Yearly;
            Show();
        }
        protected override void Read()
        {
            Info.Type = RecurrenceType.Yearly;
            Info.Periodicity = 1;
            if (byDay.Checked) { Info.WeekOfMonth = WeekOfMonth.None; Info.Month = month.SelectedIndex + 1; Info.DayNumber = (int)day.Value; }
            else { Info.WeekOfMonth = (WeekOfMonth)week.SelectedItem; Info.WeekDays = (WeekDays)weekDay.SelectedItem; Info.Month = month2.SelectedIndex + 1; }
        }
        protected override void Show()
        {
            byDay.Checked = Info.WeekOfMonth == WeekOfMonth.None;
            byWeek.Checked = !byDay.Checked;
            month.SelectedIndex = month2.SelectedIndex = Math.Max(1, Math.Min(12, Info.Month)) - 1;
            day.Value = Math.Max(1, Math.Min(31, Info.DayNumber));
            if (Info.WeekOfMonth != WeekOfMonth.None) week.SelectedItem = Info.WeekOfMonth;
            if (Days.Contains(Info.WeekDays)) weekDay.SelectedItem = Info.WeekDays;
        }
    }
}
