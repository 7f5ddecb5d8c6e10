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

    'Windows Form 设计师所需的
    Private components As System.ComponentModel.IContainer

End Class
