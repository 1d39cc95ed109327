// Stands in for Telerik UI for WinForms: the scheduler, its views, its navigator, appointments
// and the date helper. The scheduler draws its views itself on a plain control.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Telerik.WinControls.Enumerations;
using Telerik.WinControls.UI.Scheduler.ICalendar;

namespace Telerik.WinControls.UI
{
    /// <summary>
    /// Only four view types exist in this stub, while Telerik's enum also has MultiDay and
    /// WorkWeek, among others. The order matters here: views[(int)type] indexes the views array by
    /// this value, and the navigator adds one button per value, in this order.
    /// </summary>
    public enum SchedulerViewType { Day, Week, Month, Timeline }

    // Minutes per row of the day views.
    public enum ScaleRange { QuarterHour = 15, HalfHour = 30, Hour = 60 }

    public interface IRemindObject
    {
        string Subject { get; set; }
        DateTime Start { get; set; }
        TimeSpan? Reminder { get; set; }
    }

    public interface IEvent : IRemindObject
    {
        DateTime End { get; set; }
    }

    public class Appointment : IEvent
    {
        public string Subject { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        // How long before Start the reminder is due; null for none.
        public TimeSpan? Reminder { get; set; }
    }

    public static class DateHelper
    {
        public static DateTime GetStartOfWeek(DateTime date, DateTimeFormatInfo format, DayOfWeek firstDay) =>
            date.Date.AddDays(-(((int)date.DayOfWeek - (int)firstDay + 7) % 7));

        // The end of a week or of a day is the first moment after it.
        public static DateTime GetEndOfWeek(DateTime date, DateTimeFormatInfo format, DayOfWeek firstDay) =>
            GetStartOfWeek(date, format, firstDay).AddDays(7);

        public static DateTime GetEndOfDay(DateTime date) => date.Date.AddDays(1);
    }

    public abstract class SchedulerView
    {
        internal RadScheduler Scheduler;

        public abstract SchedulerViewType ViewType { get; }

        public virtual DateTime StartDate => Scheduler.CurrentDate;

        internal abstract int Days { get; }

        // The last moment of the view's last day.
        public DateTime EndDate => StartDate.AddDays(Days).AddTicks(-1);
    }

    // Day and Week: one column per day, rows of RangeFactor minutes.
    public class SchedulerDayViewBase : SchedulerView
    {
        readonly SchedulerViewType type;

        internal SchedulerDayViewBase(SchedulerViewType type) { this.type = type; }

        public override SchedulerViewType ViewType => type;

        public ScaleRange RangeFactor { get; set; } = ScaleRange.Hour;

        public int RulerWidth { get; set; } = 50;

        public override DateTime StartDate => type == SchedulerViewType.Week
            ? DateHelper.GetStartOfWeek(Scheduler.CurrentDate, Scheduler.DateTimeFormat, Scheduler.DateTimeFormat.FirstDayOfWeek)
            : Scheduler.CurrentDate;

        internal override int Days => 7;
    }

    public class SchedulerDayView : SchedulerDayViewBase
    {
        internal SchedulerDayView() : base(SchedulerViewType.Day) { }

        public int DayCount { get; set; } = 1;

        internal override int Days => DayCount;
    }

    // WeekCount weeks from the start of the week that holds the first of the month.
    public class SchedulerMonthView : SchedulerView
    {
        public override SchedulerViewType ViewType => SchedulerViewType.Month;

        public int WeekCount { get; set; } = 6;

        public override DateTime StartDate => DateHelper.GetStartOfWeek(Scheduler.CurrentDate.AddDays(1 - Scheduler.CurrentDate.Day),
            Scheduler.DateTimeFormat, Scheduler.DateTimeFormat.FirstDayOfWeek);

        internal override int Days => 7 * WeekCount;
    }

    // Seven days from the current date, drawn as a row of day cells; it is not a day view.
    public class SchedulerTimelineView : SchedulerView
    {
        public override SchedulerViewType ViewType => SchedulerViewType.Timeline;

        internal override int Days => 7;
    }

    public class SchedulerViewChangedEventArgs : EventArgs
    {
        public SchedulerViewChangedEventArgs(SchedulerView oldView, SchedulerView newView) { OldView = oldView; NewView = newView; }

        public SchedulerView OldView { get; }
        public SchedulerView NewView { get; }
    }

    // The day views' element; its data area, table and scroll view are this one object here.
    public class SchedulerDayViewElement
    {
        const int WorkHoursStart = 8;
        readonly RadScheduler scheduler;

        internal SchedulerDayViewElement(RadScheduler scheduler) { this.scheduler = scheduler; }

        public SchedulerDayViewElement DataAreaElement => this;
        public SchedulerDayViewElement Table => this;
        public SchedulerDayViewElement ScrollView => this;

        public SchedulerDayViewBase GetDayViewBase() => (SchedulerDayViewBase)scheduler.ActiveView;

