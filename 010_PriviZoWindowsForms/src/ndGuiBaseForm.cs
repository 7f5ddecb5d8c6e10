using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace PriviZo.Windows.Forms
{
    /// <summary>
    /// Base of the product's skinned, borderless windows. ndGuiBackground is drawn as a nine-slice
    /// cut at ndSplit ("left,top,right,bottom"); the window moves by dragging its surface. On Load
    /// InitControls runs, then SetInterface; closing asks BeforeFormClose first.
    /// </summary>
    public class ndGuiBaseForm : Form
    {
        protected ResourceInterface ndResource;

        private Image m_Background;
        private string m_Split = "0,0,0,0";
        private Point m_DragStart;

        public ndGuiBaseForm()
        {
            this.FormBorderStyle = FormBorderStyle.None;
            this.DoubleBuffered = true;
        }

        [Category("PriviZo"), Description("Skin image of the window")]
        public Image ndGuiBackground
        {
            get { return m_Background; }
            set { m_Background = value; Invalidate(); }
        }

        [Category("PriviZo"), Description("Cut of the skin image (left,top,right,bottom)")]
        public string ndSplit
        {
            get { return m_Split; }
            set { m_Split = value; Invalidate(); }
        }

        /// <summary>Builds the controls; runs on Load before SetInterface.</summary>
        protected virtual void InitControls()
        {
        }

        /// <summary>Sets the texts shown; runs on Load after InitControls.</summary>
        protected virtual void SetInterface()
        {
        }

        /// <summary>Whether the host may offer this window as a function.</summary>
        public virtual bool IsUseable()
        {
            return true;
        }

        /// <summary>Called while the window closes; setting cancel keeps it open.</summary>
        protected virtual void BeforeFormClose(ref bool cancel)
        {
        }

        protected override void OnLoad(EventArgs e)
        {
            InitControls();
            SetInterface();
            base.OnLoad(e);
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            bool cancel = e.Cancel;
            BeforeFormClose(ref cancel);
            e.Cancel = cancel;
            base.OnFormClosing(e);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Invalidate();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left)
                m_DragStart = e.Location;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.Button == MouseButtons.Left && WindowState == FormWindowState.Normal)
                Location = new Point(Location.X + e.X - m_DragStart.X, Location.Y + e.Y - m_DragStart.Y);
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            if (m_Background != null)
                DrawNineSlice(e.Graphics, m_Background, ClientRectangle, ParseSplit(m_Split));
            if (!string.IsNullOrEmpty(Text))
                TextRenderer.DrawText(e.Graphics, Text, Font, new Point(12, 8), ForeColor);
        }

        private static int[] ParseSplit(string split)
        {
            int[] cut = new int[4];
            string[] parts = (split ?? string.Empty).Split(',');
            for (int i = 0; i < 4 && i < parts.Length; i++)
                int.TryParse(parts[i].Trim(), out cut[i]);
            return cut;
        }

        /// <summary>Corners keep their size, edges stretch one way, the centre both ways.</summary>
        private static void DrawNineSlice(Graphics g, Image image, Rectangle dest, int[] cut)
        {
            int l = cut[0], t = cut[1], r = cut[2], b = cut[3];
            if (l + r >= image.Width || t + b >= image.Height || l + r >= dest.Width || t + b >= dest.Height)
            {
                g.DrawImage(image, dest);
                return;
            }
            int[] sx = { 0, l, image.Width - r, image.Width };
            int[] sy = { 0, t, image.Height - b, image.Height };
            int[] dx = { dest.Left, dest.Left + l, dest.Right - r, dest.Right };
            int[] dy = { dest.Top, dest.Top + t, dest.Bottom - b, dest.Bottom };
            // Pieces are cut from a 32-bit copy and stretched without smoothing: libgdiplus
            // samples past a piece's edges otherwise.
            Bitmap source = image as Bitmap;
            if (source == null || source.PixelFormat != PixelFormat.Format32bppArgb)
                source = new Bitmap(image);
            InterpolationMode oldMode = g.InterpolationMode;
            PixelOffsetMode oldOffset = g.PixelOffsetMode;
            g.InterpolationMode = InterpolationMode.NearestNeighbor;
            g.PixelOffsetMode = PixelOffsetMode.Half;
            for (int row = 0; row < 3; row++)
                for (int col = 0; col < 3; col++)
                {
                    Rectangle part = Rectangle.FromLTRB(sx[col], sy[row], sx[col + 1], sy[row + 1]);
                    if (part.Width <= 0 || part.Height <= 0)
                        continue;
                    // Each piece is cut out first: libgdiplus stretches a source rectangle wrongly.
                    using (Bitmap piece = source.Clone(part, PixelFormat.Format32bppArgb))
                        g.DrawImage(piece, Rectangle.FromLTRB(dx[col], dy[row], dx[col + 1], dy[row + 1]));
                }
            if (source != image)
                source.Dispose();
            g.InterpolationMode = oldMode;
            g.PixelOffsetMode = oldOffset;
        }
    }
}
