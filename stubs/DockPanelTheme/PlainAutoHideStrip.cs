// Stand-in for a DockPanelSuite theme (outside code that can't be had): the strips along the
// panel's edges that hold the tabs of auto-hidden tool windows (text runs downwards on the left
// and right strips). Pointing at or clicking a tab shows its window (the package's base class).
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelTheme
{
    internal class PlainAutoHideStrip : AutoHideStripBase
    {
        private static readonly DockState[] Sides = { DockState.DockLeftAutoHide, DockState.DockRightAutoHide, DockState.DockTopAutoHide, DockState.DockBottomAutoHide };

        public PlainAutoHideStrip(DockPanel panel) : base(panel)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
        }

        private Control host;

        // The strip spans the whole panel and relies on its Region to show only the edges; Mono
        // does not cut child windows to their Region, so the strip is kept behind the dock
        // windows, which never cover the edges.
        protected override void OnParentChanged(System.EventArgs e)
        {
            base.OnParentChanged(e);
            if (host != null) host.Layout -= KeepBehind;
            host = Parent;
            if (host != null) host.Layout += KeepBehind;
        }

        private void KeepBehind(object sender, LayoutEventArgs e)
        {
            if (host.Controls.GetChildIndex(this) != host.Controls.Count - 1) SendToBack();
        }

        private AutoHideStripSkin Skin { get { return DockPanel.Theme.Skin.AutoHideStripSkin; } }

        private List<KeyValuePair<Tab, Rectangle>> TabRects()
        {
            var result = new List<KeyValuePair<Tab, Rectangle>>();
            foreach (DockState side in Sides)
            {
                Rectangle strip = GetTabStripRectangle(side);
                bool vertical = side == DockState.DockLeftAutoHide || side == DockState.DockRightAutoHide;
                int pos = vertical ? strip.Top : strip.Left;
                PaneCollection panes = GetPanes(side);
                for (int p = 0; p < panes.Count; p++)
                {
                    TabCollection tabs = panes[p].AutoHideTabs;
                    for (int t = 0; t < tabs.Count; t++)
                    {
                        int length = TextRenderer.MeasureText(tabs[t].Content.DockHandler.TabText ?? "", Skin.TextFont).Width + 16;
                        var r = vertical ? new Rectangle(strip.X, pos, strip.Width, length) : new Rectangle(pos, strip.Y, length, strip.Height);
                        result.Add(new KeyValuePair<Tab, Rectangle>(tabs[t], r));
                        pos += length;
                    }
                    pos += 8;
                }
            }
            return result;
        }

        protected override int MeasureHeight()
        {
            return Skin.TextFont.Height + 8;
        }

        protected override IDockContent HitTest(Point point)
        {
            foreach (var tab in TabRects())
                if (tab.Value.Contains(point)) return tab.Key.Content;
            return null;
        }

        protected override Rectangle GetTabBounds(Tab tab)
        {
            foreach (var t in TabRects())
                if (t.Key == tab) return t.Value;
            return Rectangle.Empty;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            PlainTheme.Fill(e.Graphics, ClientRectangle, Skin.DockStripGradient);
            using (var brush = new SolidBrush(Skin.TabGradient.TextColor))
            using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
            foreach (var tab in TabRects())
            {
                Rectangle r = tab.Value;
                PlainTheme.Fill(e.Graphics, r, Skin.TabGradient);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                var state = e.Graphics.Save();
                if (r.Height > r.Width)
                {
                    // Text on the side strips runs downwards: draw it turned by a quarter.
                    e.Graphics.TranslateTransform(r.Right, r.Top);
                    e.Graphics.RotateTransform(90);
                    r = new Rectangle(0, 0, r.Height, r.Width);
                }
                e.Graphics.DrawString(tab.Key.Content.DockHandler.TabText, Skin.TextFont, brush, r, format);
                e.Graphics.Restore(state);
            }
        }
    }
}
