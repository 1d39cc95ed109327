// Stand-in for Oli.Controls.DragDropListBox: a ListBox whose items are dragged to another such
// list (where AllowDrop is set); the item then moves from the list it left to the one it landed on.
using System.Windows.Forms;

namespace Oli.Controls
{
    public class DragDropListBox : ListBox
    {
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            int index = IndexFromPoint(e.Location);
            if (e.Button == MouseButtons.Left && index >= 0)
                DoDragDrop(this, DragDropEffects.Move);
        }

        protected override void OnDragOver(DragEventArgs e)
        {
            base.OnDragOver(e);
            var source = e.Data.GetData(typeof(DragDropListBox)) as DragDropListBox;
            e.Effect = source != null && source != this && source.SelectedItem != null ? DragDropEffects.Move : DragDropEffects.None;
        }

        protected override void OnDragDrop(DragEventArgs e)
        {
            base.OnDragDrop(e);
            var source = e.Data.GetData(typeof(DragDropListBox)) as DragDropListBox;
            if (source == null || source == this || source.SelectedItem == null)
                return;
            object item = source.SelectedItem;
            source.Items.Remove(item);
            Items.Add(item);
        }
    }
}
