/*
 * A borderless window that shows one read-only, scrollable block of text. Its close button only
 * hides it, so the same instance and text box are reused by each LoadText call.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using PriviZo.Windows.Controls;
using PriviZo.Windows.Forms;
using PriviZo.Functions.RssNews.Properties;

namespace PriviZo.Functions.RssNews
{
    /// <summary>
    /// Summary of the news that the last update put on the phone. It is made once and kept:
    /// closing only hides it, and LoadText shows it again with the new summary.
    /// </summary>
    public class RssLatestNews : ndGuiBaseForm
    {
        private ndButton btn_close;
        private TextBox txtNews;

        public RssLatestNews(ResourceInterface iResource)
        {
            // ndResource is assigned before InitializeComponent because SetInterface reads
            // ndResource.Language for the title.
            this.ndResource = iResource;
            InitializeComponent();
            // Hide rather than Close keeps the form alive, so LoadText can show it again later.
            this.btn_close.Click += (sender, e) => this.Hide();
        }

        private void InitializeComponent()
        {
            this.btn_close = new ndButton();
            this.txtNews = new TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).BeginInit();
            this.SuspendLayout();
            this.btn_close.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_close.BackColor = Color.Transparent;
            this.btn_close.Location = new Point(451, 8);
            this.btn_close.Name = "btn_close";
            this.btn_close.ndImageMouseDown = Resources.close_d;
            this.btn_close.ndImageMouseHover = Resources.close_h;
            this.btn_close.ndImageMouseLeave = Resources.close;
            this.btn_close.ndSplit = "3,3,3,3";
            this.btn_close.Size = new Size(21, 21);
            this.btn_close.TabStop = false;
            this.txtNews.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.txtNews.Location = new Point(20, 62);
            this.txtNews.Multiline = true;
            this.txtNews.Name = "txtNews";
            this.txtNews.ReadOnly = true;
            this.txtNews.ScrollBars = ScrollBars.Both;
            this.txtNews.Size = new Size(440, 300);
            this.ClientSize = new Size(480, 385);
            this.Controls.Add(this.txtNews);
            this.Controls.Add(this.btn_close);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Name = "RssLatestNews";
            this.ndGuiBackground = Resources.background_white;
            this.ndSplit = "140,60,20,55";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).EndInit();
            this.ResumeLayout(false);
        }

        protected override void SetInterface()
        {
            base.SetInterface();
            this.Text = ndResource.Language.GetString("RssLatestNews.Text");
        }

        public override bool IsUseable()
        {
            return false;
        }

        /// <summary>
        /// Shows the summary text and brings the window up.
        /// </summary>
        public void LoadText(string text)
        {
            txtNews.Text = text;
            // Clears the selection and puts the caret at the start, so the new text does not
            // appear fully selected.
            txtNews.Select(0, 0);
            this.Visible = true;
            this.BringToFront();
        }
    }
}
