namespace PriviZo.Functions.Record
{
    /// <summary>
    /// 录音器主窗口
    /// </summary>
    partial class RecordForm
    {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RecordForm));
            this.ndLayoutContainer = new PriviZo.Windows.Controls.ndLayoutContainer();
            this.ndLeftTree = new PriviZo.Windows.Controls.ndTreeView();
            this.lvSpeakEasy = new System.Windows.Forms.ListView();
            this.lvVoiceMemos = new System.Windows.Forms.ListView();
            this.nd_btn_Cancel = new PriviZo.Windows.Controls.ndButton();
            this.nd_btn_Skip = new PriviZo.Windows.Controls.ndButton();
            this.lblState = new System.Windows.Forms.Label();
            this.ndProgressBar = new PriviZo.Windows.Controls.ndProgressBar();
            this.btnSelectAll = new PriviZo.Windows.Controls.ndButton();
            this.btnReSelect = new PriviZo.Windows.Controls.ndButton();
            this.btnSelectNone = new PriviZo.Windows.Controls.ndButton();
            this.btn_minimize = new PriviZo.Windows.Controls.ndButton();
            this.btn_close = new PriviZo.Windows.Controls.ndButton();
            this.btn_exit = new PriviZo.Windows.Controls.ndButton();
            this.btnExport = new PriviZo.Windows.Controls.ndButton();
            this.leftTreeImageList = new System.Windows.Forms.ImageList(this.components);
            this.ndLayoutContainer.Panel1.SuspendLayout();
            this.ndLayoutContainer.Panel2.SuspendLayout();
            this.ndLayoutContainer.Panel3.SuspendLayout();
            this.ndLayoutContainer.PanelStatus.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nd_btn_Cancel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nd_btn_Skip)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectAll)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnReSelect)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectNone)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnExport)).BeginInit();
            this.SuspendLayout();
            // 
            // ndLayoutContainer
            // 
            this.ndLayoutContainer.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ndLayoutContainer.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(165)))), ((int)(((byte)(165)))));
            this.ndLayoutContainer.Button1 = false;
            this.ndLayoutContainer.Button1Enabled = false;
            this.ndLayoutContainer.Button2 = false;
            this.ndLayoutContainer.Button2Enabled = false;
            this.ndLayoutContainer.Button3 = false;
            this.ndLayoutContainer.Button3Enabled = false;
            this.ndLayoutContainer.Button4 = false;
            this.ndLayoutContainer.Button4Enabled = false;
            this.ndLayoutContainer.InfoPanelVisible = false;
            this.ndLayoutContainer.Location = new System.Drawing.Point(12, 56);
            this.ndLayoutContainer.Name = "ndLayoutContainer";
            this.ndLayoutContainer.ndInfoTitle = "#下载中...";
            this.ndLayoutContainer.ndStatusLeft = "";
            this.ndLayoutContainer.ndStatusRight = "";
            this.ndLayoutContainer.ndStatusRightIcon = null;
            this.ndLayoutContainer.ndStatusRightVisible = true;
            this.ndLayoutContainer.Padding = new System.Windows.Forms.Padding(1);
            // 
            // ndLayoutContainer.Panel1
            // 
            this.ndLayoutContainer.Panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(212)))), ((int)(((byte)(221)))), ((int)(((byte)(229)))));
            this.ndLayoutContainer.Panel1.Controls.Add(this.ndLeftTree);
            this.ndLayoutContainer.Panel1.Location = new System.Drawing.Point(0, 0);
            this.ndLayoutContainer.Panel1.Margin = new System.Windows.Forms.Padding(0);
            this.ndLayoutContainer.Panel1.Name = "Panel1";
            this.ndLayoutContainer.Panel1.Size = new System.Drawing.Size(200, 433);
            this.ndLayoutContainer.Panel1.TabIndex = 0;
            this.ndLayoutContainer.Panel1Width = 200;
            // 
            // ndLayoutContainer.Panel2
            // 
            this.ndLayoutContainer.Panel2.BackColor = System.Drawing.Color.White;
            this.ndLayoutContainer.Panel2.Controls.Add(this.lvSpeakEasy);
            this.ndLayoutContainer.Panel2.Controls.Add(this.lvVoiceMemos);
            this.ndLayoutContainer.Panel2.Location = new System.Drawing.Point(1, 0);
            this.ndLayoutContainer.Panel2.Margin = new System.Windows.Forms.Padding(1, 0, 0, 0);
            this.ndLayoutContainer.Panel2.Name = "Panel2";
            this.ndLayoutContainer.Panel2.Size = new System.Drawing.Size(565, 433);
            this.ndLayoutContainer.Panel2.TabIndex = 1;
            // 
            // ndLayoutContainer.Panel3
            // 
            this.ndLayoutContainer.Panel3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(226)))), ((int)(((byte)(234)))), ((int)(((byte)(241)))));
            this.ndLayoutContainer.Panel3.Controls.Add(this.nd_btn_Cancel);
            this.ndLayoutContainer.Panel3.Controls.Add(this.nd_btn_Skip);
            this.ndLayoutContainer.Panel3.Controls.Add(this.lblState);
            this.ndLayoutContainer.Panel3.Controls.Add(this.ndProgressBar);
            this.ndLayoutContainer.Panel3.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.ndLayoutContainer.Panel3.Location = new System.Drawing.Point(0, 434);
            this.ndLayoutContainer.Panel3.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.ndLayoutContainer.Panel3.Name = "Panel3";
            this.ndLayoutContainer.Panel3.Size = new System.Drawing.Size(200, 1);
            this.ndLayoutContainer.Panel3.TabIndex = 3;
            // 
            // ndLayoutContainer.PanelStatus
            // 
            this.ndLayoutContainer.PanelStatus.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("ndLayoutContainer.PanelStatus.BackgroundImage")));
            this.ndLayoutContainer.PanelStatus.Controls.Add(this.btnSelectAll);
            this.ndLayoutContainer.PanelStatus.Controls.Add(this.btnReSelect);
            this.ndLayoutContainer.PanelStatus.Controls.Add(this.btnSelectNone);
            this.ndLayoutContainer.PanelStatus.Location = new System.Drawing.Point(1, 433);
            this.ndLayoutContainer.PanelStatus.Margin = new System.Windows.Forms.Padding(1, 0, 0, 0);
            this.ndLayoutContainer.PanelStatus.Name = "PanelStatus";
            this.ndLayoutContainer.PanelStatus.Size = new System.Drawing.Size(565, 23);
            this.ndLayoutContainer.PanelStatus.TabIndex = 6;
            // 
            // ndLayoutContainer
            // 
            this.ndLayoutContainer.Size = new System.Drawing.Size(768, 458);
            this.ndLayoutContainer.TabIndex = 0;
            // 
            // ndLeftTree
            // 
            this.ndLeftTree.AutoScroll = true;
            this.ndLeftTree.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(212)))), ((int)(((byte)(221)))), ((int)(((byte)(229)))));
            this.ndLeftTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ndLeftTree.ImageList = null;
            this.ndLeftTree.Location = new System.Drawing.Point(0, 0);
            this.ndLeftTree.Name = "ndLeftTree";
            this.ndLeftTree.Size = new System.Drawing.Size(200, 433);
            this.ndLeftTree.SuspendRefreshUI = false;
            this.ndLeftTree.TabIndex = 0;
            this.ndLeftTree.SelectedIndexChanged += new PriviZo.Windows.Controls.ndTreeView.SelectedIndexChangedEventHandler(this.ndLeftTree_SelectedIndexChanged);
            // 
            // lvSpeakEasy
            // 
            this.lvSpeakEasy.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.lvSpeakEasy.Location = new System.Drawing.Point(43, 102);
            this.lvSpeakEasy.Name = "lvSpeakEasy";
            this.lvSpeakEasy.Size = new System.Drawing.Size(206, 161);
            this.lvSpeakEasy.TabIndex = 0;
            this.lvSpeakEasy.UseCompatibleStateImageBehavior = false;
            this.lvSpeakEasy.View = System.Windows.Forms.View.Details;
            this.lvSpeakEasy.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvSpeakEasy_ColumnClick);
            // 
            // lvVoiceMemos
            // 
            this.lvVoiceMemos.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.lvVoiceMemos.Location = new System.Drawing.Point(305, 102);
            this.lvVoiceMemos.Name = "lvVoiceMemos";
            this.lvVoiceMemos.Size = new System.Drawing.Size(206, 161);
            this.lvVoiceMemos.TabIndex = 2;
            this.lvVoiceMemos.UseCompatibleStateImageBehavior = false;
            this.lvVoiceMemos.View = System.Windows.Forms.View.Details;
            this.lvVoiceMemos.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvVoiceMemos_ColumnClick);
            // 
            // nd_btn_Cancel
            // 
            this.nd_btn_Cancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.nd_btn_Cancel.BackColor = System.Drawing.Color.Transparent;
            this.nd_btn_Cancel.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.nd_btn_Cancel.Location = new System.Drawing.Point(172, 61);
            this.nd_btn_Cancel.Name = "nd_btn_Cancel";
            this.nd_btn_Cancel.ndAutoSize = false;
            this.nd_btn_Cancel.ndIconHoldPlace = true;
            this.nd_btn_Cancel.ndIconImage = null;
            this.nd_btn_Cancel.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.nd_btn_Cancel.ndIconMore = false;
            this.nd_btn_Cancel.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.Clear_d;
            this.nd_btn_Cancel.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.Clear;
            this.nd_btn_Cancel.ndImageMouseLeave = global::PriviZo.Functions.Record.Properties.Resources.Clear;
            this.nd_btn_Cancel.ndShowToolTipOnButton = false;
            this.nd_btn_Cancel.ndSplit = "3,3,3,3";
            this.nd_btn_Cancel.ndText = "";
            this.nd_btn_Cancel.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.nd_btn_Cancel.ndTextColor = System.Drawing.Color.White;
            this.nd_btn_Cancel.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.nd_btn_Cancel.ndToolTip = "";
            this.nd_btn_Cancel.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.nd_btn_Cancel.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.nd_btn_Cancel.Size = new System.Drawing.Size(14, 14);
            this.nd_btn_Cancel.TabIndex = 4;
            this.nd_btn_Cancel.TabStop = false;
            this.nd_btn_Cancel.Click += new System.EventHandler(this.nd_btn_Cancel_Click);
            // 
            // nd_btn_Skip
            // 
            this.nd_btn_Skip.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.nd_btn_Skip.BackColor = System.Drawing.Color.Transparent;
            this.nd_btn_Skip.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.nd_btn_Skip.Location = new System.Drawing.Point(110, 83);
            this.nd_btn_Skip.Name = "nd_btn_Skip";
            this.nd_btn_Skip.ndAutoSize = false;
            this.nd_btn_Skip.ndIconHoldPlace = true;
            this.nd_btn_Skip.ndIconImage = null;
            this.nd_btn_Skip.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.nd_btn_Skip.ndIconMore = false;
            this.nd_btn_Skip.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.button1_d;
            this.nd_btn_Skip.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.button1_h;
            this.nd_btn_Skip.ndImageMouseLeave = global::PriviZo.Functions.Record.Properties.Resources.button1;
            this.nd_btn_Skip.ndShowToolTipOnButton = false;
            this.nd_btn_Skip.ndSplit = "3,3,3,3";
            this.nd_btn_Skip.ndText = "#跳过";
            this.nd_btn_Skip.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.nd_btn_Skip.ndTextColor = System.Drawing.Color.White;
            this.nd_btn_Skip.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.nd_btn_Skip.ndToolTip = "";
            this.nd_btn_Skip.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.nd_btn_Skip.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.nd_btn_Skip.Size = new System.Drawing.Size(56, 21);
            this.nd_btn_Skip.TabIndex = 3;
            this.nd_btn_Skip.TabStop = false;
            // 
            // lblState
            // 
            this.lblState.Location = new System.Drawing.Point(3, 46);
            this.lblState.Name = "lblState";
            this.lblState.Size = new System.Drawing.Size(163, 16);
            this.lblState.TabIndex = 1;
            this.lblState.Text = "label1";
            // 
            // ndProgressBar
            // 
            this.ndProgressBar.BackColor = System.Drawing.Color.Transparent;
            this.ndProgressBar.Location = new System.Drawing.Point(3, 61);
            this.ndProgressBar.Maximum = 100L;
            this.ndProgressBar.Minimum = 0L;
            this.ndProgressBar.Name = "ndProgressBar";
            this.ndProgressBar.Size = new System.Drawing.Size(163, 16);
            this.ndProgressBar.StateText = "";
            this.ndProgressBar.StateTextTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.ndProgressBar.TabIndex = 0;
            this.ndProgressBar.Text = "ndProgressBar1";
            this.ndProgressBar.Value = 0L;
            // 
            // btnSelectAll
            // 
            this.btnSelectAll.BackColor = System.Drawing.Color.Transparent;
            this.btnSelectAll.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSelectAll.Location = new System.Drawing.Point(362, 0);
            this.btnSelectAll.Name = "btnSelectAll";
            this.btnSelectAll.ndAutoSize = false;
            this.btnSelectAll.ndIconHoldPlace = true;
            this.btnSelectAll.ndIconImage = global::PriviZo.Functions.Record.Properties.Resources.SelectAll;
            this.btnSelectAll.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSelectAll.ndIconMore = false;
            this.btnSelectAll.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.Item_Selected;
            this.btnSelectAll.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.Item_Selected;
            this.btnSelectAll.ndImageMouseLeave = null;
            this.btnSelectAll.ndShowToolTipOnButton = false;
            this.btnSelectAll.ndSplit = "19,15,19,15";
            this.btnSelectAll.ndText = "#全选";
            this.btnSelectAll.ndTextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSelectAll.ndTextColor = System.Drawing.Color.Black;
            this.btnSelectAll.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSelectAll.ndToolTip = "";
            this.btnSelectAll.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnSelectAll.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnSelectAll.Size = new System.Drawing.Size(68, 24);
            this.btnSelectAll.TabIndex = 0;
            this.btnSelectAll.TabStop = false;
            this.btnSelectAll.Click += new System.EventHandler(this.btnSelectAll_Click);
            // 
            // btnReSelect
            // 
            this.btnReSelect.BackColor = System.Drawing.Color.Transparent;
            this.btnReSelect.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnReSelect.Location = new System.Drawing.Point(494, 0);
            this.btnReSelect.Name = "btnReSelect";
            this.btnReSelect.ndAutoSize = false;
            this.btnReSelect.ndIconHoldPlace = true;
            this.btnReSelect.ndIconImage = global::PriviZo.Functions.Record.Properties.Resources.SelectInv;
            this.btnReSelect.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnReSelect.ndIconMore = false;
            this.btnReSelect.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.Item_Selected;
            this.btnReSelect.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.Item_Selected;
            this.btnReSelect.ndImageMouseLeave = null;
            this.btnReSelect.ndShowToolTipOnButton = false;
            this.btnReSelect.ndSplit = "19,15,19,15";
            this.btnReSelect.ndText = "#反选";
            this.btnReSelect.ndTextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnReSelect.ndTextColor = System.Drawing.Color.Black;
            this.btnReSelect.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnReSelect.ndToolTip = "";
            this.btnReSelect.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnReSelect.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnReSelect.Size = new System.Drawing.Size(68, 24);
            this.btnReSelect.TabIndex = 2;
            this.btnReSelect.TabStop = false;
            this.btnReSelect.Click += new System.EventHandler(this.btnReSelect_Click);
            // 
            // btnSelectNone
            // 
            this.btnSelectNone.BackColor = System.Drawing.Color.Transparent;
            this.btnSelectNone.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSelectNone.Location = new System.Drawing.Point(428, 0);
            this.btnSelectNone.Name = "btnSelectNone";
            this.btnSelectNone.ndAutoSize = false;
            this.btnSelectNone.ndIconHoldPlace = true;
            this.btnSelectNone.ndIconImage = global::PriviZo.Functions.Record.Properties.Resources.SelectNone;
            this.btnSelectNone.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSelectNone.ndIconMore = false;
            this.btnSelectNone.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.Item_Selected;
            this.btnSelectNone.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.Item_Selected;
            this.btnSelectNone.ndImageMouseLeave = null;
            this.btnSelectNone.ndShowToolTipOnButton = false;
            this.btnSelectNone.ndSplit = "19,15,19,15";
            this.btnSelectNone.ndText = "#不选";
            this.btnSelectNone.ndTextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSelectNone.ndTextColor = System.Drawing.Color.Black;
            this.btnSelectNone.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSelectNone.ndToolTip = "";
            this.btnSelectNone.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnSelectNone.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnSelectNone.Size = new System.Drawing.Size(68, 24);
            this.btnSelectNone.TabIndex = 1;
            this.btnSelectNone.TabStop = false;
            this.btnSelectNone.Click += new System.EventHandler(this.btnSelectNone_Click);
            // 
            // btn_minimize
            // 
            this.btn_minimize.BackColor = System.Drawing.Color.Transparent;
            this.btn_minimize.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_minimize.Location = new System.Drawing.Point(739, 8);
            this.btn_minimize.Name = "btn_minimize";
            this.btn_minimize.ndAutoSize = false;
            this.btn_minimize.ndIconHoldPlace = true;
            this.btn_minimize.ndIconImage = null;
            this.btn_minimize.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_minimize.ndIconMore = false;
            this.btn_minimize.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.minimize_d;
            this.btn_minimize.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.minimize_h;
            this.btn_minimize.ndImageMouseLeave = global::PriviZo.Functions.Record.Properties.Resources.minimize;
            this.btn_minimize.ndShowToolTipOnButton = false;
            this.btn_minimize.ndSplit = "3,3,3,3";
            this.btn_minimize.ndText = "";
            this.btn_minimize.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_minimize.ndTextColor = System.Drawing.Color.White;
            this.btn_minimize.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_minimize.ndToolTip = "";
            this.btn_minimize.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btn_minimize.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_minimize.Size = new System.Drawing.Size(21, 21);
            this.btn_minimize.TabIndex = 1;
            this.btn_minimize.TabStop = false;
            // 
            // btn_close
            // 
            this.btn_close.BackColor = System.Drawing.Color.Transparent;
            this.btn_close.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_close.Location = new System.Drawing.Point(763, 8);
            this.btn_close.Name = "btn_close";
            this.btn_close.ndAutoSize = false;
            this.btn_close.ndIconHoldPlace = true;
            this.btn_close.ndIconImage = null;
            this.btn_close.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_close.ndIconMore = false;
            this.btn_close.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.close_d;
            this.btn_close.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.close_h;
            this.btn_close.ndImageMouseLeave = global::PriviZo.Functions.Record.Properties.Resources.close;
            this.btn_close.ndShowToolTipOnButton = false;
            this.btn_close.ndSplit = "3,3,3,3";
            this.btn_close.ndText = "";
            this.btn_close.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_close.ndTextColor = System.Drawing.Color.White;
            this.btn_close.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_close.ndToolTip = "";
            this.btn_close.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btn_close.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_close.Size = new System.Drawing.Size(21, 21);
            this.btn_close.TabIndex = 2;
            this.btn_close.TabStop = false;
            // 
            // btn_exit
            // 
            this.btn_exit.BackColor = System.Drawing.Color.Transparent;
            this.btn_exit.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_exit.Location = new System.Drawing.Point(703, 530);
            this.btn_exit.Name = "btn_exit";
            this.btn_exit.ndAutoSize = false;
            this.btn_exit.ndIconHoldPlace = true;
            this.btn_exit.ndIconImage = null;
            this.btn_exit.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_exit.ndIconMore = false;
            this.btn_exit.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.btn_d;
            this.btn_exit.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.btn_h;
            this.btn_exit.ndImageMouseLeave = global::PriviZo.Functions.Record.Properties.Resources.btn;
            this.btn_exit.ndShowToolTipOnButton = false;
            this.btn_exit.ndSplit = "8,4,8,4";
            this.btn_exit.ndText = "#关闭";
            this.btn_exit.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_exit.ndTextColor = System.Drawing.Color.White;
            this.btn_exit.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_exit.ndToolTip = "";
            this.btn_exit.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btn_exit.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_exit.Size = new System.Drawing.Size(73, 26);
            this.btn_exit.TabIndex = 3;
            this.btn_exit.TabStop = false;
            // 
            // btnExport
            // 
            this.btnExport.BackColor = System.Drawing.Color.Transparent;
            this.btnExport.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnExport.Location = new System.Drawing.Point(603, 531);
            this.btnExport.Name = "btnExport";
            this.btnExport.ndAutoSize = false;
            this.btnExport.ndIconHoldPlace = true;
            this.btnExport.ndIconImage = null;
            this.btnExport.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnExport.ndIconMore = false;
            this.btnExport.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.btn_d;
            this.btnExport.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.btn_h;
            this.btnExport.ndImageMouseLeave = global::PriviZo.Functions.Record.Properties.Resources.btn;
            this.btnExport.ndShowToolTipOnButton = false;
            this.btnExport.ndSplit = "8,4,8,4";
            this.btnExport.ndText = "#保存到电脑";
            this.btnExport.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnExport.ndTextColor = System.Drawing.Color.White;
            this.btnExport.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnExport.ndToolTip = "";
            this.btnExport.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnExport.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnExport.Size = new System.Drawing.Size(96, 26);
            this.btnExport.TabIndex = 4;
            this.btnExport.TabStop = false;
            this.btnExport.Click += new System.EventHandler(this.btnExport_Click);
            // 
            // leftTreeImageList
            // 
            this.leftTreeImageList.Images.Add((System.Drawing.Image)(resources.GetObject("speaker.png")));
            this.leftTreeImageList.Images.Add((System.Drawing.Image)(resources.GetObject("speaker.png")));
            this.leftTreeImageList.TransparentColor = System.Drawing.Color.Transparent;
            this.leftTreeImageList.Images.SetKeyName(0, "speaker.png");
            this.leftTreeImageList.Images.SetKeyName(1, "speaker.png");
            // 
            // RecordForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(792, 566);
            this.ControlBox = false;
            this.Controls.Add(this.btnExport);
            this.Controls.Add(this.btn_exit);
            this.Controls.Add(this.btn_close);
            this.Controls.Add(this.btn_minimize);
            this.Controls.Add(this.ndLayoutContainer);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(160, 115);
            this.Name = "RecordForm";
            this.ndGuiBackground = global::PriviZo.Functions.Record.Properties.Resources.background_white;
            this.ndSplit = "140,60,20,55";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "#录音管理";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.RecordForm_KeyDown);
            this.ndLayoutContainer.Panel1.ResumeLayout(false);
            this.ndLayoutContainer.Panel2.ResumeLayout(false);
            this.ndLayoutContainer.Panel3.ResumeLayout(false);
            this.ndLayoutContainer.PanelStatus.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.nd_btn_Cancel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nd_btn_Skip)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectAll)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnReSelect)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectNone)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnExport)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private PriviZo.Windows.Controls.ndLayoutContainer ndLayoutContainer;
        private PriviZo.Windows.Controls.ndTreeView ndLeftTree;
        private System.Windows.Forms.ListView lvSpeakEasy;

        private PriviZo.Windows.Controls.ndButton btn_minimize;
        private PriviZo.Windows.Controls.ndButton btn_close;

        private PriviZo.Windows.Controls.ndButton btn_exit;
        private PriviZo.Windows.Controls.ndButton btnExport;
        private System.Windows.Forms.ImageList leftTreeImageList;
        private PriviZo.Windows.Controls.ndButton btnReSelect;
        private PriviZo.Windows.Controls.ndButton btnSelectNone;
        private PriviZo.Windows.Controls.ndButton btnSelectAll;
        private System.Windows.Forms.ListView lvVoiceMemos;
        private PriviZo.Windows.Controls.ndProgressBar ndProgressBar;
        private System.Windows.Forms.Label lblState;
        private PriviZo.Windows.Controls.ndButton nd_btn_Skip;
        private PriviZo.Windows.Controls.ndButton nd_btn_Cancel;
    }
}
