Option Explicit On

Public Class ndPictureItem

    Private m_isOnFocus As Boolean = False
    ''' <summary>
    ''' Defaults until MouseEnterColor and SelectedColor are set; those setters are write-only,
    ''' so the values cannot be read back.
    ''' </summary>
    Private mouserEnterColor As Color = Color.Orange
    Private selectColor As Color = Color.FromArgb(71, 86, 122)
    Private m_showBorderLine As Boolean = False
    Private m_Click2Check As Boolean = True

    Public Event CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event PictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Shadows hides the base DoubleClick event, so handlers attached through a Control or
    ''' UserControl reference bind to the base event, not this one.
    ''' </summary>
    Public Shadows Event DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Sub New()
        InitializeComponent()
        ' Clicks on the tile's own surface, not only on the picture, reach picImage_Click.
        AddHandler Me.Click, AddressOf picImage_Click
    End Sub

    Public Property PicBorderStyle() As BorderStyle

    Public Property BorderLine() As Boolean

    Public Property SizeMode() As PictureBoxSizeMode

    Public WriteOnly Property MouseEnterColor() As Color
        Set(ByVal value As Color)
            mouserEnterColor = value
        End Set
    End Property

    Public WriteOnly Property SelectedColor() As Color
        Set(ByVal value As Color)
            selectColor = value
        End Set
    End Property

    Public Property IsOnFocus() As Boolean

    Public Property Checked() As Boolean

    Public Property PictureImage() As Image

    Public Property Image() As Image

    Public WriteOnly Property ClickToCheck() As Boolean
        Set(ByVal value As Boolean)
            m_Click2Check = value
        End Set
    End Property

    Private Sub MainForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Invalidate()
    End Sub

End Class
