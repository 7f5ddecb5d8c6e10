''' <summary>
''' Tab strip owned by a single TabPanel. It keeps no page list of its own and reads the owner's
''' Pages for everything it shows.
''' </summary>
Friend Class TabBar
    Inherits Panel

    Sub New(ByVal dockTab As TabPanel)
        ' The bar paints itself double-buffered and repaints fully on resize, so tab layout must
        ' be recomputable from state at any paint.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.ResizeRedraw, True)
        ' Pages reads through m_TabPanel, so this comes first. A Nothing dockTab makes every later
        ' Pages access throw.
        m_TabPanel = dockTab
        Me.InitializeComponent()
        Me.InitControls()
        ' Both fonts are created per bar and held for its lifetime.
        m_FontActive = New Font("Arial", 9, FontStyle.Bold)
        m_FontNormal = New Font("Arial", 9, FontStyle.Regular)
        Me.toolTip.SetToolTip(m_pbRight, "右移")
        Me.toolTip.SetToolTip(m_pbLeft, "左移")
        Me.toolTip.SetToolTip(m_pbClose, "关闭")
    End Sub

    ''' <summary>
    ''' Always the owner's collection. It is Nothing while the owning TabPanel is still inside its
    ''' constructor.
    ''' </summary>
    Private ReadOnly Property Pages() As TabPanelPageCollection
        Get
            Return m_TabPanel.Pages
        End Get
    End Property

#Region "属性和事件"

    Private m_TabPanel As TabPanel = Nothing

#Region "字体和颜色"

    Private m_FontNormal As Font = Nothing
    Private m_FontActive As Font = Nothing

#End Region

    Private ColorBar As Color = Color.FromArgb(63, 82, 111)
    Private ColorPage As Color = Color.FromArgb(120, 135, 157)
    Private ColorPageActive As Color = Color.FromArgb(255, 255, 255)
    Private ColorPageText As Color = Color.FromArgb(255, 255, 255)
    Private ColorPageBorder As Color = Color.FromArgb(154, 166, 183)
    Private ColorPageTextActive As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' Same default as TabPanel's own field, so both report 260 until set.
    ''' </summary>
    Private m_MaxPageWidth As Integer = 260
    Private ReadOnly WidthClose As Integer = 18
    Private ReadOnly WidthButtonsAll As Integer = 54
    Private m_pbClose As PBCloseTab = Nothing
    Private m_pbLeft As PBLeftTab = Nothing
    Private m_pbRight As PBRightTab = Nothing
    Private m_nOffsetTab As Integer = 0
    Private m_nMouseInPage As Integer = -1

    Private m_MoveRightClicked As EventHandler
    Private m_MoveLeftClicked As EventHandler
    Private m_CloseClicked As EventHandler

#End Region

#Region "属性"

    Public Property MaxPageWidth() As Integer
        Get
            Return m_MaxPageWidth
        End Get
        Set(ByVal Value As Integer)
            ' The floor is the left and right button widths plus 2. With the 16 px buttons a value
            ' of 10 becomes 16 + 16 + 2 = 34. Both buttons must exist before this setter runs.
            If Value < m_pbLeft.Width + m_pbRight.Width + 2 Then
                m_MaxPageWidth = m_pbLeft.Width + m_pbRight.Width + 2
            Else
                m_MaxPageWidth = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' No separate flag is kept; the close button's Visible is the only state.
    ''' </summary>
    Public Property ShowCloseButton() As Boolean
        Get
            Return m_pbClose.Visible
        End Get
        Set(ByVal Value As Boolean)
            m_pbClose.Visible = Value
        End Set
    End Property

#End Region

#Region "事件"

    Public Event MoveRightClicked As EventHandler
    Public Event MoveLeftClicked As EventHandler
    Public Event CloseClicked As EventHandler

#End Region

#Region "按钮类"

    ''' <summary>
    ''' Base for the bar buttons: a 16 x 16 picture box with a hand cursor.
    ''' </summary>
    Public Class PBButton
        Inherits PictureBox
        Sub New()
            Me.Size = New Size(16, 16)
            Me.Cursor = Cursors.Hand
        End Sub
    End Class

    Public Class PBCloseTab
        Inherits PBButton
    End Class

    Public Class PBLeftTab
        Inherits PBButton

        Sub New()
        End Sub

        Private m_EnableImage As System.Drawing.Image = Nothing
        Property EnableImage() As System.Drawing.Image
            Get
                Return m_EnableImage
            End Get
            Set(ByVal Value As System.Drawing.Image)
            End Set
        End Property

        Private m_DisableImage As System.Drawing.Image = Nothing
        WriteOnly Property DisableImage() As System.Drawing.Image
            Set(ByVal Value As System.Drawing.Image)
                m_DisableImage = Value
            End Set
        End Property
    End Class

    Public Class PBRightTab
        Inherits PBButton

        Sub New()
        End Sub

        Private m_EnableImage As System.Drawing.Image = Nothing
        Property EnableImage() As System.Drawing.Image
            Get
                Return m_EnableImage
            End Get
            Set(ByVal Value As System.Drawing.Image)
            End Set
        End Property

        Private m_DisableImage As System.Drawing.Image = Nothing
        WriteOnly Property DisableImage() As System.Drawing.Image
            Set(ByVal Value As System.Drawing.Image)
                m_DisableImage = Value
            End Set
        End Property
    End Class

#End Region

End Class
