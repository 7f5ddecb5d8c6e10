/*
 * Shows a window for managing RSS channel subscriptions. It has a tree of sites split into a
 * system group and a user group, and a checkable list of channels for the chosen site.
 * InitControls first checks that the reader program exists, deletes a temporary channels file,
 * registers this form and the mobile in StaticCheckClass, and then builds the tree from
 * bcManage.loadSite through loadSource. Selecting a tree node sets currentChannels and refills the
 * list through loadlvChannel. Checking a row writes IsChecked back into its Channel, updates the
 * node's "(checked/total)" text and sets isNeedSave. Saving writes the whole sites collection
 * through bcManage and may start StaticCheckClass.Download, after which RefreshDataTime copies the
 * new update times into the shown data.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Media;


using PriviZo.Windows.Controls;
using PriviZo.SDK.Utility;
using PriviZo.Windows.Forms;
using PriviZo.Functions.RssNews.RssUtility;
using PriviZo.Mobile.iPhone;

namespace PriviZo.Functions.RssNews
{
    public partial class RssNews : ndGuiBaseForm
    {
        /// <summary>
        /// These three buttons are created and placed by InitializeComponent. Close and minimize
        /// get their Click handlers in the constructor, and exit gets its handler in the designer.
        /// </summary>
        private PriviZo.Windows.Controls.ndButton btn_exit;
        private PriviZo.Windows.Controls.ndButton btn_close;
        private PriviZo.Windows.Controls.ndButton btn_minimize;

        /// <summary>
        /// Set from the constructor and copied into StaticCheckClass.ndMobile on load only when
        /// that is still null. It is also handed to RssPush and to the class loaded in
        /// InitPathByVersion.
        /// </summary>
        private iPhoneInterface ndMobile = null;
        /// <summary>
        /// Reads and writes the site list and adds or removes sites and channels. Its loadSite is
        /// called once on first load and again in RefreshDataTime.
        /// </summary>
        private BookedChannelManage bcManage = new BookedChannelManage();
        /// <summary>
        /// The in-memory site list that every site node's Tag points into. Channel edits change
        /// these objects directly, and saving writes the whole list.
        /// </summary>
        private Sites sites = null;
        /// <summary>
        /// The ChannelCollection of the selected tree node, or null after a null node selection.
        /// Add, edit, remove and link all act on it.
        /// </summary>
        private ChannelCollection currentChannels = null;
        /// <summary>
        /// The row that loadlvChannel selects when isFocus is true. It is set to 9999 after an add
        /// or a push so that the index runs past the end and the last row is selected.
        /// </summary>
        private Int32 currentChannelSelectIndex = 0;

        /// <summary>
        /// True once check states or channels change after the last save. btnCheckUpdate_Click
        /// offers to save first when it is set, and loadlvChannel keeps its value across a refill.
        /// </summary>
        private Boolean isNeedSave = false;

        /// <summary>
        /// Controls whether ItemChecked refreshes the node's count text. It is false while
        /// ndLeftTree_SelectedIndexChanged refills the list and true afterwards.
        /// </summary>
        private bool blLoadNum = false;

        public RssNews(iPhoneInterface Mobile, PriviZo.Windows.Forms.ResourceInterface ndResource)
        {
            // The controls must exist before the close and minimize handlers below are attached to
            // them. ndResource supplies every localized string through its Language property.
            InitializeComponent();
            ndMobile = Mobile;
            this.ndResource = ndResource;

            //绑定按钮事件
            btn_close.Click += new EventHandler(delegate { this.Close(); });
            btn_minimize.Click += new EventHandler(delegate { this.WindowState = FormWindowState.Minimized; });
        }

        protected override void InitControls()
        {
            base.InitControls();

            // When the reader is missing, InitPathByVersion has already closed the form, so
            // loading is skipped and the tree stays empty.
            if (!InitPathByVersion())
            {
                return;
            }

            // Any exception from the delete or the load is swallowed. A failure leaves the tree
            // partly or wholly empty without a message.
            try
            {
                //删除上次进入时保存的临时频道文件
                File.Delete(Folder.TempFolder + "channels.ini");

                StaticCheckClass.rssNewsMainForm = this;
                // Only the first form to load sets the shared mobile; a value that is already
                // there is kept.
                if (StaticCheckClass.ndMobile == null)
                {
                    StaticCheckClass.ndMobile = this.ndMobile;
                }
                // Passing true makes loadSource read sites from storage and add a default user
                // site when the user group is empty.
                loadSource(true);
            }
            catch
            {
            }
        }

        protected override void SetInterface()
        {
            base.SetInterface();

            this.Text = ndResource.Language.GetString("RssNews.Text");
            // Column 0 and btnSave use the same language key, so both show the same caption.
            this.lvChannel.Columns[0].Text = ndResource.Language.GetString("RssNews.Button.BookChannel");
            this.lvChannel.Columns[1].Text = ndResource.Language.GetString("RssNews.Columns.LastUpdateTime");
            this.lvChannel.Columns[2].Text = ndResource.Language.GetString("RssNews.Label.RssAddress");
            this.btnSave.Text = ndResource.Language.GetString("RssNews.Button.BookChannel");
            this.btnReSelect.Text = ndResource.Language.GetString("Common.Button.ReSelect");
            this.btnSelectNone.Text = ndResource.Language.GetString("Common.Button.SelectNone");
            this.btnSelectAll.Text = ndResource.Language.GetString("Common.Button.SelectAll");
            this.btnSet.Text = ndResource.Language.GetString("Common.Button.Setting");
            this.btnCheckUpdate.Text = ndResource.Language.GetString("RssNews.Button.Checking");
            this.btn_exit.Text = ndResource.Language.GetString("Common.Button.Exit");

            this.btnAddChannel.Text = ndResource.Language.GetString("RssNews.Button.AddChannel");
            this.btnRemoveChannel.Text = ndResource.Language.GetString("RssNews.Button.RemoveChannel");
            this.btnEditChannel.Text = ndResource.Language.GetString("RssNews.Button.EditChannel");
            this.btnRssPush.Text = ndResource.Language.GetString("RssNews.Button.PushSites");
            this.btnLinkChannel.Text = ndResource.Language.GetString("RssNews.Button.LinkChannel");
            this.btnOpenEbook.Text = ndResource.Language.GetString("RssNews.Button.OpenEbook");

            // Nodes 0 and 1 are the system and user group nodes that loadSource adds, in that
            // order.
            if (this.ndLeftTree.Nodes[0] != null)
            {
                this.ndLeftTree.Nodes[0].Text = ndResource.Language.GetString("RssNews.TreeNode.ndDefine");
            }
            if (this.ndLeftTree.Nodes[1] != null)
            {
                this.ndLeftTree.Nodes[1].Text = ndResource.Language.GetString("RssNews.TreeNode.userDefine");
            }
        }

        /// <summary>
        /// 主程序关闭后，设为不可用
        /// </summary>
        /// <returns></returns>
        public override bool IsUseable()
        {
            // Returns false unconditionally.
            return false;
        }

        /// <summary>
        /// 程序关闭
        /// </summary>
        /// <param name="e"></param>
        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
        }

        #region 加载频道来源
        /// <summary>
        /// 加载频道来源
        /// </summary>
        /// <param name="isFirst">是否首次加载数据，点击返回时不再重新读取数据</param>
        private void loadSource(Boolean isFirst)
        {
            // On later calls the existing in-memory sites are reused, so unsaved check states are
            // not lost.
            if (isFirst)
            {
                sites = bcManage.loadSite();
            }
            // The group nodes get the keys "ndDefine" and "userDefine", which DisplayCheckNum uses
            // to find them.
            ndTreeNode NDStyleNode = new ndTreeNode("ndDefine", this.ndResource.Language.GetString("RssNews.TreeNode.ndDefine"), true);
            ndTreeNode diyStyleNode = new ndTreeNode("userDefine", this.ndResource.Language.GetString("RssNews.TreeNode.userDefine"), true);
            //加载系统风格和自定义风格
            for (int i = 0; i < sites.Count; i++)
            {

                // System sites go under the first group and all others under the second. Each
                // child node's Tag is the site's ChannelCollection, which later handlers cast
                // back. Image index 4 is the "notes16×16.png" entry of imgListIcons.
                if (sites[i].IsSystem)
                {
                    ndTreeNode n = new ndTreeNode(sites[i].Site);
                    n.Tag = sites[i];
                    n.ImageIndex = 4;
                    NDStyleNode.ChildNodes.Add(n);
                }
                else
                {
                    ndTreeNode n = new ndTreeNode(sites[i].Site, false);
                    n.Tag = sites[i];
                    n.ImageIndex = 4;
                    diyStyleNode.ChildNodes.Add(n);
                }
            }

            // On first load an empty user group gets one default site. AddSite appends it to
            // sites, and its node is tagged with that last entry, so Nodes[1].ChildNodes[0] exists
            // for btnRssPush_Click.
            if (diyStyleNode.ChildNodes.Count == 0 && isFirst)
            {
                bcManage.AddSite(ref sites, this.ndResource.Language.GetString("RssNews.TreeNode.MyRss"));
                ndTreeNode node = new ndTreeNode(this.ndResource.Language.GetString("RssNews.TreeNode.MyRss"), false);
                node.Tag = sites[sites.Count - 1];
                diyStyleNode.ChildNodes.Add(node);
            }
            this.ndLeftTree.Nodes.Add(NDStyleNode);
            this.ndLeftTree.Nodes.Add(diyStyleNode);
            // The first system site node is marked only if a system site exists; with none, no
            // node is marked.
            if (this.ndLeftTree.Nodes[0].ChildNodes.Count > 0)
            {
                ((ndTreeNode)this.ndLeftTree.Nodes[0].ChildNodes[0]).Checked = true;
            }

            // Building the tree is not a user change, so the save flag is cleared before the node
            // counts are written.
            isNeedSave = false;
            DisplayCheckNum();
        }

        /// <summary>
        /// Refreshes the count suffix of every site node in both groups, looking each group up by
        /// its key.
        /// </summary>
        private void DisplayCheckNum()
        {
            if (this.ndLeftTree.Nodes["ndDefine"] != null)
            {
                foreach (ndTreeNode nsn in this.ndLeftTree.Nodes["ndDefine"].ChildNodes)
                {
                    DistplayNodeNum(nsn);
                }
            }
            if (this.ndLeftTree.Nodes["userDefine"] != null)
            {
                foreach (ndTreeNode nsn in this.ndLeftTree.Nodes["userDefine"].ChildNodes)
                {
                    DistplayNodeNum(nsn);
                }
            }
        }

        /// <summary>
        /// Sets the node text to the site name followed by "(checked/total)". For example, a site
        /// "News" with 5 channels of which 2 are checked shows "News(2/5)". A null node does
        /// nothing, and an exception, such as a Tag that is not a ChannelCollection, is swallowed.
        /// </summary>
        private void DistplayNodeNum(ndTreeNode siteNode)
        {
            if (siteNode != null)
            {
                try
                {
                    ChannelCollection cc = ((ChannelCollection)siteNode.Tag);
                    int i = 0;
                    foreach (Channel c in cc)
                    {
                        if (c.IsChecked)
                        {
                            i++;
                        }
                    }
                    siteNode.Text = cc.Site + string.Format("({0}/{1})", i, cc.Count);
                }
                catch
                {
                }
            }
        }
        #endregion

        #region 单击事件
        /// <summary>
        /// The three selection buttons only flip Checked on the list rows. lvChannel_ItemChecked
        /// carries each change into its Channel and the node count.
        /// </summary>
        private void btnSelectAll_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem lvi in this.lvChannel.Items)
            {
                lvi.Checked = true;
            }
            // Set even when nothing changed, for example when the list is empty.
            isNeedSave = true;
        }

        private void btnSelectNone_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem lvi in this.lvChannel.Items)
            {
                lvi.Checked = false;
            }
            isNeedSave = true;
        }

        private void btnReSelect_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem lvi in this.lvChannel.Items)
            {
                lvi.Checked = !lvi.Checked;
            }
            isNeedSave = true;
        }

        #endregion

        #region 属性改变事件
        private void ndLeftTree_SelectedIndexChanged(object sender, ndTreeView_SelectedIndexChanged_EventArgs e)
        {
            // A null node clears currentChannels but leaves the list and the button states as they
            // were.
            if (e.Node != null)
            {
                ChannelCollection cc = ((ChannelCollection)e.Node.Tag);
                currentChannels = cc;
                currentChannelSelectIndex = 0;
                // For system sites, add, edit and remove are disabled here and on the layout
                // buttons.
                EnableButton(cc.IsSystem);
                // Count updates from ItemChecked are suppressed during the refill and turned back
                // on after it.
                blLoadNum = false;
                loadlvChannel(currentChannels, false);
                blLoadNum = true;
            }
            else
            {
                currentChannels = null;
            }
        }

        /// <summary>
        /// 加载频道列表
        /// </summary>
        /// <param name="cc"></param>
        /// <param name="isFocus">当前频道选中项是否改变</param>
        private void loadlvChannel(ChannelCollection cc, bool isFocus)
        {
            //是否需要保存 获取改变前的状态
            bool wasNeedSave = isNeedSave;
            // Rebuilds every row from cc, showing title, last modified time and link, with the
            // Channel kept in Tag. BeginUpdate and EndUpdate hold the repaint until all rows are
            // in.
            lvChannel.BeginUpdate();//防止闪屏的语句
            this.lvChannel.Items.Clear();
            for (int i = 0; i < cc.Count; i++)
            {
                ListViewItem lvi = new ListViewItem(new string[] { cc[i].Title, cc[i].LastModified.ToString(), cc[i].Link });
                lvi.Tag = cc[i];
                lvi.Checked = cc[i].IsChecked;
                this.lvChannel.Items.Add(lvi);
            }
            // With isFocus true, the row at currentChannelSelectIndex is selected, or the last row
            // when that index is past the end. For example, an index of 9999 with 4 rows selects
            // row 3. An empty list refreshes the node count directly, because no selection event
            // will do it.
            if (isFocus)
            {
                if (this.lvChannel.Items.Count > 0)
                {
                    if (this.lvChannel.Items.Count > currentChannelSelectIndex)//要选中的值存在
                    {
                        this.lvChannel.Items[currentChannelSelectIndex].Selected = true;
                    }
                    else
                    {
                        this.lvChannel.Items[this.lvChannel.Items.Count - 1].Selected = true;
                    }
                }
                else if (this.lvChannel.Items.Count == 0)
                {
                    DistplayNodeNum(ndLeftTree.SelectedNode);
                }
            }
            else
            {
                // With isFocus false, the first row is selected whenever any rows exist.
                if (this.lvChannel.Items.Count > 0)
                {
                    this.lvChannel.Items[0].Selected = true;
                }
            }
            lvChannel.EndUpdate();//防止闪屏的语句
            // Puts the save flag back to its value from before the refill.
            isNeedSave = wasNeedSave;
        }

        private void lvChannel_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            if (e.Item.Tag != null)
            {
                // The Channel is updated only when it differs from the row. Rows created with
                // their Channel's own state therefore change nothing and do not set the flag.
                if (((Channel)e.Item.Tag).IsChecked != e.Item.Checked)
                {
                    ((Channel)e.Item.Tag).IsChecked = e.Item.Checked;
                    if (blLoadNum)
                    {
                        DistplayNodeNum(ndLeftTree.SelectedNode);
                    }
                    isNeedSave = true;
                }
            }
        }

        private void lvChannel_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            // The event fires for rows losing selection too, and their index is recorded as well.
            // Any valid index replaces the stored one, so a later refill can reselect the row.
            if (e.ItemIndex > -1)
            {
                currentChannelSelectIndex = e.ItemIndex;
            }
            DistplayNodeNum(ndLeftTree.SelectedNode);
        }
        #endregion
        #region 小按钮点击事件
        private void btn_exit_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion

        #region 设置
        private void btnSet_Click(object sender, EventArgs e)
        {
            bool isOpen = false;
            // Only opens a new modal RssSetting when no open form is named "RssSetting".
            foreach (Form tempForm in Application.OpenForms)
            {
                if (tempForm.Name == "RssSetting")
                {
                    isOpen = true;
                    break;
                }
            }
            if (!isOpen)
            {
                RssSetting settingForm = new RssSetting(this.ndResource);
                settingForm.ShowDialog();
            }
        }
        #endregion

        #region 检测更新
        private void btnCheckUpdate_Click(object sender, EventArgs e)
        {
            // The steps run in order. Without a reminder setting the settings dialog opens and
            // nothing downloads. Unsaved changes are saved only on Yes, and answering No still
            // downloads. The download also stops when no network is available.
            RssSettingUtility util = new RssSettingUtility();
            util.loadIni();
            if (util.HaveRemindSet == false)
            {
                this.btnSet_Click(this, EventArgs.Empty);
                return;
            }
            if (isNeedSave)
            {
                DialogResult result = MessageBox.Show(ndResource.Language.GetString("RssNews.Message.IsSaveAndUpdate"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);
                if (result == DialogResult.Yes)
                {
                    bcManage.saveSite(sites);
                    isNeedSave = false;
                }
            }
            if (!Common.NetworkIsAvailable())
            {
                MessageBox.Show(this.ndResource.Language.GetString("Common.Message.SorryNetworkIsNotAvailable"), this.ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            StaticCheckClass.Download();
        }
        #endregion

        #region 增加一个频道
        private void btnAddChannel_Click(object sender, EventArgs e)
        {
            // The dialog works on currentChannels. On OK the list is refilled with index 9999 so
            // that the last row is selected, and the change is marked unsaved.
            AddRssChannel addRSS = new AddRssChannel(currentChannels, ndResource);
            if (DialogResult.OK == addRSS.ShowDialog())
            {
                currentChannelSelectIndex = 9999;
                loadlvChannel(currentChannels, true);
                isNeedSave = true;
            }
        }
        #endregion

        #region 编辑频道
        private void btnEditChannel_Click(object sender, EventArgs e)
        {
            if (currentChannels != null && this.lvChannel.SelectedItems.Count > 0)
            {
                // The selected row's Channel is edited through the dialog. On OK the list is
                // refilled, keeping the same row selected through currentChannelSelectIndex.
                AddRssChannel addMeChannel = new AddRssChannel(currentChannels, (Channel)this.lvChannel.SelectedItems[0].Tag, ndResource);
                if (DialogResult.OK == addMeChannel.ShowDialog())
                {
                    loadlvChannel(currentChannels, true);
                    isNeedSave = true;
                }
            }
        }
        #endregion

        #region 移除频道
        private void btnRemoveChannel_Click(object sender, EventArgs e)
        {
            if (currentChannels != null && this.lvChannel.SelectedItems.Count > 0)
            {
                // The confirmation defaults to No. After removal, the refill reselects the stored
                // index or the last row if the index now runs past the end.
                if (DialogResult.Yes == MessageBox.Show(this.ndResource.Language.GetString("RssNews.Message.DeliPhoneChannel"), this.ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))
                {
                    bcManage.RemoveChannel(ref currentChannels, (Channel)this.lvChannel.SelectedItems[0].Tag);
                    loadlvChannel(currentChannels, true);
                }
            }
        }
        #endregion

        #region 保存订阅
        private void btnSave_Click(object sender, EventArgs e)
        {
            // Writes all sites, not only the current one.
            bcManage.saveSite(sites);

            isNeedSave = false;

            // While StaticCheckClass.isLoading is set, only success is reported. Otherwise it
            // offers to update now, with the same reminder and network checks as
            // btnCheckUpdate_Click.
            if (StaticCheckClass.isLoading)
            {
                MessageBox.Show(ndResource.Language.GetString("RssNews.Message.BookSuccess"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                DialogResult result = MessageBox.Show(ndResource.Language.GetString("RssNews.Message.BookSuccessIsUpdate"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                if (result == DialogResult.Yes)
                {
                    RssSettingUtility util = new RssSettingUtility();
                    util.loadIni();
                    if (util.HaveRemindSet == false)
                    {
                        this.btnSet_Click(this, EventArgs.Empty);
                        return;
                    }

                    if (!Common.NetworkIsAvailable())
                    {
                        MessageBox.Show(this.ndResource.Language.GetString("Common.Message.SorryNetworkIsNotAvailable"), this.ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        return;
                    }
                    StaticCheckClass.Download();
                }
            }
        }
        #endregion

        /// <summary>
        /// 网站推荐
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnRssPush_Click(object sender, EventArgs e)
        {
            // Always pushes into the first user site, Nodes[1].ChildNodes[0], which loadSource
            // creates on first load when the user group is empty. On OK that node is marked and
            // its list is shown with the last row selected.
            RssPush ssRssPush = new RssPush(ndMobile, ndResource, (ChannelCollection)this.ndLeftTree.Nodes[1].ChildNodes[0].Tag);

            if (DialogResult.OK == ssRssPush.ShowDialog())
            {

                ((ndTreeNode)this.ndLeftTree.Nodes[1].ChildNodes[0]).Checked = true;
                this.currentChannelSelectIndex = 9999;
                loadlvChannel((ChannelCollection)this.ndLeftTree.Nodes[1].ChildNodes[0].Tag, true);
                isNeedSave = true;
            }
        }

        private void btnLinkChannel_Click(object sender, EventArgs e)
        {
            if (currentChannels != null && this.lvChannel.SelectedItems.Count > 0)
            {
                // Opens the selected channel's link in iexplore.exe. The link is wrapped in quotes
                // and any inner double quote becomes %22, so it is passed as one argument; a null
                // link becomes an empty quoted argument.
                string Link = ((Channel)this.lvChannel.SelectedItems[0].Tag).Link;
                Process myProcess = new Process();
                myProcess.StartInfo = new ProcessStartInfo("iexplore.exe", "\"" + (Link ?? string.Empty).Replace("\"", "%22") + "\"");
                myProcess.Start();
            }
        }

        /// <summary>
        /// Has no body; the designer also sets this button invisible.
        /// </summary>
        private void btnOpenEbook_Click(object sender, EventArgs e)
        {
        }

        #region 按钮屏蔽
        private void EnableButton(bool isSystemSite)
        {
            this.btnRemoveChannel.Enabled = !isSystemSite;
            this.btnAddChannel.Enabled = !isSystemSite;
            this.btnEditChannel.Enabled = !isSystemSite;

            // Layout buttons 1 and 2 lead to add and remove, so they follow the same rule as the
            // toolbar buttons.
            this.ndLayout.Button1 = !isSystemSite;
            this.ndLayout.Button2 = !isSystemSite;
        }

        private void ndLayout_Button1_Click(object sender, EventArgs e)
        {
            // The layout buttons call the toolbar handlers with a null sender, which those
            // handlers never read.
            this.btnAddChannel_Click(null, EventArgs.Empty);
        }

        private void ndLayout_Button2_Click(object sender, EventArgs e)
        {
            this.btnRemoveChannel_Click(null, EventArgs.Empty);
        }

        private void ndLayout_Button4_Click(object sender, EventArgs e)
        {
            this.btnSet_Click(null, EventArgs.Empty);
        }
        #endregion
        #region 更新完成后调用
        public void RefreshDataTime()
        {
            // Only LastModified is copied from the freshly loaded data, so check states the user
            // has not saved yet stay as they are. Sites and channels are matched by position, and
            // those beyond the stored ones keep their time.
            Sites savedSites = bcManage.loadSite();
            for (int i = 0; i < sites.Count && i < savedSites.Count; i++)
            {
                for (int j = 0; j < sites[i].Count && j < savedSites[i].Count; j++)
                {
                    sites[i][j].LastModified = savedSites[i][j].LastModified;
                }
            }
            // Redraws the current list with the new times, selecting its first row.
            loadlvChannel(currentChannels, false);
        }
        #endregion

        #region
        /// <summary>
        /// 根据版本判定路径选择
        /// </summary>
        private bool InitPathByVersion()
        {
            // If the reader is not found, this shows a message and loads the class "Applications"
            // from Applications.dll in the DLL folder through Common2. It then calls that class's
            // SeachSoft method with "Panda Reader" and closes the form. The return value tells
            // InitControls whether to go on.
            bool isPandaReader = StaticCheckClass.PandaExist();
            if (!isPandaReader)
            {
                MessageBox.Show(this.ndResource.Language.GetString("Theme.Message.NotPandaReader"), this.ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                string file = Folder.DllsFolder + "Applications.dll";
                string classname = "Applications";
                object oapp = Common2.LoadClass(file, classname, new object[] { ndMobile, ndResource });
                Common2.ndCallByName(oapp, "SeachSoft", Common2.enmCallType.MethodInvoke, new object[] { "Panda Reader" });
                this.Close();
            }
            return isPandaReader;
        }
        #endregion
    }
}
