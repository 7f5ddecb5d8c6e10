Partial Class ExpTree
    Inherits System.Windows.Forms.UserControl

#Region " Component Designer generated code "

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tv1 As System.Windows.Forms.TreeView

    Private Sub InitializeComponent()
        Me.tv1 = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        Me.tv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tv1.HideSelection = False
        Me.tv1.Name = "tv1"
        Me.Controls.Add(Me.tv1)
        Me.Name = "ExpTree"
        Me.Size = New System.Drawing.Size(200, 300)
        Me.ResumeLayout(False)
    End Sub

#End Region

End Class
