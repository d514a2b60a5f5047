// Stand-in for a DockPanelSuite theme (outside code that can't be had): the caption of a tool
// window pane. It shows the pane's caption text, a close button and an auto-hide button.
using System.Drawing;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelTheme
{
    internal class PlainDockPaneCaption : DockPaneCaptionBase
    {
        public PlainDockPaneCaption(DockPane pane) : base(pane)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
        }

        private DockPaneStripSkin Skin { get { return DockPane.DockPanel.Theme.Skin.DockPaneStripSkin; } }

        private bool CanClose
        {
            get { return DockPane.ActiveContent != null && DockPane.ActiveContent.DockHandler.CloseButton && DockPane.ActiveContent.DockHandler.CloseButtonVisible; }
        }

        protected override int MeasureHeight()
        {
            return Skin.TextFont.Height + 6;
        }

        protected override void OnRefreshChanges()
        {
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            TabGradient gradient = DockPane.IsActivated ? Skin.ToolWindowGradient.ActiveCaptionGradient : Skin.ToolWindowGradient.InactiveCaptionGradient;
            PlainTheme.Fill(e.Graphics, ClientRectangle, gradient);
            var text = new Rectangle(3, 0, ClientSize.Width - 2 * ClientSize.Height - 3, ClientSize.Height);
            TextRenderer.DrawText(e.Graphics, DockPane.CaptionText, Skin.TextFont, text, gradient.TextColor,
                TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.EndEllipsis);
            if (CanClose) PlainTheme.DrawCross(e.Graphics, PlainTheme.ButtonRect(this, 0), gradient.TextColor);
            if (!DockPane.IsFloat)
            {
                // The pin: a stroke across a box when docked, an open box when the pane auto-hides.
                Rectangle pin = PlainTheme.ButtonRect(this, 1);
                pin.Inflate(-pin.Width / 3, -pin.Height / 3);
                using (var pen = new Pen(gradient.TextColor))
                {
                    e.Graphics.DrawRectangle(pen, pin);
                    if (!DockPane.IsAutoHide) e.Graphics.DrawLine(pen, pin.Left - 2, pin.Bottom, pin.Right + 2, pin.Bottom);
                }
            }
        }

        /// <summary>
        /// This stub draws and hit-tests only the close and pin buttons. The package's VS2005
        /// caption also has an options button that opens the content's tab page context menu, and
        /// this stub has nothing like it.
        /// </summary>
        private bool OnButton(Point p)
        {
            return PlainTheme.ButtonRect(this, 0).Contains(p) || (!DockPane.IsFloat && PlainTheme.ButtonRect(this, 1).Contains(p));
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (!OnButton(e.Location)) base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left && PlainTheme.ButtonRect(this, 0).Contains(e.Location))
            {
                if (CanClose) DockPane.CloseActiveContent();
            }
            else if (e.Button == MouseButtons.Left && !DockPane.IsFloat && PlainTheme.ButtonRect(this, 1).Contains(e.Location))
                DockPane.DockState = ToggleAutoHide(DockPane.DockState);
            else
                base.OnMouseUp(e);
        }

        private static DockState ToggleAutoHide(DockState state)
        {
            switch (state)
            {
                case DockState.DockLeft: return DockState.DockLeftAutoHide;
                case DockState.DockRight: return DockState.DockRightAutoHide;
                case DockState.DockTop: return DockState.DockTopAutoHide;
                case DockState.DockBottom: return DockState.DockBottomAutoHide;
                case DockState.DockLeftAutoHide: return DockState.DockLeft;
                case DockState.DockRightAutoHide: return DockState.DockRight;
                case DockState.DockTopAutoHide: return DockState.DockTop;
                case DockState.DockBottomAutoHide: return DockState.DockBottom;
                default: return state;
            }
        }
    }
}
