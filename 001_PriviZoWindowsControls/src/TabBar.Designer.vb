Partial Friend Class TabBar

    Private components As System.ComponentModel.IContainer
    Private toolTip As ToolTip
    Private WithEvents imageList As System.Windows.Forms.ImageList
End Class
