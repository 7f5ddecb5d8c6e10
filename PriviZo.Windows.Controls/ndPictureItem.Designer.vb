<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ndPictureItem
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
    Private WithEvents chkImage As System.Windows.Forms.CheckBox
    Private WithEvents picImage As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkImage = New System.Windows.Forms.CheckBox
        Me.picImage = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'chkImage
        '
        Me.chkImage.Location = New System.Drawing.Point(6, 6)
        Me.chkImage.Name = "chkImage"
        Me.chkImage.Size = New System.Drawing.Size(15, 14)
        Me.chkImage.BackColor = System.Drawing.Color.Transparent
        '
        'picImage
        '
        Me.picImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picImage.Name = "picImage"
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'ndPictureItem
        '
        Me.Controls.Add(Me.chkImage)
        Me.Controls.Add(Me.picImage)
        Me.Name = "ndPictureItem"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.Size = New System.Drawing.Size(100, 100)
        Me.ResumeLayout(False)
    End Sub
End Class
