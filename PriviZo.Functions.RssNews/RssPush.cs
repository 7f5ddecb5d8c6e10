/*
 * Shows a web page of recommended feeds in an embedded browser and turns special links on that
 * page into channel subscriptions. When the browser navigates to a URL containing "?actionRss=",
 * the navigation is cancelled and the URL is split into a feed link and a channel name. addChannel
 * then cleans the name, asks the user to confirm, validates the link and checks it against the
 * shared ChannelCollection before adding it. A successful addition sets isBookChannel, which
 * BeforeFormClose turns into DialogResult.OK so the caller can tell the collection changed;
 * otherwise the form closes with Cancel.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using PriviZo.Windows.Forms;
using System.Text.RegularExpressions;
using PriviZo.Functions.RssNews.RssUtility;
using PriviZo.SDK.Utility;
using PriviZo.Mobile.iPhone;
using PriviZo.Windows.Controls;
using PriviZo.Functions.RssNews.Properties;

namespace PriviZo.Functions.RssNews
{
    public partial class RssPush : ndGuiBaseForm
    {
        private iPhoneInterface ndMobile = null;
        /// <summary>
        /// Set only after a channel has been added; read by BeforeFormClose to choose the dialog
        /// result.
        /// </summary>
        private bool isBookChannel = false;
        /// <summary>
        /// The caller's collection; addChannel checks it for duplicate links and titles and passes
        /// it by ref to AddChannel.
        /// </summary>
        private ChannelCollection channels;

        public RssPush(iPhoneInterface Mobile, ResourceInterface iResource, ChannelCollection channels)
        {
            InitializeComponent();
            this.channels = channels;
            ndMobile = Mobile;
            base.ndResource = iResource;

            btn_close.Click += (sender, e) => this.Close();
            btn_minimize.Click += (sender, e) => this.WindowState = FormWindowState.Minimized;
        }

        protected override void InitControls()
        {
            base.InitControls();
            // When the device is not connected nothing is loaded and the browser stays empty.
            if (ndMobile.IsConnected)
            {
                if (Common.NetworkIsAvailable())
                {
                    this.MainServer.Url = new Uri("http://portal.example/UrlRedirect.aspx?zone=rss");
                }
                else
                {
                    // A blank page and a new document are opened first, and then DocumentText
                    // replaces their content with a local offline message.
                    this.MainServer.Url = new Uri("about:blank");
                    this.MainServer.Document.OpenNew(false);
                    this.MainServer.DocumentText = "<html><head></head><body bgcolor=#202020><br /><br /><div align=center style='color:white'>Cannot connect to our website.</div></body></html>";
                }
            }
        }

        protected override void SetInterface()
        {
            base.SetInterface();
            btn_exit.Text = ndResource.Language.GetString("Common.Button.Exit");
            this.Text = ndResource.Language.GetString("RssNews.Button.PushSites");
        }

        public override bool IsUseable()
        {
            return false;
        }

        protected override void BeforeFormClose(ref bool pblnCancelClose)
        {
            // Any booking made while the form was open gives OK on close; otherwise the result is
            // Cancel.
            if (this.isBookChannel)
            {
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                this.DialogResult = DialogResult.Cancel;
            }
        }

        private void btn_exit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void MainServer_Navigating(object sender, WebBrowserNavigatingEventArgs e)
        {
            // A URL of the form link?actionRss=name splits into the feed link and the channel
            // name. With RemoveEmptyEntries, a URL with no name or with the separator twice gives
            // a length other than 2 and adds nothing, but its navigation is still cancelled.
            string linkurl = e.Url.OriginalString;
            string sep = "?actionRss=";
            if (linkurl.Contains(sep))
            {
                string[] array = linkurl.Split(new[] { sep }, StringSplitOptions.RemoveEmptyEntries);
                if (array.Length == 2)
                {
                    addChannel(array[1], array[0]);
                }

                e.Cancel = true;
            }
        }

        private void MainServer_NewWindow(object sender, CancelEventArgs e)
        {
            string Link = this.MainServer.Document.ActiveElement.GetAttribute("href");
            string sep = "?actionRss=";
            if (Link.Contains(sep))
            {
                string[] array = Link.Split(new[] { sep }, StringSplitOptions.RemoveEmptyEntries);
                if (array.Length == 2)
                {
                    addChannel(array[1], array[0]);
                }

                e.Cancel = true;
            }
        }

        private string CheckPath(string fileName)
        {
            // Slashes become hyphens, and colon, asterisk, question mark, quote, angle brackets,
            // pipe, tab and line breaks become underscores; for example "A/B:C" becomes "A-B_C".
            fileName = fileName.Replace("\\", "-").Replace("/", "-").Replace(":", "_")
                .Replace("*", "_").Replace("?", "_").Replace("\"", "_").Replace("<", "_")
                .Replace(">", "_").Replace("|", "_").Replace("\t", "_").Replace("\n", "_").Replace("\r", "_");
            return fileName;
        }

        private void addChannel(string channelName, string channelLink)
        {

            // Only encoded spaces are decoded; other percent escapes are kept as they are.
            channelName = channelName.Replace("%20", " ");
            channelName = CheckPath(channelName);

            if (DialogResult.OK == MessageBox.Show(ndResource.Language.GetString("RssNews.Message.SureBook"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OKCancel, MessageBoxIcon.Information))
            {
                //如果频道名字为空,则显示如下提示:
                if (channelName == string.Empty)
                {
                    //显示名字提示信息
                    MessageBox.Show(ndResource.Language.GetString("RssNews.Message.NoEmptyName"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    // Accepts any link that starts with letters followed by ://, so feeds on any
                    // scheme pass and no further URL check is made.
                    Regex reg1 = new Regex(@"^[a-zA-z]+://.*$", RegexOptions.IgnoreCase);
                    if (!reg1.IsMatch(channelLink))
                    {

                        //显示错误信息
                        MessageBox.Show(ndResource.Language.GetString("RssNews.Message.NotRssAddress"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                    else
                    {
                        //实例化辅助类
                        BookedChannelManage manage = new BookedChannelManage();

                        //循环查询现有频道中是不是有重复的地址或名字，如果没有就添加频道
                        for (int i = 0; i < this.channels.Count; i++)
                        {
                            //验证是否有重复的频道地址URL
                            if (channelLink == this.channels[i].Link)
                            {
                                // The loop stops at the first channel that matches, and the link
                                // is tested before the title, so a channel that duplicates both
                                // shows the already-booked message.
                                MessageBox.Show(ndResource.Language.GetString("RssNews.Message.HaveBooked"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                            if (channelName == this.channels[i].Title)
                            {
                                MessageBox.Show(ndResource.Language.GetString("RssNews.Message.RssExist"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                        }
                        // channels is passed by ref, so AddChannel may update this form's
                        // reference as well as the collection.
                        manage.AddChannel(ref this.channels, channelName, channelLink);
                        MessageBox.Show(ndResource.Language.GetString("RssNews.Message.BookSuccess"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        this.isBookChannel = true;
                    }
                }
            }
        }
    }
}
