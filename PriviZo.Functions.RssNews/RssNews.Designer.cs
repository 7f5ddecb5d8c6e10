namespace PriviZo.Functions.RssNews
{
    partial class RssNews
    {
        internal PriviZo.Windows.Controls.ndLayoutContainer ndLayout;
        private System.Windows.Forms.ListView lvChannel;
        private System.Windows.Forms.ColumnHeader chChannelName;
        private PriviZo.Windows.Controls.ndTreeView ndLeftTree;
        internal PriviZo.Windows.Controls.ndPanel pnlToolbar;
        internal PriviZo.Windows.Controls.ndButton btnReSelect;
        internal PriviZo.Windows.Controls.ndButton btnSelectNone;
        internal PriviZo.Windows.Controls.ndButton btnCheckUpdate;
        internal PriviZo.Windows.Controls.ndButton btnSave;
        internal PriviZo.Windows.Controls.ndButton btnSelectAll;
        private PriviZo.Windows.Controls.ndPanel ndButtonBar;
        private PriviZo.Windows.Controls.ndButton btnAddChannel;
        private PriviZo.Windows.Controls.ndButton btnRssPush;
        private PriviZo.Windows.Controls.ndButton btnSet;
        private PriviZo.Windows.Controls.ndButton btnRemoveChannel;
        private PriviZo.Windows.Controls.ndButton btnEditChannel;
        private System.Windows.Forms.ColumnHeader cbRssAddress;
        internal System.Windows.Forms.ImageList imgListIcons;
        private PriviZo.Windows.Controls.ndButton btnLinkChannel;
        private PriviZo.Windows.Controls.ndButton btnOpenEbook;
        private System.Windows.Forms.ColumnHeader cbLastUpdateTime;
        private System.Windows.Forms.Panel panel1;

        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RssNews));
            this.ndLayout = new PriviZo.Windows.Controls.ndLayoutContainer();
            this.ndLeftTree = new PriviZo.Windows.Controls.ndTreeView();
            this.imgListIcons = new System.Windows.Forms.ImageList(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.lvChannel = new System.Windows.Forms.ListView();
            this.chChannelName = new System.Windows.Forms.ColumnHeader();
            this.cbLastUpdateTime = new System.Windows.Forms.ColumnHeader();
            this.cbRssAddress = new System.Windows.Forms.ColumnHeader();
            this.pnlToolbar = new PriviZo.Windows.Controls.ndPanel();
            this.btnReSelect = new PriviZo.Windows.Controls.ndButton();
            this.btnSelectNone = new PriviZo.Windows.Controls.ndButton();
            this.btnCheckUpdate = new PriviZo.Windows.Controls.ndButton();
            this.btnSave = new PriviZo.Windows.Controls.ndButton();
            this.btnSelectAll = new PriviZo.Windows.Controls.ndButton();
            this.btn_minimize = new PriviZo.Windows.Controls.ndButton();
            this.btn_close = new PriviZo.Windows.Controls.ndButton();
            this.btn_exit = new PriviZo.Windows.Controls.ndButton();
            this.ndButtonBar = new PriviZo.Windows.Controls.ndPanel();
            this.btnOpenEbook = new PriviZo.Windows.Controls.ndButton();
            this.btnLinkChannel = new PriviZo.Windows.Controls.ndButton();
            this.btnRssPush = new PriviZo.Windows.Controls.ndButton();
            this.btnSet = new PriviZo.Windows.Controls.ndButton();
            this.btnRemoveChannel = new PriviZo.Windows.Controls.ndButton();
            this.btnEditChannel = new PriviZo.Windows.Controls.ndButton();
            this.btnAddChannel = new PriviZo.Windows.Controls.ndButton();
            this.ndLayout.Panel1.SuspendLayout();
            this.ndLayout.Panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.pnlToolbar.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.btnReSelect)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectNone)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnCheckUpdate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSave)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectAll)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).BeginInit();
            this.ndButtonBar.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.btnOpenEbook)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnLinkChannel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnRssPush)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnRemoveChannel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnEditChannel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnAddChannel)).BeginInit();
            this.SuspendLayout();
            // 
            // ndLayout
            // 
            this.ndLayout.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.ndLayout.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(165)))), ((int)(((byte)(165)))));
            this.ndLayout.Button1 = true;
            this.ndLayout.Button1Enabled = true;
            this.ndLayout.Button2 = true;
            this.ndLayout.Button2Enabled = true;
            this.ndLayout.Button3 = false;
            this.ndLayout.Button3Enabled = true;
            this.ndLayout.Button4 = true;
            this.ndLayout.Button4Enabled = true;
            this.ndLayout.InfoPanelVisible = false;
            this.ndLayout.Location = new System.Drawing.Point(19, 94);
            this.ndLayout.Name = "ndLayout";
            this.ndLayout.ndInfoTitle = "程序管理";
            this.ndLayout.ndStatusLeft = "";
            this.ndLayout.ndStatusRight = "";
            this.ndLayout.ndStatusRightIcon = null;
            this.ndLayout.ndStatusRightVisible = false;
            this.ndLayout.Padding = new System.Windows.Forms.Padding(1);
            // 
            // ndLayout.Panel1
            // 
            this.ndLayout.Panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(212)))), ((int)(((byte)(221)))), ((int)(((byte)(229)))));
            this.ndLayout.Panel1.Controls.Add(this.ndLeftTree);
            this.ndLayout.Panel1.Location = new System.Drawing.Point(0, 0);
            this.ndLayout.Panel1.Margin = new System.Windows.Forms.Padding(0);
            this.ndLayout.Panel1.Name = "Panel1";
            this.ndLayout.Panel1.Size = new System.Drawing.Size(200, 425);
            this.ndLayout.Panel1.TabIndex = 0;
            this.ndLayout.Panel1Width = 200;
            // 
            // ndLayout.Panel2
            // 
            this.ndLayout.Panel2.BackColor = System.Drawing.Color.White;
            this.ndLayout.Panel2.Controls.Add(this.panel1);
            this.ndLayout.Panel2.Location = new System.Drawing.Point(1, 0);
            this.ndLayout.Panel2.Margin = new System.Windows.Forms.Padding(1, 0, 0, 0);
            this.ndLayout.Panel2.Name = "Panel2";
            this.ndLayout.Panel2.Size = new System.Drawing.Size(563, 448);
            this.ndLayout.Panel2.TabIndex = 0;
            // 
            // ndLayout.Panel3
            // 
            this.ndLayout.Panel3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(226)))), ((int)(((byte)(234)))), ((int)(((byte)(241)))));
            this.ndLayout.Panel3.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.ndLayout.Panel3.Location = new System.Drawing.Point(0, 426);
            this.ndLayout.Panel3.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.ndLayout.Panel3.Name = "Panel3";
            this.ndLayout.Panel3.Size = new System.Drawing.Size(200, 1);
            this.ndLayout.Panel3.TabIndex = 4;
            // 
            // ndLayout.PanelStatus
            // 
            this.ndLayout.PanelStatus.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("ndLayout.PanelStatus.BackgroundImage")));
            this.ndLayout.PanelStatus.Location = new System.Drawing.Point(1, 448);
            this.ndLayout.PanelStatus.Margin = new System.Windows.Forms.Padding(1, 0, 0, 0);
            this.ndLayout.PanelStatus.Name = "PanelStatus";
            this.ndLayout.PanelStatus.Size = new System.Drawing.Size(563, 1);
            this.ndLayout.PanelStatus.TabIndex = 6;
            this.ndLayout.Size = new System.Drawing.Size(766, 450);
            this.ndLayout.TabIndex = 85;
            this.ndLayout.Button2_Click += new PriviZo.Windows.Controls.ndLayoutContainer.Button2_ClickEventHandler(this.ndLayout_Button2_Click);
            this.ndLayout.Button1_Click += new PriviZo.Windows.Controls.ndLayoutContainer.Button1_ClickEventHandler(this.ndLayout_Button1_Click);
            this.ndLayout.Button4_Click += new PriviZo.Windows.Controls.ndLayoutContainer.Button4_ClickEventHandler(this.ndLayout_Button4_Click);
            // 
            // ndLeftTree
            // 
            this.ndLeftTree.AutoScroll = true;
            this.ndLeftTree.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(212)))), ((int)(((byte)(221)))), ((int)(((byte)(229)))));
            this.ndLeftTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ndLeftTree.ImageList = this.imgListIcons;
            this.ndLeftTree.Location = new System.Drawing.Point(0, 0);
            this.ndLeftTree.Name = "ndLeftTree";
            this.ndLeftTree.Size = new System.Drawing.Size(200, 425);
            this.ndLeftTree.SuspendRefreshUI = false;
            this.ndLeftTree.TabIndex = 0;
            this.ndLeftTree.SelectedIndexChanged += new PriviZo.Windows.Controls.ndTreeView.SelectedIndexChangedEventHandler(this.ndLeftTree_SelectedIndexChanged);
            // 
            // imgListIcons
            // 
            this.imgListIcons.Images.AddRange(new System.Drawing.Image[] { new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16) });
            this.imgListIcons.TransparentColor = System.Drawing.Color.Transparent;
            this.imgListIcons.Images.SetKeyName(0, "iphone");
            this.imgListIcons.Images.SetKeyName(1, "FolderClose");
            this.imgListIcons.Images.SetKeyName(2, "FolderOpen");
            this.imgListIcons.Images.SetKeyName(3, "files");
            this.imgListIcons.Images.SetKeyName(4, "notes16×16.png");
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lvChannel);
            this.panel1.Controls.Add(this.pnlToolbar);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(563, 448);
            this.panel1.TabIndex = 88;
            // 
            // lvChannel
            // 
            this.lvChannel.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.lvChannel.CheckBoxes = true;
            this.lvChannel.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chChannelName,
            this.cbLastUpdateTime,
            this.cbRssAddress});
            this.lvChannel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvChannel.FullRowSelect = true;
            this.lvChannel.GridLines = true;
            this.lvChannel.HideSelection = false;
            this.lvChannel.ImeMode = System.Windows.Forms.ImeMode.Hangul;
            this.lvChannel.Location = new System.Drawing.Point(0, 0);
            this.lvChannel.MultiSelect = false;
            this.lvChannel.Name = "lvChannel";
            this.lvChannel.Size = new System.Drawing.Size(563, 393);
            this.lvChannel.TabIndex = 5;
            this.lvChannel.UseCompatibleStateImageBehavior = false;
            this.lvChannel.View = System.Windows.Forms.View.Details;
            this.lvChannel.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lvChannel_ItemChecked);
            this.lvChannel.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvChannel_ItemSelectionChanged);
            // 
            // chChannelName
            // 
            this.chChannelName.Text = "#订阅频道";
            this.chChannelName.Width = 150;
            // 
            // cbLastUpdateTime
            // 
            this.cbLastUpdateTime.Text = "#上次更新时间";
            this.cbLastUpdateTime.Width = 150;
            // 
            // cbRssAddress
            // 
            this.cbRssAddress.Text = "#RSS地址";
            this.cbRssAddress.Width = 260;
            // 
            // pnlToolbar
            // 
            this.pnlToolbar.Controls.Add(this.btnReSelect);
            this.pnlToolbar.Controls.Add(this.btnSelectNone);
            this.pnlToolbar.Controls.Add(this.btnCheckUpdate);
            this.pnlToolbar.Controls.Add(this.btnSave);
            this.pnlToolbar.Controls.Add(this.btnSelectAll);
            this.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlToolbar.Location = new System.Drawing.Point(0, 393);
            this.pnlToolbar.Name = "pnlToolbar";
            this.pnlToolbar.ndBackgroundImage = global::PriviZo.Functions.RssNews.Properties.Resources.BottomPanel_Background;
            this.pnlToolbar.ndSplit = "1,5,1,1";
            this.pnlToolbar.Size = new System.Drawing.Size(563, 55);
            this.pnlToolbar.SizeMode = PriviZo.Windows.Controls.ndPanel.ndSizeMode.Stretch;
            this.pnlToolbar.TabIndex = 87;
            // 
            // btnReSelect
            // 
            this.btnReSelect.BackColor = System.Drawing.Color.Transparent;
            this.btnReSelect.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnReSelect.Location = new System.Drawing.Point(168, 14);
            this.btnReSelect.Name = "btnReSelect";
            this.btnReSelect.ndAutoSize = false;
            this.btnReSelect.ndIconHoldPlace = true;
            this.btnReSelect.ndIconImage = global::PriviZo.Functions.RssNews.Properties.Resources.SelectInv;
            this.btnReSelect.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnReSelect.ndIconMore = false;
            this.btnReSelect.ndImageMouseDown = ((System.Drawing.Image)(resources.GetObject("btnReSelect.ndImageMouseDown")));
            this.btnReSelect.ndImageMouseHover = ((System.Drawing.Image)(resources.GetObject("btnReSelect.ndImageMouseHover")));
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
            this.btnReSelect.Size = new System.Drawing.Size(68, 26);
            this.btnReSelect.TabIndex = 88;
            this.btnReSelect.TabStop = false;
            this.btnReSelect.Click += new System.EventHandler(this.btnReSelect_Click);
            // 
            // btnSelectNone
            // 
            this.btnSelectNone.BackColor = System.Drawing.Color.Transparent;
            this.btnSelectNone.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSelectNone.Location = new System.Drawing.Point(92, 14);
            this.btnSelectNone.Name = "btnSelectNone";
            this.btnSelectNone.ndAutoSize = false;
            this.btnSelectNone.ndIconHoldPlace = true;
            this.btnSelectNone.ndIconImage = global::PriviZo.Functions.RssNews.Properties.Resources.SelectNone;
            this.btnSelectNone.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSelectNone.ndIconMore = false;
            this.btnSelectNone.ndImageMouseDown = ((System.Drawing.Image)(resources.GetObject("btnSelectNone.ndImageMouseDown")));
            this.btnSelectNone.ndImageMouseHover = ((System.Drawing.Image)(resources.GetObject("btnSelectNone.ndImageMouseHover")));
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
            this.btnSelectNone.Size = new System.Drawing.Size(68, 26);
            this.btnSelectNone.TabIndex = 87;
            this.btnSelectNone.TabStop = false;
            this.btnSelectNone.Click += new System.EventHandler(this.btnSelectNone_Click);
            // 
            // btnCheckUpdate
            // 
            this.btnCheckUpdate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCheckUpdate.BackColor = System.Drawing.Color.Transparent;
            this.btnCheckUpdate.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnCheckUpdate.Location = new System.Drawing.Point(364, 16);
            this.btnCheckUpdate.Name = "btnCheckUpdate";
            this.btnCheckUpdate.ndAutoSize = false;
            this.btnCheckUpdate.ndIconHoldPlace = true;
            this.btnCheckUpdate.ndIconImage = null;
            this.btnCheckUpdate.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnCheckUpdate.ndIconMore = false;
            this.btnCheckUpdate.ndImageMouseDown = ((System.Drawing.Image)(resources.GetObject("btnCheckUpdate.ndImageMouseDown")));
            this.btnCheckUpdate.ndImageMouseHover = ((System.Drawing.Image)(resources.GetObject("btnCheckUpdate.ndImageMouseHover")));
            this.btnCheckUpdate.ndImageMouseLeave = ((System.Drawing.Image)(resources.GetObject("btnCheckUpdate.ndImageMouseLeave")));
            this.btnCheckUpdate.ndShowToolTipOnButton = false;
            this.btnCheckUpdate.ndSplit = "3,3,3,3";
            this.btnCheckUpdate.ndText = "#检测更新";
            this.btnCheckUpdate.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnCheckUpdate.ndTextColor = System.Drawing.Color.Black;
            this.btnCheckUpdate.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnCheckUpdate.ndToolTip = "";
            this.btnCheckUpdate.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnCheckUpdate.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnCheckUpdate.Size = new System.Drawing.Size(90, 22);
            this.btnCheckUpdate.TabIndex = 86;
            this.btnCheckUpdate.TabStop = false;
            this.btnCheckUpdate.Click += new System.EventHandler(this.btnCheckUpdate_Click);
            // 
            // btnSave
            // 
            this.btnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSave.BackColor = System.Drawing.Color.Transparent;
            this.btnSave.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSave.Location = new System.Drawing.Point(457, 16);
            this.btnSave.Name = "btnSave";
            this.btnSave.ndAutoSize = false;
            this.btnSave.ndIconHoldPlace = true;
            this.btnSave.ndIconImage = null;
            this.btnSave.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnSave.ndIconMore = false;
            this.btnSave.ndImageMouseDown = ((System.Drawing.Image)(resources.GetObject("btnSave.ndImageMouseDown")));
            this.btnSave.ndImageMouseHover = ((System.Drawing.Image)(resources.GetObject("btnSave.ndImageMouseHover")));
            this.btnSave.ndImageMouseLeave = ((System.Drawing.Image)(resources.GetObject("btnSave.ndImageMouseLeave")));
            this.btnSave.ndShowToolTipOnButton = false;
            this.btnSave.ndSplit = "3,3,3,3";
            this.btnSave.ndText = "#订阅频道";
            this.btnSave.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnSave.ndTextColor = System.Drawing.Color.Black;
            this.btnSave.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSave.ndToolTip = "";
            this.btnSave.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnSave.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnSave.Size = new System.Drawing.Size(90, 22);
            this.btnSave.TabIndex = 9;
            this.btnSave.TabStop = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnSelectAll
            // 
            this.btnSelectAll.BackColor = System.Drawing.Color.Transparent;
            this.btnSelectAll.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSelectAll.Location = new System.Drawing.Point(16, 14);
            this.btnSelectAll.Name = "btnSelectAll";
            this.btnSelectAll.ndAutoSize = false;
            this.btnSelectAll.ndIconHoldPlace = true;
            this.btnSelectAll.ndIconImage = ((System.Drawing.Image)(resources.GetObject("btnSelectAll.ndIconImage")));
            this.btnSelectAll.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSelectAll.ndIconMore = false;
            this.btnSelectAll.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.Item_Selected;
            this.btnSelectAll.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.Item_Selected;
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
            this.btnSelectAll.Size = new System.Drawing.Size(68, 26);
            this.btnSelectAll.TabIndex = 85;
            this.btnSelectAll.TabStop = false;
            this.btnSelectAll.Click += new System.EventHandler(this.btnSelectAll_Click);
            // 
            // btn_minimize
            // 
            this.btn_minimize.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_minimize.BackColor = System.Drawing.Color.Transparent;
            this.btn_minimize.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_minimize.Location = new System.Drawing.Point(747, 8);
            this.btn_minimize.Name = "btn_minimize";
            this.btn_minimize.ndAutoSize = false;
            this.btn_minimize.ndIconHoldPlace = true;
            this.btn_minimize.ndIconImage = null;
            this.btn_minimize.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_minimize.ndIconMore = false;
            this.btn_minimize.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.minimize_d;
            this.btn_minimize.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.minimize_h;
            this.btn_minimize.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.minimize;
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
            this.btn_minimize.TabIndex = 3;
            this.btn_minimize.TabStop = false;
            // 
            // btn_close
            // 
            this.btn_close.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_close.BackColor = System.Drawing.Color.Transparent;
            this.btn_close.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_close.Location = new System.Drawing.Point(771, 8);
            this.btn_close.Name = "btn_close";
            this.btn_close.ndAutoSize = false;
            this.btn_close.ndIconHoldPlace = true;
            this.btn_close.ndIconImage = null;
            this.btn_close.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_close.ndIconMore = false;
            this.btn_close.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.close_d;
            this.btn_close.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.close_h;
            this.btn_close.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.close;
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
            this.btn_exit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_exit.BackColor = System.Drawing.Color.Transparent;
            this.btn_exit.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_exit.Location = new System.Drawing.Point(711, 564);
            this.btn_exit.Name = "btn_exit";
            this.btn_exit.ndAutoSize = false;
            this.btn_exit.ndIconHoldPlace = true;
            this.btn_exit.ndIconImage = null;
            this.btn_exit.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_exit.ndIconMore = false;
            this.btn_exit.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.btn_d;
            this.btn_exit.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.btn_h;
            this.btn_exit.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.btn;
            this.btn_exit.ndShowToolTipOnButton = false;
            this.btn_exit.ndSplit = "3,3,3,3";
            this.btn_exit.ndText = "#关闭";
            this.btn_exit.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_exit.ndTextColor = System.Drawing.Color.White;
            this.btn_exit.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_exit.ndToolTip = "";
            this.btn_exit.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btn_exit.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_exit.Size = new System.Drawing.Size(73, 26);
            this.btn_exit.TabIndex = 0;
            this.btn_exit.TabStop = false;
            this.btn_exit.Click += new System.EventHandler(this.btn_exit_Click);
            // 
            // ndButtonBar
            // 
            this.ndButtonBar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.ndButtonBar.BackColor = System.Drawing.Color.Transparent;
            this.ndButtonBar.Controls.Add(this.btnOpenEbook);
            this.ndButtonBar.Controls.Add(this.btnLinkChannel);
            this.ndButtonBar.Controls.Add(this.btnRssPush);
            this.ndButtonBar.Controls.Add(this.btnSet);
            this.ndButtonBar.Controls.Add(this.btnRemoveChannel);
            this.ndButtonBar.Controls.Add(this.btnEditChannel);
            this.ndButtonBar.Controls.Add(this.btnAddChannel);
            this.ndButtonBar.Location = new System.Drawing.Point(20, 59);
            this.ndButtonBar.Name = "ndButtonBar";
            this.ndButtonBar.ndBackgroundImage = null;
            this.ndButtonBar.ndSplit = "0,0,0,0";
            this.ndButtonBar.Size = new System.Drawing.Size(764, 33);
            this.ndButtonBar.SizeMode = PriviZo.Windows.Controls.ndPanel.ndSizeMode.Stretch;
            this.ndButtonBar.TabIndex = 86;
            // 
            // btnOpenEbook
            // 
            this.btnOpenEbook.BackColor = System.Drawing.Color.Transparent;
            this.btnOpenEbook.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnOpenEbook.Location = new System.Drawing.Point(659, 4);
            this.btnOpenEbook.Name = "btnOpenEbook";
            this.btnOpenEbook.ndAutoSize = false;
            this.btnOpenEbook.ndIconHoldPlace = true;
            this.btnOpenEbook.ndIconImage = null;
            this.btnOpenEbook.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnOpenEbook.ndIconMore = false;
            this.btnOpenEbook.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.button1_d;
            this.btnOpenEbook.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.button1_h;
            this.btnOpenEbook.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.button1;
            this.btnOpenEbook.ndShowToolTipOnButton = false;
            this.btnOpenEbook.ndSplit = "20,11,20,11";
            this.btnOpenEbook.ndText = "#打开电子书";
            this.btnOpenEbook.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnOpenEbook.ndTextColor = System.Drawing.Color.White;
            this.btnOpenEbook.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnOpenEbook.ndToolTip = "";
            this.btnOpenEbook.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnOpenEbook.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnOpenEbook.Size = new System.Drawing.Size(90, 23);
            this.btnOpenEbook.TabIndex = 7;
            this.btnOpenEbook.TabStop = false;
            this.btnOpenEbook.Visible = false;
            this.btnOpenEbook.Click += new System.EventHandler(this.btnOpenEbook_Click);
            // 
            // btnLinkChannel
            // 
            this.btnLinkChannel.BackColor = System.Drawing.Color.Transparent;
            this.btnLinkChannel.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnLinkChannel.Location = new System.Drawing.Point(298, 5);
            this.btnLinkChannel.Name = "btnLinkChannel";
            this.btnLinkChannel.ndAutoSize = false;
            this.btnLinkChannel.ndIconHoldPlace = true;
            this.btnLinkChannel.ndIconImage = null;
            this.btnLinkChannel.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnLinkChannel.ndIconMore = false;
            this.btnLinkChannel.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.button1_d;
            this.btnLinkChannel.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.button1_h;
            this.btnLinkChannel.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.button1;
            this.btnLinkChannel.ndShowToolTipOnButton = false;
            this.btnLinkChannel.ndSplit = "20,11,20,11";
            this.btnLinkChannel.ndText = "#查看栏目";
            this.btnLinkChannel.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnLinkChannel.ndTextColor = System.Drawing.Color.White;
            this.btnLinkChannel.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnLinkChannel.ndToolTip = "";
            this.btnLinkChannel.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnLinkChannel.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnLinkChannel.Size = new System.Drawing.Size(90, 23);
            this.btnLinkChannel.TabIndex = 6;
            this.btnLinkChannel.TabStop = false;
            this.btnLinkChannel.Click += new System.EventHandler(this.btnLinkChannel_Click);
            // 
            // btnRssPush
            // 
            this.btnRssPush.BackColor = System.Drawing.Color.Transparent;
            this.btnRssPush.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnRssPush.Location = new System.Drawing.Point(566, 4);
            this.btnRssPush.Name = "btnRssPush";
            this.btnRssPush.ndAutoSize = false;
            this.btnRssPush.ndIconHoldPlace = true;
            this.btnRssPush.ndIconImage = null;
            this.btnRssPush.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnRssPush.ndIconMore = false;
            this.btnRssPush.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.button1_d;
            this.btnRssPush.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.button1_h;
            this.btnRssPush.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.button1;
            this.btnRssPush.ndShowToolTipOnButton = false;
            this.btnRssPush.ndSplit = "20,11,20,11";
            this.btnRssPush.ndText = "#网站推荐";
            this.btnRssPush.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnRssPush.ndTextColor = System.Drawing.Color.White;
            this.btnRssPush.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnRssPush.ndToolTip = "";
            this.btnRssPush.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnRssPush.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnRssPush.Size = new System.Drawing.Size(90, 23);
            this.btnRssPush.TabIndex = 5;
            this.btnRssPush.TabStop = false;
            this.btnRssPush.Click += new System.EventHandler(this.btnRssPush_Click);
            // 
            // btnSet
            // 
            this.btnSet.BackColor = System.Drawing.Color.Transparent;
            this.btnSet.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSet.Location = new System.Drawing.Point(470, 4);
            this.btnSet.Name = "btnSet";
            this.btnSet.ndAutoSize = false;
            this.btnSet.ndIconHoldPlace = true;
            this.btnSet.ndIconImage = null;
            this.btnSet.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnSet.ndIconMore = false;
            this.btnSet.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.button1_d;
            this.btnSet.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.button1_h;
            this.btnSet.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.button1;
            this.btnSet.ndShowToolTipOnButton = false;
            this.btnSet.ndSplit = "20,11,20,11";
            this.btnSet.ndText = "#更新设置";
            this.btnSet.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnSet.ndTextColor = System.Drawing.Color.White;
            this.btnSet.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnSet.ndToolTip = "";
            this.btnSet.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnSet.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnSet.Size = new System.Drawing.Size(90, 23);
            this.btnSet.TabIndex = 4;
            this.btnSet.TabStop = false;
            this.btnSet.Click += new System.EventHandler(this.btnSet_Click);
            // 
            // btnRemoveChannel
            // 
            this.btnRemoveChannel.BackColor = System.Drawing.Color.Transparent;
            this.btnRemoveChannel.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnRemoveChannel.Location = new System.Drawing.Point(192, 5);
            this.btnRemoveChannel.Name = "btnRemoveChannel";
            this.btnRemoveChannel.ndAutoSize = false;
            this.btnRemoveChannel.ndIconHoldPlace = true;
            this.btnRemoveChannel.ndIconImage = null;
            this.btnRemoveChannel.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnRemoveChannel.ndIconMore = false;
            this.btnRemoveChannel.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.button1_d;
            this.btnRemoveChannel.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.button1_h;
            this.btnRemoveChannel.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.button1;
            this.btnRemoveChannel.ndShowToolTipOnButton = false;
            this.btnRemoveChannel.ndSplit = "20,11,20,11";
            this.btnRemoveChannel.ndText = "#移除频道";
            this.btnRemoveChannel.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnRemoveChannel.ndTextColor = System.Drawing.Color.White;
            this.btnRemoveChannel.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnRemoveChannel.ndToolTip = "";
            this.btnRemoveChannel.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnRemoveChannel.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnRemoveChannel.Size = new System.Drawing.Size(100, 23);
            this.btnRemoveChannel.TabIndex = 3;
            this.btnRemoveChannel.TabStop = false;
            this.btnRemoveChannel.Click += new System.EventHandler(this.btnRemoveChannel_Click);
            // 
            // btnEditChannel
            // 
            this.btnEditChannel.BackColor = System.Drawing.Color.Transparent;
            this.btnEditChannel.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnEditChannel.Location = new System.Drawing.Point(96, 4);
            this.btnEditChannel.Name = "btnEditChannel";
            this.btnEditChannel.ndAutoSize = false;
            this.btnEditChannel.ndIconHoldPlace = true;
            this.btnEditChannel.ndIconImage = null;
            this.btnEditChannel.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnEditChannel.ndIconMore = false;
            this.btnEditChannel.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.button1_d;
            this.btnEditChannel.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.button1_h;
            this.btnEditChannel.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.button1;
            this.btnEditChannel.ndShowToolTipOnButton = false;
            this.btnEditChannel.ndSplit = "20,11,20,11";
            this.btnEditChannel.ndText = "#编辑频道";
            this.btnEditChannel.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnEditChannel.ndTextColor = System.Drawing.Color.White;
            this.btnEditChannel.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnEditChannel.ndToolTip = "";
            this.btnEditChannel.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnEditChannel.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnEditChannel.Size = new System.Drawing.Size(90, 23);
            this.btnEditChannel.TabIndex = 2;
            this.btnEditChannel.TabStop = false;
            this.btnEditChannel.Click += new System.EventHandler(this.btnEditChannel_Click);
            // 
            // btnAddChannel
            // 
            this.btnAddChannel.BackColor = System.Drawing.Color.Transparent;
            this.btnAddChannel.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnAddChannel.Location = new System.Drawing.Point(0, 4);
            this.btnAddChannel.Name = "btnAddChannel";
            this.btnAddChannel.ndAutoSize = false;
            this.btnAddChannel.ndIconHoldPlace = true;
            this.btnAddChannel.ndIconImage = null;
            this.btnAddChannel.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnAddChannel.ndIconMore = false;
            this.btnAddChannel.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.button1_d;
            this.btnAddChannel.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.button1_h;
            this.btnAddChannel.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.button1;
            this.btnAddChannel.ndShowToolTipOnButton = false;
            this.btnAddChannel.ndSplit = "20,11,20,11";
            this.btnAddChannel.ndText = "#添加频道";
            this.btnAddChannel.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnAddChannel.ndTextColor = System.Drawing.Color.White;
            this.btnAddChannel.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnAddChannel.ndToolTip = "";
            this.btnAddChannel.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnAddChannel.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnAddChannel.Size = new System.Drawing.Size(90, 23);
            this.btnAddChannel.TabIndex = 1;
            this.btnAddChannel.TabStop = false;
            this.btnAddChannel.Click += new System.EventHandler(this.btnAddChannel_Click);
            // 
            // RssNews
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(800, 600);
            this.Controls.Add(this.ndButtonBar);
            this.Controls.Add(this.ndLayout);
            this.Controls.Add(this.btn_minimize);
            this.Controls.Add(this.btn_close);
            this.Controls.Add(this.btn_exit);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(160, 115);
            this.Name = "RssNews";
            this.ndGuiBackground = global::PriviZo.Functions.RssNews.Properties.Resources.background_white;
            this.ndSplit = "140,60,20,55";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "#新闻订阅";
            this.ndLayout.Panel1.ResumeLayout(false);
            this.ndLayout.Panel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.pnlToolbar.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.btnReSelect)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectNone)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnCheckUpdate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSave)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSelectAll)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).EndInit();
            this.ndButtonBar.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.btnOpenEbook)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnLinkChannel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnRssPush)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnRemoveChannel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnEditChannel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnAddChannel)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
