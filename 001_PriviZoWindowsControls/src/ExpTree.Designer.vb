Partial Class ExpTree
    Inherits System.Windows.Forms.UserControl

#Region " Component Designer generated code "

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tv1 As System.Windows.Forms.TreeView

#End Region

End Class
