using System;
using System.ComponentModel;
using System.Drawing;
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
            set
            {
                m_Background = value;
                Invalidate();
            }
        }

        [Category("PriviZo"), Description("Cut of the skin image (left,top,right,bottom)")]
        public string ndSplit
        {
            get { return m_Split; }
            set
            {
                m_Split = value;
                Invalidate();
            }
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
            {
                m_DragStart = e.Location;
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.Button == MouseButtons.Left && WindowState == FormWindowState.Normal)
            {
                Location = new Point(Location.X + e.X - m_DragStart.X, Location.Y + e.Y - m_DragStart.Y);
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            if (m_Background != null)
            {
                PriviZo.Windows.Drawing.ndDrawing.DrawSplitImage(e.Graphics, m_Background, ClientRectangle, m_Split);
            }
            if (!string.IsNullOrEmpty(Text))
            {
                TextRenderer.DrawText(e.Graphics, Text, Font, new Point(12, 8), ForeColor);
            }
        }
    }
}
