/*
 * Shows a borderless, topmost notice centered on screen, with a main text line and a gray status
 * line below it. ShowAndSetText opens it, SetStatusText updates the status, and ndClose ends it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Windows.Forms
{
    /// <summary>Small borderless notice shown while the caller works on the UI thread.</summary>
    public class ndWaitForm : Form
    {
        private readonly Label lblText = new Label();
        private readonly Label lblStatus = new Label();

        public ndWaitForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            TopMost = true;
            ClientSize = new Size(320, 80);
            BackColor = Color.White;
            lblText.SetBounds(12, 14, 296, 24);
            lblStatus.SetBounds(12, 44, 296, 24);
            lblStatus.ForeColor = Color.DimGray;
            Controls.Add(lblText);
            Controls.Add(lblStatus);
        }

        public void ShowAndSetText(string text)
        {
            lblText.Text = text;
            Show();
            // Refresh paints the form at once, so the notice is visible before the caller goes
            // back to its work.
            Refresh();
        }

        /// <summary>Repaints at once, since the caller keeps the UI thread busy.</summary>
        public void SetStatusText(string text)
        {
            lblStatus.Text = text;
            Refresh();
        }

        public void ndClose()
        {
            Close();
            // The form is disposed after closing, so it cannot be shown again; each wait needs a
            // new instance.
            Dispose();
        }
    }
}
