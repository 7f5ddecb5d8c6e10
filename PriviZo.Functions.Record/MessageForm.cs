/*
 * Shows a modal yes/no question with a "do not show again" checkbox. ShowForm builds the form,
 * seeds the checkbox from the caller's flag and shows it modally. OnClosing copies the checkbox
 * into the doNotBorther field. ShowForm then writes that field back through the ref parameter,
 * returns the DialogResult set by the buttons, and disposes the form.
 */
using System;
using System.Text;
using PriviZo.Windows.Forms;
using System.Windows.Forms;

namespace PriviZo.Functions.Record
{
    public partial class MessageForm : ndGuiBaseForm
    {

        #region 属性

        protected bool doNotBorther = false;

        #endregion

        #region 事件

        private MessageForm(ResourceInterface iResource)
        {
            this.ndResource = iResource;
            base.DialogResult = DialogResult.No;
            InitializeComponent();
        }
        #endregion

        #region 重载

        protected override void InitControls()
        {
            base.InitControls();
        }

        protected override void SetInterface()
        {
            base.SetInterface();
            // Replaces the designer's placeholder texts with strings from the language resource.
            this.Text = this.ndResource.Language.GetString("Common.Form.Question");
            this.btn_ok.ndText = this.ndResource.Language.GetString("FileManager.Button.Yes");
            this.btn_exit.ndText = this.ndResource.Language.GetString("FileManager.Button.No");
            this.cb_DoNotBorther.Text = this.ndResource.Language.GetString("Common.Label.NoInfo");
        }
        #endregion

        public static DialogResult ShowForm(string message, ref bool doNotBorther, ResourceInterface iResource)
        {
            return ShowForm(null, message, ref doNotBorther, iResource);
        }

        public static DialogResult ShowForm(IWin32Window owner, string message, ref bool doNotBorther, ResourceInterface iResource)
        {

            MessageForm mf = new MessageForm(iResource);
            // The checkbox starts in the state the caller passed in.
            mf.cb_DoNotBorther.Checked = doNotBorther;
            mf.lblText.Text = message;
            // A null owner shows the dialog without a parent window.
            if (owner != null)
            {
                mf.ShowDialog(owner);
            }
            else
            {
                mf.ShowDialog();
            }
            // OnClosing set this field before ShowDialog returned.
            doNotBorther = mf.doNotBorther;
            DialogResult result = mf.DialogResult;
            // The result is read before Dispose, which releases the form's components.
            mf.Dispose();
            return result;
        }


        /// <summary>
        /// 程序关闭事件
        /// </summary>
        /// <param name="e"></param>
        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            // Saves the checkbox state while the control still exists, so ShowForm can read it
            // after the dialog closes.
            this.doNotBorther = cb_DoNotBorther.Checked;
            base.OnClosing(e);
        }

        private void btn_Yes_Click(object sender, EventArgs e)
        {
            // Setting DialogResult on a modal form closes it.
            this.DialogResult = DialogResult.Yes;
        }

        private void btn_No_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.No;
        }
    }
}
