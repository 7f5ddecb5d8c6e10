' Paints a Label entirely by itself: an optional icon placed by ndIconImageAlign, the text in the
' space left beside it, an optional faint shadow, and grey text when disabled. When ndAutoSize is
' on, text and font changes resize the label to fit its text plus icon. The inherited AutoSize is
' kept False so that sizing stays with ApplyAutoSize. Every resize repaints.
#Const Alpha = 35
Imports System.ComponentModel
Imports PriviZo.Windows.Drawing

Public Class ndLabel
    Inherits Label

    Sub New()
        ' Because the Opaque style below stops the system from erasing the background, OnPaint has
        ' to paint the background itself, and double buffering keeps that extra pass from
        ' flickering.
        Me.DoubleBuffered = True    '使用双缓冲区绘图，避免闪烁现象
        '使用自己的方法绘图
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Opaque Or ControlStyles.UserPaint, True)
    End Sub

#Region "PriviZo 属性"

    Public ndTag As Object = Nothing
    Dim m_imgIcon As Image = Nothing
    Dim m_IconImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
    Dim m_AutoSize As Boolean = True
    Dim m_HideImage As Boolean = False
    Dim m_Shadow As Boolean = False

    <Browsable(True), Description("是否根据图片大小自动调整按钮大小"), Category("PriviZo 属性")> _
    Public Overloads Property ndAutoSize() As Boolean
        Get
            Return m_AutoSize
        End Get
        Set(ByVal value As Boolean)
            ' Setting this neither resizes nor repaints the label; the new value is used at the
            ' next text or font change.
            m_AutoSize = value
        End Set
    End Property

    <Category("PriviZo 属性"), Description("按钮上小图标的图片")> _
    Public Property ndIconImage() As Image
        Get
            Return m_imgIcon
        End Get
        Set(ByVal value As Image)
            m_imgIcon = value
        End Set
    End Property

    <Category("PriviZo 属性"), Description("按钮上小图标的对齐方式")> _
    Public Property ndIconImageAlign() As ContentAlignment
        Get
            Return m_IconImageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            m_IconImageAlign = value
        End Set
    End Property

    <Category("PriviZo 属性"), Description("是否隐藏小图标")> _
    Public Property ndHideImage() As Boolean
        Get
            Return m_HideImage
        End Get
        Set(ByVal value As Boolean)
            m_HideImage = value
        End Set
    End Property

    <Browsable(True), Category("PriviZo 属性"), Description("是否显示文字阴影")> _
    Public Overloads Property ndShadow() As Boolean
        Get
            Return m_Shadow
        End Get
        Set(ByVal value As Boolean)
            m_Shadow = value
        End Set
    End Property
#End Region


    Private Sub ndLabel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Background (the parent's, when BackColor is transparent), then the icon at
    ''' ndIconImageAlign, then the text with an optional shadow; grey when disabled.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' This is called directly because the Opaque style stops the normal background pass.
        MyBase.OnPaintBackground(e)
        Dim rect As Rectangle = Me.ClientRectangle
        If m_imgIcon IsNot Nothing AndAlso Not m_HideImage Then
            Dim iconRect As Rectangle = AlignRect(rect, m_imgIcon.Size, m_IconImageAlign)
            e.Graphics.DrawImage(m_imgIcon, iconRect)
            ' Only the left and right alignments shrink the text area; the centre alignments leave
            ' the text over the whole client area. For example, if iconRect.Right is 16,
            ' left-aligned text starts at x 18, after a two-pixel gap.
            Select Case m_IconImageAlign
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    rect = Rectangle.FromLTRB(iconRect.Right + 2, rect.Top, rect.Right, rect.Bottom)
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    rect = Rectangle.FromLTRB(rect.Left, rect.Top, iconRect.Left - 2, rect.Bottom)
            End Select
        End If
        Using sf As StringFormat = AlignFormat(Me.TextAlign)
            If m_Shadow Then
                ' Alpha 35 out of 255 gives a faint black copy, one pixel right and down. It is
                ' drawn first so the real text lands on top.
                Using shadow As New SolidBrush(Color.FromArgb(35, Color.Black))
                    e.Graphics.DrawString(Me.Text, Me.Font, shadow, New Rectangle(rect.X + 1, rect.Y + 1, rect.Width, rect.Height), sf)
                End Using
            End If
            Using brush As New SolidBrush(If(Me.Enabled, Me.ForeColor, SystemColors.GrayText))
                e.Graphics.DrawString(Me.Text, Me.Font, brush, rect, sf)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' With ndAutoSize the label takes the size of its text and icon.
    ''' </summary>
    Private Sub ApplyAutoSize()
        If Not m_AutoSize Then Return
        Dim size As Size = TextRenderer.MeasureText(Me.Text, Me.Font)
        If m_imgIcon IsNot Nothing AndAlso Not m_HideImage Then
            ' The widths add together with the same 2-pixel gap that OnPaint uses, and the height
            ' is the larger of the two. For example, text 40x15 with a 16x16 icon gives 58x16.
            size = New Size(size.Width + m_imgIcon.Width + 2, Math.Max(size.Height, m_imgIcon.Height))
        End If
        ' If this changes the size, Resize fires and its handler repaints.
        Me.Size = size
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ApplyAutoSize()
        Me.Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        ApplyAutoSize()
        MyBase.OnFontChanged(e)
    End Sub

    '这个函数会修改topmame的 AutoSize 属性，不知道这能否被禁止。先直接独立写一个。
    Protected Overrides Sub OnAutoSizeChanged(ByVal e As System.EventArgs)
        ' Forces the inherited AutoSize off whenever it changes, so Label's own sizing never
        ' competes with ApplyAutoSize. The nested change finds the value already False and stops
        ' there.
        AutoSize = False
    End Sub

End Class
