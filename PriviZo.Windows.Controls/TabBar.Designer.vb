Partial Friend Class TabBar

    Private components As System.ComponentModel.IContainer
    Private toolTip As ToolTip
    Private WithEvents imageList As System.Windows.Forms.ImageList

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.imageList = New System.Windows.Forms.ImageList(Me.components)
        Me.imageList.ColorDepth = ColorDepth.Depth32Bit
        Me.imageList.ImageSize = New Size(16, 16)
        Me.BackColor = Color.FromArgb(63, 82, 111)
        Me.Height = 24
    End Sub
End Class
