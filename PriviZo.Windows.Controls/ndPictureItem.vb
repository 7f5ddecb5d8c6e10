' A selectable picture tile built from an inner picture box and check box, with a margin painted
' to show its state. Clicks on the picture or on the tile itself raise PictureClick and then, when
' ClickToCheck allows, flip the check box. The check box's own CheckedChanged repaints the tile
' and is re-raised with the tile as sender. Mouse enter and leave set IsOnFocus, which repaints,
' and OnPaint reads Checked and IsOnFocus to choose the margin colour.
Option Explicit On

Public Class ndPictureItem

    ''' <summary>
    ''' Written only through IsOnFocus, so each change queues a repaint.
    ''' </summary>
    Private m_isOnFocus As Boolean = False
    Private mouserEnterColor As Color = Color.Orange
    ''' <summary>
    ''' Default margin colour while checked; SelectedColor replaces it, and the new colour shows on
    ''' the next repaint.
    ''' </summary>
    Private selectColor As Color = Color.FromArgb(71, 86, 122)
    Private m_showBorderLine As Boolean = False
    ''' <summary>
    ''' When False, clicks still raise PictureClick but leave Checked unchanged.
    ''' </summary>
    Private m_Click2Check As Boolean = True

    ''' <summary>
    ''' Raised with the tile as sender whenever the inner check box changes, whether from a click or
    ''' from the Checked setter.
    ''' </summary>
    Public Event CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event PictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Shadows the control's own DoubleClick; raised only for double clicks on the picture, with
    ''' the tile as sender.
    ''' </summary>
    Public Shadows Event DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Sub New()
        InitializeComponent()
        ' Routes clicks on the margin around the picture through the same handler, so they also
        ' raise PictureClick and toggle the check.
        AddHandler Me.Click, AddressOf picImage_Click
    End Sub

    Public Property PicBorderStyle() As BorderStyle
        Get
            Return picImage.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            picImage.BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Draws a line round the tile.
    ''' </summary>
    Public Property BorderLine() As Boolean
        Get
            Return m_showBorderLine
        End Get
        Set(ByVal value As Boolean)
            m_showBorderLine = value
            Me.Invalidate()
        End Set
    End Property

    Public Property SizeMode() As PictureBoxSizeMode
        Get
            Return picImage.SizeMode
        End Get
        Set(ByVal value As PictureBoxSizeMode)
            picImage.SizeMode = value
        End Set
    End Property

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

    ''' <summary>
    ''' True while the mouse is over the tile; the tile is then framed in MouseEnterColor.
    ''' </summary>
    Public Property IsOnFocus() As Boolean
        Get
            Return m_isOnFocus
        End Get
        Set(ByVal value As Boolean)
            m_isOnFocus = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Stored in the inner check box, so its CheckedChanged handler, not this setter, drives the
    ''' repaint and the event.
    ''' </summary>
    Public Property Checked() As Boolean
        Get
            Return chkImage.Checked
        End Get
        Set(ByVal value As Boolean)
            chkImage.Checked = value
        End Set
    End Property

    Public Property PictureImage() As Image
        Get
            Return picImage.Image
        End Get
        Set(ByVal value As Image)
            picImage.Image = value
        End Set
    End Property

    ''' <summary>
    ''' The same picture as PictureImage.
    ''' </summary>
    Public Property Image() As Image
        Get
            Return PictureImage
        End Get
        Set(ByVal value As Image)
            PictureImage = value
        End Set
    End Property

    Public WriteOnly Property ClickToCheck() As Boolean
        Set(ByVal value As Boolean)
            m_Click2Check = value
        End Set
    End Property

    Private Sub ndPictureItem_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The margin fill and border depend on the client size, so a resize must repaint.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' A click checks or unchecks the tile unless ClickToCheck is False.
    ''' </summary>
    Private Sub picImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picImage.Click
        ' Raised before the toggle, so PictureClick handlers still see the old Checked value.
        RaiseEvent PictureClick(Me, e)
        If m_Click2Check Then chkImage.Checked = Not chkImage.Checked
    End Sub

    Private Sub picImage_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    Private Sub chkImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImage.CheckedChanged
        ' Queue a repaint because the margin colour depends on Checked.
        Me.Invalidate()
        RaiseEvent CheckedChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Handles both the picture and the tile, so the highlight appears whether the pointer enters
    ''' the margin or the picture.
    ''' </summary>
    Private Sub picImage_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picImage.MouseEnter, Me.MouseEnter
        IsOnFocus = True
    End Sub

    Private Sub picImage_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picImage.MouseLeave, Me.MouseLeave
        IsOnFocus = False
    End Sub

    ''' <summary>
    ''' The margin round the picture shows SelectedColor when checked, else MouseEnterColor while
    ''' the mouse is over it.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If Me.Checked OrElse m_isOnFocus Then
            ' Checked wins over hover: a checked tile under the mouse still shows SelectedColor.
            Using b As New SolidBrush(If(Me.Checked, selectColor, mouserEnterColor))
                ' Fills the whole client area; only the strip the inner picture box leaves
                ' uncovered stays visible.
                e.Graphics.FillRectangle(b, Me.ClientRectangle)
            End Using
        End If
        ' Width - 1 and Height - 1 keep the one-pixel pen inside the control; for a 100 by 80 tile
        ' the frame runs from 0,0 to 99,79.
        If m_showBorderLine Then e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Me.Width - 1, Me.Height - 1)
    End Sub

End Class
