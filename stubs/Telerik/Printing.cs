// Stands in for Telerik UI for WinForms: the print document, the five scheduler print styles and
// the print preview dialog. A style draws the appointments of its days on PrintDocument pages.
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;

namespace Telerik.WinControls.UI
{
    // Prints the print style of the scheduler it is associated with.
    public class RadPrintDocument : PrintDocument
    {
        int page;

        public object AssociatedObject { get; set; }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            page = 0;
            base.OnBeginPrint(e);
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            var scheduler = AssociatedObject as RadScheduler;
            // Mono places a printer's text in points whatever the page unit (a preview's text follows
            // the page unit), so a printed page is drawn in points (72 to the inch; the margins are in
            // hundredths of an inch).
            Rectangle area = e.MarginBounds;
            if (!PrintController.IsPreview)
            {
                e.Graphics.PageUnit = GraphicsUnit.Point;
                area = Rectangle.Round(new RectangleF(area.X * .72f, area.Y * .72f, area.Width * .72f, area.Height * .72f));
            }
            e.HasMorePages = scheduler?.PrintStyle?.PrintPage(e.Graphics, area, scheduler, page++) ?? false;
        }
    }

    public class RadPrintPreviewDialog : PrintPreviewDialog
    {
        public RadPrintPreviewDialog()
        {
            Size = new Size(900, 760);
            StartPosition = FormStartPosition.CenterScreen;
        }

        // Mono's preview keeps the print controller of a document's earlier preview; a fresh one
        // lets each preview render the document anew.
        protected override void OnLoad(EventArgs e)
        {
            Document.PrintController = new StandardPrintController();
            base.OnLoad(e);
        }

        public string ThemeName { get; set; }
    }

    // Prints the days from StartDate to EndDate (both included), DaysPerPage to a page, in a grid
    // of Columns columns: each day's cell lists its appointments.
    public abstract class SchedulerPrintStyle
    {
        protected SchedulerPrintStyle(DateTime startDate, DateTime endDate) { StartDate = startDate; EndDate = endDate; }

        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }

        protected virtual int DaysPerPage => 1;
        protected virtual int Columns => 1;

        protected int DayCount => Math.Max(1, (EndDate.Date - StartDate.Date).Days + 1);

        // Draws page number `page` (from 0) in `area`; tells whether another page follows.
        internal virtual bool PrintPage(Graphics g, Rectangle area, RadScheduler scheduler, int page)
        {
            DateTime first = StartDate.Date.AddDays(page * DaysPerPage);
            int days = Math.Min(DaysPerPage, DayCount - page * DaysPerPage), rows = (days + Columns - 1) / Columns;
            Title(g, area, scheduler.Font, first, first.AddDays(days - 1));
            float width = area.Width / (float)Columns, height = (area.Height - 40) / (float)rows;
            for (int i = 0; i < days; i++)
            {
                DateTime day = first.AddDays(i);
                var cell = new RectangleF(area.X + i % Columns * width, area.Y + 40 + i / Columns * height, width, height);
                g.DrawRectangle(Pens.Black, cell.X, cell.Y, cell.Width, cell.Height);
                string text = day.ToString("D") + "\n" + string.Join("\n", scheduler.InRange(day, day.AddDays(1)).Select(RadScheduler.Line));
                g.DrawString(text, scheduler.Font, Brushes.Black, cell);
            }
            return (page + 1) * DaysPerPage < DayCount;
        }

        protected void Title(Graphics g, Rectangle area, Font font, DateTime first, DateTime last)
        {
            string name = GetType().Name.Replace("Scheduler", "").Replace("PrintStyle", "");
            using (var big = new Font(font.FontFamily, 14))
                g.DrawString(name + ": " + first.ToString("d") + " - " + last.ToString("d"), big, Brushes.Black, area.X, area.Y);
        }
    }

    public class SchedulerDailyPrintStyle : SchedulerPrintStyle
    {
        public SchedulerDailyPrintStyle(DateTime startDate, DateTime endDate) : base(startDate, endDate) { }
    }

    public class SchedulerWeeklyPrintStyle : SchedulerPrintStyle
    {
        public SchedulerWeeklyPrintStyle(DateTime startDate, DateTime endDate) : base(startDate, endDate) { }

        protected override int DaysPerPage => 7;
    }

    public class SchedulerWeeklyCalendarPrintStyle : SchedulerPrintStyle
    {
        public SchedulerWeeklyCalendarPrintStyle(DateTime startDate, DateTime endDate) : base(startDate, endDate) { }

        protected override int DaysPerPage => 7;
        protected override int Columns => 7;
    }

    public class SchedulerMonthlyPrintStyle : SchedulerPrintStyle
    {
        public SchedulerMonthlyPrintStyle(DateTime startDate, DateTime endDate) : base(startDate, endDate) { }

        protected override int DaysPerPage => 42;
        protected override int Columns => 7;
    }

    // A list of the range's appointments, one a line, as many pages as it takes.
    public class SchedulerDetailsPrintStyle : SchedulerPrintStyle
    {
        public SchedulerDetailsPrintStyle(DateTime startDate, DateTime endDate) : base(startDate, endDate) { }

        internal override bool PrintPage(Graphics g, Rectangle area, RadScheduler scheduler, int page)
        {
            Title(g, area, scheduler.Font, StartDate.Date, StartDate.Date.AddDays(DayCount - 1));
            float line = scheduler.Font.GetHeight(g) + 2;
            int perPage = Math.Max(1, (int)((area.Height - 40) / line));
            string[] lines = scheduler.InRange(StartDate.Date, StartDate.Date.AddDays(DayCount))
                .Select(a => a.Start.ToString("d") + "  " + RadScheduler.Line(a) + (a.Reminder == null ? "" : "  (reminder " + a.Reminder + " before)")).ToArray();
            for (int i = page * perPage; i < Math.Min(lines.Length, (page + 1) * perPage); i++)
                g.DrawString(lines[i], scheduler.Font, Brushes.Black, area.X, area.Y + 40 + (i - page * perPage) * line);
            return (page + 1) * perPage < lines.Length;
        }
    }
}