        public Point Value { get => new Point(0, scheduler.Scroll); set => scheduler.Scroll = value.Y; }

        /// <summary>
        /// This stub always scrolls to 8:00. Telerik scrolls to the start of the day view's work
        /// time, which can be set. For example, with HalfHour rows this gives 8 * 60 / 30 * 20 =
        /// 320 pixels.
        /// </summary>
        public void ScrollToWorkHours() => Value = new Point(0, WorkHoursStart * 60 / (int)GetDayViewBase().RangeFactor * RadScheduler.RowHeight);
    }

    public class RadScheduler : Control
    {
        internal const int HeaderHeight = 24, RowHeight = 20;
        readonly SchedulerView[] views = { new SchedulerDayView(), new SchedulerDayViewBase(SchedulerViewType.Week), new SchedulerMonthView(), new SchedulerTimelineView() };
        SchedulerViewType type = SchedulerViewType.Day;
        int scroll;
        internal DateTime CurrentDate { get; set; } = DateTime.Today;
        internal bool ShowWeekend = true;

        public event EventHandler<SchedulerViewChangedEventArgs> ActiveViewChanged;

        public RadScheduler()
        {
            DoubleBuffered = true;
            BackColor = Color.White;
            foreach (SchedulerView view in views) view.Scheduler = this;
            Appointments.CollectionChanged += (s, e) => Invalidate();
        }

        public string ThemeName { get; set; }

        public ObservableCollection<Appointment> Appointments { get; } = new ObservableCollection<Appointment>();

        public DateTimeFormatInfo DateTimeFormat { get; set; } = CultureInfo.CurrentCulture.DateTimeFormat;

        public SchedulerPrintStyle PrintStyle { get; set; }

        public SchedulerView ActiveView => views[(int)type];

        public SchedulerViewType ActiveViewType
        {
            get => type;
            set
            {
                if (value == type) return;
                SchedulerView old = ActiveView;
                type = value;
                ActiveViewChanged?.Invoke(this, new SchedulerViewChangedEventArgs(old, ActiveView));
                Invalidate();
            }
        }

        public SchedulerDayView GetDayView() => (SchedulerDayView)views[0];

        public SchedulerMonthView GetMonthView() => (SchedulerMonthView)views[2];

        // The scheduler is its own element here; the month view has no day-view element.
        public RadScheduler SchedulerElement => this;

        public SchedulerDayViewElement ViewElement => ActiveView is SchedulerDayViewBase ? new SchedulerDayViewElement(this) : null;

        internal int Scroll
        {
            get => scroll;
            set
            {
                int rows = 24 * 60 / (int)((ActiveView as SchedulerDayViewBase)?.RangeFactor ?? ScaleRange.Hour);
                scroll = Math.Max(0, Math.Min(value, rows * RowHeight - Math.Max(0, Height - HeaderHeight)));
                Invalidate();
            }
        }

        public void Print(bool showDialog, RadPrintDocument document)
        {
            if (showDialog)
                using (var dialog = new PrintDialog { Document = document, UseEXDialog = true })
                    if (dialog.ShowDialog() != DialogResult.OK) return;
            document.PrintController = new StandardPrintController();   // not an earlier preview's
            document.Print();
        }

        public void Import(Stream stream, SchedulerICalendarImporter importer) => importer.Import(this, stream);

        public void Export(Stream stream, SchedulerICalendarExporter exporter) => exporter.Export(this, stream);

        // The appointments that take place in [start, end), by start time.
        internal IEnumerable<Appointment> InRange(DateTime start, DateTime end) =>
            Appointments.Where(a => a.Start < end && (a.End > start || a.Start >= start)).OrderBy(a => a.Start);

        internal static string Line(Appointment a) => a.Start.ToString("t") + "-" + a.End.ToString("t") + " " + a.Subject;

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            Scroll -= e.Delta / 120 * 3 * RowHeight;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (ActiveView is SchedulerDayViewBase view) PaintDays(e.Graphics, view);
            else PaintCells(e.Graphics, ActiveView);
        }

