/*
 * A dialog that takes a channel name and feed address, checks them against the given
 * ChannelCollection, and then adds a channel or edits the one passed in through
 * BookedChannelManage. Whether the channel given at construction is null sets the mode for the
 * title, the prefilled boxes, the duplicate check and the save call. InitializeComponent builds
 * the controls in code and SetInterface fills their localized text. OK normalizes the name and
 * either shows the first failed check as a localized message or saves and sets DialogResult to OK.
 */
using System;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using PriviZo.SDK.Utility;
using PriviZo.Windows.Controls;
using PriviZo.Windows.Forms;
using PriviZo.Functions.RssNews.Properties;
using PriviZo.Functions.RssNews.RssUtility;

namespace PriviZo.Functions.RssNews
{
    /// <summary>
    /// Adds a channel to a user site, or edits one of its channels, with the checks of
    /// RssPush.addChannel. The dialog result is OK once the channel is saved.
    /// </summary>
    public class AddRssChannel : ndGuiBaseForm
    {
        /// <summary>
        /// Passed by ref to BookedChannelManage, so the save call may replace the reference this
        /// form holds.
        /// </summary>
        private ChannelCollection channels;
        /// <summary>
        /// Null in add mode; in edit mode it is the channel being changed, which CheckChannel
        /// skips.
        /// </summary>
        private Channel channel;

        private ndButton btnOK;
        private ndButton btn_exit;
        private ndButton btn_close;
        private Label lblName;
        private Label lblLink;
        private TextBox txtName;
        private TextBox txtLink;

        public AddRssChannel(ChannelCollection channels, ResourceInterface iResource)
            : this(channels, null, iResource)
        {
        }

        public AddRssChannel(ChannelCollection channels, Channel channel, ResourceInterface iResource)
        {
            this.channels = channels;
            this.channel = channel;
            this.ndResource = iResource;
            InitializeComponent();
            if (channel != null)
            {
                txtName.Text = channel.Title;
                txtLink.Text = channel.Link;
            }
        }

        /// <summary>
        /// One image serves the down, hover and leave states; the button is added to Controls here,
        /// so callers only keep the returned reference.
        /// </summary>
        private ndButton NewButton(string name, Image image, Point location, Size size)
        {
            ndButton button = new ndButton();
            ((System.ComponentModel.ISupportInitialize)(button)).BeginInit();
            button.Name = name;
            button.BackColor = Color.Transparent;
            button.ndImageMouseDown = image;
            button.ndImageMouseHover = image;
            button.ndImageMouseLeave = image;
            button.ndSplit = "3,3,3,3";
            button.ndTextColor = Color.White;
            button.ndTextAlign = ContentAlignment.MiddleCenter;
            button.Location = location;
            button.Size = size;
            button.TabStop = false;
            ((System.ComponentModel.ISupportInitialize)(button)).EndInit();
            this.Controls.Add(button);
            return button;
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.lblName = new Label() { Location = new Point(30, 75), Size = new Size(90, 20), BackColor = Color.Transparent };
            this.txtName = new TextBox() { Name = "txtName", Location = new Point(125, 72), Size = new Size(300, 22) };
            this.lblLink = new Label() { Location = new Point(30, 110), Size = new Size(90, 20), BackColor = Color.Transparent };
            this.txtLink = new TextBox() { Name = "txtLink", Location = new Point(125, 107), Size = new Size(300, 22) };
            this.Controls.AddRange(new Control[] { lblName, txtName, lblLink, txtLink });
            this.btn_close = NewButton("btn_close", Resources.close, new Point(425, 8), new Size(21, 21));
            this.btnOK = NewButton("btnOK", Resources.btn, new Point(274, 150), new Size(73, 26));
            this.btn_exit = NewButton("btn_exit", Resources.btn, new Point(353, 150), new Size(73, 26));
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
            this.btn_exit.Click += (sender, e) => this.Close();
            this.btn_close.Click += (sender, e) => this.Close();
            this.ClientSize = new Size(455, 195);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Name = "AddRssChannel";
            this.ndGuiBackground = Resources.background_white;
            this.ndSplit = "140,60,20,55";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ResumeLayout(false);
        }

        protected override void SetInterface()
        {
            base.SetInterface();
            // The title key follows the mode set in the constructor.
            this.Text = ndResource.Language.GetString(channel == null ? "RssNews.Button.AddChannel" : "RssNews.Button.EditChannel");
            lblName.Text = ndResource.Language.GetString("RssNews.Label.ChannelName");
            lblLink.Text = ndResource.Language.GetString("RssNews.Label.RssAddress");
            btnOK.Text = ndResource.Language.GetString("Common.Button.OK");
            btn_exit.Text = ndResource.Language.GetString("Common.Button.Exit");
        }

        public override bool IsUseable()
        {
            return false;
        }

        /// <summary>
        /// Returns the message key of the first failed check (empty name, address form, duplicate
        /// link, duplicate title; the edited channel itself is skipped), or null when it may be saved.
        /// </summary>
        internal string CheckChannel(string channelName, string channelLink)
        {
            if (channelName == string.Empty)
            {
                return "RssNews.Message.NoEmptyName";
            }
            // Requires a leading scheme word followed by :// and anything after it; only the form
            // of the text is checked.
            if (!new Regex(@"^[a-zA-z]+://.*$", RegexOptions.IgnoreCase).IsMatch(channelLink))
            {
                return "RssNews.Message.NotRssAddress";
            }
            // Checks run channel by channel, so a channel matching both link and title reports the
            // link. Skipping the edited channel by reference lets its own unchanged values pass.
            for (int i = 0; i < this.channels.Count; i++)
            {
                if (this.channels[i] == this.channel)
                {
                    continue;
                }
                if (channelLink == this.channels[i].Link)
                {
                    return "RssNews.Message.HaveBooked";
                }
                if (channelName == this.channels[i].Title)
                {
                    return "RssNews.Message.RssExist";
                }
            }
            return null;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // The name becomes a folder on the phone, so characters a file name cannot hold are replaced.
            string channelName = Common.GetLegalWinName(txtName.Text.Trim());
            string channelLink = txtLink.Text.Trim();
            // The checks see the trimmed, legalized name, so the empty-name check also catches
            // input made only of spaces.
            string message = CheckChannel(channelName, channelLink);
            if (message != null)
            {
                MessageBox.Show(ndResource.Language.GetString(message), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            BookedChannelManage manage = new BookedChannelManage();
            if (channel == null)
            {
                // Add mode; channels may come back as a different reference through ref.
                manage.AddChannel(ref channels, channelName, channelLink);
            }
            else
            {
                // Edit mode; both the collection and the edited channel go by ref.
                manage.EditChannel(ref channels, ref channel, channelName, channelLink);
            }
            // On a form shown modally, setting DialogResult closes it; a failed check returns
            // before this line and leaves the dialog open.
            this.DialogResult = DialogResult.OK;
        }
    }
}
