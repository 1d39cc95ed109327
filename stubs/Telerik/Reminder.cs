// Stands in for Telerik UI for WinForms: the reminders and their alarm window. Once started, a
// reminder checks every second for the objects that start in its interval (objects added later
// are found too): once the clock reaches an object's start less its reminder, it raises
// RemindObjectShown for it, once, and lists it in the alarm window.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Telerik.WinControls.UI
{
    public class RadRemindObjectArgs : EventArgs
    {
        public RadRemindObjectArgs(IRemindObject remindObject) { RemindObject = remindObject; }

        public IRemindObject RemindObject { get; }
    }

    public class RadOpenItemArgs : RadRemindObjectArgs
    {
        public RadOpenItemArgs(IRemindObject remindObject) : base(remindObject) { }
    }

    public class RadReminder : Component
    {
        readonly Timer timer = new Timer { Interval = 1000 };
        readonly HashSet<IRemindObject> shown = new HashSet<IRemindObject>();
        AlarmForm alarm;

        public event EventHandler<RadRemindObjectArgs> RemindObjectShown;
        public event EventHandler<RadOpenItemArgs> ItemOpened;

        public RadReminder(IContainer container)
        {
            container.Add(this);
            timer.Tick += (s, e) => Remind();
        }

        // Objects that start from StartReminderInterval up to (not including) EndReminderInterval are reminded of.
        public DateTime StartReminderInterval { get; set; }
        public DateTime EndReminderInterval { get; set; }

        protected virtual IEnumerable<IRemindObject> RemindObjects => Enumerable.Empty<IRemindObject>();

        public void StartReminder()
        {
            timer.Start();
            Remind();
        }

        // The alarm window's Open Item opens the selected item this way.
        public void OpenItem(IRemindObject item) => ItemOpened?.Invoke(this, new RadOpenItemArgs(item));

        protected override void Dispose(bool disposing)
        {
            if (disposing) { timer.Dispose(); alarm?.Dispose(); }
            base.Dispose(disposing);
        }

        void Remind()
        {
            foreach (IRemindObject item in RemindObjects.ToList())
            {
                DateTime? due = item.Start - item.Reminder;   // null for an item with no reminder
                if (due == null || DateTime.Now < due || item.Start < StartReminderInterval || item.Start >= EndReminderInterval || !shown.Add(item))
                    continue;
                RemindObjectShown?.Invoke(this, new RadRemindObjectArgs(item));
                if (alarm == null || alarm.IsDisposed)
                {
                    alarm = new AlarmForm(this);
                    alarm.Show();
                }
                alarm.Add(item);
            }
        }
    }

    // Lists the items that fell due (subject, start); Open Item opens the selected one.
    public class AlarmForm : Form
    {
        readonly ListView items = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, MultiSelect = false, HideSelection = false };

        public AlarmForm(RadReminder reminder)
        {
            var open = new Button { Text = "Open Item", Dock = DockStyle.Bottom };
            open.Click += (s, e) => { if (items.SelectedItems.Count > 0) reminder.OpenItem((IRemindObject)items.SelectedItems[0].Tag); };
            items.Columns.Add("Subject", 180);
            items.Columns.Add("Start", 140);
            Controls.Add(items);
            Controls.Add(open);
            Text = "Reminders";
            Size = new Size(360, 240);
            StartPosition = FormStartPosition.CenterScreen;
        }

        internal void Add(IRemindObject item)
        {
            var row = new ListViewItem(new[] { item.Subject, item.Start.ToString("g") }) { Tag = item };
            items.Items.Add(row);
            if (items.SelectedItems.Count == 0) row.Selected = true;
        }
    }

    public class RadSchedulerReminder : RadReminder
    {
        public RadSchedulerReminder(IContainer container) : base(container) { }

        public RadScheduler AssociatedScheduler { get; set; }

        protected override IEnumerable<IRemindObject> RemindObjects => AssociatedScheduler?.Appointments ?? base.RemindObjects;
    }
}
