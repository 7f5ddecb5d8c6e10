' A skinned tab button that paints itself entirely from images. Clicking checks it; Checked swaps
' the background between the checked and normal skins and raises CheckedChanged only when the
' value changes. Mouse overrides track hover and press and repaint. OnPaint picks the press, hover
' or background image, draws it split by the reserved margins through DrawSplitImage and writes
' the title over it. The transparent extended style and the empty OnPaintBackground keep the
' control from erasing its own background.
Imports System.Drawing.Drawing2D

Public Class ndTabSelector
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Raised only from the Checked setter, after the background image is swapped.
    ''' </summary>
    Public Event CheckedChanged As EventHandler


    Dim m_skinNormalImage As Image
    ''' <summary>
    ''' Hover and press flags set by the mouse overrides and read by OnPaint to choose the skin.
    ''' </summary>
    Dim isMouseInControl As Boolean
    Dim isMouseDown As Boolean
    Dim m_titleText As String
    Dim m_titleTextAlign As ContentAlignment
    Dim m_onCheckTitleColor As Color
    Dim m_onUnCheckTitleColor As Color
    Dim m_skinMouseHoverImage As Image
    Dim m_skinMouseDownImage As Image
    Dim m_skinCheckedImage As Image
    ''' <summary>
    ''' Left, top, right and bottom widths passed to DrawSplitImage; with no value set all four are
    ''' 0.
    ''' </summary>
    Dim skinImageReserveRect As Padding
    Dim isChecked As Boolean

    ''' <summary>
    ''' Win32 extended window style added in CreateParams.
    ''' </summary>
    Const WS_EX_TRANSPARENT As Integer = &H20


    Public WriteOnly Property TitleText() As String
        Set(ByVal value As String)
            m_titleText = value
        End Set
    End Property
    Public WriteOnly Property TitleTextAlign() As ContentAlignment
        Set(ByVal value As ContentAlignment)
            m_titleTextAlign = value
        End Set
    End Property
    Public WriteOnly Property OnCheckTitleColor() As Color
        Set(ByVal value As Color)
            m_onCheckTitleColor = value
        End Set
    End Property
    Public WriteOnly Property OnUnCheckTitleColor() As Color
        Set(ByVal value As Color)
            m_onUnCheckTitleColor = value
        End Set
    End Property
    ''' <summary>
    ''' Becomes the background only when Checked changes from True to False; assigning it leaves the
    ''' current background as it is.
    ''' </summary>
    Public WriteOnly Property SkinNormalImage() As Image
        Set(ByVal value As Image)
            m_skinNormalImage = value
        End Set
    End Property
    Public WriteOnly Property SkinMouseHoverImage() As Image
        Set(ByVal value As Image)
            m_skinMouseHoverImage = value
        End Set
    End Property
    Public WriteOnly Property SkinMouseDownImage() As Image
        Set(ByVal value As Image)
            m_skinMouseDownImage = value
        End Set
    End Property
    Public WriteOnly Property SkinCheckedImage() As Image
        Set(ByVal value As Image)
            m_skinCheckedImage = value
        End Set
    End Property

    Public Property Checked() As Boolean
        Get
            Return isChecked
        End Get
        Set(ByVal value As Boolean)
            ' Equal values return at once, so repeated assignments raise no event.
            If isChecked <> value Then
                isChecked = value
                If isChecked Then
                    Me.BackgroundImage = m_skinCheckedImage
                Else
                    Me.BackgroundImage = m_skinNormalImage
                End If
                ' Raised with the new value already stored and the background already swapped.
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
                Me.Invalidate()
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim Result = MyBase.CreateParams
            Result.ExStyle = Result.ExStyle Or WS_EX_TRANSPARENT
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Left empty so no background is erased; OnPaint draws everything.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
    End Sub

    Private Sub ndTabSelector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        ' A click only ever checks; unchecking has to come from code.
        Me.Checked = True
    End Sub

    ''' <summary>
    ''' The down image while pressed, the hover image while the mouse is over it, else the
    ''' background (checked or normal skin); stretched by the reserved margins, the title on top.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim img As Image = Me.BackgroundImage
        ' Press beats hover; a missing press image falls back to hover, and a missing hover image
        ' to the background.
        If isMouseDown AndAlso m_skinMouseDownImage IsNot Nothing Then
            img = m_skinMouseDownImage
        ElseIf isMouseInControl AndAlso m_skinMouseHoverImage IsNot Nothing Then
            img = m_skinMouseHoverImage
        End If
        Dim m As Padding = skinImageReserveRect
        ' Margins are passed as text, so Padding(4, 3, 4, 3) becomes "4,3,4,3".
        Global.PriviZo.Windows.Drawing.DrawSplitImage(e.Graphics, img, Me.ClientRectangle, String.Format("{0},{1},{2},{3}", m.Left, m.Top, m.Right, m.Bottom))
        Dim c As Color = If(isChecked, m_onCheckTitleColor, m_onUnCheckTitleColor)
        ' An unset title colour is Color.Empty, so ForeColor is used instead.
        If c.IsEmpty Then c = Me.ForeColor
        Using b As New SolidBrush(c), sf As StringFormat = Global.PriviZo.Windows.Drawing.AlignFormat(m_titleTextAlign)
            e.Graphics.DrawString(m_titleText, Me.Font, b, Me.ClientRectangle, sf)
        End Using
        ' Base painting runs last, so Paint event handlers draw over the skin and title.
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        ' Each mouse override updates its flag and queues a repaint before the base raises the
        ' event.
        isMouseInControl = True
        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        isMouseInControl = False
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        isMouseDown = True
        Me.Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        isMouseDown = False
        Me.Invalidate()
        MyBase.OnMouseUp(e)
    End Sub
End Class
