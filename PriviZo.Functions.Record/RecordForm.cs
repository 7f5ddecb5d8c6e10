/*
 * Windows Forms window that lists audio recordings from a connected phone's Voice Memos database
 * and from Speak Easy databases (one under a PXL install path, one inside an IPA app folder), and
 * lets the user play, export or delete them. On start, InitControls builds the tree, context menu
 * and both list views, then LoadPhoneData downloads each database found on the phone to the temp
 * folder, reads it with SQLite into the voiceMemos and speakEasys lists, and fills the list for
 * the source that loaded. currentSelectRecorderType, set by the tree selection, decides which list
 * and record type every later action (play, export, delete, select, sort) works on. Deleting edits
 * the local database copy and copies it back to the phone; playing and exporting download audio
 * files with progress callbacks that drive either the info panel or a ProgressForm. Phone connect
 * and disconnect events enable or disable the controls through UpdateUI.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Data.SQLite;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using PriviZo.Functions.Record.Entity;
using PriviZo.Functions.Record.Properties;
using PriviZo.Mobile.iPhone;
using PriviZo.SDK.Utility;
using PriviZo.Windows.Controls;
using PriviZo.Windows.Forms;
using iPhoneInterface = PriviZo.Mobile.iPhone.iPhoneInterface;

namespace PriviZo.Functions.Record
{
    /// <summary>
    /// 录音管理
    /// </summary>
    public partial class RecordForm : ndGuiBaseForm
    {
        #region 成员变量
        /// <summary>
        /// Phone connection used for every file check, download, delete and copy-back; it comes
        /// from the constructor and is not replaced here.
        /// </summary>
        private iPhoneInterface ndMobile = null;
        /// <summary>
        /// Local copies of the two Speak Easy databases; LoadPhoneData deletes and downloads each
        /// again, GetSpeakEasyDataFromDB reads it, and after a delete it is edited and copied back
        /// to the phone.
        /// </summary>
        private String speakEasyPXLdbPCTempPath = Folder.TempFolder + "SpeakEasyPXL.db";
        private String speakEasyIPAdbPCTempPath = Folder.TempFolder + "SpeakEasyIPA.db";

        /// <summary>
        /// Flags of the sources that loaded; LoadPhoneData combines them with |, so Voice Memos
        /// plus Speak Easy gives 3.
        /// </summary>
        RecorderType recorderType = RecorderType.Non;
        /// <summary>
        /// The single source shown now; it chooses the list view and record type for playback,
        /// export, delete, selection and save paths.
        /// </summary>
        RecorderType currentSelectRecorderType = RecorderType.Non;
        /// <summary>
        /// Records read from the databases; the delete methods remove entries from these lists
        /// before the views are refilled.
        /// </summary>
        List<VoiceMemos> voiceMemos = null;
        List<SpeakEasy> speakEasys = null;
        /// <summary>
        /// 录音文件在PC端的临时目录
        /// </summary>
        string recordingFilesPCTempDirectory = Folder.TempFolder + "Recordings\\";
        /// <summary>
        /// Local copy of the Voice Memos database, downloaded by LoadPhoneData and rewritten by
        /// DeleteVoiceMemos before being copied back to the phone.
        /// </summary>
        String voiceMemosdbPCTempPath = Folder.TempFolder + "Recordings.db";
        String installationplistPCPath = Folder.TempFolder + "Recordings\\com.apple.mobile.installation.plist";

        /// <summary>
        /// Voice Memos数据库的连接字符串
        /// </summary>
        string voiceMemosConnectionStr = null;
        /// <summary>
        /// Speek Easy数据库的连接字符串(PXL)
        /// </summary>
        string speakEasyPXLConnectionStr = null;
        /// <summary>
        /// Speek Easy数据库的连接字符串(IPA)
        /// </summary>
        string speakEasyIPAConnectionStr = null;

        /// <summary>
        /// Speak Easy文件夹，IPA
        /// </summary>
        string speakEasyIPAPhoneDirectory = string.Empty;

        /// <summary>
        /// Phone path of the IPA Speak Easy database, set by IsSpeakEasyInstalledByIPA; it stays
        /// empty while no app folder holds the database, and DeleteSpeakEasy copies the edited copy
        /// back to it.
        /// </summary>
        string ipaDbPhonePath = string.Empty;

        /// <summary>
        /// 导出进度窗口
        /// </summary>
        ProgressForm downProcessForm = null;
        /// <summary>
        /// 导出的目标文件夹
        /// </summary>
        string saveFolder = string.Empty;
        #endregion
        #region FormClass
        /// <summary>
        /// Stores the phone and resource objects before InitializeComponent so later setup can use
        /// them; the close, exit and minimize buttons get their click handlers here because the
        /// designer gives them none.
        /// </summary>
        public RecordForm(iPhoneInterface Mobile,ResourceInterface iResource)
        {
            ndMobile = Mobile;
            ndResource = iResource;
            InitializeComponent();           

            //绑定按钮事件
            btn_close.Click += new EventHandler(delegate { this.Close(); });
            btn_exit.Click += new EventHandler(delegate { this.Close(); });
            btn_minimize.Click += new EventHandler(delegate { this.WindowState = FormWindowState.Minimized; });
        }
        #endregion
        #region 界面初始化
        /// <summary>
        /// 初始化界面
        /// </summary>
        protected override void InitControls()
        {
            base.InitControls();
            // The wait window shows the connecting message, the form pauses one second, and the
            // window stays open while the databases download; it closes only after LoadPhoneData
            // returns.
            ndWaitForm waitForm = new ndWaitForm();
            waitForm.ShowAndSetText(String.Format(ndResource.Language.GetString("Common.Message.WaitConnect"), ndResource.Language.GetString("Record.Text")));
            Common2.WaitSeconds(1);

            InitLeftTree();
            //菜单项
            rightClickMenu.Items.Clear();
            // The item names given here are the keys that SetInterface, rightClickMenu_Click and
            // rightClickMenu_Opening look up, so renaming one means changing all of them.
            rightClickMenu.Items.Add(new ToolStripMenuItem("export", null, rightClickMenu_Click, "export"));
            rightClickMenu.Items.Add(new ToolStripMenuItem("delete", null, rightClickMenu_Click, "delete"));
            rightClickMenu.Items.Add(new ToolStripSeparator());
            rightClickMenu.Items.Add(new ToolStripMenuItem("selectAll", Resources.SelectAll, rightClickMenu_Click, "selectAll"));
            rightClickMenu.Items.Add(new ToolStripMenuItem("selectNone", Resources.SelectNone, rightClickMenu_Click, "selectNone"));
            rightClickMenu.Items.Add(new ToolStripMenuItem("reverseSelect", Resources.SelectInv, rightClickMenu_Click, "reverseSelect"));
            rightClickMenu.Opening += new System.ComponentModel.CancelEventHandler(rightClickMenu_Opening);

            //SpeakEasy
            lvSpeakEasy.View = View.Details;
			lvSpeakEasy.Dock = DockStyle.Fill;
			lvSpeakEasy.ShowGroups = true;
			lvSpeakEasy.MultiSelect = true;
            lvSpeakEasy.Scrollable = true;
			// Both lists size their columns from lvVoiceMemos's width at this moment minus 25; for
			// a width of 206 that is 181, giving name 45, create time 45, duration 20, size 30 and
			// category 36 by integer division.
			int columnWidth = this.lvVoiceMemos.Width - 25;
            lvSpeakEasy.GridLines = false;
            lvSpeakEasy.FullRowSelect = true;
            lvSpeakEasy.MultiSelect = true;
            lvSpeakEasy.LabelEdit = false;
            lvSpeakEasy.HideSelection = false;
            lvSpeakEasy.ContextMenuStrip = rightClickMenu;
            // Removing the handler before adding it keeps a single subscription if InitControls
            // runs again.
            lvSpeakEasy.DoubleClick -= lvSpeakEasy_DoubleClick;
            lvSpeakEasy.DoubleClick += lvSpeakEasy_DoubleClick;
            lvSpeakEasy.MouseUp += lvSpeakEasy_MouseUp;
            lvSpeakEasy.ShowItemToolTips = true;

            // The column keys are looked up by SetInterface, and the column order fixes the index
            // that lvSpeakEasy_ColumnClick treats as the size column.
            lvSpeakEasy.Columns.Clear();
            lvSpeakEasy.Columns.Add("name", "名称", columnWidth / 4, HorizontalAlignment.Center,null);
            lvSpeakEasy.Columns.Add("createtime", "创建时间", columnWidth / 4, HorizontalAlignment.Center,null);
            lvSpeakEasy.Columns.Add("duration", "时长", columnWidth / 9, HorizontalAlignment.Right,null);
            lvSpeakEasy.Columns.Add("filesize", "文件大小", columnWidth / 6, HorizontalAlignment.Right,null);
            lvSpeakEasy.Columns.Add("category", "类别", columnWidth / 5, HorizontalAlignment.Center,null);

            // These group keys must match the ones GroupItemByCreateDate and SetInterface use;
            // groups named after a year are added later, only when needed.
            lvSpeakEasy.Groups.Clear();
			lvSpeakEasy.Groups.Add("today", "今天");
			lvSpeakEasy.Groups.Add("yestoday", "昨天");
			lvSpeakEasy.Groups.Add("thisWeek", "本星期");
			lvSpeakEasy.Groups.Add("lastWeek", "最近一星期");
			lvSpeakEasy.Groups.Add("thisMonth", "本月");
			lvSpeakEasy.Groups.Add("lastMonth", "最近一个月");

            //VoiceMemos
            lvVoiceMemos.View = View.Details;
            lvVoiceMemos.Dock = DockStyle.Fill;
            lvVoiceMemos.ShowGroups = true;
            lvVoiceMemos.MultiSelect = true;
            lvVoiceMemos.Scrollable = true;
            // Recomputed after lvVoiceMemos has been docked, so the Voice Memos widths follow its
            // docked size.
            columnWidth = this.lvVoiceMemos.Width - 25;
            lvVoiceMemos.GridLines = false;
            lvVoiceMemos.FullRowSelect = true;
            lvVoiceMemos.MultiSelect = true;
            lvVoiceMemos.LabelEdit = false;
            lvVoiceMemos.HideSelection = false;
            lvVoiceMemos.ContextMenuStrip = rightClickMenu;
            lvVoiceMemos.DoubleClick -= lvVoiceMemos_DoubleClick;
            lvVoiceMemos.DoubleClick += lvVoiceMemos_DoubleClick;
            lvVoiceMemos.MouseUp += lvVoiceMemos_MouseUp;
            lvVoiceMemos.ShowItemToolTips = true;

            lvVoiceMemos.Columns.Clear();
            lvVoiceMemos.Columns.Add("createtime", "创建时间", columnWidth / 3, HorizontalAlignment.Center,null);
            lvVoiceMemos.Columns.Add("duration", "时长", columnWidth / 5, HorizontalAlignment.Center,null);
            lvVoiceMemos.Columns.Add("filesize", "文件大小", columnWidth / 6, HorizontalAlignment.Right,null);
            lvVoiceMemos.Columns.Add("category", "类别", columnWidth / 3, HorizontalAlignment.Center,null);

            lvVoiceMemos.Groups.Clear();
            lvVoiceMemos.Groups.Add("today", "今天");
            lvVoiceMemos.Groups.Add("yestoday", "昨天");
            lvVoiceMemos.Groups.Add("thisWeek", "本星期");
            lvVoiceMemos.Groups.Add("lastWeek", "最近一星期");
            lvVoiceMemos.Groups.Add("thisMonth", "本月");
            lvVoiceMemos.Groups.Add("lastMonth", "最近一个月");

            // Export stays disabled until rows are selected, and the Skip button in the info panel
            // is hidden.
            ndLayoutContainer.InfoPanelVisible = false;
			btnExport.Enabled = false;
            nd_btn_Skip.Visible = false;

            // The unsubscribe-then-subscribe pair keeps one connection handler; that handler only
            // toggles controls through UpdateUI.
            ndMobile.ConnectEvent -= ndMobile_ConnectEvent;
            ndMobile.ConnectEvent += ndMobile_ConnectEvent;
            // Loading runs on the UI thread while the wait window shows, so the form stays busy
            // until every database has been downloaded and read.
            LoadPhoneData(waitForm);
            waitForm.ndClose();
        }

        /// <summary>
        /// 设置界面显示文字，顶部栏/状态栏...
        /// </summary>
        protected override void SetInterface()
        {
            // Replaces placeholder captions with localized strings looked up by key; every column,
            // group and menu key used here must already exist, because a ListView or menu indexer
            // returns null for an unknown key and the assignment would then throw.
            base.SetInterface();

            btn_exit.ndText = ndResource.Language.GetString("Common.Button.Exit");
            btnExport.ndText = ndResource.Language.GetString("Common.Button.SaveLocal");
            btnReSelect.Text = ndResource.Language.GetString("Common.Button.ReSelect");
            btnSelectNone.Text = ndResource.Language.GetString("Common.Button.SelectNone");
            btnSelectAll.Text = ndResource.Language.GetString("Common.Button.SelectAll");
            lvVoiceMemos.Columns["createtime"].Text = ndResource.Language.GetString("Record.Columns.CreateTime");
            lvVoiceMemos.Columns["duration"].Text = ndResource.Language.GetString("Record.Columns.Duration");
            lvVoiceMemos.Columns["filesize"].Text = ndResource.Language.GetString("Record.Columns.FileSize");
            lvVoiceMemos.Columns["category"].Text = ndResource.Language.GetString("Record.Columns.Category");
            // SpeakEasy 独有的列
            lvSpeakEasy.Columns["name"].Text = ndResource.Language.GetString("Record.Columns.Name");
            lvSpeakEasy.Columns["filesize"].Text = ndResource.Language.GetString("Record.Columns.FileSize");
            lvSpeakEasy.Columns["createtime"].Text = ndResource.Language.GetString("Record.Columns.CreateTime");
            lvSpeakEasy.Columns["duration"].Text = ndResource.Language.GetString("Record.Columns.Duration");
            lvSpeakEasy.Columns["category"].Text = ndResource.Language.GetString("Record.Columns.Category");
            //VoiceMemos
            lvVoiceMemos.Groups["today"].Header = ndResource.Language.GetString("Record.Groups.Today");
            lvVoiceMemos.Groups["yestoday"].Header = ndResource.Language.GetString("Record.Groups.Yestoday");
            lvVoiceMemos.Groups["thisWeek"].Header = ndResource.Language.GetString("Record.Groups.ThisWeek");
            lvVoiceMemos.Groups["lastWeek"].Header = ndResource.Language.GetString("Record.Groups.LastWeek");
            lvVoiceMemos.Groups["thisMonth"].Header = ndResource.Language.GetString("Record.Groups.ThisMonth");
            lvVoiceMemos.Groups["lastMonth"].Header = ndResource.Language.GetString("Record.Groups.LastMonth");
            //Speak Easy
            lvSpeakEasy.Groups["today"].Header = ndResource.Language.GetString("Record.Groups.Today");
            lvSpeakEasy.Groups["yestoday"].Header = ndResource.Language.GetString("Record.Groups.Yestoday");
            lvSpeakEasy.Groups["thisWeek"].Header = ndResource.Language.GetString("Record.Groups.ThisWeek");
            lvSpeakEasy.Groups["lastWeek"].Header = ndResource.Language.GetString("Record.Groups.LastWeek");
            lvSpeakEasy.Groups["thisMonth"].Header = ndResource.Language.GetString("Record.Groups.ThisMonth");
            lvSpeakEasy.Groups["lastMonth"].Header = ndResource.Language.GetString("Record.Groups.LastMonth");

            //Tree
            this.ndLeftTree.Nodes["Recorder"].Text = ndResource.Language.GetString("Record.TreeNode.Root");
            this.ndLeftTree.Nodes["Recorder"].ChildNodes["VoiceMemos"].Text = ndResource.Language.GetString("Record.TreeNode.VoiceMemos");
            this.ndLeftTree.Nodes["Recorder"].ChildNodes["SpeakEasy"].Text = ndResource.Language.GetString("Record.TreeNode.SpeakEasy");

            //右键菜单
            rightClickMenu.Items["export"].Text = ndResource.Language.GetString("Common.Button.SaveLocal");
            rightClickMenu.Items["delete"].Text = ndResource.Language.GetString("Common.Button.Del");
            rightClickMenu.Items["selectAll"].Text = ndResource.Language.GetString("Common.Button.SelectAll");
            rightClickMenu.Items["selectNone"].Text = ndResource.Language.GetString("Common.Button.SelectNone");
            rightClickMenu.Items["reverseSelect"].Text = ndResource.Language.GetString("Common.Button.ReSelect");

            //Form
            this.Text = ndResource.Language.GetString("Record.Text");
        }
        #endregion

        #region 事件
        private void ndMobile_ConnectEvent(object sender, NotificationMessage args)
        {
            // Any message other than Connect, such as a disconnect, disables the controls.
            if (args.Message == ConnectNotificationMessage.Connect)
            {
                UpdateUI(true);
            }
            else
            {
                UpdateUI(false);
            }
        }

        private void UpdateUI(bool isConnected)
        {
            // Connection events may come from another thread, so the call is run again on the UI
            // thread through Invoke, which waits until it has finished.
            if (this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate() { UpdateUI(isConnected); };
                this.Invoke(threadInvoke);
            }
            else
            {
                // On connect export is enabled again whatever the current selection is.
                ndLeftTree.Enabled = isConnected;
                lvSpeakEasy.Enabled = isConnected;
                lvVoiceMemos.Enabled = isConnected;
                btnExport.Enabled = isConnected;
            }
        }
        #endregion
        #region 方法
        /// <summary>
        /// Rebuilds the tree with one Recorder root holding VoiceMemos and SpeakEasy children; the
        /// child Tag strings are what ndLeftTree_SelectedIndexChanged switches on, and the image
        /// indexes point into leftTreeImageList. SuspendRefreshUI is on while nodes change and off
        /// again before the VoiceMemos node is checked.
        /// </summary>
        private void InitLeftTree()
        {
            ndLeftTree.ImageList = this.leftTreeImageList;
            ndLeftTree.SuspendRefreshUI = true;
            ndLeftTree.Nodes.Clear();
            ndTreeNode parentNode = new ndTreeNode("Recorder", "Recorder", true);

            ndTreeNode voiceMemosNode = new ndTreeNode("VoiceMemos", "VoiceMemos");
            voiceMemosNode.Tag = "VoiceMemos";
            voiceMemosNode.ImageIndex = 0;
            parentNode.ChildNodes.Add(voiceMemosNode);

            ndTreeNode speakEasyNode = new ndTreeNode("SpeakEasy", "SpeakEasy");
            speakEasyNode.Tag = "SpeakEasy";
            speakEasyNode.ImageIndex = 1;
            parentNode.ChildNodes.Add(speakEasyNode);

            ndLeftTree.Nodes.Add(parentNode);

            ndLeftTree.SuspendRefreshUI = false;

            ndLeftTree.Nodes["VoiceMemos"].Checked = true;
         }

        /// <summary>
        /// Reacts only to a checked node that has a Tag, so the root, which has none, is ignored.
        /// Switching the source shows one list, records the new currentSelectRecorderType and
        /// refills that list from memory without reading the databases again.
        /// </summary>
        private void ndLeftTree_SelectedIndexChanged(object sender, ndTreeView_SelectedIndexChanged_EventArgs e)
        {
            if (e.Node != null && e.Node.Tag != null && e.Node.Checked)
            {
                String tag = e.Node.Tag.ToString();
                switch (tag)
                {
                    case "VoiceMemos":
                        lvVoiceMemos.Visible = true;
                        lvVoiceMemos.Dock = DockStyle.Fill;
                        lvSpeakEasy.Visible = false;
                        this.currentSelectRecorderType = RecorderType.VoiceMemos;
                        PopulateVoiceMemos2ListView();
                        break;
                    case "SpeakEasy":
                        lvVoiceMemos.Visible = false;
                        lvSpeakEasy.Visible = true;
                        lvSpeakEasy.Dock = DockStyle.Fill;
                        currentSelectRecorderType = RecorderType.SpeakEasy;
                        PopulateSpeakEasy2ListView();
                        break;
                    // An unknown tag shows both lists and sets the type to Non, and later actions
                    // then fall back to the Voice Memos list.
                    default:
                        lvVoiceMemos.Visible = true;
                        lvSpeakEasy.Visible = true;
                        currentSelectRecorderType = RecorderType.Non;
                        break;
                }

                // Export is disabled after a switch because the selection of the newly shown list
                // has not been checked; MouseUp and the selection commands enable it again.
                btnExport.Enabled = false;
            }
        }

		#region 使用SQLite的
		/// <summary>
		/// 填充ListView，VoiceMemos结果集中的数据
		/// </summary>
		private void PopulateVoiceMemos2ListView()
		{
            // Nothing is refilled while voiceMemos is null, but the counter still shows 0. Items
            // are cleared from every group and from the list before re-adding, and the list is
            // disabled during the rebuild.
            if (voiceMemos != null)
            {
                lvVoiceMemos.SuspendLayout();
                lvVoiceMemos.Enabled = false;
                for (int i = 0; i < this.lvVoiceMemos.Groups.Count; i++)
                {
                    this.lvVoiceMemos.Groups[i].Items.Clear();
                }
                lvVoiceMemos.Items.Clear();
                foreach (VoiceMemos memos in voiceMemos)
                {
                    // Convert.ToInt32 rounds to the nearest even whole number, so a Duration of
                    // 0.4 or 0.5 gives 0 and the row is highlighted with tipColor and a tooltip,
                    // while 1.5 gives 2.
                    int len = Convert.ToInt32(memos.Duration);
                    ListViewItem item = new ListViewItem(new string[] { memos.CreateDate.ToString("yyyy-MM-dd HH:mm:ss"), FormatTimeLen(len), memos.FileSize, memos.GetLabelText() });
                    item.Tag = memos;
                    if (len == 0)
                    {
                        item.BackColor = tipColor;
                        item.ToolTipText = ndResource.Language.GetString("Record.Message.ToolTip");
                        
                    }
                    // The item is given its date group before being added to the list.
                    GroupItemByCreateDate(memos.CreateDate, this.lvVoiceMemos, ref item);
                    lvVoiceMemos.Items.Add(item);
                }
                lvVoiceMemos.Enabled = true;
                lvVoiceMemos.ResumeLayout();
            }
            ShowCounterText(voiceMemos == null ? 0: voiceMemos.Count);
			
		}
		/// <summary>
		/// 填充ListView，SpeakEasy结果集中的数据
		/// </summary>
		private void PopulateSpeakEasy2ListView()
		{
            // Same rebuild as for Voice Memos, with the title column first and the category text
            // taken straight from the record.
            if (speakEasys != null)
            {
                lvSpeakEasy.SuspendLayout();
                lvSpeakEasy.Enabled = false;
                for (int i = 0; i < this.lvSpeakEasy.Groups.Count; i++)
                {
                    this.lvSpeakEasy.Groups[i].Items.Clear();
                }
                lvSpeakEasy.Items.Clear();
                foreach (SpeakEasy speak in speakEasys)
                {
                    // Length is rounded half away from zero, so 0.4 gives 0 and is highlighted
                    // while 0.5 gives 1; a negative length stays negative, is not highlighted and
                    // FormatTimeLen shows it as 00:00:00.
                    int len = Convert.ToInt32(Math.Round(speak.Length, MidpointRounding.AwayFromZero));
                    ListViewItem item = new ListViewItem(new string[] { speak.Title, speak.CreateDate.ToString("yyyy-MM-dd HH:mm:ss"), FormatTimeLen(len), speak.Size, speak.Category });
                    item.Tag = speak;
                    if (len == 0)
                    {
                        item.BackColor = tipColor;
                        item.ToolTipText = ndResource.Language.GetString("Record.Message.ToolTip");
                    }
                    GroupItemByCreateDate(speak.CreateDate, this.lvSpeakEasy, ref item);
                    lvSpeakEasy.Items.Add(item);
                }
                lvSpeakEasy.Enabled = true;
                lvSpeakEasy.ResumeLayout();
            }
            ShowCounterText(speakEasys == null ? 0 : speakEasys.Count);
		}
		#endregion

        #region 数据库操作

        /// <summary>
        /// Reads up to three sources in a fixed order: Voice Memos, the PXL Speak Easy database,
        /// then the IPA Speak Easy database. For each one found on the phone the old local copy is
        /// deleted and the database downloaded, and the wait window's status text names the source
        /// being loaded.
        /// </summary>
        private void LoadPhoneData(ndWaitForm frmWait)
        {
            // Below a VersionNumber of 200 nothing is read; recorderType stays Non and both lists
            // remain empty.
            if (ndMobile.VersionNumber < 200)
            {
                recorderType = RecorderType.Non;
                return;
            }
            // An exception in any step ends the whole load, so sources after the failing one are
            // not read; its message is shown.
            try
            {
                #region Speak Easy
                // The temp recordings folder also receives files downloaded for playback, so it is
                // created before any download.
                if (!Directory.Exists(recordingFilesPCTempDirectory))
                {
                    Directory.CreateDirectory(recordingFilesPCTempDirectory);
                }

                if (ndMobile.Exists(ndMobile.CommonPath.VoiceMemos_DB))
                {
                    frmWait.SetStatusText(ndResource.Language.GetString("Record.Message.LoadVoiceMemos"));
                    if (File.Exists(voiceMemosdbPCTempPath))
                    {
                        File.Delete(voiceMemosdbPCTempPath);
                    }
                    // Records are read only when the download reports success; otherwise the
                    // source's flag is not added and its list stays as it was.
                    if (ndMobile.DownFromPhone(ndMobile.CommonPath.VoiceMemos_DB, voiceMemosdbPCTempPath))
                    {
                        GetVoiceMemosDataFromDB();
                        recorderType = RecorderType.VoiceMemos;
                    }
                }

                if (ndMobile.Exists(ndMobile.CommonPath.Pxl_SpeakEasy_DB))
                {
                    frmWait.SetStatusText(ndResource.Language.GetString("Record.Message.LoadSpeakEasy"));
                    if (File.Exists(speakEasyPXLdbPCTempPath))
                    {
                        File.Delete(speakEasyPXLdbPCTempPath);
                    }
                    if (ndMobile.DownFromPhone(ndMobile.CommonPath.Pxl_SpeakEasy_DB, speakEasyPXLdbPCTempPath))
                    {
                        GetSpeakEasyDataFromDB(SpeakEasy.InstallType.PXL);
                        // |= keeps the Voice Memos flag, so loading both gives VoiceMemos |
                        // SpeakEasy.
                        recorderType |= RecorderType.SpeakEasy;
                    }
                }

                // The IPA check walks the phone's app folders and, on a match, sets
                // ipaDbPhonePath, which the download below uses.
                if (IsSpeakEasyInstalledByIPA())
                {
                    frmWait.SetStatusText(ndResource.Language.GetString("Record.Message.LoadSpeakEasy"));
                    if (File.Exists(speakEasyIPAdbPCTempPath))
                    {
                        File.Delete(speakEasyIPAdbPCTempPath);
                    }
                    if (ndMobile.DownFromPhone(ipaDbPhonePath, speakEasyIPAdbPCTempPath))
                    {
                        GetSpeakEasyDataFromDB(SpeakEasy.InstallType.IPA);
                        recorderType |= RecorderType.SpeakEasy;
                    }
                }
                #endregion

                // Voice Memos is shown first whenever its flag is set, even when Speak Easy also
                // loaded.
                if ((recorderType & RecorderType.VoiceMemos) == RecorderType.VoiceMemos || recorderType == RecorderType.InstalledTwo)
                {
                    currentSelectRecorderType = RecorderType.VoiceMemos;
                    PopulateVoiceMemos2ListView();
                }
                else if (recorderType == RecorderType.SpeakEasy)
                {
                    currentSelectRecorderType = RecorderType.VoiceMemos;
                    ndLeftTree.Nodes["SpeakEasy"].Checked = true;
                }
            }
            catch (Exception ex)
            {
                Debug.WriteLine("LoadPhoneData");
                MessageBox.Show(ex.Message, ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Checks each folder under IPA_Folder for Documents/speakeasydb.sql and stops at the first
        /// match, storing that folder's Documents path and the database path. The result reads the
        /// field, so a path found by an earlier call still counts when no folder matches now.
        /// </summary>
        private bool IsSpeakEasyInstalledByIPA()
        {
            String[] folders = ndMobile.GetDirectories(ndMobile.CommonPath.IPA_Folder);
            String ipaFile = string.Empty;
            foreach (String folder in folders)
            {
                ipaFile = ndMobile.CommonPath.IPA_Folder + folder + "/Documents/speakeasydb.sql";

                if (ndMobile.Exists(ipaFile))
                {
                    speakEasyIPAPhoneDirectory = ndMobile.CommonPath.IPA_Folder + folder + "/Documents/";
                    ipaDbPhonePath = speakEasyIPAPhoneDirectory + "/speakeasydb.sql";
                    break;
                }
            }

            return ipaDbPhonePath != string.Empty;
        }

		/// <summary>
		/// 去除重复Speak Easy的Title值
		/// </summary>
		/// <param name="title"></param>
		/// <returns></returns> 
        Dictionary<string, string> speakTitlesDict = null;
		/// <summary>
		/// Returns an unused variant of title and records it in speakTitlesDict, which must hold a
		/// dictionary before the call. A null title gives an empty string and is not recorded. A
		/// first "Memo" comes back as is, a second becomes "Memo(1)" and a third "Memo(2)", each
		/// the first suffix not yet recorded.
		/// </summary>
		private string GetUniqueSpeakEasyTitle(string title)
		{
			if (title == null)
			{
				return string.Empty;
			}
            if (!this.speakTitlesDict.ContainsKey(title))
			{
                this.speakTitlesDict.Add(title, string.Empty);
				return title;
			}
			else
			{   
				// 初始值设为1正确
				// 值设为0，当dif_title(0)已存在于列表中时，其值没有发生变化依溺循环j++于执行判断语句事存在于List
				// 其值仍然为dif_title(0)，所以仍会出现重复
				int j = 1;
                String value = null;
                do
                {
                    value = String.Format(title + "({0})", j++);
                } while (this.speakTitlesDict.ContainsKey(value));
                this.speakTitlesDict.Add(value, String.Empty);
				return value;
			}
		}

		/// <summary>
		/// 设置LabelPreset文字值，Voice Memos
		/// </summary>
		/// <param name="memos"></param>
		private void SetLabelPresetTextValue(ref VoiceMemos memos)
		{
			// Maps LabelPreset codes 1 to 6 to localized label names; any other value, 0 included,
			// gives an empty text.
			switch (memos.LabelPreset)
			{
				case 1:
					memos.LabelPresetText = ndResource.Language.GetString("Record.VoiceMemo.Podcast");
					break;
				case 2:
					memos.LabelPresetText = ndResource.Language.GetString("Record.VoiceMemo.Interview");
					break;
				case 3:
					memos.LabelPresetText = ndResource.Language.GetString("Record.VoiceMemo.Lecture");
					break;
				case 4:
					memos.LabelPresetText = ndResource.Language.GetString("Record.VoiceMemo.Idea");
					break;
				case 5:
					memos.LabelPresetText = ndResource.Language.GetString("Record.VoiceMemo.Meeting");
					break;
                case 6:
                    memos.LabelPresetText = ndResource.Language.GetString("Record.VoiceMemo.Memos");
					break;
				default:
					memos.LabelPresetText = string.Empty;
					break;
			}
		}

        /// <summary>
        /// 从Speak Easy数据库读取录音记录
        /// </summary>
        /// <param name="currentInstalledType"></param>
        private void GetSpeakEasyDataFromDB(SpeakEasy.InstallType currentInstalledType)
        {
            // Rows with an empty title are left out and the rest come newest first by createdDate.
            // Records are appended to speakEasys, which is created only once, so when both
            // databases load the PXL records come first and the IPA ones after, each part in its
            // own date order.
            string sqlStr = "Select pk,title, audioFileName, size, category, comments, length, playCount, createdDate, location, image";
            sqlStr += " from recordings";
            sqlStr += " where title<>'' order by createdDate desc";
            IDataReader reader = null;
            string errorMessage = string.Empty;
            SQLiteConnection conn = null;
            try
            {
                // The connection string is kept in a field because DeleteSpeakEasy later opens the
                // same local copy to delete rows.
                if (currentInstalledType == SpeakEasy.InstallType.PXL)
                {
                    speakEasyPXLConnectionStr = "Data Source=" + speakEasyPXLdbPCTempPath + ";Version=3";
                    conn = new SQLiteConnection(speakEasyPXLConnectionStr);
                }
                else
                {
                    speakEasyIPAConnectionStr = "Data Source=" + speakEasyIPAdbPCTempPath + ";Version=3";
                    conn = new SQLiteConnection(speakEasyIPAConnectionStr);
                }
                if (conn.State != ConnectionState.Open)
                    conn.Open();
                // SQLiteClass.ExecuteReader reports problems through errorMessage; a null reader
                // leaves the list untouched, and errorMessage reaches the debug output only if an
                // exception follows.
                reader = SQLiteClass.ExecuteReader(sqlStr, conn, ref errorMessage);
                if (reader != null)
                {
                    if (speakEasys == null)
                        speakEasys = new List<SpeakEasy>();
                    while (reader.Read())
                    {
                        SpeakEasy speak = new SpeakEasy();
                        speak.Pk = Common.DBConvertToInt32(reader["pk"]);
                        speak.Title = reader["title"] as string;
                        speak.AudioFileName = reader["audioFileName"] as string;
                        speak.Size = reader["size"] as string;
                        speak.Category = reader["category"] as string;
                        speak.Comments = reader["comments"] as string;
                        speak.Length = Common.DBConvertToDouble(reader["length"]);
                        speak.PlayCount = Common.DBConvertToInt32(reader["playCount"]);
                        // createdDate (column 8) is read as a double, formatted with no decimals
                        // to round it, parsed to a long and passed to Common.GetPcTime together
                        // with the base time given in the call.
                        speak.CreateDate = Common.GetPcTime(Convert.ToInt64(reader.GetDouble(8).ToString("f0")), DateTime.Parse("1970-01-01 08:00:00"));
                        speak.Location = Common.DBConvertToInt32(reader["location"]);
                        speak.Image = null;
                        // The audio path is the source's folder plus audioFileName plus ".caf":
                        // the PXL folder from CommonPath, or the IPA Documents folder found
                        // earlier. Playback and export download from this path and deletion
                        // removes it.
                        speak.Path = (currentInstalledType == SpeakEasy.InstallType.PXL ? ndMobile.CommonPath.Pxl_SpeakEasy_Folder : speakEasyIPAPhoneDirectory) + speak.AudioFileName + ".caf";
                        speak.CurrentInstallType = currentInstalledType;
                        speakEasys.Add(speak);
                    }
                }
            }
            catch
            {
                // Any failure while opening or reading is swallowed; records read before it stay
                // in the list.
                Debug.WriteLine("GetSpeakEasyDataFromDB" + errorMessage);
            }
            finally
            {
                // The reader is closed before its connection; the connection is closed and
                // disposed only if it ended up open.
                if (reader != null)
                {
                    reader.Close();
                    reader.Dispose();
                }
                if (conn != null && conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }

        /// <summary>
        /// 从Voice Memos数据库读取录音记录
        /// </summary>
        private void GetVoiceMemosDataFromDB()
        {
            // Reads every ZRECORDING row into a new voiceMemos list that replaces the previous
            // one. For each row the file size is asked from the phone at ZPATH, so reading costs
            // one phone call per recording, and rows whose ZDURATION is exactly -1 are dropped.
            string sqlStr = "Select Z_PK, ZLABELPRESET, ZDURATION, ZPATH, ZCUSTOMLABEL";
            sqlStr += " from ZRECORDING";
            IDataReader reader = null;
            string errorMessage = string.Empty;
            SQLiteConnection conn = null;
            try
            {
                // Kept for DeleteVoiceMemos, which opens the same local copy to delete rows.
                voiceMemosConnectionStr = "Data Source=" + voiceMemosdbPCTempPath + ";Version=3";
                conn = new SQLiteConnection(voiceMemosConnectionStr);
                if (conn.State != ConnectionState.Open)
                    conn.Open();
                reader = SQLiteClass.ExecuteReader(sqlStr, conn, ref errorMessage);
                if (reader != null)
                {
                    voiceMemos = new List<VoiceMemos>();
                    while (reader.Read())
                    {
                        VoiceMemos memos = new VoiceMemos();
                        memos.Pk = Common.DBConvertToInt32(reader["Z_PK"]);
                        memos.LabelPreset = Common.DBConvertToInt32(reader["ZLABELPRESET"]);
                        memos.Duration = Common.DBConvertToDouble(reader["ZDURATION"]);
                        memos.Path = reader["ZPATH"] as string;
                        memos.CustomLabel = reader["ZCUSTOMLABEL"] as string;
                        memos.FileSize = Common.FormatFileSize(ndMobile.FileSize(memos.Path));
                        SetLabelPresetTextValue(ref memos);
                        if (memos.Duration != -1d)
                            voiceMemos.Add(memos);
                    }
                }
                // Comparing y with x sorts newest first by CreateDate.
                voiceMemos.Sort((x, y) => y.CreateDate.CompareTo(x.CreateDate));
            }
            catch
            {
                Debug.WriteLine("GetVoiceMemosDataFromDB" + errorMessage);
            }
            finally
            {
                if (reader != null)
                {
                    reader.Close();
                    reader.Dispose();
                }
                if (conn != null && conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }

        /// <summary>
        /// 按创建时间将列表项分组
        /// </summary>
        /// <param name="createTime"></param>
        /// <param name="ownerListView"></param>
        /// <param name="item"></param>
        private void GroupItemByCreateDate(DateTime createTime, ListView ownerListView, ref ListViewItem item)
        {
            // days counts whole calendar days between today and the creation date, since both are
            // cut to midnight. Example on a Wednesday (index 3): a Monday recording gives 2, not
            // below 2 but below 3, so thisWeek; one from 9 days ago gives 9, below 7 + 3 = 10, so
            // lastWeek. A future date gives a negative count and lands in today.
            DateTime today = DateTime.Now.Date;
            DateTime createDate = createTime.Date;
            TimeSpan span = today.Subtract(createDate);
            double days = span.TotalDays;
            if (days < 1d)
            {
                item.Group = ownerListView.Groups["today"];
            }
            else if (days < 2d)
            {
                item.Group = ownerListView.Groups["yestoday"];
            }
            else if (days < GetWeekDayIndex())
            {
                item.Group = ownerListView.Groups["thisWeek"];
            }
            else if (days < 7 + GetWeekDayIndex())
            {
                item.Group = ownerListView.Groups["lastWeek"];
            }
            else
            {
                // Older items go to thisMonth when created in the current month, to lastMonth when
                // one month later falls in the current month, and otherwise to a group named after
                // the year.
                DateTime nextMonth = createTime.AddMonths(1);
                if (createTime.Year == DateTime.Now.Year && createTime.Month == DateTime.Now.Month)
                {
                    item.Group = ownerListView.Groups["thisMonth"];
                }
                else if (nextMonth.Year == DateTime.Now.Year && nextMonth.Month == DateTime.Now.Month)
                {
                    item.Group = ownerListView.Groups["lastMonth"];
                }
                else
                {
                    // Groups[key] returns null for an unknown key, which is how a missing year
                    // group is found and then created once.
                    if (ownerListView.Groups[createTime.Year.ToString()] == null)
                    {
                        ownerListView.Groups.Add(createTime.Year.ToString(), createTime.Year.ToString());
                    }
                    item.Group = ownerListView.Groups[createTime.Year.ToString()];
                }
            }
        }

        /// <summary>
        /// 今天是星期几，星期一为1，星期日为7
        /// </summary>
        /// <returns></returns>
        private int GetWeekDayIndex()
        {
            // Unlike DayOfWeek, where Sunday is 0, Sunday maps to 7 here, so the week runs Monday
            // 1 to Sunday 7; the thresholds in GroupItemByCreateDate depend on this numbering.
            int index = 0;
            DateTime now = DateTime.Now;
            switch (now.DayOfWeek)
            {
                case DayOfWeek.Monday:
                    index = 1;
                    break;
                case DayOfWeek.Tuesday:
                    index = 2;
                    break;
                case DayOfWeek.Wednesday:
                    index = 3;
                    break;
                case DayOfWeek.Thursday:
                    index = 4;
                    break;
                case DayOfWeek.Friday:
                    index = 5;
                    break;
                case DayOfWeek.Saturday:
                    index = 6;
                    break;
                case DayOfWeek.Sunday:
                    index = 7;
                    break;
            }
            return index;
        }

		/// <summary>
		/// 返回时间的格式化表示：hh:MM:dd,返回结果为长度是8的字符串
		/// 如果len小于0(-1),将返回00:00:00,此情况通常是由于数据库中的长度，
		/// 未被填充值
		/// </summary>
		/// <param name="len"></param>
		/// <returns></returns>
		private string FormatTimeLen(int len)
		{
			// Example: 3725 seconds gives 5 seconds, 2 minutes and 1 hour, shown as 01:02:05.
			if (len < 0)
			{
				return "00:00:00";
			}
			int seconds = len % 60;
			int minutes = (len / 60) % 60;
			int hours = len / 3600;
			// TimeSpan.Hours leaves out whole days, so 90000 seconds (25 hours) is shown as
			// 01:00:00.
			TimeSpan timespan = new TimeSpan(hours, minutes, seconds);
            return timespan.Hours.ToString("00") + ":" + timespan.Minutes.ToString("00") + ":" + timespan.Seconds.ToString("00");
		}
		#endregion
        #region Tools
        /// <summary>
        /// Any type other than SpeakEasy, Non included, selects the Voice Memos list.
        /// </summary>
        private ListView GetCurrentListView()
        {
            return currentSelectRecorderType == RecorderType.SpeakEasy ? lvSpeakEasy : lvVoiceMemos;
        }

        private void ShowCounterText(int counter)
        {
            // The count fills the localized format string in the container's right status text.
            ndLayoutContainer.ndStatusRight = String.Format(ndResource.Language.GetString("Record.Message.ItemsCount"), counter);
        }
        #endregion

        #region 列表双击试听
        /// <summary>
        /// 录音文件试听
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="item"></param>
        private void Audition<T>(T item)
        {
            // Downloads the chosen recording to a GUID-named file in the temp recordings folder
            // and opens it with Process.Start, so the file type's default program plays it; the
            // extension is .m4a for Voice Memos and .caf for Speak Easy. Progress goes to the info
            // panel through OnSingleFileDownLoading and OnSingleFileCompleted, the panel is hidden
            // when DownFromPhone returns false, and errors from Process.Start are ignored.
            if (currentSelectRecorderType == RecorderType.VoiceMemos)
            {
                VoiceMemos memos = item as VoiceMemos;
                if (memos != null && ndMobile != null && ndMobile.IsConnected)
                {
                    // Each playback uses a new GUID name, so an earlier download that is still
                    // open in a player is not overwritten.
                    String path = recordingFilesPCTempDirectory + Guid.NewGuid().ToString() + ".m4a";
                    
                    bool isSucces = ndMobile.DownFromPhone(memos.Path, path, OnSingleFileDownLoading, OnSingleFileCompleted);

                    if (isSucces)
                    {
                        try
                        {
                            Process.Start(path);
                        }
                        catch
                        {
                        }
                    }
                    else
                    {
                        HideProgressInfo();
                    }
                }
            }
            else if(currentSelectRecorderType == RecorderType.SpeakEasy)
            {
                SpeakEasy speak = item as SpeakEasy;
                if (speak != null && ndMobile != null && ndMobile.IsConnected)
                {
                    String path = recordingFilesPCTempDirectory + Guid.NewGuid().ToString() + ".caf";
                    bool isSucces = ndMobile.DownFromPhone(speak.Path, path, OnSingleFileDownLoading, OnSingleFileCompleted);
                    if (isSucces)
                    {
                        try
                        {
                            Process.Start(path);
                        }
                        catch
                        {
                        }
                    }
                    else
                    {
                        HideProgressInfo();
                    }
                }
            }
        }

        /// <summary>
        /// Resets the info panel for a new download: cancel button visible, empty file label, bar
        /// at 0, no pending cancel request in nd_btn_Cancel.Tag, and the downloading title.
        /// </summary>
        private void ShowProgressInfo()
        {
            if(this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate() { ShowProgressInfo(); };
                this.Invoke(threadInvoke);
            }
            else
            {
                nd_btn_Cancel.Visible = true;
                this.lblState.Text = string.Empty;
                ndProgressBar.Value = 0;
                nd_btn_Cancel.Tag = null;
                ndLayoutContainer.ndInfoTitle = ndResource.Language.GetString("FileManager.Label.Downloading");
                ndLayoutContainer.InfoPanelVisible = true;
            }
        }

        /// <summary>
        /// Fills the bar, lets the UI repaint with Application.DoEvents, waits half a second so the
        /// full bar stays visible, then hides the panel; the UI thread is blocked for that half
        /// second.
        /// </summary>
        private void HideProgressInfo()
        {
            if(this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate() { HideProgressInfo(); };
                this.Invoke(threadInvoke);
            }
            else
            {
                ndProgressBar.Value = ndProgressBar.Maximum;
                Application.DoEvents();
                Thread.Sleep(500);
                ndLayoutContainer.InfoPanelVisible = false;
            }
        }

        /// <summary>
        /// Progress callback for playback downloads. The panel is shown on the first call if
        /// hidden, and the bar and file name are updated on the UI thread. A cancel request is a
        /// non-null nd_btn_Cancel.Tag set by nd_btn_Cancel_Click; it is passed back through cancel
        /// and cleared, so it stops one transfer only.
        /// </summary>
        private void OnSingleFileDownLoading(long total, long completed, int speed, string text, ref bool cancel)
        {
            if (this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate()
                {
                    if (!ndLayoutContainer.InfoPanelVisible)
                        ShowProgressInfo();
                    ndProgressBar.Maximum = total;
                    ndProgressBar.Value = completed;
                    lblState.Text = Path.GetFileName(text);
                    System.Windows.Forms.Application.DoEvents();
                };
                this.Invoke(threadInvoke);
            }
            else
            {
                // 防止用户提前退出，有时无法弹出确认框！？
                if (!ndLayoutContainer.InfoPanelVisible)
                    ShowProgressInfo();
                ndProgressBar.Maximum = total;
                ndProgressBar.Value = completed;
                lblState.Text = Path.GetFileName(text);
                System.Windows.Forms.Application.DoEvents();
            }
            
            // Read after Invoke returns, so a cancel click handled during DoEvents within this
            // same call is seen at once.
            cancel = nd_btn_Cancel.Tag != null;
            if (cancel)
            {
                nd_btn_Cancel.Tag = null;
            }
        }

        /// <summary>
        /// Completion callback paired with OnSingleFileDownLoading; it only hides the panel.
        /// </summary>
        private void OnSingleFileCompleted(DataTransferCompletedEventArgs e)
        {
            HideProgressInfo();
        }
        #endregion

        #region 导出文件
        string currentTransferFile = string.Empty;
        /// <summary>
        /// Name shown in the export progress form for the file being written, derived from the
        /// phone path by GetChangedFileName.
        /// </summary>
        string friendlyFileName = string.Empty;

        /// <summary>
        /// Progress callback for exports. It shows the local save name, with ".temp" for the file
        /// being written, and reports cancel when the progress form's Skip or Cancel flag is set;
        /// on cancel the file's phone size is taken off TotalSize so the overall progress still
        /// adds up. IsSkip is cleared after every call, so a skip applies to the current file only
        /// while IsCancel stays set.
        /// </summary>
        private void DownloadDataTransfer(long totalSize, long completeSize, int speed, string file, ref bool cancel)
        {
            if (this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate()
                {
                    // GetChangedFileName searches the whole record list for the phone path each
                    // time the name is recomputed.
                    if (currentTransferFile != file)
                        friendlyFileName = GetChangedFileName(file);
                    downProcessForm.UpdateProcess(this, friendlyFileName, friendlyFileName + ".temp", totalSize, completeSize, speed);
                };
                this.Invoke(threadInvoke);
            }
            else
            {
                if (currentTransferFile != file)
                    friendlyFileName = GetChangedFileName(file);
                downProcessForm.UpdateProcess(this, friendlyFileName, friendlyFileName + ".temp", totalSize, completeSize, speed);
            }
            cancel = downProcessForm.IsSkip || downProcessForm.IsCancel;
            if (cancel)
            {
                long tempFileSize = 0;
                GetSize(file, true, ref tempFileSize);
                downProcessForm.TotalSize -= tempFileSize;
            }
            downProcessForm.IsSkip = false;
        }

        /// <summary>
        /// Finds the record whose phone Path equals the transferred file and returns its save path;
        /// with several matches the last one wins, and with none, or with type Non, the result is
        /// empty.
        /// </summary>
        private string GetChangedFileName(string filePathPhone)
        {
            String fileName = string.Empty;
            if (currentSelectRecorderType == RecorderType.VoiceMemos)
            {
                foreach (VoiceMemos memos in voiceMemos)
                {
                    if (memos.Path == filePathPhone)
                        fileName = GetSavePath(memos);
                }
                return fileName;
            }
            else if (currentSelectRecorderType == RecorderType.SpeakEasy)
            {
                foreach (SpeakEasy speak in speakEasys)
                {
                    if (speak.Path == filePathPhone)
                    {
                        fileName = GetSavePath(speak);
                    }
                }
                return fileName;
            }
            else
                return fileName;
        }

        /// <summary>
        /// Speak Easy files go to
        /// saveFolder\SpeakEasy\&lt;category&gt;\&lt;title&gt;_&lt;yyyy-MM-dd_HH-mm-ss&gt;.caf; for
        /// category "Work" and title "a:b" the name part is "a_b". Voice Memos files go to
        /// saveFolder\&lt;localized Voice Memos name&gt;\, plus a label subfolder when GetLabelText
        /// is not empty, using FileName with spaces turned into underscores. An item of the wrong
        /// type gives an empty path.
        /// </summary>
        private string GetSavePath<T>(T item)
        {
            string path = string.Empty;
            if (currentSelectRecorderType == RecorderType.SpeakEasy)
            {
                SpeakEasy speak = item as SpeakEasy;
                if (speak != null)
                    path = String.Format(@"{0}\{1}\{2}_{3}.caf", saveFolder + "\\SpeakEasy", ToFileNamePart(speak.Category), ToFileNamePart(speak.Title), speak.CreateDate.ToString("yyyy-MM-dd_HH-mm-ss"));
            }
            else if (currentSelectRecorderType == RecorderType.VoiceMemos)
            {
                VoiceMemos memos = item as VoiceMemos;
                if (memos != null)
                {
                    if (memos.GetLabelText() == string.Empty)
                    {
                        path = String.Format(@"{0}\{1}\{2}", saveFolder, ndResource.Language.GetString("Record.TreeNode.VoiceMemos"), ToFileNamePart(memos.FileName.Replace(" ", "_")));
                    }
                    else
                    {
                        path = String.Format(@"{0}\{1}\{2}", saveFolder + "\\" + ndResource.Language.GetString("Record.TreeNode.VoiceMemos"), ToFileNamePart(memos.GetLabelText()), ToFileNamePart(memos.FileName.Replace(" ", "_")));
                    }
                }
            }
            return path;
        }

        /// <summary>
        /// 将文本转换为单个路径段可用的名称
        /// </summary>
        private static string ToFileNamePart(string name)
        {
            // Replaces each character Path.GetInvalidFileNameChars rejects with '_', so "a:b"
            // becomes "a_b". A name made only of dots and spaces, such as "..", has its dots
            // replaced, giving "__", so it cannot act as a relative folder name. Null or empty
            // input gives an empty string.
            if (string.IsNullOrEmpty(name))
                return string.Empty;
            foreach (char c in Path.GetInvalidFileNameChars())
            {
                name = name.Replace(c, '_');
            }
            if (name.Trim('.', ' ').Length == 0)
                name = name.Replace('.', '_');
            return name;
        }

        /// <summary>
        /// 导出录音
        /// </summary>
        /// <param name="filePhoneList"></param>
        /// <param name="saveFilePathList"></param>
        /// <returns></returns>
        private int ExportRecordingFile(List<string> filePhoneList, List<string> saveFilePathList)
        {
            //启动导出进度
            if(downProcessForm == null)     // 避免反复创建
                downProcessForm = new ProgressForm(ndResource);
            // Total bytes are measured on the phone before copying so the progress form can show
            // overall progress; skipped or cancelled files are subtracted later.
            downProcessForm.TotalSize = GetTotalSize(filePhoneList, true);
            // Controls are disabled for the export and enabled again through UpdateUI at the end.
            this.UpdateUI(false);
            Dictionary<string, string> skipfileDictionary = new Dictionary<string, string>();
            // filePhoneList and saveFilePathList are parallel, entry i of one matching entry i of
            // the other; each file is written to a ".temp" file first and renamed only after a
            // successful download.
            for (int i = 0; i < filePhoneList.Count; ++i)
            {
                if (!downProcessForm.Visible)
                    downProcessForm.Visible = true;
                bool skipFile = false;
                string fileDirectory = Path.GetDirectoryName(saveFilePathList[i]);

                if (!Directory.Exists(fileDirectory)) Directory.CreateDirectory(fileDirectory);

                // An existing target asks the user; No skips the file, takes its size off the
                // total and records it so it is not opened afterwards.
                if (File.Exists(saveFilePathList[i]))
                {
                    if (DialogResult.No == MessageBox.Show(string.Format(ndResource.Language.GetString("Record.Message.FileExisted"), Path.GetFileName(saveFilePathList[i])), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk))
                    {
                        skipFile = true;
                        
                        long tempFileSize = 0;
                        GetSize(filePhoneList[i], true, ref tempFileSize);
                        downProcessForm.TotalSize -= tempFileSize;
                        skipfileDictionary.Add(saveFilePathList[i], string.Empty);
                    }
                }
                if (!skipFile)
                {
                    bool isSuccess = false;
                    string tempFilePath = saveFilePathList[i] + ".temp";
                    // DownloadDataTransfer updates the progress form and can cancel this file.
                    isSuccess = ndMobile.DownFromPhone(filePhoneList[i], tempFilePath, DownloadDataTransfer, null);
                    if (isSuccess)
                    {
                        try
                        {
                            // File.Move fails when the target exists. An older file the user
                            // agreed to overwrite is therefore deleted just before the rename.
                            // When this step fails, the ".temp" file joins the skipped ones
                            // below, so it is deleted and the file is not counted.
                            if (File.Exists(saveFilePathList[i]))
                            {
                                File.Delete(saveFilePathList[i]);
                            }
                            File.Move(tempFilePath, saveFilePathList[i]);

                        }
                        catch
                        {
                            downProcessForm.HtSkipFiles[tempFilePath] = string.Empty;
                        }
                    }
                }
            }

            // HtSkipFiles holds the ".temp" paths of files skipped or cancelled in the progress
            // form, or whose rename failed above. Their partial files are deleted best-effort.
            foreach (string temp in downProcessForm.HtSkipFiles.Keys)
            {
                // Deletion errors are ignored; the path is still treated as skipped.
                try
                {
                    File.Delete(temp);
                }
                catch
                {
                }
                // Removing ".temp" gives back the target path, so these files are left out of the
                // result.
                skipfileDictionary.Add(temp.Replace(".temp",""),string.Empty);
            }
            downProcessForm.SetAllCompleted();

            // opens lists the targets that were neither skipped nor cancelled, and its count is
            // the result. One file is shown in Explorer; several in one folder show the first;
            // files spread over folders open the source's root folder under saveFolder.
            List<string> opens = new List<string>();
            foreach (string sp in saveFilePathList)
            {
                if (!skipfileDictionary.ContainsKey(sp)) opens.Add(sp);
            } 
            if (opens.Count == 1)
            {
                Common.OpenExplorer(opens[0]);
            }
            else if (opens.Count > 1)
            {
                string firstDir = Path.GetDirectoryName(opens[0]);
                bool sameDir = true;
                for (int i = 1; i < opens.Count; i++)
                {
                    if (Path.GetDirectoryName(opens[i]) != firstDir)
                        sameDir = false;
                }

                if (sameDir)
                    Common.OpenExplorer(opens[0]);
                else
                {
                    if (currentSelectRecorderType == RecorderType.SpeakEasy)
                        Common.OpenExplorer(saveFolder + "\\SpeakEasy");
                    else
                        Common.OpenExplorer(saveFolder + "\\" + ndResource.Language.GetString("Record.TreeNode.VoiceMemos"));
                }
            }
            this.UpdateUI(true);
            return opens.Count;
        }

        /// <summary>
        /// 导出数据进度
        /// </summary>
        /// <param name="pathlist"></param>
        /// <returns></returns>
        private long GetTotalSize(List<string> pathlist, bool isiPhone)
        {
            // On the phone it first tries ndMobile.ScanDir over all paths and sums sizes one path
            // at a time through GetSize only when that returns false. On the PC it walks folders
            // with a stack instead of recursion, adding every file's length; dirCount counts files
            // and is not returned.
            long size = 0;
            if (pathlist != null && pathlist.Count > 0)
            {
                // 拷贝到磁盘的总的文件大小
                if (isiPhone)
                {
                    int dirCount = 0;

                    if (!ndMobile.ScanDir(pathlist, ref dirCount, ref size, 30))
                    {
                        foreach (string path in pathlist)
                        {
                            GetSize(path, isiPhone, ref size);
                        }
                    }
                }
                else
                {
                    int dirCount = 0;
                    System.Collections.Generic.Stack<String> stack = new Stack<string>();
                    foreach (string path in pathlist)
                    {
                        stack.Push(path);
                    }
                    String topPath = "";

                    while (stack.Count > 0)
                    {
                        topPath = stack.Pop();
                        if (System.IO.Directory.Exists(topPath))
                        {
                            DirectoryInfo dirInfo = new DirectoryInfo(topPath);
                            foreach (FileInfo file in dirInfo.GetFiles())
                            {
                                dirCount++;
                                size += file.Length;
                            }
                            foreach (DirectoryInfo dir in dirInfo.GetDirectories())
                            {
                                stack.Push(dir.FullName);
                            }
                        }
                        else
                        {
                            dirCount++;
                            FileInfo fileInfo = new FileInfo(topPath);
                            size += fileInfo.Length;
                        }
                    }
                }
            }
            return size;
        }

        private void GetSize(string path, bool isiPhone, ref long size)
        {
            // Adds the size of path to size. On the phone, a lost connection or a missing path
            // adds nothing and folders are walked recursively with "/" separators. On the PC a
            // folder adds only the files directly inside it, since Directory.GetFiles returns no
            // subfolders.
            if (isiPhone)
            {
                if (ndMobile != null && ndMobile.IsConnected && ndMobile.Exists(path))
                {
                    if (ndMobile.IsDirectory(path))
                    {
                        string[] files = ndMobile.GetFiles(path);
                        foreach (string file in files)
                        {
                            GetSize(path + "/" + file, true, ref size);
                        }
                    }
                    else
                    {
                        size += ndMobile.FileSize(path);
                    }
                }
            }
            else
            {
                if (File.Exists(path) || Directory.Exists(path))
                {
                    if (Directory.Exists(path))
                    {
                        string[] files = Directory.GetFiles(path);
                        foreach (string file in files)
                        {
                            GetSize(file,false, ref size);
                        }
                    }
                    else
                    {
                        FileInfo fileInfo = new FileInfo(path);
                        size += fileInfo.Length;
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// 删除记录
        /// </summary>
        private void DeleteRecord()
        {
            // After a Yes to the confirmation, collects the records behind the selected rows of
            // the current list and passes them to the matching delete method; rows without a
            // record Tag are left out.
            if (DialogResult.Yes == MessageBox.Show(ndResource.Language.GetString("Common.Message.DeleteConfirm"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question))
            {
                if (currentSelectRecorderType == RecorderType.VoiceMemos)
                {
                    List<VoiceMemos> voiceMemos = new List<VoiceMemos>();
                    foreach (ListViewItem item in this.lvVoiceMemos.SelectedItems)
                    {
                        VoiceMemos memos = item.Tag as VoiceMemos;
                        if (memos != null)
                            voiceMemos.Add(memos);
                    }
                    DeleteVoiceMemos(voiceMemos);
                }
                else if (currentSelectRecorderType == RecorderType.SpeakEasy)
                {
                    List<SpeakEasy> speaks = new List<SpeakEasy>();
                    foreach (ListViewItem item in this.lvSpeakEasy.SelectedItems)
                    {
                        SpeakEasy speak = item.Tag as SpeakEasy;
                        if (speak != null)
                            speaks.Add(speak);
                    }
                    DeleteSpeakEasy(speaks);
                }
            }
        }

        private void DeleteVoiceMemos(List<VoiceMemos> voiceMemos)
        {
            // Nothing happens unless the phone is connected. Each record leaves the in-memory list
            // and its audio file is deleted on the phone first; then the keys are deleted from the
            // local database copy, the copy is written back over the phone's database, and the
            // list is refilled only when both steps succeed.
            if (ndMobile != null && ndMobile.IsConnected)
            {
                List<int> deleteRows = new List<int>();
                foreach (VoiceMemos memos in voiceMemos)
                {
                    // this.voiceMemos is the field; the parameter of the same name holds only the
                    // records to delete.
                    this.voiceMemos.Remove(memos);
                    if (ndMobile.Exists(memos.Path))
                        ndMobile.DeleteFile(memos.Path);
                    deleteRows.Add(memos.Pk);
                }

                if (deleteRows.Count > 0)
                {
                    // 更改原始数据库
                    if (DeleteRecordDataInDB(voiceMemosConnectionStr, "ZRECORDING", deleteRows.ToArray(), "z_pk"))
                    {
                        // 拷贝修改后到iPhone
                        if (ndMobile.CopyToPhone(voiceMemosdbPCTempPath, ndMobile.CommonPath.VoiceMemos_DB, OnSync, HideSyncProgressInfo))
                        {
                            PopulateVoiceMemos2ListView();
                        }
                    }
                }
            }
        }

        private void DeleteSpeakEasy(List<SpeakEasy> speaks)
        {
            if (ndMobile != null && ndMobile.IsConnected)
            {
                // Keys are split by install type because PXL and IPA records live in separate
                // databases, each edited locally and copied back to its own phone path; the list
                // is refilled after each successful copy.
                List<int> deleteRowsPXL = new List<int>();
                List<int> deleteRowsIPA = new List<int>();
                foreach (SpeakEasy speak in speaks)
                {
                    this.speakEasys.Remove(speak);
                    if (ndMobile.Exists(speak.Path))
                        ndMobile.DeleteFile(speak.Path);
                    if (speak.CurrentInstallType == SpeakEasy.InstallType.PXL)
                        deleteRowsPXL.Add(speak.Pk);
                    else if (speak.CurrentInstallType == SpeakEasy.InstallType.IPA)
                        deleteRowsIPA.Add(speak.Pk);
                }

                if (deleteRowsPXL.Count > 0)
                {
                    // 更改原始数据库
                    if (DeleteRecordDataInDB(speakEasyPXLConnectionStr, "Recordings", deleteRowsPXL.ToArray(), "PK"))
                    {
                        // 拷贝修改后到iPhone
                        if (ndMobile.CopyToPhone(speakEasyPXLdbPCTempPath, ndMobile.CommonPath.Pxl_SpeakEasy_DB, OnSync, HideSyncProgressInfo))
                        {
                            PopulateSpeakEasy2ListView();
                        }
                    }
                }

                if (deleteRowsIPA.Count > 0)
                {
                    // 更改原始数据库
                    if (DeleteRecordDataInDB(speakEasyIPAConnectionStr, "Recordings", deleteRowsIPA.ToArray(), "PK"))
                    {
                        // 拷贝修改后到iPhone
                        if (ndMobile.CopyToPhone(speakEasyIPAdbPCTempPath, ipaDbPhonePath, OnSync, HideSyncProgressInfo))
                        {
                            PopulateSpeakEasy2ListView();
                        }
                    }
                }
            }
        }
        /// <summary>
        /// 删除记录
        /// </summary>
        /// <param name="connStr"></param>
        /// <param name="tableName"></param>
        /// <param name="rowids"></param>
        /// <returns></returns>
        private bool DeleteRecordDataInDB(string connStr, string tableName, int[] rowids, string keyName)
        {
            // Builds an IN list from the keys: for rowids 3 and 7 and table ZRECORDING the
            // statement is Delete From [ZRECORDING] where z_pk in (3,7). Callers pass at least one
            // key, since an empty array would give (). Success means no exception and an empty
            // errorMessage from SQLiteClass.ExecuteNoneQuery.
            String rowidsStr = string.Empty;
            foreach (int rowid in rowids)
            {
                rowidsStr += rowid + ",";
            }
            //加上括号
            rowidsStr = "(" + rowidsStr.TrimEnd(new char[] { ',' }) + ")";
            string errorMessage = "";
            SQLiteConnection conn = null;
            try
            {
                conn = new SQLiteConnection(connStr);
                if (conn.State != ConnectionState.Open)
                    conn.Open();
                String sqlStr = String.Format("Delete From [{0}] where {1} in {2}", tableName,keyName, rowidsStr);
                SQLiteClass.ExecuteNoneQuery(sqlStr, conn, null, null, ref errorMessage);
                if (string.IsNullOrEmpty(errorMessage))
                    return true;
                else
                    return false;
            }
            catch (Exception ex)
            {
                Debug.WriteLine(ex);
                return false;
            }
            finally
            {
                if (conn != null && conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }
        #endregion
        #region Right Click Menu
        /// <summary>
        /// Progress callback for copying an edited database back to the phone. It shows the sync
        /// panel on the first call, updates the bar and sleeps half a second on every call, so each
        /// report delays the copy; cancel is never set, so a sync is not stopped from here.
        /// </summary>
        private void OnSync(long total, long completed, int speed, string text, ref bool cancel)
        {
            if (this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate()
                {
                    if (!ndLayoutContainer.InfoPanelVisible)
                        ShowSyncProgressInfo();
                    ndProgressBar.Maximum = total;
                    ndProgressBar.Value = completed;
                    Thread.Sleep(500);
                    Application.DoEvents();
                };
                this.Invoke(threadInvoke);
            }
            else
            {
                // 防止用户提前退出，有时无法弹出确认框！？
                if (!ndLayoutContainer.InfoPanelVisible)
                    ShowSyncProgressInfo();
                ndProgressBar.Maximum = total;
                ndProgressBar.Value = completed;
                Thread.Sleep(500);
                Application.DoEvents();
            }
        }

        /// <summary>
        /// Sets up the info panel for syncing: cancel button hidden, a label naming the source
        /// being synced, the sync title, and then a one-second pause on the UI thread.
        /// </summary>
        private void ShowSyncProgressInfo()
        {
            if (this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate() { ShowSyncProgressInfo(); };
                this.Invoke(threadInvoke);
            }
            else
            {
                nd_btn_Cancel.Visible = false;
                this.lblState.Text = currentSelectRecorderType == RecorderType.VoiceMemos ? ndResource.Language.GetString("Record.Message.SyncVoiceMemos") : ndResource.Language.GetString("Record.Message.SyncSpeakEasy");
                ndProgressBar.Value = 0;
                nd_btn_Cancel.Tag = null;
                ndLayoutContainer.ndInfoTitle = ndResource.Language.GetString("Record.Message.Sync");
                ndLayoutContainer.InfoPanelVisible = true;
                Thread.Sleep(1000);
            }
        }

        /// <summary>
        /// Same finish as HideProgressInfo, used as the completion callback for database copies.
        /// </summary>
        private void HideSyncProgressInfo(DataTransferCompletedEventArgs e)
        {
            if (this.InvokeRequired)
            {
                ThreadInvoke threadInvoke = delegate() { HideSyncProgressInfo(e); };
                this.Invoke(threadInvoke);
            }
            else
            {
                ndProgressBar.Value = ndProgressBar.Maximum;
                Application.DoEvents();
                Thread.Sleep(500);
                ndLayoutContainer.InfoPanelVisible = false;
            }
        }
        /// <summary>
        /// Plays the first selected row; a Duration that rounds to 0 shows a tip naming the file
        /// instead of downloading it.
        /// </summary>
        private void lvVoiceMemos_DoubleClick(object sender, EventArgs e)
        {
            if (lvVoiceMemos.SelectedItems.Count > 0)
            {
                ListViewItem item = lvVoiceMemos.SelectedItems[0];
                VoiceMemos memos = item.Tag as VoiceMemos;
                if (memos != null)
                {
                    int len = Convert.ToInt32(memos.Duration);
					if (len == 0)
					{
                        item.Selected = true;
						MessageBox.Show(String.Format(ndResource.Language.GetString("Record.Message.AudioTips"), Path.GetFileNameWithoutExtension(memos.FileName)), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
						return;
					}
                    Audition(memos);
                }
            }
        }

        /// <summary>
        /// Here only a Length of exactly 0 blocks playback, while the list highlights any length
        /// that rounds to 0.
        /// </summary>
        private void lvSpeakEasy_DoubleClick(object sender, EventArgs e)
        {
            if (lvSpeakEasy.SelectedItems.Count > 0)
            {
                ListViewItem item = lvSpeakEasy.SelectedItems[0];
                SpeakEasy speak = item.Tag as SpeakEasy;
                if (speak != null)
                {
                    if (speak.Length == 0d)
                    {
                        item.Selected = true;
                        MessageBox.Show(String.Format(ndResource.Language.GetString("Record.Message.AudioTips"), speak.Title), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        return;
                    }
                    Audition(speak);
                }
            }

        }

        /// <summary>
        /// MouseUp comes after a click or drag has changed the selection, so export is enabled
        /// exactly when rows are selected.
        /// </summary>
        private void lvVoiceMemos_MouseUp(object sender, MouseEventArgs e)
        {
            if (this.lvVoiceMemos.SelectedItems.Count > 0)
                btnExport.Enabled = true;
            else
                btnExport.Enabled = false;
        }
        private void lvSpeakEasy_MouseUp(object sender, MouseEventArgs e)
        {
            if (this.lvSpeakEasy.SelectedItems.Count > 0)
                btnExport.Enabled = true;
            else
                btnExport.Enabled = false;
        }
        /// <summary>
        /// Asks for confirmation with No as the default; Yes stores true in the button's Tag, which
        /// the next progress callback turns into a cancel.
        /// </summary>
        private void nd_btn_Cancel_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show(ndResource.Language.GetString("FileManager.Message.IsCancel"), ndResource.Language.GetString("Common.Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                nd_btn_Cancel.Tag = true;
            }
        }
        #endregion

        /// <summary>
        /// Only while the phone is connected, asks for a folder, collects the phone and save paths
        /// of the selected rows of the current list, and exports them. Rows whose length rounds to
        /// 0 are counted as invalid and left out, and only when any were left out does a message
        /// report the exported count and the invalid count.
        /// </summary>
        private void btnExport_Click(object sender, EventArgs e)
        {
            if (ndMobile != null && ndMobile.IsConnected)
            {
                FolderBrowserDialog dialog = new FolderBrowserDialog();
                DialogResult result = dialog.ShowDialog();
                if (result == DialogResult.OK)
                {
                    List<string> filePhoneList = new List<string>();
                    List<string> savefilePathList = new List<string>();
                    // Kept in a field because GetSavePath and the final Explorer folder in
                    // ExportRecordingFile read it.
                    saveFolder = dialog.SelectedPath;
                    int Invalid = 0;
                    if (currentSelectRecorderType == RecorderType.SpeakEasy)
                    {
                        foreach (ListViewItem item in lvSpeakEasy.SelectedItems)
                        {
                            SpeakEasy speak = item.Tag as SpeakEasy;
                            if (speak != null)
                            {
                                // Rounded half away from zero as in the list, so 0.5 is exported
                                // and 0.4 is not.
                                int len = Convert.ToInt32(Math.Round(speak.Length, MidpointRounding.AwayFromZero));
                                if (len == 0)
                                {
                                    item.Selected = true;
                                    Invalid++;
                                    continue;
                                }
                                filePhoneList.Add(speak.Path);
                                savefilePathList.Add(GetSavePath(speak));
                            }
                        }
                    }
                    else if (currentSelectRecorderType == RecorderType.VoiceMemos)
                    {
                        foreach (ListViewItem item in lvVoiceMemos.SelectedItems)
                        {
                            VoiceMemos memos = item.Tag as VoiceMemos;
                            if (memos != null)
                            {
                                // Convert.ToInt32 rounds half to even, so a Duration of 0.5 counts
                                // as invalid here just as it is highlighted in the list.
                                int len = Convert.ToInt32(memos.Duration);
                                if (len == 0)
                                {
                                    item.Selected = true;
                                    Invalid++;
                                    continue;
                                }
                                filePhoneList.Add(memos.Path);
                                savefilePathList.Add(GetSavePath(memos));
                            }
                        }
                    }
                    int count = ExportRecordingFile(filePhoneList, savefilePathList);
                    if (Invalid > 0)
                    {
                        MessageBox.Show(string.Format(ndResource.Language.GetString("Record.Message.ExportTips"), count, Invalid), this.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                }
            }
        }

        #region  rightClick Menu
        /// <summary>
        /// Shared by both list views; its items are added and named in InitControls.
        /// </summary>
        ContextMenuStrip rightClickMenu = new ContextMenuStrip();
        /// <summary>
        /// Background for rows whose length rounds to 0, set by both populate methods.
        /// </summary>
        Color tipColor = Color.FromArgb(255, 209, 114);
        /// <summary>
        /// Dispatches on the item Name given in InitControls and reuses the button handlers with
        /// null arguments, which those handlers do not read.
        /// </summary>
        private void rightClickMenu_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = sender as ToolStripMenuItem;
            if (item != null)
            {
                switch (item.Name)
                {
                    case "export":
                        btnExport_Click(null, null);
                        break;
                    case "delete":
                        DeleteRecord();
                        break;
                    case "selectAll":
                        this.btnSelectAll_Click(null, null);
                        break;
                    case "selectNone":
                        this.btnSelectNone_Click(null, null);
                        break;
                    case "reverseSelect":
                        this.btnReSelect_Click(null, null);
                        break;
                }
            }
        }
        /// <summary>
        /// Enables export and delete only with a selection, and the selection commands only when
        /// the current list has rows.
        /// </summary>
        private void rightClickMenu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            ListView lv = GetCurrentListView();
            int count = lv.Items.Count;
            int selectedCount = lv.SelectedItems.Count;
            rightClickMenu.Items["export"].Enabled = selectedCount > 0;
            rightClickMenu.Items["delete"].Enabled = selectedCount > 0;
            rightClickMenu.Items["selectAll"].Enabled = count > 0;
            rightClickMenu.Items["selectNone"].Enabled = count > 0;
            rightClickMenu.Items["reverseSelect"].Enabled = count > 0;
        }
        /// <summary>
        /// KeyPreview is set on the form, so these keys reach it even while a list has focus;
        /// Ctrl+A selects every row of the current list and Delete asks to delete when rows are
        /// selected.
        /// </summary>
        private void RecordForm_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.A)
            {
                this.btnSelectAll_Click(null, null);
            }
            if (e.KeyCode == Keys.Delete)
            {
                ListView selfListView = GetCurrentListView();
                if (selfListView != null && selfListView.SelectedItems.Count > 0)
                    DeleteRecord();
            }
        }

        /// <summary>
        /// Selects every row of the current list and enables export; an empty list is left as it
        /// is.
        /// </summary>
        private void btnSelectAll_Click(object sender, EventArgs e)
		{
            ListView selfListView = GetCurrentListView();
			if (selfListView != null && selfListView.Items.Count > 0)
			{
				foreach(ListViewItem item in selfListView.Items)
				{
					item.Selected = true;
				}
				this.btnExport.Enabled = true;
			}
		}

        /// <summary>
        /// Clears the selection and disables export; with no rows nothing changes.
        /// </summary>
        private void btnSelectNone_Click(object sender, EventArgs e)
		{
            ListView selfListView = GetCurrentListView();
            if (selfListView != null && selfListView.Items.Count > 0)
			{
				foreach(ListViewItem item in selfListView.Items)
				{
					item.Selected = false;
				}
				this.btnExport.Enabled = false;
			}
		}

        /// <summary>
        /// Inverts each row's selection; export is enabled only if some row ends up selected.
        /// </summary>
        private void btnReSelect_Click(object sender, EventArgs e)
        {
            ListView selfListView = GetCurrentListView();
            if (selfListView != null && selfListView.Items.Count > 0)
            {
                foreach (ListViewItem item in selfListView.Items)
                {
                    item.Selected = !item.Selected;
                }
                this.btnExport.Enabled = selfListView.SelectedItems.Count > 0;
            }
        }
        #endregion
        #region ListView排序
        /// <summary>
        /// Column 2 is the size column, after create time and duration. Texts such as "900 KB" and
        /// "1.2 MB" do not sort by value, so rows are compared by the byte count GetCompareFileSize
        /// derives from each record's FileSize; other columns use the default sort.
        /// </summary>
        private void lvVoiceMemos_ColumnClick(object sender, ColumnClickEventArgs e)
        {
            //根据大小排序
            if (e.Column == 2)
            {
                Common.ListViewSort(e.Column, sender as ListView, false, new ListViewItemCompareDelegate((x, y) =>
                {
                    ListViewItem xItem = x as ListViewItem, yItem = y as ListViewItem;
                    VoiceMemos xMemo = xItem.Tag as VoiceMemos, yMemo = yItem.Tag as VoiceMemos;
                    long xLong = GetCompareFileSize(xMemo.FileSize), yLong = GetCompareFileSize(yMemo.FileSize);
                    return xLong.CompareTo(yLong);
                }));
            }
            else
            {
                Common.ListViewSort(e.Column, sender as ListView, false);
            }
        }

        /// <summary>
        /// Column 3 is the size column here, since the name column comes first.
        /// </summary>
        private void lvSpeakEasy_ColumnClick(object sender, ColumnClickEventArgs e)
        {
            //根据大小排序
            if (e.Column == 3)
            {
                Common.ListViewSort(e.Column, sender as ListView, false, new ListViewItemCompareDelegate((x, y) =>
                {
                    ListViewItem xItem = x as ListViewItem, yItem = y as ListViewItem;
                    SpeakEasy xSpeak = xItem.Tag as SpeakEasy, ySpeak = yItem.Tag as SpeakEasy;
                    long xLong = GetCompareFileSize(xSpeak.Size), yLong = GetCompareFileSize(ySpeak.Size);
                    return xLong.CompareTo(yLong);
                }));
            }
            else
            {
                Common.ListViewSort(e.Column, sender as ListView, false);
            }
        }

        /// <summary>
        /// Reads the leading number with Conversion.Val and scales it by the unit found in the
        /// lowercased text, checked in the order kb, mb, bytes, gb. Example: "1.5 MB" gives 1.5 *
        /// 1024 * 1024 = 1572864; text with none of these units gives 0.
        /// </summary>
        private long GetCompareFileSize(string size)
        {
            long len = 0;
            if (size.ToLower().Contains("kb"))
            {
                len = (long)(Microsoft.VisualBasic.Conversion.Val(size) * 1024);
            }
            else if (size.ToLower().Contains("mb"))
            {
                len = (long)(Microsoft.VisualBasic.Conversion.Val(size) * 1024 * 1024);
            }
            else if (size.ToLower().Contains("bytes"))
            {
                len = (long)Microsoft.VisualBasic.Conversion.Val(size);
            }
            else if (size.ToLower().Contains("gb"))
            {
                len = (long)(Microsoft.VisualBasic.Conversion.Val(size) * 1024 * 1024 * 1024);
            }
            return len;
        }
        #endregion

        /// <summary>
        /// 录音器类型
        /// </summary>
        [Flags]
        private enum RecorderType : int
        {
            /// <summary>
            /// Powers of two, so values combine with | under [Flags]; recorderType may hold
            /// VoiceMemos | SpeakEasy = 3, while currentSelectRecorderType holds one value at a
            /// time.
            /// </summary>
            Non = 0,
            VoiceMemos = 1,
            SpeakEasy = 2,
            InstalledTwo = 4,
        }

        /// <summary>
        /// Parameterless delegate used to pass lambdas to Control.Invoke when a callback runs off
        /// the UI thread.
        /// </summary>
        public delegate void ThreadInvoke();
    }
}
