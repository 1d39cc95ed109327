/*
 * Two WinForms controls that close the popup form they sit on when the user clicks outside them.
 * Each overrides WndProc to watch left-button-down messages, reads the client coordinates from
 * LParam and, if the point lies outside its ClientRectangle, closes its parent form: the combo box
 * closes it with Cancel, the text box with OK. Both call SetCapture on their own handle again when
 * the mouse leaves, and the combo box also does so after its dropdown closes. Holding capture
 * sends mouse messages from outside the control to this window, which is how the outside click is
 * seen at all.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.AdvTree;
using DevComponents.Editors;
using DevComponents.DotNetBar.Controls;

namespace OblaLio
{
    internal class PowerSelectionComboBox : ComboBoxEx
    {
        private const int WM_LBUTTONDOWN = 0x0201;
        private const int WM_MOUSELEAVE = 0x02A3;

        public PowerSelectionComboBox()
        {
            // In minimal mode the text colour is forced to black.
            if (MinimalHelper.Instance.IsMinimalSr) {
                this.ForeColor = Color.Black;
            }
        }

        protected override void OnDropDownClosed(EventArgs e)
        {
            base.OnDropDownClosed(e);

            // Grab the input back from the native dropdown.
            Win32.UnsafeNativeMethods.SetCapture(this.Handle);
        }

        protected override void WndProc(ref Message m)
        {
            // Mouse down outside the combobox cancels the form.

            switch (m.Msg)
            {
                case WM_LBUTTONDOWN:
                    // LParam holds the client x in its low word and y in its high word as signed
                    // 16-bit values, so a click 10 pixels left of the control gives x = -10 and
                    // fails the Contains test.
                    short x = Win32.UnsafeNativeMethods.LoWord((uint)m.LParam.ToInt64());
                    short y = Win32.UnsafeNativeMethods.HiWord((uint)m.LParam.ToInt64());

                    Point pos = new Point(x, y);
                    if (!this.ClientRectangle.Contains(pos))
                    {
                        // Only EnumHyperlinkForm and ObjectHyperlinkForm parents are closed; with
                        // any other parent the outside click is still swallowed by the return
                        // below.
                        EnumHyperlinkForm hForm = this.Parent as EnumHyperlinkForm;
                        if (hForm != null)
                        {
                            hForm.Close(PowerSelectionFormResult.Cancel);
                        }

                        ObjectHyperlinkForm oForm = this.Parent as ObjectHyperlinkForm;
                        if (oForm != null)
                        {
                            oForm.Close(PowerSelectionFormResult.Cancel);
                        }

                        // Returning skips base.WndProc, so the outside click goes no further in
                        // the control.
                        return;
                    }
                    break;

                case WM_MOUSELEAVE:
                    // Grab the input back from the native dropdown.
                    Win32.UnsafeNativeMethods.SetCapture(this.Handle);
                    break;

                default:
                    break;
            }

            base.WndProc(ref m);
        }
    }

    internal class HyperlinkTextBox : TextBox
    {
        private const int WM_LBUTTONDOWN = 0x0201;
        private const int WM_MOUSELEAVE = 0x02A3;

        public override bool PreProcessMessage(ref Message msg)
        {
            return base.PreProcessMessage(ref msg);
        }

        protected override void WndProc(ref Message m)
        {
            // Mouse down outside the text box signals the form is done

            switch (m.Msg)
            {
                case WM_LBUTTONDOWN:
                    short x = Win32.UnsafeNativeMethods.LoWord((uint)m.LParam.ToInt64());
                    short y = Win32.UnsafeNativeMethods.HiWord((uint)m.LParam.ToInt64());

                    Point pos = new Point(x, y);
                    // Unlike the combo box, the form is closed with OK and the message still
                    // reaches base.WndProc afterwards.
                    if (!this.ClientRectangle.Contains(pos))
                    {
                        HyperlinkForm form = this.Parent as HyperlinkForm;
                        form.Close(PowerSelectionFormResult.OK);
                    }
                    break;

                case WM_MOUSELEAVE:
                    // Grab the input back from the native dropdown.
                    Win32.UnsafeNativeMethods.SetCapture(this.Handle);
                    break;

                default:
                    break;
            }

            base.WndProc(ref m);
        }
    }
}
