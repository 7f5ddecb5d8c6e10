namespace PriviZo.Functions.Record
{
    partial class MessageForm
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MessageForm));
            this.ndPanel1 = new PriviZo.Windows.Controls.ndPanel();
            this.lblText = new System.Windows.Forms.Label();
            this.cb_DoNotBorther = new System.Windows.Forms.CheckBox();
            this.btn_ok = new PriviZo.Windows.Controls.ndButton();
            this.btn_exit = new PriviZo.Windows.Controls.ndButton();
            this.ndPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.btn_ok)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).BeginInit();
            this.SuspendLayout();
            // 
            // ndPanel1
            // 
            this.ndPanel1.BackColor = System.Drawing.Color.Transparent;
            this.ndPanel1.Controls.Add(this.lblText);
            this.ndPanel1.Controls.Add(this.cb_DoNotBorther);
            this.ndPanel1.Location = new System.Drawing.Point(12, 53);
            this.ndPanel1.Name = "ndPanel1";
            this.ndPanel1.ndBackgroundImage = global::PriviZo.Functions.Record.Properties.Resources.background_empty;
            this.ndPanel1.ndSplit = "4,4,4,4";
            this.ndPanel1.Size = new System.Drawing.Size(331, 100);
            this.ndPanel1.SizeMode = PriviZo.Windows.Controls.ndPanel.ndSizeMode.SplitImage;
            this.ndPanel1.TabIndex = 0;
            // 
            // lblText
            // 
            this.lblText.AutoEllipsis = true;
            this.lblText.Location = new System.Drawing.Point(20, 18);
            this.lblText.Name = "lblText";
            this.lblText.Size = new System.Drawing.Size(290, 42);
            this.lblText.TabIndex = 15;
            this.lblText.UseWaitCursor = true;
            // 
            // cb_DoNotBorther
            // 
            this.cb_DoNotBorther.AutoSize = true;
            this.cb_DoNotBorther.BackColor = System.Drawing.Color.Transparent;
            this.cb_DoNotBorther.ForeColor = System.Drawing.Color.Black;
            this.cb_DoNotBorther.Location = new System.Drawing.Point(25, 73);
            this.cb_DoNotBorther.Name = "cb_DoNotBorther";
            this.cb_DoNotBorther.Size = new System.Drawing.Size(78, 16);
            this.cb_DoNotBorther.TabIndex = 14;
            this.cb_DoNotBorther.Text = "#不再提示";
            this.cb_DoNotBorther.UseVisualStyleBackColor = false;
            // 
            // btn_ok
            // 
            this.btn_ok.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_ok.BackColor = System.Drawing.Color.Transparent;
            this.btn_ok.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_ok.Location = new System.Drawing.Point(187, 164);
            this.btn_ok.Name = "btn_ok";
            this.btn_ok.ndAutoSize = false;
            this.btn_ok.ndIconHoldPlace = true;
            this.btn_ok.ndIconImage = null;
            this.btn_ok.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_ok.ndIconMore = false;
            this.btn_ok.ndImageMouseDown = global::PriviZo.Functions.Record.Properties.Resources.btn_d;
            this.btn_ok.ndImageMouseHover = global::PriviZo.Functions.Record.Properties.Resources.btn_h;
            this.btn_ok.ndImageMouseLeave = global::PriviZo.Functions.Record.Properties.Resources.btn;
            this.btn_ok.ndShowToolTipOnButton = false;
            this.btn_ok.ndSplit = "3,3,3,3";
            this.btn_ok.ndText = "#是";
            this.btn_ok.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_ok.ndTextColor = System.Drawing.Color.White;
            this.btn_ok.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_ok.ndToolTip = "";
            this.btn_ok.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btn_ok.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_ok.Size = new System.Drawing.Size(73, 26);
            this.btn_ok.TabIndex = 13;
            this.btn_ok.TabStop = false;
            this.btn_ok.Click += new System.EventHandler(this.btn_Yes_Click);
            // 
            // btn_exit
            // 
            this.btn_exit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_exit.BackColor = System.Drawing.Color.Transparent;
            this.btn_exit.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_exit.Location = new System.Drawing.Point(266, 164);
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
            this.btn_exit.ndSplit = "3,3,3,3";
            this.btn_exit.ndText = "#否";
            this.btn_exit.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_exit.ndTextColor = System.Drawing.Color.White;
            this.btn_exit.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_exit.ndToolTip = "";
            this.btn_exit.ndToolTipColor = System.Drawing.Color.FromArgb(((int)(((byte)(122)))), ((int)(((byte)(117)))), ((int)(((byte)(117)))));
            this.btn_exit.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_exit.Size = new System.Drawing.Size(73, 26);
            this.btn_exit.TabIndex = 14;
            this.btn_exit.TabStop = false;
            this.btn_exit.Click += new System.EventHandler(this.btn_No_Click);
            // 
            // MessageForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(355, 200);
            this.Controls.Add(this.btn_exit);
            this.Controls.Add(this.ndPanel1);
            this.Controls.Add(this.btn_ok);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(160, 115);
            this.Name = "MessageForm";
            this.ndGuiBackground = global::PriviZo.Functions.Record.Properties.Resources.background_white;
            this.ndSplit = "140,60,20,55";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SelectQuility";
            this.ndPanel1.ResumeLayout(false);
            this.ndPanel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.btn_ok)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_exit)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private PriviZo.Windows.Controls.ndPanel ndPanel1;
        private PriviZo.Windows.Controls.ndButton btn_ok;
        private System.Windows.Forms.CheckBox cb_DoNotBorther;
        private PriviZo.Windows.Controls.ndButton btn_exit;
        private System.Windows.Forms.Label lblText;
    }
}
