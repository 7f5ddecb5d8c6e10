using System;
using System.Drawing;
using System.Windows.Forms;

using PriviZo.Windows.Forms;
using PriviZo.Windows.Controls;
using PriviZo.Functions.RssNews.RssUtility;
using PriviZo.Functions.RssNews.Properties;

namespace PriviZo.Functions.RssNews
{
    partial class RssSetting
    {
        private PriviZo.Windows.Controls.ndButton btn_exit;
        private PriviZo.Windows.Controls.ndButton btn_close;
        private PriviZo.Windows.Controls.ndButton btn_minimize;
        private PriviZo.Windows.Controls.ndButton btnOK;
        private PriviZo.Windows.Controls.ndCheckBox cbLoadImage;
        private PriviZo.Windows.Controls.ndCheckBox cbFirstUpdate;
        private PriviZo.Windows.Controls.ndCheckBox cbDeleteUnBooked;
        private PriviZo.Windows.Controls.ndCheckBox cbDeleteNews;
        private PriviZo.Windows.Controls.ndLabel lblLoadImage;
        private PriviZo.Windows.Controls.ndLabel lblFirstUpdate;
        private PriviZo.Windows.Controls.ndLabel lblDeleteUnBooked;
        private PriviZo.Windows.Controls.ndLabel lblDeleteNews;
        private NumericUpDown numuDeleteDay;
        private ndLabel lblUpdateMode;
        private NumericUpDown numudMinitue;
        private ndLabel lblMiniute;
        private RadioButton rbUpdateByUser;
        private RadioButton rbUpdateAlrm;
        private RadioButton rbAutoUpdate;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RssSetting));
            this.btn_exit = new PriviZo.Windows.Controls.ndButton();
            this.btn_close = new PriviZo.Windows.Controls.ndButton();
            this.btn_minimize = new PriviZo.Windows.Controls.ndButton();
            this.btnOK = new PriviZo.Windows.Controls.ndButton();
            this.cbLoadImage = new PriviZo.Windows.Controls.ndCheckBox();
            this.cbFirstUpdate = new PriviZo.Windows.Controls.ndCheckBox();
            this.cbDeleteUnBooked = new PriviZo.Windows.Controls.ndCheckBox();
            this.cbDeleteNews = new PriviZo.Windows.Controls.ndCheckBox();
            this.lblLoadImage = new PriviZo.Windows.Controls.ndLabel();
            this.lblFirstUpdate = new PriviZo.Windows.Controls.ndLabel();
            this.lblDeleteUnBooked = new PriviZo.Windows.Controls.ndLabel();
            this.lblDeleteNews = new PriviZo.Windows.Controls.ndLabel();
            this.numuDeleteDay = new System.Windows.Forms.NumericUpDown();
            this.lblUpdateMode = new PriviZo.Windows.Controls.ndLabel();
            this.numudMinitue = new System.Windows.Forms.NumericUpDown();
            this.lblMiniute = new PriviZo.Windows.Controls.ndLabel();
            this.rbUpdateByUser = new System.Windows.Forms.RadioButton();
            this.rbUpdateAlrm = new System.Windows.Forms.RadioButton();
            this.rbAutoUpdate = new System.Windows.Forms.RadioButton();
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnOK)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numuDeleteDay)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numudMinitue)).BeginInit();
            this.SuspendLayout();
            // 
            // btn_exit
            // 
            this.btn_exit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_exit.BackColor = System.Drawing.Color.Transparent;
            this.btn_exit.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_exit.Location = new System.Drawing.Point(461, 414);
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
            // btn_close
            // 
            this.btn_close.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_close.BackColor = System.Drawing.Color.Transparent;
            this.btn_close.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_close.Location = new System.Drawing.Point(521, 8);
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
            // btn_minimize
            // 
            this.btn_minimize.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_minimize.BackColor = System.Drawing.Color.Transparent;
            this.btn_minimize.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_minimize.Location = new System.Drawing.Point(497, 8);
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
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.BackColor = System.Drawing.Color.Transparent;
            this.btnOK.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnOK.Location = new System.Drawing.Point(382, 414);
            this.btnOK.Name = "btnOK";
            this.btnOK.ndAutoSize = false;
            this.btnOK.ndIconHoldPlace = true;
            this.btnOK.ndIconImage = null;
            this.btnOK.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnOK.ndIconMore = false;
            this.btnOK.ndImageMouseDown = global::PriviZo.Functions.RssNews.Properties.Resources.btn_d;
            this.btnOK.ndImageMouseHover = global::PriviZo.Functions.RssNews.Properties.Resources.btn_h;
            this.btnOK.ndImageMouseLeave = global::PriviZo.Functions.RssNews.Properties.Resources.btn;
            this.btnOK.ndShowToolTipOnButton = false;
            this.btnOK.ndSplit = "3,3,3,3";
            this.btnOK.ndText = "#确定";
            this.btnOK.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnOK.ndTextColor = System.Drawing.Color.White;
            this.btnOK.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btnOK.ndToolTip = "";
            this.btnOK.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btnOK.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btnOK.Size = new System.Drawing.Size(73, 26);
            this.btnOK.TabIndex = 84;
            this.btnOK.TabStop = false;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // cbLoadImage
            // 
            this.cbLoadImage.Appearance = System.Windows.Forms.Appearance.Button;
            this.cbLoadImage.AutoSize = true;
            this.cbLoadImage.Cursor = System.Windows.Forms.Cursors.Hand;
            this.cbLoadImage.Location = new System.Drawing.Point(58, 221);
            this.cbLoadImage.Name = "cbLoadImage";
            this.cbLoadImage.ndCheckedImage = ((System.Drawing.Image)(resources.GetObject("cbLoadImage.ndCheckedImage")));
            this.cbLoadImage.ndSplit = "0,0,0,0";
            this.cbLoadImage.ndUnCheckImage = ((System.Drawing.Image)(resources.GetObject("cbLoadImage.ndUnCheckImage")));
            this.cbLoadImage.Size = new System.Drawing.Size(94, 27);
            this.cbLoadImage.TabIndex = 85;
            this.cbLoadImage.Text = "ndCheckBox1";
            this.cbLoadImage.UseVisualStyleBackColor = true;
            this.cbLoadImage.CheckedChanged += new System.EventHandler(this.cbLoadImage_CheckedChanged);
            // 
            // cbFirstUpdate
            // 
            this.cbFirstUpdate.Appearance = System.Windows.Forms.Appearance.Button;
            this.cbFirstUpdate.AutoSize = true;
            this.cbFirstUpdate.Cursor = System.Windows.Forms.Cursors.Hand;
            this.cbFirstUpdate.Location = new System.Drawing.Point(58, 264);
            this.cbFirstUpdate.Name = "cbFirstUpdate";
            this.cbFirstUpdate.ndCheckedImage = ((System.Drawing.Image)(resources.GetObject("cbFirstUpdate.ndCheckedImage")));
            this.cbFirstUpdate.ndSplit = "0,0,0,0";
            this.cbFirstUpdate.ndUnCheckImage = ((System.Drawing.Image)(resources.GetObject("cbFirstUpdate.ndUnCheckImage")));
            this.cbFirstUpdate.Size = new System.Drawing.Size(94, 27);
            this.cbFirstUpdate.TabIndex = 86;
            this.cbFirstUpdate.Text = "ndCheckBox2";
            this.cbFirstUpdate.UseVisualStyleBackColor = true;
            this.cbFirstUpdate.CheckedChanged += new System.EventHandler(this.cbFirstUpdate_CheckedChanged);
            // 
            // cbDeleteUnBooked
            // 
            this.cbDeleteUnBooked.Appearance = System.Windows.Forms.Appearance.Button;
            this.cbDeleteUnBooked.AutoSize = true;
            this.cbDeleteUnBooked.Cursor = System.Windows.Forms.Cursors.Hand;
            this.cbDeleteUnBooked.Location = new System.Drawing.Point(58, 307);
            this.cbDeleteUnBooked.Name = "cbDeleteUnBooked";
            this.cbDeleteUnBooked.ndCheckedImage = ((System.Drawing.Image)(resources.GetObject("cbDeleteUnBooked.ndCheckedImage")));
            this.cbDeleteUnBooked.ndSplit = "0,0,0,0";
            this.cbDeleteUnBooked.ndUnCheckImage = ((System.Drawing.Image)(resources.GetObject("cbDeleteUnBooked.ndUnCheckImage")));
            this.cbDeleteUnBooked.Size = new System.Drawing.Size(94, 27);
            this.cbDeleteUnBooked.TabIndex = 87;
            this.cbDeleteUnBooked.Text = "ndCheckBox3";
            this.cbDeleteUnBooked.UseVisualStyleBackColor = true;
            this.cbDeleteUnBooked.CheckedChanged += new System.EventHandler(this.cbDeleteUnBooked_CheckedChanged);
            // 
            // cbDeleteNews
            // 
            this.cbDeleteNews.Appearance = System.Windows.Forms.Appearance.Button;
            this.cbDeleteNews.AutoSize = true;
            this.cbDeleteNews.Cursor = System.Windows.Forms.Cursors.Hand;
            this.cbDeleteNews.Location = new System.Drawing.Point(58, 350);
            this.cbDeleteNews.Name = "cbDeleteNews";
            this.cbDeleteNews.ndCheckedImage = ((System.Drawing.Image)(resources.GetObject("cbDeleteNews.ndCheckedImage")));
            this.cbDeleteNews.ndSplit = "0,0,0,0";
            this.cbDeleteNews.ndUnCheckImage = ((System.Drawing.Image)(resources.GetObject("cbDeleteNews.ndUnCheckImage")));
            this.cbDeleteNews.Size = new System.Drawing.Size(94, 27);
            this.cbDeleteNews.TabIndex = 88;
            this.cbDeleteNews.Text = "ndCheckBox4";
            this.cbDeleteNews.UseVisualStyleBackColor = true;
            this.cbDeleteNews.CheckedChanged += new System.EventHandler(this.cbDeleteNews_CheckedChanged);
            // 
            // lblLoadImage
            // 
            this.lblLoadImage.BackColor = System.Drawing.Color.Transparent;
            this.lblLoadImage.Enabled = false;
            this.lblLoadImage.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.lblLoadImage.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.lblLoadImage.Location = new System.Drawing.Point(228, 226);
            this.lblLoadImage.Name = "lblLoadImage";
            this.lblLoadImage.ndAutoSize = true;
            this.lblLoadImage.ndHideImage = false;
            this.lblLoadImage.ndIconImage = null;
            this.lblLoadImage.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblLoadImage.ndShadow = false;
            this.lblLoadImage.Size = new System.Drawing.Size(86, 17);
            this.lblLoadImage.TabIndex = 89;
            this.lblLoadImage.Text = "#下载新闻图片";
            // 
            // lblFirstUpdate
            // 
            this.lblFirstUpdate.BackColor = System.Drawing.Color.Transparent;
            this.lblFirstUpdate.Enabled = false;
            this.lblFirstUpdate.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.lblFirstUpdate.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.lblFirstUpdate.Location = new System.Drawing.Point(228, 268);
            this.lblFirstUpdate.Name = "lblFirstUpdate";
            this.lblFirstUpdate.ndAutoSize = true;
            this.lblFirstUpdate.ndHideImage = false;
            this.lblFirstUpdate.ndIconImage = null;
            this.lblFirstUpdate.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblFirstUpdate.ndShadow = false;
            this.lblFirstUpdate.Size = new System.Drawing.Size(160, 17);
            this.lblFirstUpdate.TabIndex = 90;
            this.lblFirstUpdate.Text = "#iPhone连接后立即更新一次";
            // 
            // lblDeleteUnBooked
            // 
            this.lblDeleteUnBooked.BackColor = System.Drawing.Color.Transparent;
            this.lblDeleteUnBooked.Enabled = false;
            this.lblDeleteUnBooked.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.lblDeleteUnBooked.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.lblDeleteUnBooked.Location = new System.Drawing.Point(228, 311);
            this.lblDeleteUnBooked.Name = "lblDeleteUnBooked";
            this.lblDeleteUnBooked.ndAutoSize = true;
            this.lblDeleteUnBooked.ndHideImage = false;
            this.lblDeleteUnBooked.ndIconImage = null;
            this.lblDeleteUnBooked.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblDeleteUnBooked.ndShadow = false;
            this.lblDeleteUnBooked.Size = new System.Drawing.Size(272, 17);
            this.lblDeleteUnBooked.TabIndex = 91;
            this.lblDeleteUnBooked.Text = "#同步时，删除iPhone上本次更新未订阅的栏目。";
            // 
            // lblDeleteNews
            // 
            this.lblDeleteNews.BackColor = System.Drawing.Color.Transparent;
            this.lblDeleteNews.Enabled = false;
            this.lblDeleteNews.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.lblDeleteNews.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.lblDeleteNews.Location = new System.Drawing.Point(300, 355);
            this.lblDeleteNews.Name = "lblDeleteNews";
            this.lblDeleteNews.ndAutoSize = true;
            this.lblDeleteNews.ndHideImage = false;
            this.lblDeleteNews.ndIconImage = null;
            this.lblDeleteNews.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblDeleteNews.ndShadow = false;
            this.lblDeleteNews.Size = new System.Drawing.Size(111, 17);
            this.lblDeleteNews.TabIndex = 92;
            this.lblDeleteNews.Text = "#天前新闻自动删除";
            // 
            // numuDeleteDay
            // 
            this.numuDeleteDay.BackColor = System.Drawing.Color.White;
            this.numuDeleteDay.Enabled = false;
            this.numuDeleteDay.Font = new System.Drawing.Font("宋体", 9.5F);
            this.numuDeleteDay.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.numuDeleteDay.Location = new System.Drawing.Point(228, 352);
            this.numuDeleteDay.Maximum = new decimal(new int[] {
            30,
            0,
            0,
            0});
            this.numuDeleteDay.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numuDeleteDay.Name = "numuDeleteDay";
            this.numuDeleteDay.Size = new System.Drawing.Size(60, 22);
            this.numuDeleteDay.TabIndex = 93;
            this.numuDeleteDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.numuDeleteDay.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
            // 
            // lblUpdateMode
            // 
            this.lblUpdateMode.BackColor = System.Drawing.Color.Transparent;
            this.lblUpdateMode.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.lblUpdateMode.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.lblUpdateMode.Location = new System.Drawing.Point(59, 79);
            this.lblUpdateMode.Name = "lblUpdateMode";
            this.lblUpdateMode.ndAutoSize = true;
            this.lblUpdateMode.ndHideImage = false;
            this.lblUpdateMode.ndIconImage = null;
            this.lblUpdateMode.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblUpdateMode.ndShadow = false;
            this.lblUpdateMode.Size = new System.Drawing.Size(62, 17);
            this.lblUpdateMode.TabIndex = 94;
            this.lblUpdateMode.Text = "#更新模式";
            // 
            // numudMinitue
            // 
            this.numudMinitue.BackColor = System.Drawing.Color.White;
            this.numudMinitue.DecimalPlaces = 1;
            this.numudMinitue.Enabled = false;
            this.numudMinitue.Font = new System.Drawing.Font("宋体", 9.5F);
            this.numudMinitue.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.numudMinitue.Location = new System.Drawing.Point(231, 168);
            this.numudMinitue.Maximum = new decimal(new int[] {
            1440,
            0,
            0,
            0});
            this.numudMinitue.Minimum = new decimal(new int[] {
            5,
            0,
            0,
            65536});
            this.numudMinitue.Name = "numudMinitue";
            this.numudMinitue.Size = new System.Drawing.Size(71, 22);
            this.numudMinitue.TabIndex = 98;
            this.numudMinitue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.numudMinitue.Value = new decimal(new int[] {
            5,
            0,
            0,
            65536});
            // 
            // lblMiniute
            // 
            this.lblMiniute.BackColor = System.Drawing.Color.Transparent;
            this.lblMiniute.Enabled = false;
            this.lblMiniute.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.lblMiniute.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.lblMiniute.Location = new System.Drawing.Point(308, 169);
            this.lblMiniute.Name = "lblMiniute";
            this.lblMiniute.ndAutoSize = true;
            this.lblMiniute.ndHideImage = false;
            this.lblMiniute.ndIconImage = null;
            this.lblMiniute.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblMiniute.ndShadow = false;
            this.lblMiniute.Size = new System.Drawing.Size(86, 17);
            this.lblMiniute.TabIndex = 99;
            this.lblMiniute.Text = "#分钟更新一次";
            // 
            // rbUpdateByUser
            // 
            this.rbUpdateByUser.AutoSize = true;
            this.rbUpdateByUser.BackColor = System.Drawing.Color.Transparent;
            this.rbUpdateByUser.Checked = true;
            this.rbUpdateByUser.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.rbUpdateByUser.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.rbUpdateByUser.Location = new System.Drawing.Point(228, 79);
            this.rbUpdateByUser.Name = "rbUpdateByUser";
            this.rbUpdateByUser.Size = new System.Drawing.Size(77, 16);
            this.rbUpdateByUser.TabIndex = 102;
            this.rbUpdateByUser.TabStop = true;
            this.rbUpdateByUser.Text = "#手动更新";
            this.rbUpdateByUser.UseVisualStyleBackColor = false;
            this.rbUpdateByUser.CheckedChanged += new System.EventHandler(this.rbUpdateByUser_CheckedChanged);
            // 
            // rbUpdateAlrm
            // 
            this.rbUpdateAlrm.AutoSize = true;
            this.rbUpdateAlrm.BackColor = System.Drawing.Color.Transparent;
            this.rbUpdateAlrm.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.rbUpdateAlrm.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.rbUpdateAlrm.Location = new System.Drawing.Point(228, 108);
            this.rbUpdateAlrm.Name = "rbUpdateAlrm";
            this.rbUpdateAlrm.Size = new System.Drawing.Size(125, 16);
            this.rbUpdateAlrm.TabIndex = 101;
            this.rbUpdateAlrm.Text = "#自动更新提示同步";
            this.rbUpdateAlrm.UseVisualStyleBackColor = false;
            this.rbUpdateAlrm.CheckedChanged += new System.EventHandler(this.rbUpdateByUser_CheckedChanged);
            // 
            // rbAutoUpdate
            // 
            this.rbAutoUpdate.AutoSize = true;
            this.rbAutoUpdate.BackColor = System.Drawing.Color.Transparent;
            this.rbAutoUpdate.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.rbAutoUpdate.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(71)))), ((int)(((byte)(124)))));
            this.rbAutoUpdate.Location = new System.Drawing.Point(228, 137);
            this.rbAutoUpdate.Name = "rbAutoUpdate";
            this.rbAutoUpdate.Size = new System.Drawing.Size(137, 16);
            this.rbAutoUpdate.TabIndex = 100;
            this.rbAutoUpdate.Text = "#自动更新不提示同步";
            this.rbAutoUpdate.UseVisualStyleBackColor = false;
            this.rbAutoUpdate.CheckedChanged += new System.EventHandler(this.rbUpdateByUser_CheckedChanged);
            // 
            // RssSetting
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(550, 450);
            this.Controls.Add(this.rbUpdateByUser);
            this.Controls.Add(this.rbUpdateAlrm);
            this.Controls.Add(this.rbAutoUpdate);
            this.Controls.Add(this.lblMiniute);
            this.Controls.Add(this.numudMinitue);
            this.Controls.Add(this.lblUpdateMode);
            this.Controls.Add(this.numuDeleteDay);
            this.Controls.Add(this.lblDeleteNews);
            this.Controls.Add(this.lblDeleteUnBooked);
            this.Controls.Add(this.lblFirstUpdate);
            this.Controls.Add(this.lblLoadImage);
            this.Controls.Add(this.cbDeleteNews);
            this.Controls.Add(this.cbDeleteUnBooked);
            this.Controls.Add(this.cbFirstUpdate);
            this.Controls.Add(this.cbLoadImage);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btn_minimize);
            this.Controls.Add(this.btn_close);
            this.Controls.Add(this.btn_exit);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(160, 115);
            this.Name = "RssSetting";
            this.ndGuiBackground = global::PriviZo.Functions.RssNews.Properties.Resources.background_white;
            this.ndSplit = "140,60,20,55";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "#更新设置";
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnOK)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numuDeleteDay)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numudMinitue)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
