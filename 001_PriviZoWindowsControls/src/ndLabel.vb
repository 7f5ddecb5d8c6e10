#Const Alpha = 35
Imports System.ComponentModel

Public Class ndLabel
    Inherits Label

    ''' <summary>
    ''' With Opaque and UserPaint set, the background is not painted for us, so drawing must cover
    ''' the whole client area.
    ''' </summary>
    Sub New()
        Me.DoubleBuffered = True    '使用双缓冲区绘图，避免闪烁现象
        '使用自己的方法绘图
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Opaque Or ControlStyles.UserPaint, True)
    End Sub

#Region "PriviZo 属性"

    Public ndTag As Object = Nothing
    Dim m_imgIcon As Image = Nothing
    Dim m_IconImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
    ''' <summary>
    ''' ndAutoSize is stored here, separate from Label.AutoSize, which is kept False below.
    ''' </summary>
    Dim m_AutoSize As Boolean = True
    Dim m_HideImage As Boolean = False
    Dim m_Shadow As Boolean = False

    <Browsable(True), Description("是否根据图片大小自动调整按钮大小"), Category("PriviZo 属性")> _
    Public Overloads Property ndAutoSize() As Boolean
        Get
            Return m_AutoSize
        End Get
        Set(ByVal value As Boolean)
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


    ''' <summary>
    ''' Repaints the whole surface after a resize, since the drawn layout depends on the size.
    ''' </summary>
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub

    '这个函数会修改topmame的 AutoSize 属性，不知道这能否被禁止。先直接独立写一个。
    Protected Overrides Sub OnAutoSizeChanged(ByVal e As System.EventArgs)
        ' AutoSize is forced back to False whenever it changes; the base method is not called, so
        ' AutoSizeChanged is never raised.
        AutoSize = False
    End Sub

End Class
