// Stands in for Telerik UI for WinForms: the forms, ribbon, backstage, buttons, labels, radio
// buttons, desktop alert and themes, as plain Windows Forms controls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Telerik.WinControls.Enumerations
{
    public enum ToggleState { Off, On, Indeterminate }
}

namespace Telerik.WinControls.Themes
{
    // Themes are not drawn: a theme component only names itself in the designer.
    public class Office2013LightTheme : Component { }
}

namespace Telerik.WinControls
{
    public static class ThemeResolutionService
    {
        // Themes are not drawn: applying one records its name on the form.
        public static void ApplyThemeToControlTree(Control control, string themeName)
        {
            if (control is UI.RadForm form) form.ThemeName = themeName;
        }
    }
}

namespace Telerik.WinControls.UI
{
    using Telerik.WinControls.Enumerations;

    public class RadForm : Form
    {
        public string ThemeName { get; set; }
    }

    public class RadRibbonForm : RadForm { }

    public class RadButton : Button { }

    public class RadLabel : Label
    {
        public RadLabel() { AutoSize = true; }
    }

    // A ribbon button; here a plain button (also used on desktop alerts).
    public class RadButtonElement : Button
    {
        public RadButtonElement() { AutoSize = true; }
    }

    // The ribbon is a tab control: its first tab, "File", shows the backstage view over the form.
    public class RadRibbonBar : TabControl
    {
        RadRibbonBarBackstageView backstage;

        public RadRibbonBarBackstageView BackstageControl
        {
            get => backstage;
            set
            {
                backstage = value;
                TabPages.Insert(0, new TabPage("File"));
                SelectedIndex = TabCount - 1;
            }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (backstage?.Parent == null) return;
            backstage.Visible = SelectedIndex == 0;
            backstage.Bounds = new Rectangle(0, Bottom, Parent.ClientSize.Width, Parent.ClientSize.Height - Bottom);
            backstage.BringToFront();
        }
    }

    public class RibbonTab : TabPage { }

    public class RadRibbonBarGroup : GroupBox { }

    public class RadRibbonBarButtonGroup : FlowLayoutPanel { }

    // The backstage view: its tab items in a strip on the left, the selected item's page beside them.
    public class RadRibbonBarBackstageView : Panel
    {
        readonly FlowLayoutPanel strip = new FlowLayoutPanel { Dock = DockStyle.Left, Width = 140, FlowDirection = FlowDirection.TopDown, BackColor = Color.SteelBlue };
        BackstageTabItem selected;

        public RadRibbonBarBackstageView()
        {
            Visible = false;
            Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            BackColor = Color.White;
            Controls.Add(strip);
        }

        public ControlCollection Items => strip.Controls;

        public BackstageTabItem SelectedItem
        {
            get => selected;
            set
            {
                selected = value;
                foreach (BackstageTabItem item in Items) item.Page.Visible = item == value;
                value.Page.BringToFront();
            }
        }
    }

    public class BackstageTabItem : Button
    {
        public BackstageTabItem() { Width = 130; BackColor = Color.White; }

        public BackstageViewPage Page { get; set; }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            ((RadRibbonBarBackstageView)Parent.Parent).SelectedItem = this;
        }
    }

    public class BackstageViewPage : Panel
    {
        public BackstageViewPage() { Dock = DockStyle.Fill; }
    }

    public class StateChangedEventArgs : EventArgs
    {
        public StateChangedEventArgs(ToggleState toggleState) { ToggleState = toggleState; }

        public ToggleState ToggleState { get; }
    }

    // A radio button whose toggle state, check state and IsChecked are its Checked.
    public class RadRadioButton : RadioButton
    {
        public event EventHandler<StateChangedEventArgs> ToggleStateChanged;

        public RadRadioButton() { AutoSize = true; }

        public ToggleState ToggleState
        {
            get => Checked ? ToggleState.On : ToggleState.Off;
            set => Checked = value == ToggleState.On;
        }

        public CheckState CheckState
        {
            get => Checked ? CheckState.Checked : CheckState.Unchecked;
            set => Checked = value == CheckState.Checked;
        }

        public bool IsChecked { get => Checked; set => Checked = value; }

        protected override void OnCheckedChanged(EventArgs e)
        {
            base.OnCheckedChanged(e);
            ToggleStateChanged?.Invoke(this, new StateChangedEventArgs(ToggleState));
        }
    }

    public class RadPopupClosedEventArgs : EventArgs { }

    // A small window at the bottom right of the screen (stacked upwards) with a caption, a text and buttons.
    public class RadDesktopAlert : Form
    {
        readonly Label content = new Label { Dock = DockStyle.Fill, Padding = new Padding(6) };
        readonly FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36 };

        public event EventHandler<RadPopupClosedEventArgs> AlertClosed;

        public RadDesktopAlert()
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.Manual;
            ShowInTaskbar = false;
            TopMost = true;
            Size = new Size(300, 130);
            Controls.Add(content);
            Controls.Add(buttons);
        }

        public string CaptionText { get => Text; set => Text = value; }

        public string ContentText { get => content.Text; set => content.Text = value; }

        public Control.ControlCollection ButtonItems => buttons.Controls;

        protected override void OnLoad(EventArgs e)
        {
            Rectangle area = Screen.PrimaryScreen.WorkingArea;
            Location = new Point(area.Right - Width, area.Bottom - Height * (1 + Application.OpenForms.OfType<RadDesktopAlert>().Count(f => f != this)));
            base.OnLoad(e);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
            AlertClosed?.Invoke(this, new RadPopupClosedEventArgs());
        }
    }
}
