Imports System.ComponentModel
Imports System.ComponentModel.Design

<Designer(GetType(ndLayoutContainerDesigner))> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ndLayoutContainer
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ndPanel1 As PriviZo.Windows.Controls.ndLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ndPanel3 As PriviZo.Windows.Controls.ndLayoutPanel
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents ndButton3 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents ndButton1 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents Spliter As System.Windows.Forms.PictureBox
    Friend WithEvents ndButton4 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents ndButton2 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents lbl_Status_Left As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlStatus As PriviZo.Windows.Controls.ndLayoutPanel
    Friend WithEvents lbl_Status_Right As PriviZo.Windows.Controls.ndLabel
    Friend WithEvents ndPanel2 As PriviZo.Windows.Controls.ndLayoutPanel

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 设计师所需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ndPanel1 = New PriviZo.Windows.Controls.ndLayoutPanel()
        Me.ndPanel3 = New PriviZo.Windows.Controls.ndLayoutPanel()
        Me.pnlTools = New System.Windows.Forms.Panel()
        Me.ndButton1 = New PriviZo.Windows.Controls.ndButton()
        Me.ndButton2 = New PriviZo.Windows.Controls.ndButton()
        Me.ndButton3 = New PriviZo.Windows.Controls.ndButton()
        Me.ndButton4 = New PriviZo.Windows.Controls.ndButton()
        Me.lbl_Status_Right = New PriviZo.Windows.Controls.ndLabel()
        Me.Spliter = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ndPanel2 = New PriviZo.Windows.Controls.ndLayoutPanel()
        Me.pnlStatus = New PriviZo.Windows.Controls.ndLayoutPanel()
        Me.lbl_Status_Left = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlTools.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1: the left column (Panel1, the info panel Panel3, the tool bar)
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ndPanel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ndPanel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlTools, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(200, 300)
        '
        'ndPanel1
        '
        Me.ndPanel1.BackColor = System.Drawing.Color.FromArgb(212, 221, 229)
        Me.ndPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ndPanel1.Name = "ndPanel1"
        '
        'ndPanel3
        '
        Me.ndPanel3.BackColor = System.Drawing.Color.FromArgb(226, 234, 241)
        Me.ndPanel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ndPanel3.Name = "ndPanel3"
        Me.ndPanel3.Visible = False
        '
        'pnlTools
        '
        Me.pnlTools.BackgroundImage = My.Resources.ButtonBackground
        Me.pnlTools.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlTools.Controls.Add(Me.lbl_Status_Right)
        Me.pnlTools.Controls.Add(Me.ndButton1)
        Me.pnlTools.Controls.Add(Me.ndButton2)
        Me.pnlTools.Controls.Add(Me.ndButton3)
        Me.pnlTools.Controls.Add(Me.ndButton4)
        Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTools.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.pnlTools.Name = "pnlTools"
        '
        'ndButton1..4: add, remove, show, option
        '
        InitToolButton(Me.ndButton1, 1, My.Resources.button_add)
        InitToolButton(Me.ndButton2, 2, My.Resources.button_remove)
        InitToolButton(Me.ndButton3, 3, My.Resources.button_show)
        InitToolButton(Me.ndButton4, 4, My.Resources.button_option)
        '
        'lbl_Status_Right
        '
        Me.lbl_Status_Right.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Status_Right.Dock = System.Windows.Forms.DockStyle.Right
        Me.lbl_Status_Right.Name = "lbl_Status_Right"
        Me.lbl_Status_Right.ndAutoSize = True
        Me.lbl_Status_Right.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Spliter: dragging it sets Panel1Width
        '
        Me.Spliter.BackColor = System.Drawing.Color.FromArgb(212, 221, 229)
        Me.Spliter.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.Spliter.Dock = System.Windows.Forms.DockStyle.Left
        Me.Spliter.Name = "Spliter"
        Me.Spliter.Size = New System.Drawing.Size(3, 300)
        Me.Spliter.TabStop = False
        '
        'TableLayoutPanel2: the right column (Panel2, the status bar)
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ndPanel2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.pnlStatus, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'ndPanel2
        '
        Me.ndPanel2.BackColor = System.Drawing.Color.White
        Me.ndPanel2.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.ndPanel2.Name = "ndPanel2"
        '
        'pnlStatus
        '
        Me.pnlStatus.BackColor = System.Drawing.Color.FromArgb(226, 234, 241)
        Me.pnlStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlStatus.Controls.Add(Me.lbl_Status_Left)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.pnlStatus.Name = "pnlStatus"
        '
        'lbl_Status_Left
        '
        Me.lbl_Status_Left.AutoSize = True
        Me.lbl_Status_Left.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Status_Left.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_Status_Left.Name = "lbl_Status_Left"
        Me.lbl_Status_Left.Padding = New System.Windows.Forms.Padding(4, 5, 0, 0)
        '
        'ndLayoutContainer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(165, 165, 165)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.Spliter)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ndLayoutContainer"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(600, 400)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlTools.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private Sub InitToolButton(ByVal button As ndButton, ByVal number As Integer, ByVal icon As Image)
        button.BackColor = System.Drawing.Color.Transparent
        button.Location = New System.Drawing.Point(2 + (number - 1) * 25, 0)
        button.Name = "ndButton" & number
        button.ndIconImage = icon
        button.ndIconImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        button.ndImageMouseDown = My.Resources.button_d
        button.ndImageMouseHover = My.Resources.button_h
        button.ndImageMouseLeave = My.Resources.button
        button.ndSplit = "3,3,3,3"
        button.Size = New System.Drawing.Size(24, 22)
        button.TabStop = False
    End Sub

End Class
