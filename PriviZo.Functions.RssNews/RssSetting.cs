/*
 * Edits the RSS update settings kept in one RssSettingUtility instance. InitControls loads the
 * stored values into the controls, SetInterface swaps the designer's placeholder texts for
 * localized strings, and the OK button copies the controls back, saves, and starts a new check
 * only when the save succeeds. Closing the form by any path also sets the one-time HaveRemindSet
 * flag and saves it if it was still false.
 */
using System;
using System.Windows.Forms;

using PriviZo.Windows.Forms;
using PriviZo.Functions.RssNews.RssUtility;

namespace PriviZo.Functions.RssNews
{
    public partial class RssSetting : ndGuiBaseForm
    {
        /// <summary>
        /// Shared by loading, OK and closing, so whatever it holds at close time is what
        /// OnFormClosed saves.
        /// </summary>
        private RssSettingUtility rssSetting = new RssSettingUtility();

        public RssSetting(ResourceInterface iResource)
        {
            InitializeComponent();
            this.ndResource = iResource;
            // The designer gives these two buttons no Click handlers, so closing and minimizing
            // are wired here.
            btn_close.Click += (s, e) => { this.Close(); };
            btn_minimize.Click += (s, e) => { this.WindowState = FormWindowState.Minimized; };
        }

        #region 重写方法
        protected override void InitControls()
        {
            base.InitControls();
            this.loadIni();
        }
        protected override void SetInterface()
        {
            base.SetInterface();
            this.Text = ndResource.Language.GetString("Common.Button.Setting");
            btnOK.Text = ndResource.Language.GetString("Common.Button.OK");
            btn_exit.Text = ndResource.Language.GetString("Common.Button.Exit");
            rbUpdateByUser.Text = ndResource.Language.GetString("RssNews.Button.UpdateByUser");
            rbUpdateAlrm.Text = ndResource.Language.GetString("RssNews.Button.UpdateAlarm");
            rbAutoUpdate.Text = ndResource.Language.GetString("RssNews.Button.UpdateWithoutAlarm");
            lblDeleteNews.Text = ndResource.Language.GetString("RssNews.Label.DeleteNew");
            lblMiniute.Text = ndResource.Language.GetString("RssNews.Label.UpdateTime");
            lblUpdateMode.Text = ndResource.Language.GetString("RssNews.Label.UpdateMode");
            lblFirstUpdate.Text = ndResource.Language.GetString("RssNews.Label.UpdateAfterConnect");
            lblLoadImage.Text = ndResource.Language.GetString("RssNews.Button.LoadImages");
            lblDeleteUnBooked.Text = ndResource.Language.GetString("RssNews.Label.DeleteUnBooked");
        }
        /// <summary>
        /// Always false for this form.
        /// </summary>
        public override bool IsUseable()
        {
            return false;
        }
        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // Runs on every close, including Exit and the title-bar button; without an OK, the
            // instance still holds the values read in loadIni, so only the flag changes in the
            // saved data.
            if (!rssSetting.HaveRemindSet)
            {
                rssSetting.HaveRemindSet = true;
                rssSetting.saveIni();
            }
            base.OnFormClosed(e);
        }
        #endregion

        #region 方法
        private void loadIni()
        {
            rssSetting.loadIni();

            // Modes 1, 2 and 3 map to alarm, silent auto and manual; any other value leaves the
            // designer default, manual, checked.
            switch (rssSetting.UpdateMode)
            {
                case 1:
                    rbUpdateAlrm.Checked = true;
                    break;
                case 2:
                    rbAutoUpdate.Checked = true;
                    break;
                case 3:
                    rbUpdateByUser.Checked = true;
                    break;
            }

            // UpdateTime is divided by 60 to give minutes, e.g. 300 gives 5; results below the
            // control's minimum of 0.5 are raised to that minimum.
            decimal minute = rssSetting.UpdateTime / 60;
            numudMinitue.Value = minute < numudMinitue.Minimum ? numudMinitue.Minimum : minute;
            cbDeleteNews.Checked = rssSetting.IsDelete;
            cbFirstUpdate.Checked = rssSetting.FirstUpdate;
            numuDeleteDay.Value = rssSetting.DeleteDays;
            cbLoadImage.Checked = rssSetting.IsLoadImages;
            cbDeleteUnBooked.Checked = rssSetting.DeleteUnbooked;
        }
        #endregion

        #region 各种控件事件
        /// <summary>
        /// The mode is chosen by the checked radio button, with manual (3) as the fallback when
        /// neither auto option is checked.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            if (rbUpdateAlrm.Checked)
            {
                rssSetting.UpdateMode = 1;
            }
            else if (rbAutoUpdate.Checked)
            {
                rssSetting.UpdateMode = 2;
            }
            else
            {
                rssSetting.UpdateMode = 3;
            }

            // The minutes value is written to UpdateInterval, while loadIni reads from UpdateTime.
            rssSetting.UpdateInterval = numudMinitue.Value;
            rssSetting.IsDelete = cbDeleteNews.Checked;
            rssSetting.DeleteDays = numuDeleteDay.Value;
            rssSetting.FirstUpdate = cbFirstUpdate.Checked;
            rssSetting.IsLoadImages = cbLoadImage.Checked;
            rssSetting.DeleteUnbooked = cbDeleteUnBooked.Checked;
            // BeginCheck runs only when saving succeeds; the form closes either way.
            if (rssSetting.saveIni())
            {
                StaticCheckClass.BeginCheck(false);
            }
            this.Close();
        }

        private void btn_exit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void cbLoadImage_CheckedChanged(object sender, EventArgs e)
        {
            // The label is enabled only while its check box is checked; this holds for each of the
            // four check box handlers.
            lblLoadImage.Enabled = cbLoadImage.Checked;
        }

        private void cbFirstUpdate_CheckedChanged(object sender, EventArgs e)
        {
            lblFirstUpdate.Enabled = cbFirstUpdate.Checked;
        }
        private void cbDeleteUnBooked_CheckedChanged(object sender, EventArgs e)
        {
            lblDeleteUnBooked.Enabled = cbDeleteUnBooked.Checked;
        }

        private void cbDeleteNews_CheckedChanged(object sender, EventArgs e)
        {
            lblDeleteNews.Enabled = cbDeleteNews.Checked;
            numuDeleteDay.Enabled = cbDeleteNews.Checked;
        }

        /// <summary>
        /// Shared by all three radio buttons, so it runs on both the button being unchecked and the
        /// one being checked; the interval box is enabled only for the two auto modes.
        /// </summary>
        private void rbUpdateByUser_CheckedChanged(object sender, EventArgs e)
        {
            if (rbUpdateByUser.Checked)
            {
                lblMiniute.Enabled = false;
                numudMinitue.Enabled = false;
            }
            else
            {
                lblMiniute.Enabled = true;
                numudMinitue.Enabled = true;
            }
        }
        #endregion
    }
}
