Imports System.ComponentModel
Imports PriviZo.Windows.Drawing

''' <summary>
''' CheckBox drawn as an image switch: ndCheckedImage when checked, ndUnCheckImage otherwise,
''' stretched by ndSplit. The text is not drawn (a label beside it carries it).
''' </summary>
Public Class ndCheckBox
    Inherits CheckBox

    Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or _
                    ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
    End Sub

    Dim m_imgChecked As Image = My.Resources._ON
    Dim m_imgUnCheck As Image = My.Resources._OFF

    <Category("PriviZo 属性"), Description("选中时的图片")> _
    Public Property ndCheckedImage() As Image
        Get
            Return m_imgChecked
        End Get
        Set(ByVal value As Image)
            m_imgChecked = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("未选中时的图片")> _
    Public Property ndUnCheckImage() As Image
        Get
            Return m_imgUnCheck
        End Get
        Set(ByVal value As Image)
            m_imgUnCheck = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("图片的切割位置（左,上,右,下）")> _
    Public Property ndSplit() As String = "0,0,0,0"

    ''' <summary>
    ''' With AutoSize the switch takes the size of its image.
    ''' </summary>
    Public Overrides Function GetPreferredSize(ByVal proposedSize As Size) As Size
        Dim img As Image = If(Me.Checked, m_imgChecked, m_imgUnCheck)
        If img Is Nothing Then Return MyBase.GetPreferredSize(proposedSize)
        Return img.Size
    End Function

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        DrawSplitImage(pevent.Graphics, If(Me.Checked, m_imgChecked, m_imgUnCheck), Me.ClientRectangle, Me.ndSplit)
    End Sub

End Class
