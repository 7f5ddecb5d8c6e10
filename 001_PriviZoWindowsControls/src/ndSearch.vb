''' <summary>
''' Double-clicking the control in the designer creates a TextChangedByTimer handler.
''' </summary>
<System.ComponentModel.DefaultEvent("TextChangedByTimer")> _
Public Class ndSearch

    ''' <summary>
    ''' Cleared whenever SearchTipText writes the tip into the empty box.
    ''' </summary>
    Private m_blnOnChangeTipText As Boolean
    ''' <summary>
    ''' Milliseconds, set through TimerInterval.
    ''' </summary>
    Private m_TimerInterval As Double
    Private m_dblLastKeyTime As Double
    Public Event SearchTypeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) '搜索方式发生单击事件
    ''' <summary>
    ''' 键入文字已生成事件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Event TextChangedByTimer(ByVal sender As System.Object, ByVal e As System.EventArgs)
#Region " 微软代码编辑当中重写的事件"

    ''' <summary>
    ''' 当 Text 属性值更改时引发。
    ''' </summary>
    Public Shadows Event TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' 当控件有焦点并且按下键时发生。
    ''' </summary>
    Public Shadows Event KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' 当控件具有焦点并按下某个键时发生。
    ''' </summary>
    Public Shadows Event KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' 当控件有焦点并且释放键盘时发生。
    ''' </summary>
    Public Shadows Event KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

#End Region

    ''' <summary>
    ''' Only the inner text box is enabled or disabled; the control itself keeps its own Enabled
    ''' state.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return txtSearch.Enabled
        End Get
        Set(ByVal value As Boolean)
            txtSearch.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the base Text: through this type it can only be set, and the value goes to SearchText.
    ''' </summary>
    Public WriteOnly Property Text() As String
        Set(ByVal value As String)
            SearchText = value
        End Set
    End Property
    Private m_SearchTipText As String


    Private m_SearchMore As Boolean
    Public Property SearchMore() As Boolean
        Get
            Return m_SearchMore
        End Get
        Set(ByVal value As Boolean)
            m_SearchMore = value
        End Set
    End Property


    Public Property SearchText() As String

    Public Property SearchTipText() As String
        Get
            Return m_SearchTipText
        End Get
        Set(ByVal value As String)
            m_SearchTipText = value
            ' The tip is written into the box only when the box is empty; text already there is
            ' kept and the new tip is only stored.
            If txtSearch.Text = "" Then
                txtSearch.Text = m_SearchTipText
                m_blnOnChangeTipText = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' 设置定时器时间 单位为毫秒
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property TimerInterval() As Double
        Set(ByVal value As Double)
            m_TimerInterval = value
        End Set
    End Property

    Public Property Timer() As Boolean

    Private m_imgBackImage As Image

End Class
