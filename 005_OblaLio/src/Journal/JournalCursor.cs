using OblaLio.Win32;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using OblaLio.Journal.Properties;

namespace OblaLio.Journal
{
    public class JournalCursor : Form 
    {
        MouseEventArgs mouseEventArgs;
        /// <summary>
        /// Created by Instance on first access and owned by the application's main form.
        /// </summary>
        static JournalCursor journalCursor;

        /// <summary>
        /// Only Update reads this flag, so moves are ignored while the pointer is hidden.
        /// </summary>
        static bool visible;

        IContainer components;

        public static JournalCursor Instance
        {
            get
            {
                if ( journalCursor == null )
                {
                    journalCursor = new JournalCursor( ApplicationHelper.Instance.MainForm );
                }
                return journalCursor;
            }
        }

        public static void Show( Control control )
        {
            // For a 200x100 control this gives (100,50), which is then converted to screen
            // coordinates.
            Point location = new Point( control.Width / 2, control.Height / 2 );

            location = control.PointToScreen( location );
            Instance.Location = location;
            Instance.ShowCursor();

            visible = true;
        }

        public static void Update( Control control, MouseEventArgs mouseEventArgs )
        {
            if ( !visible ) return;

            Point location = control.PointToScreen( mouseEventArgs.Location );
            Instance.Location = location;
            // Stored so that the repaint triggered by Invalidate picks the bitmap for this event's
            // button.
            Instance.mouseEventArgs = mouseEventArgs;

            Instance.Invalidate();
        }

        public static void Hide( )
        {
            // The form is only hidden, not closed, so the next Show reuses the same instance.
            Instance.Visible = false;

            visible = false;
        }

        public JournalCursor( Form owner )
        {
            Argument.IsNotNull( "owner", owner );
            InitializeComponent();

            Owner = owner;
            // With opaque painting done entirely in OnPaint, the background is not erased before
            // the bitmap is drawn.
            this.SetStyle( ControlStyles.UserPaint, true );
            this.SetStyle( ControlStyles.AllPaintingInWmPaint, true );
            this.SetStyle( ControlStyles.Opaque, true );
            this.SetStyle( ControlStyles.DoubleBuffer, false );
            this.SetStyle( ControlStyles.SupportsTransparentBackColor, false );

            // The outline of an arrow whose tip is near the window's top-left corner. The last
            // point repeats the first.
            var pointsArray = new Point[]
            {
               new Point(1,0),
               new Point(12,11),
               new Point(12,12),
               new Point(5,12),
               new Point(1,16),
               new Point(1,0)
            };

            GraphicsPath gp = new GraphicsPath();
            gp.StartFigure( );
            gp.AddPolygon( pointsArray );
            gp.CloseFigure( );

            // Only the part of the 64x64 client area inside the polygon remains part of the
            // window.
            Region = new Region( gp );
        }

        Bitmap CursorBitmap
        {
            get
            {
                // This is null until the first Update, so the normal image is used at first.
                if ( mouseEventArgs != null && mouseEventArgs.Button == MouseButtons.Left )
                {
                    return Resources.PlayBackCursorLeftButton;
                }
                else
                {
                    return Resources.PlayBackCursorNormal;
                }
            }
        }

        public void ShowCursor()
        {
            // Shows the window above others without taking focus from the replayed application;
            // the zero size is ignored.
            UnsafeNativeMethods.SetWindowPos( Handle, UnsafeNativeMethods.HWND_TOPMOST, Location.X, Location.Y, 0, 0,
                UnsafeNativeMethods.SWP_NOSIZE | UnsafeNativeMethods.SWP_NOACTIVATE | UnsafeNativeMethods.SWP_SHOWWINDOW );
        }

        protected override void OnPaint( PaintEventArgs e )
        {
            e.Graphics.DrawImage( CursorBitmap, new Point( 0, 0 ) );
        }

        protected override void Dispose( bool disposing )
        {
            if ( disposing && (components != null) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // JournalCursor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF( 6F, 13F );
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size( 64, 64 );
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "JournalCursor";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds;
            this.Text = "JournalCursor";
            this.ResumeLayout( false );

        }
    }
}
