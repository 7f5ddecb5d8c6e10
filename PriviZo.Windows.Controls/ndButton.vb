Imports System.ComponentModel
Imports PriviZo.Windows.Drawing

''' <summary>
''' Skinned image button: the background image follows the mouse (leave, hover, down) and is
''' stretched by ndSplit; an icon and the text are drawn over it.
''' </summary>
<DefaultEvent("Click")> _
Public Class ndButton
    Inherits Control
    Implements ISupportInitialize

    ''' <summary>
    ''' Only SetState and OnEnabledChanged move between these states. Down is reached only through a
    ''' left-button press.
    ''' </summary>
    Private Enum MouseState
        Leave
        Hover
        Down
    End Enum

    ''' <summary>
    ''' OnPaint reads this to pick the background image. Changing it without Invalidate would leave
    ''' the old look on screen.
    ''' </summary>
    Dim m_State As MouseState = MouseState.Leave
    ''' <summary>
    ''' While this is True, between BeginInit and EndInit, ApplyAutoSize does nothing. EndInit then
    ''' applies the size once, after all designer properties are set.
    ''' </summary>
    Dim m_Initializing As Boolean = False
    ''' <summary>
    ''' ApplyToolTip creates this the first time a non-empty tip is set, and Dispose releases it.
    ''' </summary>
    Dim m_ToolTipControl As ToolTip = Nothing

    Sub New()
        ' UserPaint with double buffering means OnPaint draws the whole button. ResizeRedraw
        ' repaints it after a resize, so the nine-grid is recomputed for the new size.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or _
                    ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        ' A button that is not Selectable never takes focus when clicked. With StandardDoubleClick
        ' off, quick repeated clicks arrive as separate Click events.
        Me.SetStyle(ControlStyles.Selectable Or ControlStyles.StandardDoubleClick, False)
        ' Starts from the control's font. OnPaint falls back to Me.Font whenever ndTextFont is set
        ' to Nothing.
        m_TextFont = Me.Font
    End Sub

#Region "PriviZo 属性"

    Dim m_AutoSize As Boolean = False
    Dim m_IconHoldPlace As Boolean = False
    Dim m_imgIcon As Image = Nothing
    Dim m_IconImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
    Dim m_IconMore As Boolean = False
    Dim m_imgDown As Image = Nothing
    Dim m_imgHover As Image = Nothing
    Dim m_imgLeave As Image = Nothing
    Dim m_ShowToolTipOnButton As Boolean = False
    ''' <summary>
    ''' DrawSplitImage parses this on every paint. "0,0,0,0", or any malformed value, stretches the
    ''' whole image.
    ''' </summary>
    Dim m_Split As String = "0,0,0,0"
    Dim m_Text As String = ""
    Dim m_TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Dim m_TextColor As Color = Color.Black
    Dim m_TextFont As Font
    Dim m_ToolTip As String = ""
    Dim m_ToolTipColor As Color = Color.Gray
    ''' <summary>
    ''' Nothing means the tip text drawn on the button uses the text font.
    ''' </summary>
    Dim m_ToolTipFont As Font = Nothing

    <Category("PriviZo 属性"), Description("是否根据图片大小自动调整按钮大小")> _
    Public Property ndAutoSize() As Boolean
        Get
            Return m_AutoSize
        End Get
        Set(ByVal value As Boolean)
            m_AutoSize = value
            ' Turning this on resizes the button at once to the leave image, unless initialising
            ' or no leave image is set.
            ApplyAutoSize()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("没有小图标时是否保留小图标的位置")> _
    Public Property ndIconHoldPlace() As Boolean
        Get
            Return m_IconHoldPlace
        End Get
        Set(ByVal value As Boolean)
            m_IconHoldPlace = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("按钮上小图标的图片")> _
    Public Property ndIconImage() As Image
        Get
            Return m_imgIcon
        End Get
        Set(ByVal value As Image)
            m_imgIcon = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("按钮上小图标的对齐方式")> _
    Public Property ndIconImageAlign() As ContentAlignment
        Get
            Return m_IconImageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            m_IconImageAlign = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("是否在右侧显示<更多>箭头")> _
    Public Property ndIconMore() As Boolean
        Get
            Return m_IconMore
        End Get
        Set(ByVal value As Boolean)
            m_IconMore = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("鼠标按下时的背景图片")> _
    Public Property ndImageMouseDown() As Image
        Get
            Return m_imgDown
        End Get
        Set(ByVal value As Image)
            m_imgDown = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("鼠标经过时的背景图片")> _
    Public Property ndImageMouseHover() As Image
        Get
            Return m_imgHover
        End Get
        Set(ByVal value As Image)
            m_imgHover = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("鼠标离开（平常）时的背景图片")> _
    Public Property ndImageMouseLeave() As Image
        Get
            Return m_imgLeave
        End Get
        Set(ByVal value As Image)
            m_imgLeave = value
            ' Only the leave image drives the automatic size, so the hover and down images should
            ' have the same size to avoid stretching.
            ApplyAutoSize()
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("是否把提示文字显示在按钮上，而不是弹出提示")> _
    Public Property ndShowToolTipOnButton() As Boolean
        Get
            Return m_ShowToolTipOnButton
        End Get
        Set(ByVal value As Boolean)
            m_ShowToolTipOnButton = value
            ' When the tip is shown on the button, the popup tip is cleared, and the other way
            ' round.
            ApplyToolTip()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("背景图片的切割位置（左,上,右,下）")> _
    Public Property ndSplit() As String
        Get
            Return m_Split
        End Get
        Set(ByVal value As String)
            m_Split = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("按钮上显示的文字")> _
    Public Property ndText() As String
        Get
            Return m_Text
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as "", so the comparisons with "" in OnPaint hold.
            m_Text = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("文字的对齐方式")> _
    Public Property ndTextAlign() As ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            m_TextAlign = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("文字的颜色")> _
    Public Property ndTextColor() As Color
        Get
            Return m_TextColor
        End Get
        Set(ByVal value As Color)
            m_TextColor = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("文字的字体")> _
    Public Property ndTextFont() As Font
        Get
            Return m_TextFont
        End Get
        Set(ByVal value As Font)
            m_TextFont = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("提示文字")> _
    Public Property ndToolTip() As String
        Get
            Return m_ToolTip
        End Get
        Set(ByVal value As String)
            ' An empty tip does not create a ToolTip component. If one already exists, its popup
            ' text is cleared.
            m_ToolTip = If(value, "")
            ApplyToolTip()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("显示在按钮上的提示文字的颜色")> _
    Public Property ndToolTipColor() As Color
        Get
            Return m_ToolTipColor
        End Get
        Set(ByVal value As Color)
            m_ToolTipColor = value
            Me.Invalidate()
        End Set
    End Property

    <Category("PriviZo 属性"), Description("显示在按钮上的提示文字的字体")> _
    Public Property ndToolTipFont() As Font
        Get
            Return m_ToolTipFont
        End Get
        Set(ByVal value As Font)
            m_ToolTipFont = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Text is the button's ndText.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property Text() As String
        Get
            ' Text routes through ndText, so Nothing becomes "" and the button repaints. It is
            ' hidden from the designer, so only ndText is serialized.
            Return Me.ndText
        End Get
        Set(ByVal value As String)
            Me.ndText = value
        End Set
    End Property

