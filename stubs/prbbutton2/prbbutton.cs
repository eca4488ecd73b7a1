// Stand-in for prbbutton2.dll (prbbutton2.prbbutton), the handheld picture button of the main menu,
// Kısayollar, Araçlar and Cari İşlemler. Written from the callers: an image (ActResim) with a caption
// strip placed by CaptionAlign; a click raises pClick.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace prbbutton2
{
    /// <summary>
    /// Draws ActResim shrunk to fit and centred in the client area, less the caption strip when
    /// CaptionAlign puts it at the top or bottom, greyed when disabled; a left press sets pressed,
    /// which shifts the image one pixel and draws a sunken border, and OnClick clears it before
    /// raising pClick.
    /// </summary>
    public class prbbutton : Control
    {
        private Image actResim;
        private string caption = "";
        private ContentAlignment captionAlign = ContentAlignment.BottomCenter;
        private Color captionBackColor = Color.Transparent;
        private Font captionFont;
        private Color captionForeColor = SystemColors.ControlText;
        private bool pressed;

        public event EventHandler pClick;

        public prbbutton()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer |
                     ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.StandardDoubleClick, false); // every tap is a click
        }

        public Image ActResim { get { return actResim; } set { actResim = value; Invalidate(); } }
        public string Caption { get { return caption; } set { caption = value ?? ""; Invalidate(); } }
        public ContentAlignment CaptionAlign { get { return captionAlign; } set { captionAlign = value; Invalidate(); } }
        public Color CaptionBackColor { get { return captionBackColor; } set { captionBackColor = value; Invalidate(); } }
        public Font CaptionFont { get { return captionFont ?? Font; } set { captionFont = value; Invalidate(); } }
        public Color CaptionForeColor { get { return captionForeColor; } set { captionForeColor = value; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            Rectangle area = ClientRectangle;
            Rectangle strip = Rectangle.Empty;
            if (caption.Length > 0)
            {
                int h = Math.Min(area.Height, (int)Math.Ceiling(g.MeasureString(caption, CaptionFont, area.Width).Height));
                int y = (captionAlign & (ContentAlignment.TopLeft | ContentAlignment.TopCenter | ContentAlignment.TopRight)) != 0 ? 0
                      : (captionAlign & (ContentAlignment.MiddleLeft | ContentAlignment.MiddleCenter | ContentAlignment.MiddleRight)) != 0 ? (area.Height - h) / 2
                      : area.Height - h;
                strip = new Rectangle(0, y, area.Width, h);
                if (y == 0) { area.Y = h; area.Height -= h; }
                else if (y + h == ClientRectangle.Height) area.Height -= h;
            }
            if (actResim != null && area.Width > 0 && area.Height > 0)
            {
                // Shrink to fit, keeping the aspect; never enlarge.
                float k = Math.Min(1f, Math.Min((float)area.Width / actResim.Width, (float)area.Height / actResim.Height));
                int w = (int)(actResim.Width * k), h = (int)(actResim.Height * k);
                Rectangle r = new Rectangle(area.X + (area.Width - w) / 2 + (pressed ? 1 : 0), area.Y + (area.Height - h) / 2 + (pressed ? 1 : 0), w, h);
                if (Enabled) g.DrawImage(actResim, r);
                else using (Image small = new Bitmap(actResim, Math.Max(w, 1), Math.Max(h, 1))) ControlPaint.DrawImageDisabled(g, small, r.X, r.Y, BackColor);
            }
            if (!strip.IsEmpty)
            {
                if (captionBackColor.A != 0)
                    using (Brush b = new SolidBrush(captionBackColor)) g.FillRectangle(b, strip);
                using (StringFormat f = new StringFormat())
                using (Brush fore = new SolidBrush(Enabled ? captionForeColor : SystemColors.GrayText))
                {
                    f.LineAlignment = StringAlignment.Center;
                    f.Alignment = (captionAlign & (ContentAlignment.TopLeft | ContentAlignment.MiddleLeft | ContentAlignment.BottomLeft)) != 0 ? StringAlignment.Near
                        : (captionAlign & (ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight)) != 0 ? StringAlignment.Far
                        : StringAlignment.Center;
                    g.DrawString(caption, CaptionFont, fore, strip, f);
                }
            }
            if (pressed) ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.SunkenOuter);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left) { pressed = true; Invalidate(); }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (pressed) { pressed = false; Invalidate(); }
        }

        protected override void OnClick(EventArgs e)
        {
            // Click comes before MouseUp, and a handler may open a modal form: release first.
            if (pressed) { pressed = false; Invalidate(); }
            base.OnClick(e);
            EventHandler h = pClick;
            if (h != null) h(this, e);
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            Invalidate();
        }
    }
}
