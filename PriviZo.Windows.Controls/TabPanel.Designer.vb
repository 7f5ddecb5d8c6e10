Partial Public Class TabPanel

    Private Sub InitializeComponent()
        Me.BackColor = Color.White
    End Sub

End Class