        void PaintDays(Graphics g, SchedulerDayViewBase view)
        {
            List<DateTime> days = Enumerable.Range(0, view.Days).Select(i => view.StartDate.AddDays(i))
                .Where(d => ShowWeekend || (d.DayOfWeek != DayOfWeek.Saturday && d.DayOfWeek != DayOfWeek.Sunday)).ToList();
            int minutes = (int)view.RangeFactor;
            float width = (Width - view.RulerWidth) / (float)Math.Max(1, days.Count);
            g.SetClip(new Rectangle(0, HeaderHeight, Width, Height - HeaderHeight));
            for (int row = 0; row < 24 * 60 / minutes; row++)
            {
                int y = HeaderHeight + row * RowHeight - scroll;
                g.DrawLine(Pens.Gainsboro, view.RulerWidth, y, Width, y);
                if (row * minutes % 60 == 0) g.DrawString((row * minutes / 60).ToString("00") + ":00", Font, Brushes.Gray, 2, y + 2);
            }
            for (int i = 0; i < days.Count; i++)
            {
                float x = view.RulerWidth + i * width;
                g.DrawLine(Pens.Gray, x, 0, x, Height);
                foreach (Appointment a in InRange(days[i], days[i].AddDays(1)))
                {
                    float top = Y(a.Start < days[i] ? days[i] : a.Start), bottom = Y(a.End > days[i].AddDays(1) ? days[i].AddDays(1) : a.End);
                    var box = new RectangleF(x + 2, top, width - 4, Math.Max(RowHeight, bottom - top));
                    g.FillRectangle(Brushes.LightSteelBlue, box);
                    g.DrawRectangle(Pens.SteelBlue, box.X, box.Y, box.Width, box.Height);
                    g.DrawString(Line(a), Font, Brushes.Black, box);
                }
                float Y(DateTime t) => HeaderHeight + (float)(t - days[i]).TotalMinutes / minutes * RowHeight - scroll;
            }
            g.ResetClip();
            g.FillRectangle(Brushes.WhiteSmoke, 0, 0, Width, HeaderHeight);
            for (int i = 0; i < days.Count; i++)
                g.DrawString(days[i].ToString("ddd d MMM", DateTimeFormat), Font, Brushes.Black, view.RulerWidth + i * width + 4, 5);
        }

        // Month and Timeline: a cell per day, seven to a row.
        void PaintCells(Graphics g, SchedulerView view)
        {
            float width = Width / 7f, height = (Height - HeaderHeight) / (float)(view.Days / 7);
            for (int i = 0; i < 7; i++)
                g.DrawString(DateTimeFormat.GetAbbreviatedDayName(view.StartDate.AddDays(i).DayOfWeek), Font, Brushes.Black, i * width + 4, 5);
            for (int i = 0; i < view.Days; i++)
            {
                DateTime day = view.StartDate.AddDays(i);
                var cell = new RectangleF(i % 7 * width, HeaderHeight + i / 7 * height, width, height);
                g.DrawRectangle(Pens.Gray, cell.X, cell.Y, cell.Width, cell.Height);
                string text = day.Day + "\n" + string.Join("\n", InRange(day, day.AddDays(1)).Select(Line));
                g.DrawString(text, Font, day.Month == CurrentDate.Month ? Brushes.Black : Brushes.Gray, cell);
            }
        }
    }

    // Moves the scheduler's dates, switches its view type and toggles the weekend days of its day views.
    public class RadSchedulerNavigator : FlowLayoutPanel
    {
        RadScheduler scheduler;
        readonly Label range = new Label { AutoSize = true, Padding = new Padding(8, 6, 8, 0) };
        readonly Button timeline;

        public event EventHandler<StateChangedEventArgs> ShowWeekendStateChanged;

        public RadSchedulerNavigator()
        {
            Add("<", (s, e) => Go(-1));
            Add("Today", (s, e) => { scheduler.CurrentDate = DateTime.Today; Go(0); });
            Add(">", (s, e) => Go(1));
            Controls.Add(range);
            // One button per view type; the last one is Timeline.
            foreach (SchedulerViewType type in Enum.GetValues(typeof(SchedulerViewType)))
                timeline = Add(type.ToString(), (s, e) => scheduler.ActiveViewType = type);
            var weekend = new CheckBox { Text = "Show Weekend", Checked = true, AutoSize = true };
            weekend.CheckedChanged += (s, e) =>
            {
                scheduler.ShowWeekend = weekend.Checked;
                ShowWeekendStateChanged?.Invoke(this, new StateChangedEventArgs(weekend.Checked ? ToggleState.On : ToggleState.Off));
                scheduler.Invalidate();
            };
            Controls.Add(weekend);
        }

        public RadScheduler AssociatedScheduler
        {
            get => scheduler;
            set
            {
                scheduler = value;
                scheduler.ActiveViewChanged += (s, e) => Go(0);
                Go(0);
            }
        }

        public bool TimelineViewButtonVisible { get => timeline.Visible; set => timeline.Visible = value; }

        Button Add(string text, EventHandler click)
        {
            var button = new Button { Text = text, AutoSize = true };
            button.Click += click;
            Controls.Add(button);
            return button;
        }

        void Go(int step)
        {
            SchedulerView view = scheduler.ActiveView;
            scheduler.CurrentDate = view is SchedulerMonthView ? scheduler.CurrentDate.AddMonths(step) : scheduler.CurrentDate.AddDays(step * view.Days);
            range.Text = view.StartDate.ToString("d", scheduler.DateTimeFormat) + " - " + view.EndDate.ToString("d", scheduler.DateTimeFormat);
            scheduler.Invalidate();
        }
    }
}
