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

End Class
