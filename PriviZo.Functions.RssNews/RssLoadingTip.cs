/*
 * Shows a borderless, non-taskbar tip window with a black message line and a red alert line,
 * slides it up from below the bottom-right corner of the first screen, and can close itself after
 * a delay. The constructor stores the resource interface, builds the controls, then wires the
 * close and minimize buttons. SetText pumps the message queue after updating the labels, so the
 * text paints even while the caller keeps the UI thread busy. Reload is what brings the window
 * into view, since it starts off-screen.
 */
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.RssNews
{
    /// <summary>
    /// RSS阅读器加载时候的提示框
    /// </summary>
    public class RssLoadingTip : PriviZo.Windows.Forms.ndGuiBaseForm
    {
        /// <summary>
        /// Both buttons are created with Visible set to false, so their Click handlers only take
        /// effect if other code shows them.
        /// </summary>
        private PriviZo.Windows.Controls.ndButton btn_close;
        private PriviZo.Windows.Controls.ndButton btn_minimize;
        private System.Windows.Forms.Label lblText;
        private System.Windows.Forms.Label lblAlert;

        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The form starts at (-2000, -2000) with a manual start position, so it stays out of view
        /// until Reload moves it.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RssLoadingTip));
            this.btn_close = new PriviZo.Windows.Controls.ndButton();
            this.btn_minimize = new PriviZo.Windows.Controls.ndButton();
            this.lblText = new System.Windows.Forms.Label();
            this.lblAlert = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).BeginInit();
            this.SuspendLayout();
            // 
            // btn_close
            // 
            this.btn_close.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_close.BackColor = System.Drawing.Color.Transparent;
            this.btn_close.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_close.Location = new System.Drawing.Point(256, 8);
            this.btn_close.Name = "btn_close";
            this.btn_close.ndAutoSize = false;
            this.btn_close.ndIconHoldPlace = true;
            this.btn_close.ndIconImage = null;
            this.btn_close.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_close.ndIconMore = false;
            this.btn_close.ndImageMouseDown = PriviZo.Functions.RssNews.Properties.Resources.close_d;
            this.btn_close.ndImageMouseHover = PriviZo.Functions.RssNews.Properties.Resources.close_h;
            this.btn_close.ndImageMouseLeave = PriviZo.Functions.RssNews.Properties.Resources.close;
            this.btn_close.ndShowToolTipOnButton = false;
            this.btn_close.ndSplit = "3,3,3,3";
            this.btn_close.ndText = "";
            this.btn_close.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_close.ndTextColor = System.Drawing.Color.White;
            this.btn_close.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_close.ndToolTip = "";
            this.btn_close.ndToolTipColor = System.Drawing.Color.FromArgb(122, 117, 117);
            this.btn_close.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_close.Size = new System.Drawing.Size(21, 21);
            this.btn_close.TabIndex = 2;
            this.btn_close.TabStop = false;
            this.btn_close.Visible = false;
            // 
            // btn_minimize
            // 
            this.btn_minimize.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_minimize.BackColor = System.Drawing.Color.Transparent;
            this.btn_minimize.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_minimize.Location = new System.Drawing.Point(232, 8);
            this.btn_minimize.Name = "btn_minimize";
            this.btn_minimize.ndAutoSize = false;
            this.btn_minimize.ndIconHoldPlace = true;
            this.btn_minimize.ndIconImage = null;
            this.btn_minimize.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_minimize.ndIconMore = false;
            this.btn_minimize.ndImageMouseDown = PriviZo.Functions.RssNews.Properties.Resources.minimize_d;
            this.btn_minimize.ndImageMouseHover = PriviZo.Functions.RssNews.Properties.Resources.minimize_h;
            this.btn_minimize.ndImageMouseLeave = PriviZo.Functions.RssNews.Properties.Resources.minimize;
            this.btn_minimize.ndShowToolTipOnButton = false;
            this.btn_minimize.ndSplit = "3,3,3,3";
            this.btn_minimize.ndText = "";
            this.btn_minimize.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btn_minimize.ndTextColor = System.Drawing.Color.White;
            this.btn_minimize.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.btn_minimize.ndToolTip = "";
            this.btn_minimize.ndToolTipColor = System.Drawing.Color.FromArgb(122, 117, 117);
            this.btn_minimize.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
            this.btn_minimize.Size = new System.Drawing.Size(21, 21);
            this.btn_minimize.TabIndex = 3;
            this.btn_minimize.TabStop = false;
            this.btn_minimize.Visible = false;
            // 
            // lblText
            // 
            this.lblText.BackColor = System.Drawing.Color.Transparent;
            this.lblText.ForeColor = System.Drawing.Color.Black;
            this.lblText.Location = new System.Drawing.Point(30, 67);
            this.lblText.Name = "lblText";
            this.lblText.Size = new System.Drawing.Size(229, 68);
            this.lblText.TabIndex = 53;
            // 
            // lblAlert
            // 
            this.lblAlert.BackColor = System.Drawing.Color.Transparent;
            this.lblAlert.ForeColor = System.Drawing.Color.Red;
            this.lblAlert.Location = new System.Drawing.Point(30, 133);
            this.lblAlert.Name = "lblAlert";
            this.lblAlert.Size = new System.Drawing.Size(215, 20);
            this.lblAlert.TabIndex = 54;
            // 
            // RssLoadingTip
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(285, 175);
            this.Controls.Add(this.lblAlert);
            this.Controls.Add(this.lblText);
            this.Controls.Add(this.btn_minimize);
            this.Controls.Add(this.btn_close);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Location = new System.Drawing.Point(-2000, -2000);
            this.MinimumSize = new System.Drawing.Size(160, 115);
            this.Name = "RssLoadingTip";
            this.ndGuiBackground = PriviZo.Functions.RssNews.Properties.Resources.background_white2;
            this.ndSplit = "140,60,20,55";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "LoadingTip";
            ((System.ComponentModel.ISupportInitialize)(this.btn_close)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// The handlers are attached only after InitializeComponent, because before that btn_close
        /// and btn_minimize are still null and subscribing would throw.
        /// </summary>
        public RssLoadingTip(PriviZo.Windows.Forms.ResourceInterface iResource)
        {
            ndResource = iResource;
            InitializeComponent();
            //设置关闭按钮
            this.btn_close.Click += (sender, e) =>
            {
                this.Close();
            };
            //设置最小化按钮
            this.btn_minimize.Click += (sender, e) =>
            {
                this.WindowState = FormWindowState.Minimized;
            };
        }

        protected override void InitControls()
        {
            base.InitControls();
        }

        protected override void SetInterface()
        {
            base.SetInterface();
        }

        /// <summary>
        /// 功能是否可用
        /// </summary>
        /// <returns></returns>
        public override bool IsUseable()
        {
            // Always reports the function as not usable, whatever the form's state.
            return false;
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);

        }

        /// <summary>
        /// 得到并设置显示的文本
        /// </summary>
        /// <param name="text">需要显示的文本</param>
        public void SetText(string text, int miliSecond)
        {
            // Passes an empty alert, so a red line left by an earlier call is cleared.
            this.SetText(text, miliSecond, "");
        }

        /// <summary>
        /// 得到并设置显示的文本
        /// </summary>
        /// <param name="text">需要显示的文本</param>
        /// <param name="AlertTest">需要显示的警告文本</param>
        public void SetText(string text, int miliSecond,string AlertTest)
        {
            // Refresh followed by DoEvents paints the new text at once. With miliSecond 0 the
            // window stays open; with 2000 the UI thread blocks for two seconds and then the
            // window closes.
            this.lblAlert.Text = AlertTest;
            lblText.Text = text;
            lblText.Refresh();
            System.Windows.Forms.Application.DoEvents();
            if (miliSecond != 0)
            {
                System.Threading.Thread.Sleep(miliSecond);
                System.Windows.Forms.Application.DoEvents();
                this.Close();
            }
        }

      public void Reload()
      {
        // Starts with the top edge at the working area's bottom, 5 px from its right edge. It then
        // climbs 5 px every 10 ms until it fits above that bottom. For a height of 1040 and this
        // 175 px form, it goes from Top 1040 to 865 in 35 steps.
        this.ShowInTaskbar = false;

        this.TopMost = true;
        // 设置开始位置
        this.Location = new Point(System.Windows.Forms.Screen.AllScreens[0].WorkingArea.Width - this.Width - 5, System.Windows.Forms.Screen.AllScreens[0].WorkingArea.Height);

        while (this.Top > System.Windows.Forms.Screen.AllScreens[0].WorkingArea.Height - this.Height)
        {
          this.Top -= 5;
          System.Threading.Thread.Sleep(10);
          System.Windows.Forms.Application.DoEvents();
        }
      }

      #region Function Properties
      /// <summary>
      /// 显示系统托盘图标 
      /// </summary>
      public System.Drawing.Image FunctionIcon
      {
        // This property and the ones below return fixed values and read no form state.
        get
        {
          return null;
        }
      }

      /// <summary>
      /// 右键系统托盘菜单显示的项也可以自定义链接到一个网页地址
      /// </summary>
      public string FunctionInfo
      {
        get
        {
          return "";
        }
      }

      /// <summary>
      /// 右键系统托盘菜单显示的项
      /// </summary>
      public string FunctionText
      {
        get
        {
          return "";
        }
      }

      /// <summary>
      /// 界面状态
      /// </summary>
      public bool Model
      {
        get
        {
          return false;
        }
      }

      /// <summary>
      /// 是否为单实例功能应用
      /// </summary>
      public bool SingleInstance
      {
        get
        {
          return true;
        }
      }

      /// <summary>
      /// 检测iPhone连接状态
      /// </summary>
      public bool CheckiPhoneConnected
      {
        get
        {
          return true;
        }
      }
      #endregion
    }
}
