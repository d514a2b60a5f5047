// Stand-in for a DockPanelSuite theme (outside code that can't be had): what is shown while a
// window is dragged. The pane indicator is a cross of five squares (dock left, right, top, bottom
// of the pane under the mouse, or join it as a tab); a panel indicator is one square at an edge
// of the panel; the outline is a translucent window over the place the window would take.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelTheme
{
    internal static class Indicator
    {
        public const int Side = 32;

        // A square with the part of it that the dock style names filled in.
        public static void Draw(Graphics g, Rectangle r, DockStyle style, bool lit)
        {
            g.FillRectangle(lit ? SystemBrushes.Highlight : SystemBrushes.Control, r);
            g.DrawRectangle(SystemPens.ControlDarkDark, r.X, r.Y, r.Width - 1, r.Height - 1);
            Rectangle inner = Rectangle.Inflate(r, -6, -6);
            int third = inner.Width / 3;
            switch (style)
            {
                case DockStyle.Left: inner.Width = third; break;
                case DockStyle.Right: inner.X = inner.Right - third; inner.Width = third; break;
                case DockStyle.Top: inner.Height = third; break;
                case DockStyle.Bottom: inner.Y = inner.Bottom - third; inner.Height = third; break;
            }
            g.FillRectangle(lit ? SystemBrushes.HighlightText : SystemBrushes.ControlDark, inner);
        }
    }

    internal class PlainPanelIndicator : Control, DockPanel.IPanelIndicator
    {
        private readonly DockStyle style;
        private DockStyle status = DockStyle.None;

        public PlainPanelIndicator(DockStyle style)
        {
            this.style = style;
            Size = new Size(Indicator.Side, Indicator.Side);
            Visible = false;
        }

        public DockStyle Status
        {
            get { return status; }
            set { status = value; Invalidate(); }
        }

        public DockStyle HitTest(Point pt)
        {
            return Visible && ClientRectangle.Contains(PointToClient(pt)) ? style : DockStyle.None;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Indicator.Draw(e.Graphics, ClientRectangle, style, status == style);
        }
    }

    internal class PlainPaneIndicator : Control, DockPanel.IPaneIndicator
    {
        private static readonly DockStyle[] Styles = { DockStyle.Top, DockStyle.Left, DockStyle.Fill, DockStyle.Right, DockStyle.Bottom };
        private static readonly Point[] Cells = { new Point(1, 0), new Point(0, 1), new Point(1, 1), new Point(2, 1), new Point(1, 2) };
        private DockStyle status = DockStyle.None;

        public PlainPaneIndicator()
        {
            Size = new Size(3 * Indicator.Side, 3 * Indicator.Side);
            Visible = false;
        }

        private static Rectangle Cell(int i)
        {
            return new Rectangle(Cells[i].X * Indicator.Side, Cells[i].Y * Indicator.Side, Indicator.Side, Indicator.Side);
        }

        public DockStyle Status
        {
            get { return status; }
            set { status = value; Invalidate(); }
        }

        public GraphicsPath DisplayingGraphicsPath
        {
            get
            {
                var path = new GraphicsPath();
                for (int i = 0; i < Cells.Length; i++) path.AddRectangle(Cell(i));
                return path;
            }
        }

        public DockStyle HitTest(Point pt)
        {
            if (!Visible) return DockStyle.None;
            Point p = PointToClient(pt);
            for (int i = 0; i < Cells.Length; i++)
                if (Cell(i).Contains(p)) return Styles[i];
            return DockStyle.None;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            for (int i = 0; i < Cells.Length; i++) Indicator.Draw(e.Graphics, Cell(i), Styles[i], status == Styles[i]);
        }
    }

    internal class PlainDockOutline : DockOutlineBase
    {
        private DragForm form;

        /// <summary>
        /// When a window would join a pane as a tab (Fill on a pane), the whole pane is shaded and
        /// ContentIndex is never read. The package's default outline instead takes the tab's shape
        /// from the pane strip's GetOutline.
        /// </summary>
        protected override void OnShow()
        {
            Rectangle r;
            var pane = DockTo as DockPane;
            var panel = DockTo as DockPanel;
            if (pane != null)
                r = Part(pane.RectangleToScreen(pane.ClientRectangle), Dock, 0.5);
            else if (panel != null)
            {
                Rectangle area = panel.RectangleToScreen(FlagFullEdge ? panel.DockArea : panel.DocumentWindowBounds);
                double portion = Dock == DockStyle.Left ? panel.DockLeftPortion : Dock == DockStyle.Right ? panel.DockRightPortion
                    : Dock == DockStyle.Top ? panel.DockTopPortion : panel.DockBottomPortion;
                r = Part(area, Dock, portion);
            }
            else
                r = FloatWindowBounds;
            if (form == null || form.IsDisposed) form = new DragForm { BackColor = SystemColors.Highlight, Opacity = 0.4 };
            form.Bounds = r;
            if (!form.Visible) form.Show(false);
        }

        protected override void OnClose()
        {
            if (form != null) form.Close();
        }

        // The share of r at the side the dock style names (a portion above 1 is in pixels).
        private static Rectangle Part(Rectangle r, DockStyle dock, double portion)
        {
            int w = portion > 1 ? (int)portion : (int)(r.Width * portion), h = portion > 1 ? (int)portion : (int)(r.Height * portion);
            switch (dock)
            {
                case DockStyle.Left: return new Rectangle(r.X, r.Y, w, r.Height);
                case DockStyle.Right: return new Rectangle(r.Right - w, r.Y, w, r.Height);
                case DockStyle.Top: return new Rectangle(r.X, r.Y, r.Width, h);
                case DockStyle.Bottom: return new Rectangle(r.X, r.Bottom - h, r.Width, h);
                default: return r;
            }
        }
    }
}
