// Stands in for Telerik UI for WinForms: the scheduler's edit-appointment and print-settings
// dialogs, as plain Windows Forms dialogs.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Telerik.WinControls.UI.Scheduler.Dialogs
{
    static class DialogLayout
    {
        // Lays out the fields top-down with OK and Cancel below them.
        internal static void Build(Form form, string title, params Control[] fields)
        {
            var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false, Padding = new Padding(10) };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            panel.Controls.AddRange(fields);
            panel.Controls.AddRange(new Control[] { ok, cancel });
            form.Controls.Add(panel);
            form.Text = title;
            form.AcceptButton = ok;
            form.CancelButton = cancel;
            form.FormBorderStyle = FormBorderStyle.FixedDialog;
            form.StartPosition = FormStartPosition.CenterScreen;
            form.ClientSize = new Size(260, 80 + 27 * fields.Length);
        }

        internal static DateTimePicker Picker(DateTime value) =>
            new DateTimePicker { Format = DateTimePickerFormat.Custom, CustomFormat = "yyyy-MM-dd HH:mm", Width = 200, Value = value };
    }

    // Shows an appointment's subject, start, end and reminder (minutes before the start, empty for
    // none); OK writes them back.
    public class EditAppointmentDialog : RadForm
    {
        readonly IEvent appointment;
        readonly RadScheduler scheduler;
        readonly TextBox subject = new TextBox { Width = 230 }, reminder = new TextBox { Width = 80 };
        readonly DateTimePicker start, end;

        public EditAppointmentDialog(IEvent appointment, RadScheduler scheduler)
        {
            this.appointment = appointment;
            this.scheduler = scheduler;
            subject.Text = appointment.Subject;
            reminder.Text = appointment.Reminder?.TotalMinutes.ToString();
            start = DialogLayout.Picker(appointment.Start);
            end = DialogLayout.Picker(appointment.End);
            DialogLayout.Build(this, "Appointment - " + appointment.Subject, new Label { Text = "Subject" }, subject,
                new Label { Text = "Start" }, start, new Label { Text = "End" }, end, new Label { Text = "Reminder (minutes)", AutoSize = true }, reminder);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            if (DialogResult == DialogResult.OK)
            {
                appointment.Subject = subject.Text;
                appointment.Start = start.Value;
                appointment.End = end.Value;
                // Text that does not parse as a number clears the reminder. Telerik's own dialog
                // picks the reminder from a drop-down list.
                appointment.Reminder = double.TryParse(reminder.Text, out double minutes) ? TimeSpan.FromMinutes(minutes) : (TimeSpan?)null;
                scheduler.Invalidate();
            }
            base.OnFormClosed(e);
        }
    }

    // Chooses the print style of the document's scheduler and its dates; OK sets it.
    public class SchedulerPrintSettingsDialog : RadForm
    {
        static readonly Type[] Styles = { typeof(SchedulerDailyPrintStyle), typeof(SchedulerWeeklyPrintStyle),
            typeof(SchedulerWeeklyCalendarPrintStyle), typeof(SchedulerMonthlyPrintStyle), typeof(SchedulerDetailsPrintStyle) };
        readonly ComboBox style = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 200 };
        readonly DateTimePicker start = DialogLayout.Picker(DateTime.Today), end = DialogLayout.Picker(DateTime.Today);

        /// <summary>
        /// Only the print style and the date range are offered here. Telerik's own print settings
        /// dialog also has pages for format and paper settings.
        /// </summary>
        public SchedulerPrintSettingsDialog()
        {
            foreach (Type type in Styles) style.Items.Add(type.Name.Replace("Scheduler", "").Replace("PrintStyle", ""));
            style.SelectedIndex = 0;
            DialogLayout.Build(this, "Print Settings", new Label { Text = "Print style" }, style, new Label { Text = "Start" }, start, new Label { Text = "End" }, end);
        }

        public RadPrintDocument PrintDocument { get; set; }

        RadScheduler Scheduler => (RadScheduler)PrintDocument.AssociatedObject;

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            SchedulerPrintStyle current = Scheduler.PrintStyle;
            if (current == null) return;
            style.SelectedIndex = Array.IndexOf(Styles, current.GetType());
            start.Value = current.StartDate;
            end.Value = current.EndDate;
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            if (DialogResult == DialogResult.OK)
                Scheduler.PrintStyle = (SchedulerPrintStyle)Activator.CreateInstance(Styles[style.SelectedIndex], start.Value, end.Value);
            base.OnFormClosed(e);
        }
    }
}