#End Region

    Private Sub ApplyAutoSize()
        ' All three conditions must hold. Otherwise the current size is kept, including any size
        ' the designer set.
        If m_AutoSize AndAlso Not m_Initializing AndAlso m_imgLeave IsNot Nothing Then
            Me.Size = m_imgLeave.Size
        End If
    End Sub

    Private Sub ApplyToolTip()
        If m_ToolTipControl Is Nothing AndAlso m_ToolTip <> "" Then m_ToolTipControl = New ToolTip()
        If m_ToolTipControl IsNot Nothing Then
            ' An existing ToolTip is reused rather than recreated. Setting "" is how its popup is
            ' switched off.
            m_ToolTipControl.SetToolTip(Me, If(m_ShowToolTipOnButton, "", m_ToolTip))
        End If
        Me.Invalidate()
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        m_Initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        m_Initializing = False
        ' Applies any automatic sizing that was skipped while the designer was setting properties.
        ApplyAutoSize()
    End Sub

    Private Sub SetState(ByVal state As MouseState)
        ' Invalidates only on a real change, so repeated mouse messages in the same state do not
        ' cause repaints.
        If m_State <> state Then
            m_State = state
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        SetState(MouseState.Hover)
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        SetState(MouseState.Leave)
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Right or middle presses keep the current state and image.
        If e.Button = MouseButtons.Left Then SetState(MouseState.Down)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' e.Location is in client coordinates, so a release inside the button returns to Hover and
        ' a release outside it gives Leave.
        SetState(If(Me.ClientRectangle.Contains(e.Location), MouseState.Hover, MouseState.Leave))
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' The state is set directly and Invalidate is always called. Enabling the button again
        ' starts from the normal image, even if the state was Hover or Down when it was disabled.
        m_State = MouseState.Leave
        Me.Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim rect As Rectangle = Me.ClientRectangle
        Dim img As Image = m_imgLeave
        ' A disabled button always shows the leave image. If the chosen hover or down image is
        ' Nothing, DrawSplitImage draws no background.
        If Me.Enabled AndAlso m_State = MouseState.Hover Then img = m_imgHover
        If Me.Enabled AndAlso m_State = MouseState.Down Then img = m_imgDown
        DrawSplitImage(g, img, rect, m_Split)

        ' Leaves 4 px on the left and right for the icon and the text.
        rect.Inflate(-4, 0)
        ' The more arrow is right-aligned, and its width plus 2 px is taken off the content area
        ' so the text stops before it.
        If m_IconMore AndAlso My.Resources.icon_more IsNot Nothing Then
            Dim more As Image = My.Resources.icon_more
            g.DrawImage(more, AlignRect(rect, more.Size, ContentAlignment.MiddleRight))
            rect.Width -= more.Width + 2
        End If

        ' The icon sits at ndIconImageAlign; a left icon (or its held place) pushes the text right.
        Dim iconSize As Size = If(m_imgIcon Is Nothing, New Size(16, 16), m_imgIcon.Size)
        ' With no icon, iconSize is 16x16. That is the space reserved when ndIconHoldPlace is on.
        If m_imgIcon IsNot Nothing Then
            Dim iconRect As Rectangle = AlignRect(rect, iconSize, m_IconImageAlign)
            If Me.Enabled Then
                g.DrawImage(m_imgIcon, iconRect)
            Else
                ' A disabled button draws a greyed copy of the icon at the same aligned position.
                ControlPaint.DrawImageDisabled(g, m_imgIcon, iconRect.X, iconRect.Y, Color.Transparent)
            End If
        End If
        If (m_imgIcon IsNot Nothing OrElse m_IconHoldPlace) AndAlso _
           (m_IconImageAlign = ContentAlignment.TopLeft OrElse m_IconImageAlign = ContentAlignment.MiddleLeft OrElse m_IconImageAlign = ContentAlignment.BottomLeft) Then
            ' Example: rect starts at x 4 and has a 16 px MiddleLeft icon, so the text starts at 4
            ' + 16 + 3 = 23. Centre or right icons do not move the text.
            rect = Rectangle.FromLTRB(rect.Left + iconSize.Width + 3, rect.Top, rect.Right, rect.Bottom)
        End If

        ' A disabled button uses the system grey text colour, whatever ndTextColor is.
        Dim textColor As Color = If(Me.Enabled, m_TextColor, SystemColors.GrayText)
        Dim font As Font = If(m_TextFont, Me.Font)
        Using sf As StringFormat = AlignFormat(m_TextAlign), brush As New SolidBrush(textColor)
            ' In this branch the text half is drawn even when ndText is empty. The tip fills the
            ' lower half.
            If m_ShowToolTipOnButton AndAlso m_ToolTip <> "" Then
                ' Text on the upper half, the tip text below it.
                Dim half As Integer = rect.Height \ 2
                g.DrawString(m_Text, font, brush, New Rectangle(rect.X, rect.Y, rect.Width, half), sf)
                Using tipBrush As New SolidBrush(m_ToolTipColor)
                    ' The lower half takes rect.Height - half, so an odd height gives it the extra
                    ' pixel. Both halves use the ndTextAlign format.
                    g.DrawString(m_ToolTip, If(m_ToolTipFont, font), tipBrush, New Rectangle(rect.X, rect.Y + half, rect.Width, rect.Height - half), sf)
                End Using
            ElseIf m_Text <> "" Then
                g.DrawString(m_Text, font, brush, rect, sf)
            End If
        End Using
        ' The base OnPaint raises the Paint event after the button is drawn, so handlers draw on
        ' top of it.
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the ToolTip created by this button is disposed. Images and fonts passed in through
        ' properties are left to their owners.
        If disposing AndAlso m_ToolTipControl IsNot Nothing Then m_ToolTipControl.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
