/*
 * Draws a visual mouse pointer in its own topmost, layered Win32 popup window owned by a given
 * control, with an optional caption showing coordinates, pressed button, step number and modifier
 * keys. Initialize registers the window class and creates the window; it must run before Show,
 * Update, Hide or DrawCursor, which rely on owner and the window handle. Update records the latest
 * mouse state and moves the window, while Show and Hide toggle it along with the visible flag.
 * Windows then calls WinProc, whose WM_PAINT path draws through DrawCursor. All state lives in
 * static fields shared by these calls.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using OblaLio.Journal.Properties;
using OblaLio.UserInterface;
using OblaLio.Win32;
using Trace = System.Diagnostics.Trace;

namespace OblaLio.Journal
{
    public class JournalCursor2
    {
        /// <summary>
        /// Pointer bitmap drawn at the window's top-left; DrawCursor skips it when the resource is
        /// null.
        /// </summary>
        private static System.Drawing.Image imageCursorNormal = Resources.JournalCursorNormal;

        private static Control owner;

        /// <summary>
        /// Last event passed to Update; it supplies the button letter in the caption and is null
        /// until the first Update.
        /// </summary>
        private static MouseEventArgs mouseEventArgs = null;

        /// <summary>
        /// Set by Show and cleared by Hide. While it is false, OnPaint draws nothing and Update
        /// leaves the window where it is.
        /// </summary>
        private static bool visible;
        /// <summary>
        /// Screen position of the window's top-left. (-1,-1) marks it unset, in which case Show
        /// centres the pointer on the owner.
        /// </summary>
        private static Point screenCursorPosition = new Point(-1, -1);
        /// <summary>
        /// Coordinates printed in the caption, in the client space of the control that sent the
        /// mouse event.
        /// </summary>
        private static Point localCursorPosition;
        private static UnsafeNativeMethods.WNDCLASSEX cursorClass;
        /// <summary>
        /// Handle of the popup window. WinProc sets it to zero on WM_DESTROY, so the finalizer does
        /// not destroy it twice.
        /// </summary>
        private static IntPtr cursor;

        // Configure cursor
        private static long stepNumber = -1;
        private static readonly int cursorWidth = 96;
        private static readonly int cursorHeight = 64;
        /// <summary>
        /// Area invalidated on each redraw; it matches the 96 by 64 window size.
        /// </summary>
        private static Rectangle cursorRectangle = new Rectangle(0, 0, cursorWidth, cursorHeight);
        /// <summary>
        /// The caption starts 25 pixels below the pointer image's top-left, and the background fill
        /// in DrawCursor starts at the same height.
        /// </summary>
        private static Point textOffset = new Point(0, 25);
        private static readonly bool useNewCursor = true;

        #region Constructor

        private JournalCursor2()
        {
        } // Statics only.
        /// <summary>
        /// The finalizer of this single instance is the only code that destroys the window and
        /// unregisters the class.
        /// </summary>
        private static JournalCursor2 journalCursor2 = new JournalCursor2(); // Necessary to ensure constructor gets called

        ~JournalCursor2()
        {
            // Skipped when WM_DESTROY already cleared the handle; the class is unregistered in
            // either case.
            if (cursor != IntPtr.Zero)
            {
                UnsafeNativeMethods.DestroyWindow(cursor);
            }
            UnsafeNativeMethods.UnregisterClass(cursorClass.className, cursorClass.hInstance);
        }

        #endregion
        
        #region Public Methods

        /// <summary>
        /// Stores the owner, registers the window class with WinProc as its procedure, and creates
        /// the popup owned by the form's handle.
        /// </summary>
        public static void Initialize(Control form)
        {
            owner = form;

            cursorClass = new UnsafeNativeMethods.WNDCLASSEX();
            cursorClass.cbSize = (UInt32)Marshal.SizeOf(typeof(UnsafeNativeMethods.WNDCLASSEX));
            cursorClass.style = 0x0803; // CS_VREDRAW CS_HREDRAW CS_SAVEBITS
            cursorClass.wndProc = WinProc;
            cursorClass.cbClsExtra = 0;
            cursorClass.cbWndExtra = 0;
            cursorClass.hInstance = IntPtr.Zero;
            cursorClass.hIcon = IntPtr.Zero;
            cursorClass.hCursor = IntPtr.Zero;
            // A white background combined with the white colour key set below makes unpainted
            // pixels transparent, so only the image and text show.
            cursorClass.hbrBackground = UnsafeNativeMethods.GetStockObject(UnsafeNativeMethods.WHITE_BRUSH);
            cursorClass.menuName = string.Empty;
            // Fixed class name, reused for CreateWindowEx here and for UnregisterClass in the
            // finalizer.
            cursorClass.className = "C64D4E2A-8DC8-4458-BB83-02CE1F4F1380";
            cursorClass.hIconSm = IntPtr.Zero;
            UnsafeNativeMethods.RegisterClassEx(ref cursorClass);

            // Created hidden at (0,0) with size 96 by 64; Show moves and shows it.
            // WS_EX_TOOLWINDOW keeps it off the taskbar.
            cursor = UnsafeNativeMethods.CreateWindowEx(
                0x00080080, // WS_EX_TOOLWINDOW WS_EX_LAYERED
                cursorClass.className,
                "",
                UnsafeNativeMethods.WS_POPUP,
                0,
                0,
                cursorWidth,
                cursorHeight,
                owner.Handle,
                IntPtr.Zero,
                cursorClass.hInstance,
                IntPtr.Zero);

            // 0x00FFFFFF is white in COLORREF form, so pixels of exactly that colour become
            // see-through. The alpha of 0 is ignored because only LWA_COLORKEY is set.
            UnsafeNativeMethods.SetLayeredWindowAttributes(cursor, 0x00FFFFFF, 0x00, UnsafeNativeMethods.LWA_COLORKEY);
        }

        public static bool UseNewCursor
        {
            get
            {
                return useNewCursor;
            }
        }
        
        /// <summary>
        /// Draws into any Graphics at origin; OnPaint passes Point.Empty and asks for the
        /// background fill. An origin with X of -1 means the stored screen position should be used,
        /// converted to the owner's client coordinates.
        /// </summary>
        public static void DrawCursor(System.Drawing.Graphics graphics, Point origin, bool drawBackground)
        {
            if (origin.X == -1)
            {
                origin = owner.PointToClient(screenCursorPosition);
            }
           
            if (drawBackground)
            {
                // The fill covers the caption area out to the window's right and bottom edges. For
                // origin (0,0) the width is 96 - 0 = 96 and the height is 64 - (0 + 25) = 39,
                // starting at y 25. Because it is white, the colour key, text from the previous
                // paint is erased to transparent.
                int w = cursorWidth - origin.X;
                int h = cursorHeight - (origin.Y + textOffset.Y);

                graphics.FillRectangle(System.Drawing.Brushes.White, origin.X, origin.Y + textOffset.Y, w, h);
            }
            if (imageCursorNormal != null)
            {
                graphics.DrawImage(imageCursorNormal, origin.X, origin.Y);
            }

            // The caption is drawn only when the JournalShowCursorInfo option is on.
            if (Options.Default.JournalShowCursorInfo)
            {
                using (System.Drawing.Font f = new System.Drawing.Font("Arial", 9.0f))
                {
                    Point offsetPoint = new Point(origin.X + textOffset.X, origin.Y + textOffset.Y);

                    string text = String.Format("X: {0}, Y :{1}", localCursorPosition.X, localCursorPosition.Y);
                    string mouseValue = String.Empty;

                    if (mouseEventArgs != null)
                    {
                        // Buttons are compared with ==, so a combined value such as Left and Right
                        // pressed together matches no case and adds no letter.
                        if (mouseEventArgs.Button == MouseButtons.Left)
                        {
                            mouseValue += "L";
                        }
                        if (mouseEventArgs.Button ==  MouseButtons.Middle)
                        {
                            mouseValue += "M";
                        }
                        if (mouseEventArgs.Button == MouseButtons.Right)
                        {
                            mouseValue += "R";
                        }
                    }

                    if (mouseValue.Length > 0)
                    {
                        text += " (" + mouseValue + ")";
                    }

                    if (stepNumber >= 0)
                    {
                        text += "\r\nStep: " + stepNumber;
                    }

                    text += "\r\n";
                    // Example with step 12, the left button and Ctrl held: "X: 40, Y :30 (L)",
                    // "Step: 12", "(Ctrl)" on three lines. Modifier state is read live at paint
                    // time, not taken from the stored event.
                    if (ModifierKeyHelper.IsPressed(Keys.Control))
                    {
                        text += "(Ctrl)";
                    }
                    if (ModifierKeyHelper.IsPressed(Keys.Alt))
                    {
                        text += "(Alt)";
                    }
                    if (ModifierKeyHelper.IsPressed(Keys.Shift))
                    {
                        text += "(Shift)";
                    }

                    // Single-bit text has no antialiased edge pixels, so every text pixel is
                    // either pure black or left untouched.
                    graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit;
                    graphics.DrawString(text, f, System.Drawing.Brushes.Black, offsetPoint);
                }
            }
        }

        private static int OnPaint(IntPtr hWnd, UInt32 uMsg, IntPtr wParam, IntPtr lParam)
        {
            try
            {
                UnsafeNativeMethods.PAINTSTRUCT ps = new UnsafeNativeMethods.PAINTSTRUCT();

                IntPtr hdc;
                // A non-zero wParam is used as a ready device context, the convention for a
                // WM_PAINT sent with an HDC. Only otherwise are BeginPaint and EndPaint paired
                // around the drawing.
                if (wParam == IntPtr.Zero)
                {
                    hdc = UnsafeNativeMethods.BeginPaint(hWnd, ref ps);
                }
                else
                {
                    hdc = wParam;
                }

                if (visible)
                {
                    using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromHdc(hdc))
                    {
                        DrawCursor(graphics, Point.Empty, true);
                    }
                }

                if (wParam == IntPtr.Zero)
                {
                    UnsafeNativeMethods.EndPaint(hWnd, ref ps);
                }
            }
            catch (Exception ex)
            {
                // Errors are written to Trace, and the message still counts as handled.
                Trace.WriteLine(ex.Message);
            }
            // Returning 0 tells WinProc the message was handled, so DefWindowProc is not called
            // for WM_PAINT.
            return 0;
        }

        private static int WinProc(IntPtr hWnd, UInt32 uMsg, IntPtr wParam, IntPtr lParam)
        {
            // -1 means unhandled and sends the message on to DefWindowProc; any value of 0 or more
            // is returned directly.
            int processed = -1;
            switch (uMsg)
            {
                case (UnsafeNativeMethods.WM_DESTROY):
                    // Clearing the handle lets the finalizer skip DestroyWindow for a window that
                    // is already gone.
                    cursor = IntPtr.Zero;
                    break;

                case (UnsafeNativeMethods.WM_PAINT):
                    processed = OnPaint(hWnd, uMsg, wParam, lParam);
                    break;

                default:
                    break;
            }

            if (processed >= 0)
            {
                return processed;
            }
            return UnsafeNativeMethods.DefWindowProc(hWnd, uMsg, wParam, lParam);
        }

        public static void Show(Point? screenPoint = null)
        {
            if (screenPoint != null)
            {
                // An explicit point moves the window but leaves localCursorPosition, and so the
                // caption coordinates, unchanged.
                screenCursorPosition = (Point)screenPoint;
            }
            else if (screenCursorPosition.X == -1)
            {
                // Center the cursor if the position was not initialized
                localCursorPosition = new Point(owner.Width / 2, owner.Height / 2);
                // Example: an 800 by 600 owner with no earlier position gives local (400,300),
                // which is converted to screen coordinates for the window's top-left.
                screenCursorPosition = owner.PointToScreen(localCursorPosition);
            }

            // Makes the window topmost and visible without taking focus, and keeps its size.
            UnsafeNativeMethods.SetWindowPos(
                cursor,
                UnsafeNativeMethods.HWND_TOPMOST,
                screenCursorPosition.X,
                screenCursorPosition.Y,
                0,
                0,
                UnsafeNativeMethods.SWP_SHOWWINDOW | UnsafeNativeMethods.SWP_NOSIZE | UnsafeNativeMethods.SWP_NOACTIVATE);

            // RDW_UPDATENOW makes the repaint happen before the call returns.
            UnsafeNativeMethods.RedrawWindow(cursor, ref cursorRectangle, IntPtr.Zero,
                UnsafeNativeMethods.RDW_INVALIDATE | UnsafeNativeMethods.RDW_UPDATENOW);

            visible = true;
        }

        public static void Update(Control control, System.Windows.Forms.MouseEventArgs aMouseEventArgs, Point? screenPoint = null)
        {
            // Takes the step number from JournalManager's current replaying step.
            Update(control, aMouseEventArgs, JournalManager.Instance.JournalReplayingStepNumber, screenPoint);
        }
        public static void Update(Control control, System.Windows.Forms.MouseEventArgs aMouseEventArgs, long aStepNumber, Point? screenPoint = null)
        {
            stepNumber = aStepNumber;
            mouseEventArgs = aMouseEventArgs;
            // Caption coordinates come from the event, in the sending control's client space. The
            // window position is the same point in screen space unless screenPoint overrides it.
            localCursorPosition = mouseEventArgs.Location;

            if (screenPoint != null)
            {
                screenCursorPosition = (Point)screenPoint;
            }
            else
            {
                screenCursorPosition = control.PointToScreen(mouseEventArgs.Location);
            }

            // While the window is hidden, only the stored state changes, and the next Show without
            // a point uses the stored screen position.
            if (visible)
            {
                // SWP_NOZORDER keeps the current z-order instead of asserting topmost again on
                // each move.
                UnsafeNativeMethods.SetWindowPos(
                    cursor,
                    UnsafeNativeMethods.HWND_TOPMOST,
                    screenCursorPosition.X,
                    screenCursorPosition.Y,
                    0,
                    0,
                    UnsafeNativeMethods.SWP_NOSIZE | UnsafeNativeMethods.SWP_NOZORDER | UnsafeNativeMethods.SWP_NOACTIVATE);

                UnsafeNativeMethods.RedrawWindow(cursor, ref cursorRectangle, IntPtr.Zero,
                    UnsafeNativeMethods.RDW_INVALIDATE | UnsafeNativeMethods.RDW_UPDATENOW);
            }
        }

        public static void Hide()
        {
            UnsafeNativeMethods.SetWindowPos(
                cursor,
                UnsafeNativeMethods.HWND_TOPMOST,
                0,
                0,
                0,
                0,
                UnsafeNativeMethods.SWP_HIDEWINDOW | UnsafeNativeMethods.SWP_NOSIZE | UnsafeNativeMethods.SWP_NOMOVE | UnsafeNativeMethods.SWP_NOACTIVATE);

            // Resetting to (-1,-1) makes the next Show without a point centre the pointer on the
            // owner.
            screenCursorPosition = new Point(-1, -1);
            visible = false;
        }

        public static bool IsVisible
        {
            get
            {
                return visible;
            }
        }
        #endregion Public Methods

    }
}
