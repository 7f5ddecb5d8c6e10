<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ndSearch
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents IconButton As System.Windows.Forms.PictureBox
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btn_clear As PriviZo.Windows.Controls.ndButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.IconButton = New System.Windows.Forms.PictureBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btn_clear = New PriviZo.Windows.Controls.ndButton
        Me.SuspendLayout()
        '
        'IconButton
        '
        Me.IconButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IconButton.Location = New System.Drawing.Point(3, 3)
        Me.IconButton.Name = "IconButton"
        Me.IconButton.Size = New System.Drawing.Size(16, 16)
        Me.IconButton.Image = Global.PriviZo.Windows.Controls.My.Resources.Resources.SearchIcon1
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSearch.ForeColor = System.Drawing.Color.Gray
        Me.txtSearch.Location = New System.Drawing.Point(22, 4)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(136, 14)
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'btn_clear
        '
        Me.btn_clear.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btn_clear.BackColor = System.Drawing.Color.Transparent
        Me.btn_clear.Location = New System.Drawing.Point(162, 4)
        Me.btn_clear.Name = "btn_clear"
        Me.btn_clear.Size = New System.Drawing.Size(14, 14)
        Me.btn_clear.ndImageMouseLeave = Global.PriviZo.Windows.Controls.My.Resources.Resources.Clear
        Me.btn_clear.ndImageMouseHover = Global.PriviZo.Windows.Controls.My.Resources.Resources.Clear
        Me.btn_clear.ndImageMouseDown = Global.PriviZo.Windows.Controls.My.Resources.Resources.Clear_d
        Me.btn_clear.Visible = False
        '
        'ndSearch
        '
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.btn_clear)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.IconButton)
        Me.Name = "ndSearch"
        Me.Size = New System.Drawing.Size(180, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
