// Stand-in for the MetroFramework UI library (MetroForm, MetroTile, MetroMessageBox): plain
// Windows Forms with only the members 002_Timetable calls.
using System.Drawing;
using System.Windows.Forms;

namespace MetroFramework
{
    public enum MetroColorStyle { Blue, Lime }

    public enum MetroTileTextSize { Small, Medium, Tall }

    public static class MetroMessageBox
    {
        /// <summary>
        /// This delegates to the standard Windows Forms MessageBox, so MetroFramework's own styled
        /// message box is not shown.
        /// </summary>
        public static DialogResult Show(IWin32Window owner, string message, string title, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(owner, message, title, buttons, icon);
        }
    }
}

namespace MetroFramework.Forms
{
    public class MetroForm : Form { }
}

namespace MetroFramework.Controls
{
    // A flat coloured tile that is clicked like a button.
    public class MetroTile : Button
    {
        MetroColorStyle style;
        MetroTileTextSize size;

        public MetroTile()
        {
            FlatStyle = FlatStyle.Flat;
            FlatAppearance.BorderSize = 0;
            ForeColor = Color.White;
            Style = MetroColorStyle.Blue;
        }

        public Control ActiveControl { get; set; }

        public bool UseSelectable { get; set; }

        public MetroColorStyle Style
        {
            get { return style; }
            set { style = value; BackColor = value == MetroColorStyle.Lime ? Color.FromArgb(142, 188, 0) : Color.FromArgb(0, 174, 219); }
        }

        public MetroTileTextSize TileTextFontSize
        {
            get { return size; }
            set { size = value; Font = new Font(FontFamily.GenericSansSerif, value == MetroTileTextSize.Tall ? 14f : value == MetroTileTextSize.Medium ? 11f : 9f); }
        }
    }
}
