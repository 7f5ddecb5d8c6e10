/*
 * Shows a borderless progress window for a batch of file transfers, which the transfer code drives
 * by calling UpdateProcess once per progress step. Each call shows the form if it is hidden,
 * refreshes the labels and both progress bars, and adds a file's size to the running total once
 * that file reports completion. The Skip and Stop buttons ask for confirmation, then set the
 * IsSkip or IsCancel flag and record the current destination path in HtSkipFiles for the caller to
 * read. SetAllCompleted clears all of this state and hides the form, so TotalSize must be set
 * again before the next batch.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using PriviZo.SDK.Utility;
using PriviZo.Windows.Controls;
using PriviZo.Windows.Forms;

namespace PriviZo.Functions.Record {
	/// <summary>
	/// Running totals, flags and the skip table persist across UpdateProcess calls until
	/// SetAllCompleted resets them.
	/// </summary>
	public class ProgressForm : ndGuiBaseForm {

		#region 设计器生成的代码

		#region Windows Form Designer generated code

		protected override void Dispose( bool disposing ) {
			if ( disposing && components != null ) {
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Label texts starting with '#' are placeholders; InitControls blanks the value labels and
		/// SetInterface overwrites the captions. Skip is wired to btnSkip_Click and Stop to
		/// btnCancel_Click, while the minimize button's click is attached in the constructor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProgressForm));
			this.lblCurFile = new System.Windows.Forms.Label();
			this.lblCurProc = new System.Windows.Forms.Label();
			this.lblDesFile = new System.Windows.Forms.Label();
			this.lblTransmitSize = new System.Windows.Forms.Label();
			this.lblTransmitSpeed = new System.Windows.Forms.Label();
			this.txtDestinationFolder = new System.Windows.Forms.Label();
			this.txtCurFile = new System.Windows.Forms.Label();
			this.lblAllProgress = new System.Windows.Forms.Label();
			this.curProcess = new PriviZo.Windows.Controls.ndProgressBar();
			this.totalProcess = new PriviZo.Windows.Controls.ndProgressBar();
			this.btnSkip = new PriviZo.Windows.Controls.ndButton();
			this.btnStop = new PriviZo.Windows.Controls.ndButton();
			this.txtTransmitSize = new System.Windows.Forms.Label();
			this.txtTransmitSpeed = new System.Windows.Forms.Label();
			this.btn_minimize = new PriviZo.Windows.Controls.ndButton();
			((System.ComponentModel.ISupportInitialize)(this.btnSkip)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.btnStop)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).BeginInit();
			this.SuspendLayout();
			// 
			// lblCurFile
			// 
			this.lblCurFile.AutoSize = true;
			this.lblCurFile.BackColor = System.Drawing.Color.Transparent;
			this.lblCurFile.Location = new System.Drawing.Point(34, 66);
			this.lblCurFile.Name = "lblCurFile";
			this.lblCurFile.Size = new System.Drawing.Size(95, 12);
			this.lblCurFile.TabIndex = 0;
			this.lblCurFile.Text = "#当前传输文件：";
			// 
			// lblCurProc
			// 
			this.lblCurProc.AutoSize = true;
			this.lblCurProc.BackColor = System.Drawing.Color.Transparent;
			this.lblCurProc.Location = new System.Drawing.Point(58, 124);
			this.lblCurProc.Name = "lblCurProc";
			this.lblCurProc.Size = new System.Drawing.Size(71, 12);
			this.lblCurProc.TabIndex = 0;
			this.lblCurProc.Text = "#文件进度：";
			// 
			// lblDesFile
			// 
			this.lblDesFile.AutoSize = true;
			this.lblDesFile.BackColor = System.Drawing.Color.Transparent;
			this.lblDesFile.Location = new System.Drawing.Point(34, 91);
			this.lblDesFile.Name = "lblDesFile";
			this.lblDesFile.Size = new System.Drawing.Size(95, 12);
			this.lblDesFile.TabIndex = 0;
			this.lblDesFile.Text = "#目标文件夹为：";
			// 
			// lblTransmitSize
			// 
			this.lblTransmitSize.AutoSize = true;
			this.lblTransmitSize.BackColor = System.Drawing.Color.Transparent;
			this.lblTransmitSize.Location = new System.Drawing.Point(46, 165);
			this.lblTransmitSize.Name = "lblTransmitSize";
			this.lblTransmitSize.Size = new System.Drawing.Size(83, 12);
			this.lblTransmitSize.TabIndex = 0;
			this.lblTransmitSize.Text = "#已传输大小：";
			// 
			// lblTransmitSpeed
			// 
			this.lblTransmitSpeed.AutoSize = true;
			this.lblTransmitSpeed.BackColor = System.Drawing.Color.Transparent;
			this.lblTransmitSpeed.Location = new System.Drawing.Point(298, 165);
			this.lblTransmitSpeed.Name = "lblTransmitSpeed";
			this.lblTransmitSpeed.Size = new System.Drawing.Size(71, 12);
			this.lblTransmitSpeed.TabIndex = 0;
			this.lblTransmitSpeed.Text = "#传输速度：";
			// 
			// txtDestinationFolder
			// 
			this.txtDestinationFolder.AutoSize = true;
			this.txtDestinationFolder.BackColor = System.Drawing.Color.Transparent;
			this.txtDestinationFolder.Location = new System.Drawing.Point(129, 91);
			this.txtDestinationFolder.Name = "txtDestinationFolder";
			this.txtDestinationFolder.Size = new System.Drawing.Size(11, 12);
			this.txtDestinationFolder.TabIndex = 0;
			this.txtDestinationFolder.Text = "#";
			// 
			// txtCurFile
			// 
			this.txtCurFile.AutoSize = true;
			this.txtCurFile.BackColor = System.Drawing.Color.Transparent;
			this.txtCurFile.Location = new System.Drawing.Point(129, 66);
			this.txtCurFile.Name = "txtCurFile";
			this.txtCurFile.Size = new System.Drawing.Size(11, 12);
			this.txtCurFile.TabIndex = 0;
			this.txtCurFile.Text = "#";
			// 
			// lblAllProgress
			// 
			this.lblAllProgress.AutoSize = true;
			this.lblAllProgress.BackColor = System.Drawing.Color.Transparent;
			this.lblAllProgress.Location = new System.Drawing.Point(70, 202);
			this.lblAllProgress.Name = "lblAllProgress";
			this.lblAllProgress.Size = new System.Drawing.Size(59, 12);
			this.lblAllProgress.TabIndex = 0;
			this.lblAllProgress.Text = "#总进度：";
			// 
			// curProcess
			// 
			this.curProcess.BackColor = System.Drawing.Color.Transparent;
			this.curProcess.Location = new System.Drawing.Point(131, 118);
			this.curProcess.Maximum = ((long)(100));
			this.curProcess.Minimum = ((long)(0));
			this.curProcess.Name = "curProcess";
			this.curProcess.Size = new System.Drawing.Size(313, 18);
			this.curProcess.StateText = "";
			this.curProcess.StateTextTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.curProcess.TabIndex = 1;
			this.curProcess.Text = "ndProgressBar1";
			this.curProcess.Value = ((long)(0));
			// 
			// totalProcess
			// 
			this.totalProcess.BackColor = System.Drawing.Color.Transparent;
			this.totalProcess.Location = new System.Drawing.Point(131, 196);
			this.totalProcess.Maximum = ((long)(100));
			this.totalProcess.Minimum = ((long)(0));
			this.totalProcess.Name = "totalProcess";
			this.totalProcess.Size = new System.Drawing.Size(313, 18);
			this.totalProcess.StateText = "";
			this.totalProcess.StateTextTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.totalProcess.TabIndex = 1;
			this.totalProcess.Text = "ndProgressBar1";
			this.totalProcess.Value = ((long)(0));
			// 
			// btnSkip
			// 
			this.btnSkip.BackColor = System.Drawing.Color.Transparent;
			this.btnSkip.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
			this.btnSkip.Location = new System.Drawing.Point(465, 113);
			this.btnSkip.Name = "btnSkip";
			this.btnSkip.ndAutoSize = false;
			this.btnSkip.ndIconHoldPlace = true;
			this.btnSkip.ndIconImage = null;
			this.btnSkip.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.btnSkip.ndIconMore = false;
			this.btnSkip.ndImageMouseDown = ((System.Drawing.Image)(resources.GetObject("btnSkip.ndImageMouseDown")));
			this.btnSkip.ndImageMouseHover = ((System.Drawing.Image)(resources.GetObject("btnSkip.ndImageMouseHover")));
			this.btnSkip.ndImageMouseLeave = ((System.Drawing.Image)(resources.GetObject("btnSkip.ndImageMouseLeave")));
			this.btnSkip.ndShowToolTipOnButton = false;
			this.btnSkip.ndSplit = "3,3,3,3";
			this.btnSkip.ndText = "#跳过";
			this.btnSkip.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.btnSkip.ndTextColor = System.Drawing.Color.White;
			this.btnSkip.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
			this.btnSkip.ndToolTip = "";
			this.btnSkip.ndToolTipColor = System.Drawing.Color.FromArgb(122, 117, 117);
			this.btnSkip.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
			this.btnSkip.Size = new System.Drawing.Size(57, 23);
			this.btnSkip.TabIndex = 2;
			this.btnSkip.TabStop = false;
			this.btnSkip.Click += new System.EventHandler(this.btnSkip_Click);
			// 
			// btnStop
			// 
			this.btnStop.BackColor = System.Drawing.Color.Transparent;
			this.btnStop.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
			this.btnStop.Location = new System.Drawing.Point(465, 191);
			this.btnStop.Name = "btnStop";
			this.btnStop.ndAutoSize = false;
			this.btnStop.ndIconHoldPlace = true;
			this.btnStop.ndIconImage = null;
			this.btnStop.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.btnStop.ndIconMore = false;
			this.btnStop.ndImageMouseDown = ((System.Drawing.Image)(resources.GetObject("btnStop.ndImageMouseDown")));
			this.btnStop.ndImageMouseHover = ((System.Drawing.Image)(resources.GetObject("btnStop.ndImageMouseHover")));
			this.btnStop.ndImageMouseLeave = ((System.Drawing.Image)(resources.GetObject("btnStop.ndImageMouseLeave")));
			this.btnStop.ndShowToolTipOnButton = false;
			this.btnStop.ndSplit = "3,3,3,3";
			this.btnStop.ndText = "#中止";
			this.btnStop.ndTextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.btnStop.ndTextColor = System.Drawing.Color.White;
			this.btnStop.ndTextFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
			this.btnStop.ndToolTip = "";
			this.btnStop.ndToolTipColor = System.Drawing.Color.FromArgb(122, 117, 117);
			this.btnStop.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
			this.btnStop.Size = new System.Drawing.Size(57, 23);
			this.btnStop.TabIndex = 2;
			this.btnStop.TabStop = false;
			this.btnStop.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// txtTransmitSize
			// 
			this.txtTransmitSize.AutoSize = true;
			this.txtTransmitSize.BackColor = System.Drawing.Color.Transparent;
			this.txtTransmitSize.Location = new System.Drawing.Point(130, 165);
			this.txtTransmitSize.Name = "txtTransmitSize";
			this.txtTransmitSize.Size = new System.Drawing.Size(11, 12);
			this.txtTransmitSize.TabIndex = 0;
			this.txtTransmitSize.Text = "#";
			// 
			// txtTransmitSpeed
			// 
			this.txtTransmitSpeed.AutoSize = true;
			this.txtTransmitSpeed.BackColor = System.Drawing.Color.Transparent;
			this.txtTransmitSpeed.Location = new System.Drawing.Point(363, 165);
			this.txtTransmitSpeed.Name = "txtTransmitSpeed";
			this.txtTransmitSpeed.Size = new System.Drawing.Size(11, 12);
			this.txtTransmitSpeed.TabIndex = 0;
			this.txtTransmitSpeed.Text = "#";
			// 
			// btn_minimize
			// 
			this.btn_minimize.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btn_minimize.BackColor = System.Drawing.Color.Transparent;
			this.btn_minimize.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
			this.btn_minimize.Location = new System.Drawing.Point(515, 8);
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
			this.btn_minimize.ndToolTipColor = System.Drawing.Color.FromArgb(122, 117, 117);
			this.btn_minimize.ndToolTipFont = new System.Drawing.Font("宋体", 9F);
			this.btn_minimize.Size = new System.Drawing.Size(21, 21);
			this.btn_minimize.TabIndex = 98;
			this.btn_minimize.TabStop = false;
			// 
			// ProgressForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(544, 280);
			this.Controls.Add(this.btn_minimize);
			this.Controls.Add(this.btnStop);
			this.Controls.Add(this.btnSkip);
			this.Controls.Add(this.totalProcess);
			this.Controls.Add(this.curProcess);
			this.Controls.Add(this.lblAllProgress);
			this.Controls.Add(this.txtCurFile);
			this.Controls.Add(this.lblDesFile);
			this.Controls.Add(this.lblTransmitSize);
			this.Controls.Add(this.txtTransmitSpeed);
			this.Controls.Add(this.txtTransmitSize);
			this.Controls.Add(this.txtDestinationFolder);
			this.Controls.Add(this.lblTransmitSpeed);
			this.Controls.Add(this.lblCurProc);
			this.Controls.Add(this.lblCurFile);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.KeyPreview = true;
			this.MinimumSize = new System.Drawing.Size(160, 115);
			this.Name = "ProgressForm";
			this.ndGuiBackground = ((System.Drawing.Image)(resources.GetObject("$this.ndGuiBackground")));
			this.ndSplit = "140,60,20,55";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "FrmProcess";
			((System.ComponentModel.ISupportInitialize)(this.btnSkip)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.btnStop)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.btn_minimize)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		/// <summary>
		/// Despite their prefix, the txt* members are Labels that show values; the lbl* Labels hold
		/// the captions beside them.
		/// </summary>
		private System.Windows.Forms.Label lblCurFile;
		private System.Windows.Forms.Label lblCurProc;
		private System.Windows.Forms.Label lblDesFile;
		private System.Windows.Forms.Label lblTransmitSize;
		private System.Windows.Forms.Label lblTransmitSpeed;
		private System.Windows.Forms.Label txtDestinationFolder;
		private System.Windows.Forms.Label txtCurFile;
		private System.Windows.Forms.Label lblAllProgress;
		private PriviZo.Windows.Controls.ndProgressBar curProcess;
		private PriviZo.Windows.Controls.ndProgressBar totalProcess;
		private PriviZo.Windows.Controls.ndButton btnSkip;
		private PriviZo.Windows.Controls.ndButton btnStop;
		private System.Windows.Forms.Label txtTransmitSize;
		private System.Windows.Forms.Label txtTransmitSpeed;
		private PriviZo.Windows.Controls.ndButton btn_minimize;

		#endregion

		#region 属性字段

		#region 私有 私有字段：System.ComponentModel.IContainer components
		///<summary>
		/// 私有 私有字段：System.ComponentModel.IContainer components
		///</summary>
		private System.ComponentModel.IContainer components = null;
		#endregion

		#region 私有 私有字段：long totalCompleteSize = 0
		///<summary>
		/// 私有 私有字段：long totalCompleteSize = 0
		///</summary>
		private long totalCompleteSize = 0;
		#endregion

		#region 私有 私有字段：long totalSize = 0
		///<summary>
		/// 私有 私有字段：long totalSize = 0
		///</summary>
		private long totalSize = 0;
		#endregion

		#region 私有 私有字段：bool isSkip = false
		///<summary>
		/// 私有 私有字段：bool isSkip = false
		///</summary>
		private bool isSkip = false;
		#endregion

		#region 私有 私有字段：bool isCancel = false
		///<summary>
		/// 私有 私有字段：bool isCancel = false
		///</summary>
		private bool isCancel = false;
		#endregion

		#region 私有 私有字段：string currentFileSavePath = string.Empty
		///<summary>
		/// 私有 私有字段：string currentFileSavePath = string.Empty
		///</summary>
		private string currentFileSavePath = string.Empty;
		#endregion

		#region 私有 私有字段：System.Collections.Hashtable SkipFiles = new System.Collections.Hashtable()
		///<summary>
		/// 私有 私有字段：System.Collections.Hashtable SkipFiles = new System.Collections.Hashtable()
		///</summary>
		private Hashtable SkipFiles = new Hashtable();
		#endregion

		#region 公共 属性：IsSkip
		///<summary>
		/// 公共 属性：IsSkip
		///</summary>
		public bool IsSkip {
			// Only the setter and SetAllCompleted clear this flag after btnSkip_Click sets it, so
			// a reader that acts on it must reset it.
			get { 
				return isSkip;
			}
			set {
				isSkip = value;
			}
		}
		#endregion

		#region 公共 属性：IsCancel
		///<summary>
		/// 公共 属性：IsCancel
		///</summary>
		public bool IsCancel {
			get { 
				return isCancel;
			}
			set {
				isCancel = value;
			}
		}
		#endregion

		#region 公共 属性：HtSkipFiles
		///<summary>
		/// 公共 属性：HtSkipFiles
		///</summary>
		public Hashtable HtSkipFiles {
			// Keys are destination paths of files the user skipped or stopped, and values are
			// empty strings. Assigning a new table redirects later AddSkipFiles calls to it.
			get {
				return SkipFiles;
			}
			set {
				SkipFiles = value;
			}
		}
		#endregion

		#region 公共 属性：TotalSize
		///<summary>
		/// 公共 属性：TotalSize
		///</summary>
		public long TotalSize {
			// Used as the maximum of the overall progress bar, so set it to the batch's combined
			// size before the first UpdateProcess call.
			get {
				return totalSize;
			}
			set {
				totalSize = value;
			}
		}
		#endregion


		#endregion

		#region 公共方法

		#region 公共 方法：ProgressForm(PriviZo.Windows.Forms.ResourceInterface iReource)
		///<summary>
		/// 公共 方法：ProgressForm(PriviZo.Windows.Forms.ResourceInterface iReource)
		///</summary>
		/// <param name="iReource"></param>
		public ProgressForm( ResourceInterface iReource ) {
			// Stored before anything else because SetInterface and both button handlers look up
			// language strings through it.
			ndResource = iReource;
			InitializeComponent();
			// Minimizes only; SetAllCompleted restores the Normal state.
			btn_minimize.Click += new EventHandler( delegate { this.WindowState = FormWindowState.Minimized; } );
		}
		#endregion


		#region 公共 方法：UpdateProcess(IWin32Window owner, string file, string desFilePath, long totalSize, long completedSize, int speed)
		///<summary>
		/// 公共 方法：UpdateProcess(IWin32Window owner, string file, string desFilePath, long totalSize, long completedSize, int speed)
		///</summary>
		/// <param name="owner"></param>
		/// <param name="file"></param>
		/// <param name="desFilePath"></param>
		/// <param name="totalSize"></param>
		/// <param name="completedSize"></param>
		/// <param name="speed"></param>
		public void UpdateProcess( IWin32Window owner, string file, string desFilePath, long totalSize, long completedSize, int speed ) {
			// Shows the form non-modally on the first update of a batch or after SetAllCompleted
			// has hidden it.
			if ( !Visible ) {
				Show( owner );
			}

			string curFileName = Path.GetFileName( file );
			// Assigns only on change so that repeated calls for the same file do not reset the
			// label text.
			if ( txtCurFile.Text != curFileName ) {
				txtCurFile.Text = curFileName;
			}
			currentFileSavePath = desFilePath;

			// For example, "D:\Rec\a.mp4" gives desPath "D:\Rec" and folderName "Rec", so
			// GetShortString receives 32 and 3 + 5 = 8.
			string desPath = Path.GetDirectoryName( desFilePath );
			if ( txtDestinationFolder.Text != desPath ) {
				string folderName = Path.GetFileName( desPath );
				txtDestinationFolder.Text = Common2.GetShortString( desPath, 32, ( folderName.Length + 5 ) );
			}
			// The per-file bar is scaled to the current file's size on every call.
			curProcess.Maximum = totalSize;
			curProcess.Value = completedSize;
			// A finished file is folded into totalCompleteSize. Example: a first file of 100
			// completes, so the total becomes 100; a second file at 40 of 200 then shows 140
			// transferred. The overall bar is left unchanged in this branch.
			if ( completedSize == totalSize ) {
				totalCompleteSize += totalSize;
				txtTransmitSize.Text = Common.FormatFileSize( totalCompleteSize );
			} else {
				long transSize = totalCompleteSize + completedSize;
				txtTransmitSize.Text = Common.FormatFileSize( transSize );

				totalProcess.Maximum = this.totalSize;
				totalProcess.Value = transSize;
			}
			// speed is formatted as a size per second, such as the text FormatFileSize returns
			// followed by "/s".
			txtTransmitSpeed.Text = string.Format( "{0}/s", Common.FormatFileSize( speed ) );
			// The title percentage comes from the overall bar, with a zero maximum replaced by 1
			// to avoid dividing by zero. Example: 140 of 300 gives 46.67, which Convert.ToInt32
			// rounds to 47; values above 100 are shown as 100.
			int progress = Convert.ToInt32( totalProcess.Value * 100.0 / ( totalProcess.Maximum == 0 ? 1 : totalProcess.Maximum ) );
			Text = string.Format( "{0}% {1}",
			                      ( progress > 100 ? 100 : progress ),
			                      Path.GetFileName( file ) );
             // Runs pending window messages, including Skip, Stop and minimize clicks, inside this
             // call, so IsSkip and IsCancel can change before it returns.
             Application.DoEvents();
		}
		#endregion

		#region 公共 方法：SetAllCompleted()
		///<summary>
		/// 公共 方法：SetAllCompleted()
		///</summary>
		public void SetAllCompleted() {
			// Resets the form for the next batch: it clears the texts, bars, running totals, flags
			// and skip table, then restores and hides the window.
			txtCurFile.Text = string.Empty;
			txtDestinationFolder.Text = string.Empty;
			txtTransmitSize.Text = string.Empty;
			txtTransmitSpeed.Text = string.Empty;
			curProcess.Maximum = 0;
			curProcess.Minimum = 0;
			curProcess.Value = 0;
			totalProcess.Maximum = 0;
			totalProcess.Maximum = 0;
			totalProcess.Value = 0;

			totalCompleteSize = 0;
			totalSize = 0;
			isCancel = false;
			isSkip = false;
			SkipFiles.Clear();
			this.WindowState = System.Windows.Forms.FormWindowState.Normal;
			if ( Visible )
				Visible = false;
		}
		#endregion
		#endregion

		#region 私有方法

		#region 保护 方法：InitControls()
		///<summary>
		/// 保护 方法：InitControls()
		///</summary>
		protected override void InitControls() {
			// Blanks the designer placeholders and zeroes both bars before any update arrives.
			base.InitControls();
			txtCurFile.Text = string.Empty;
			txtDestinationFolder.Text = string.Empty;
			txtTransmitSize.Text = string.Empty;
			txtTransmitSpeed.Text = string.Empty;
			curProcess.Maximum = 100;
			curProcess.Minimum = 0;
			curProcess.Value = 0;
			totalProcess.Maximum = 100;
			totalProcess.Maximum = 0;
			totalProcess.Value = 0;
		}
		#endregion

		#region 保护 方法：SetInterface()
		///<summary>
		/// 保护 方法：SetInterface()
		///</summary>
		protected override void SetInterface() {
			base.SetInterface();
			// Replaces every caption and button text with a localized string looked up by key.
			Text = ndResource.Language.GetString( "FileManager.Form.TransmitProgress" );
			lblCurFile.Text = ndResource.Language.GetString( "FileManager.Label.CurTransFile" );
			lblDesFile.Text = ndResource.Language.GetString( "FileManager.Label.DesFolder" );
			lblCurProc.Text = ndResource.Language.GetString( "FileManager.Label.CurFileProgress" );
			lblTransmitSize.Text = ndResource.Language.GetString( "FileManager.Label.TransmitSize" );
			lblTransmitSpeed.Text = ndResource.Language.GetString( "FileManager.Label.TransmitSpeed" );
			lblAllProgress.Text = ndResource.Language.GetString( "FileManager.Label.AllProgress" );
			btnSkip.ndText = ndResource.Language.GetString( "Common.Button.Skip" );
			btnStop.ndText = ndResource.Language.GetString( "Common.Button.Stop" );
		}
		#endregion

		#region 私有 方法：AddSkipFiles()
		///<summary>
		/// 私有 方法：AddSkipFiles()
		///</summary>
		private void AddSkipFiles() {
			// currentFileSavePath is the destination from the most recent UpdateProcess call. The
			// Contains check is needed because Hashtable.Add throws on a duplicate key, which
			// would happen after Skip and then Stop on the same file.
			if ( !HtSkipFiles.Contains( currentFileSavePath ) ) {
				HtSkipFiles.Add( currentFileSavePath, string.Empty );
			}
		}
		#endregion

		#region 私有 方法：btnSkip_Click(object sender, EventArgs e)
		///<summary>
		/// 私有 方法：btnSkip_Click(object sender, EventArgs e)
		///</summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnSkip_Click( object sender, EventArgs e ) {
			// No is the default button, so pressing Enter does not skip. On Yes, the handler
			// raises IsSkip and records the current file.
			if ( MessageBox.Show( ndResource.Language.GetString( "FileManager.Message.IsSkip" ),
			                      ndResource.Language.GetString( "Common.Message.Info" ),
			                      MessageBoxButtons.YesNo,
			                      MessageBoxIcon.Question,
			                      MessageBoxDefaultButton.Button2 ) == DialogResult.Yes ) {
				IsSkip = true;
				AddSkipFiles();
			}
		}
		#endregion

		#region 私有 方法：btnCancel_Click(object sender, EventArgs e)
		///<summary>
		/// 私有 方法：btnCancel_Click(object sender, EventArgs e)
		///</summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnCancel_Click( object sender, EventArgs e ) {
			// On a confirmed stop, the handler raises IsCancel and also records the current file
			// in the skip table, the same way Skip does.
			if ( MessageBox.Show( ndResource.Language.GetString( "Common.Message.IsStopOperate" ),
			                      ndResource.Language.GetString( "Common.Message.Info" ),
			                      MessageBoxButtons.YesNo,
			                      MessageBoxIcon.Question,
			                      MessageBoxDefaultButton.Button2 ) == DialogResult.Yes ) {
				IsCancel = true;
				AddSkipFiles();
			}
		}
		#endregion
		#endregion
	}
}
