/*
 * Owner-drawn TabControl that paints its pane and tabs itself, using the visual-style renderer
 * when the system supports it and hand-drawn 3D lines otherwise. OnPaint calls Draw, which paints
 * the pane and then every tab through DrawTab. Tabs right of the selection are painted first, then
 * the tabs from the left up to and including the selected one, so the enlarged selected tab is
 * drawn last over its neighbours. Disabled pages get gray text and OnSelecting refuses to select
 * them; EnableTabPage and EnableTabPages change a page's Enabled flag and repaint.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace CulvertLibrary
{
    [ToolboxItem(true)]
    public class CustomTabControl : TabControl
    {
        public CustomTabControl()
        {
            // Set up the styles so that we can do the drawing.
            SetStyle(ControlStyles.UserPaint, true);
            // With UserPaint set, AllPaintingInWmPaint skips the separate background erase and
            // DoubleBuffer paints off-screen, which keeps redraws from flickering; ResizeRedraw
            // repaints the whole control on every resize.
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Draw(e.Graphics);
        }

        protected void Draw(Graphics g)
        {
            // A hidden control paints nothing.
            if (!Visible)
                return;

            // Draw the pane
            Rectangle rect = DisplayRectangle;
            // DisplayRectangle is the page area inside the pane, so it is grown by twice the 3D
            // border width on every side to take in the pane's border; with a border width of 2 a
            // 200×100 area grows by 4 per side to 208×108.
            int border = SystemInformation.Border3DSize.Width * 2;
            rect.Inflate(border, border);

            if (VisualStyleRenderer.IsSupported) {
                VisualStyleRenderer vsr = new VisualStyleRenderer(
                    VisualStyleElement.Tab.Pane.Normal);
                vsr.DrawBackground(g, rect);
            }
            else {
                ControlPaint.DrawBorder(g, rect, SystemColors.Control,
                                        ButtonBorderStyle.Outset);
            }

            // Draw any tabs to the right of the selected tab
            for (int i = SelectedIndex + 1; i < TabPages.Count; i++) {
                // With no selection (SelectedIndex -1) this loop paints every tab and the next
                // loop paints none.
                DrawTab(g, TabPages[i], i);
            }

            // Draw the tabs to the left of the selected tab and the selected
            // tab last to avoid overwriting any borders
            for (int i = 0; i < SelectedIndex+1; i++) {
                DrawTab(g, TabPages[i], i);
            }
        }

        private void DrawNonVisualStylesTab(Graphics g, Rectangle bounds,
                                           bool selected)
        {
            // Edges end on the last pixel row inside the bounds. For the selected tab they stop
            // one row higher, and a line in the control colour is drawn across that row between
            // the side edges, so the tab shows no bottom edge there.
            int height = bounds.Bottom - 1;

            if (selected) {
                height--;
                using (Pen pen = new Pen(SystemColors.Control)) {
                    // A zero-width pen draws lines exactly one pixel wide.
                    pen.Width = 0;
                    g.DrawLine(pen, bounds.Left + 2, height, bounds.Right - 2,
                               height);
                }
            }

            // Light colours on the left and top and dark colours on the right give the raised 3D
            // look; the outer edge uses the lightest and darkest shades and the inner edge the
            // softer ones. The short diagonals cut each top corner off by 2 pixels, for example
            // from (Left, Top+2) to (Left+2, Top).
            using (Pen pen = new Pen(SystemColors.ControlLightLight)) {
                pen.Width = 0;
                g.DrawLine(pen,      bounds.Left,    height    , bounds.Left,
                           bounds.Top + 2);
                g.DrawLine(pen,      bounds.Left,    bounds.Top + 2, bounds.Left + 2,
                           bounds.Top);
                g.DrawLine(pen, bounds.Left + 2, bounds.Top, bounds.Right - 3,
                           bounds.Top);
            }
            using (Pen pen = new Pen(SystemColors.ControlLight)) {
                pen.Width = 0;
                g.DrawLine(pen, bounds.Left + 1, height, bounds.Left + 1,
                           bounds.Top + 2);
                g.DrawLine(pen, bounds.Left + 2, bounds.Top + 1, bounds.Right - 3,
                           bounds.Top + 1);
            }
            using (Pen pen = new Pen(SystemColors.ControlDarkDark)) {
                pen.Width = 0;
                g.DrawLine(pen, bounds.Right - 2, bounds.Top + 1, bounds.Right - 1,
                           bounds.Top + 2);
                g.DrawLine(pen, bounds.Right - 1, bounds.Top + 2, bounds.Right - 1,
                           height);
            }
            using (Pen pen = new Pen(SystemColors.ControlDark)) {
                pen.Width = 0;
                g.DrawLine(pen, bounds.Right - 2, bounds.Top + 2, bounds.Right - 2,
                           height);
            }
        }

        protected void DrawTab(Graphics g, TabPage tabPage, int index)
        {
            Rectangle bounds = GetTabRect(index);
            VisualStyleRenderer vsr;

            // The selected tab grows 2 pixels left, right and up while its bottom stays put, and
            // normal tabs lose 2 pixels from their bottom. Example: a tab rect of (10, 2, 60, 20)
            // becomes (8, 0, 64, 22) when selected, bottom 22, and (10, 2, 60, 18) otherwise,
            // bottom 20, so the selected tab stands taller and reaches lower than the rest.
            if (this.SelectedIndex == index) {
                // The Selected Tab
                bounds = new Rectangle(bounds.X - 2, bounds.Y - 2, bounds.Width + 4,
                                       bounds.Height + 2);
                if (VisualStyleRenderer.IsSupported) {
                    vsr = new VisualStyleRenderer(VisualStyleElement.Tab.TabItem.Pressed);
                    vsr.DrawBackground(g, bounds);

                    if (index == 0) {
                        // HACK: Need to draw a line to include the bottom border of the
                        //       tab pane control
                        using (Pen pen = new Pen(SystemColors.ControlDark)) {
                            pen.Width = 0;
                            g.DrawLine(pen, bounds.Left, bounds.Bottom, bounds.Left,
                                       bounds.Bottom - 2);
                        }
                    }
                }
                else
                    DrawNonVisualStylesTab(g, bounds, true);
            }
            else {
                // A Normal Tab
                bounds.Height -= 2;

                if (VisualStyleRenderer.IsSupported) {
                    vsr = new VisualStyleRenderer(VisualStyleElement.Tab.TabItem.Normal);
                    vsr.DrawBackground(g, bounds);
                }
                else
                    DrawNonVisualStylesTab(g, bounds, false);
            }

            //draw the label
            StringFormat stringFormat = new StringFormat();
            // Centres the label both ways in the same rectangle the tab was drawn in.
            stringFormat.Alignment = StringAlignment.Center;
            stringFormat.LineAlignment = StringAlignment.Center;
          
            // The hint is set on the shared Graphics, so it stays in force for the rest of this
            // paint pass.
            g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;
            // Enabled pages use their own ForeColor, and the selected tab's label moves up one
            // pixel; disabled pages use the system gray text colour.
            if (tabPage.Enabled) {
                // Adjust the text position if the selected tab
                if (this.SelectedIndex == index)
                    bounds.Offset(0, -1);
                using (Brush brush = new SolidBrush(tabPage.ForeColor)) {
                    g.DrawString(tabPage.Text, this.Font, brush, bounds, stringFormat);
                }
            }
            else {
                using (Brush brush = new SolidBrush(SystemColors.GrayText)) {
                    g.DrawString(tabPage.Text, this.Font, brush, bounds,
                                 stringFormat);
                }
            }
        }

        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            // Cancelling leaves the current page selected when a disabled page is clicked or
            // reached by keyboard; the base method is skipped, so the Selecting event is not
            // raised for such pages.
            if (!e.TabPage.Enabled)
                e.Cancel = true;
            else
                base.OnSelecting(e);
        }

        /// <summary>
        /// Enables or disable a tab page in the tab control.
        /// </summary>
        /// <param name="enable"></param>
        /// <param name="index"></param>
        public void EnableTabPage(bool enable, int index)
        {
            // An index outside 0..TabCount-1 is ignored and nothing is repainted; otherwise
            // Refresh repaints at once so the label colour follows the new state.
            if (index < TabCount && index >= 0){
                this.TabPages[index].Enabled = enable;
                Refresh();               
            }            
        }

        /// <summary>
        /// Invalid indices are skipped one by one, and Refresh runs once at the end even when no
        /// index was valid or none was given.
        /// </summary>
        public void EnableTabPages(bool enable, params int[] indices)
        {
            foreach (int i in indices) {
                if (i < TabCount && i >= 0) {
                    this.TabPages[i].Enabled = enable;
                }
            }
            Refresh();
        }
    }
}
