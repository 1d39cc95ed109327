// Stands in for Telerik UI for WinForms: the reminders. Once started, a reminder raises
// RemindObjectShown once for each object whose reminder time falls in its interval, at once and
// then every second (objects added later are found too).
using System;
using System.Collections.Generic;
using System.ComponentModel;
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

        public event EventHandler<RadRemindObjectArgs> RemindObjectShown;
        public event EventHandler<RadOpenItemArgs> ItemOpened;

        public RadReminder(IContainer container)
        {
            container.Add(this);
            timer.Tick += (s, e) => Remind();
        }

        // Reminder times from StartReminderInterval up to (not including) EndReminderInterval are due.
        public DateTime StartReminderInterval { get; set; }
        public DateTime EndReminderInterval { get; set; }

        protected virtual IEnumerable<IRemindObject> RemindObjects => Enumerable.Empty<IRemindObject>();

        public void StartReminder()
        {
            timer.Start();
            Remind();
        }

        // The library's own alarm window opens items this way; the stand-in has no such window.
        public void OpenItem(IRemindObject item) => ItemOpened?.Invoke(this, new RadOpenItemArgs(item));

        protected override void Dispose(bool disposing)
        {
            if (disposing) timer.Dispose();
            base.Dispose(disposing);
        }

        void Remind()
        {
            foreach (IRemindObject item in RemindObjects.ToList())
            {
                DateTime? due = item.Start - item.Reminder;
                if (due >= StartReminderInterval && due < EndReminderInterval && shown.Add(item))
                    RemindObjectShown?.Invoke(this, new RadRemindObjectArgs(item));
            }
        }
    }

    public class RadSchedulerReminder : RadReminder
    {
        public RadSchedulerReminder(IContainer container) : base(container) { }

        public RadScheduler AssociatedScheduler { get; set; }

        protected override IEnumerable<IRemindObject> RemindObjects => AssociatedScheduler?.Appointments ?? base.RemindObjects;
    }
}
