// Stand-in for a DockPanelSuite theme (outside code that can't be had): the tab strip of a pane.
// Documents get tabs on top and a button that closes the active document; tool windows get tabs
// at the bottom once a pane holds more than one. Tabs that don't fit share the width.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelTheme
{
    internal class PlainDockPaneStrip : DockPaneStripBase
    {
        public PlainDockPaneStrip(DockPane pane) : base(pane)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
        }

        private DockPaneStripSkin Skin { get { return DockPane.DockPanel.Theme.Skin.DockPaneStripSkin; } }

        private bool IsDocument { get { return Appearance == DockPane.AppearanceStyle.Document; } }

        private int ActiveIndex { get { return DockPane.ActiveContent == null ? -1 : Tabs.IndexOf(DockPane.ActiveContent); } }

        private Rectangle[] TabRects()
        {
            var rects = new Rectangle[Tabs.Count];
            int room = ClientSize.Width - (IsDocument ? ClientSize.Height : 0), total = 0;
            for (int i = 0; i < rects.Length; i++)
            {
                rects[i].Width = TextRenderer.MeasureText(Tabs[i].Content.DockHandler.TabText ?? "", Skin.TextFont).Width + 16;
                total += rects[i].Width;
            }
            int x = 0;
            for (int i = 0; i < rects.Length; i++)
            {
                if (total > room && room > 0) rects[i].Width = rects[i].Width * room / total;
                rects[i] = new Rectangle(x, IsDocument ? 2 : 0, rects[i].Width, ClientSize.Height - 2);
                x += rects[i].Width;
            }
            return rects;
        }

        protected override int MeasureHeight()
        {
            return IsDocument || Tabs.Count > 1 ? Skin.TextFont.Height + 8 : 0;
        }

        /// <summary>
        /// This stub only repaints here, because its tabs shrink to share the width instead of
        /// scrolling; the package's VS2005 strip instead shifts its document tabs so that the given
        /// tab comes into view.
        /// </summary>
        protected override void EnsureTabVisible(IDockContent content)
        {
            Invalidate();
        }

        protected override int HitTest(Point point)
        {
            Rectangle[] rects = TabRects();
            for (int i = 0; i < rects.Length; i++)
                if (rects[i].Contains(point)) return i;
            return -1;
        }

        protected override Rectangle GetTabBounds(Tab tab)
        {
            int i = Tabs.IndexOf(tab);
            return i < 0 ? Rectangle.Empty : TabRects()[i];
        }

        public override GraphicsPath GetOutline(int index)
        {
            var path = new GraphicsPath();
            if (index >= 0 && index < Tabs.Count) path.AddRectangle(RectangleToScreen(TabRects()[index]));
            path.AddRectangle(DockPane.RectangleToScreen(DockPane.DisplayingRectangle));
            return path;
        }

        protected override void OnRefreshChanges()
        {
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            DockPaneStripGradient colors = IsDocument ? Skin.DocumentGradient : (DockPaneStripGradient)Skin.ToolWindowGradient;
            PlainTheme.Fill(e.Graphics, ClientRectangle, colors.DockStripGradient);
            Rectangle[] rects = TabRects();
            int active = ActiveIndex;
            using (var bold = new Font(Skin.TextFont, FontStyle.Bold))
            for (int i = 0; i < rects.Length; i++)
            {
                TabGradient gradient = i == active ? colors.ActiveTabGradient : colors.InactiveTabGradient;
                PlainTheme.Fill(e.Graphics, rects[i], gradient);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, rects[i].X, rects[i].Y, rects[i].Width - 1, rects[i].Height - 1);
                TextRenderer.DrawText(e.Graphics, Tabs[i].Content.DockHandler.TabText, i == active ? bold : Skin.TextFont,
                    rects[i], gradient.TextColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.EndEllipsis);
            }
            // Only a close button is drawn at the right end of a document strip. The package's
            // VS2005 strip also puts a window-list button there that lists the pane's documents,
            // and this stub has nothing like it.
            if (IsDocument && active >= 0 && DockPane.ActiveContent.DockHandler.CloseButtonVisible)
                PlainTheme.DrawCross(e.Graphics, PlainTheme.ButtonRect(this, 0), DockPane.ActiveContent.DockHandler.CloseButton ? SystemColors.ControlText : SystemColors.GrayText);
        }

        private bool OnCloseButton(Point p)
        {
            return IsDocument && PlainTheme.ButtonRect(this, 0).Contains(p);
        }

        // The close button acts only when pressed and released on it, not on a press held from a tab.
        private bool closePressed;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            closePressed = OnCloseButton(e.Location);
            if (closePressed) return;
            // Mono has no focus hook: the panel takes a clicked tab as its active document only when
            // its focus tracking resumes, which raises ActiveDocumentChanged.
            DockPane.DockPanel.SuspendLayout(true);
            base.OnMouseDown(e);
            DockPane.DockPanel.ResumeLayout(true, true);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left && closePressed && OnCloseButton(e.Location))
            {
                if (ActiveIndex >= 0 && DockPane.ActiveContent.DockHandler.CloseButtonVisible && DockPane.ActiveContent.DockHandler.CloseButton) DockPane.CloseActiveContent();
            }
            else
                base.OnMouseUp(e);
        }
    }
}
