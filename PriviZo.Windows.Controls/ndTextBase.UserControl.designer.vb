<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ndTextBase
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents m_ButtonMore As System.Windows.Forms.Button
    Friend WithEvents m_Button3 As System.Windows.Forms.Button
    Friend WithEvents m_Button2 As System.Windows.Forms.Button
    Friend WithEvents m_Button1 As System.Windows.Forms.Button
    Friend WithEvents m_TextBox As System.Windows.Forms.TextBox

    'Windows Form 設計工具所需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.m_TextBox = New System.Windows.Forms.TextBox
        Me.m_Button1 = New System.Windows.Forms.Button
        Me.m_Button2 = New System.Windows.Forms.Button
        Me.m_Button3 = New System.Windows.Forms.Button
        Me.m_ButtonMore = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'm_TextBox
        '
        Me.m_TextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.m_TextBox.Location = New System.Drawing.Point(3, 3)
        Me.m_TextBox.Name = "m_TextBox"
        '
        'm_Button1, m_Button2, m_Button3, m_ButtonMore
        '
        Me.m_Button1.Name = "m_Button1"
        Me.m_Button2.Name = "m_Button2"
        Me.m_Button3.Name = "m_Button3"
        Me.m_ButtonMore.Name = "m_ButtonMore"
        Me.m_ButtonMore.Text = "..."
        For Each btn As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.m_Button1, Me.m_Button2, Me.m_Button3, Me.m_ButtonMore}
            btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.TabStop = False
            btn.Visible = False
            Me.Controls.Add(btn)
        Next
        '
        'ndTextBase
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.m_TextBox)
        Me.Name = "ndTextBase"
        Me.Size = New System.Drawing.Size(120, 21)
        Me.ResumeLayout(False)
    End Sub

End Class
