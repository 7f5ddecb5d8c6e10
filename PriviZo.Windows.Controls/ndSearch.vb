''' <summary>
''' A search box with a grey tip text, a clear button and a search-type icon. m_blnUserText
''' separates the user's text from the tip: while it is False the box holds the tip, SearchText
''' reads as empty and text writes raise nothing. Focus changes and the SearchText setter switch the
''' flag. Each user change raises TextChanged at once and TextChangedByTimer either at once or, with
''' Timer on, after typing pauses, using Timer1 and the time of the last change. Key events of the
''' inner box are re-raised with the control as sender.
''' </summary>
<System.ComponentModel.DefaultEvent("TextChangedByTimer")> _
Public Class ndSearch

    ''' <summary>
    ''' True when the box holds user text; False while it shows the tip. Every text write made while
    ''' it is False raises no events.
    ''' </summary>
    Private m_blnUserText As Boolean
    Private m_TimerInterval As Double
    ''' <summary>
    ''' Environment.TickCount of the latest user change, compared on each Timer1 tick.
    ''' </summary>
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
    ''' Enables or disables only the inner text box.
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
    ''' Goes through SearchText, so an empty value brings back the tip.
    ''' </summary>
    Public WriteOnly Property Text() As String
        Set(ByVal value As String)
            SearchText = value
        End Set
    End Property
    Private m_SearchTipText As String


    Private m_SearchMore As Boolean
    ''' <summary>
    ''' Shows the search-type icon with the more mark (SearchIcon2).
    ''' </summary>
    Public Property SearchMore() As Boolean
        Get
            Return m_SearchMore
        End Get
        Set(ByVal value As Boolean)
            m_SearchMore = value
            IconButton.Image = If(value, My.Resources.SearchIcon2, My.Resources.SearchIcon1)
        End Set
    End Property


    ''' <summary>
    ''' What the user typed; "" while the tip shows.
    ''' </summary>
    Public Property SearchText() As String
        Get
            ' The flag, not the text, decides, so the tip text is never returned.
            Return If(m_blnUserText, txtSearch.Text, "")
        End Get
        Set(ByVal value As String)
            If value = "" Then
                ' Cleared before the text so that emptying the box raises neither TextChanged nor
                ' TextChangedByTimer.
                m_blnUserText = False
                txtSearch.Text = ""
                ' Hidden here because the TextChanged handler that normally updates it is skipped.
                btn_clear.Visible = False
                ShowTip()
            Else
                ' Set before the text so the change is handled as user input and raises the
                ' events.
                m_blnUserText = True
                txtSearch.ForeColor = Color.Black
                txtSearch.Text = value
            End If
        End Set
    End Property

    Public Property SearchTipText() As String
        Get
            Return m_SearchTipText
        End Get
        Set(ByVal value As String)
            m_SearchTipText = value
            ' Only an empty box takes the new tip at once; otherwise it appears the next time the
            ' box is empty and unfocused.
            If txtSearch.Text = "" Then
                txtSearch.Text = m_SearchTipText
                m_blnUserText = False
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

    ''' <summary>
    ''' With Timer, TextChangedByTimer comes once typing has paused for TimerInterval; without,
    ''' at every change.
    ''' </summary>
    Public Property Timer() As Boolean

    Private m_imgBackImage As Image

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Writes the tip in grey into the box while it is empty and has no focus.
    ''' </summary>
    Private Sub ShowTip()
        ' A focused box stays empty so the tip never appears under the caret.
        If txtSearch.Text <> "" OrElse txtSearch.Focused Then Exit Sub
        txtSearch.ForeColor = Color.Gray
        txtSearch.Text = m_SearchTipText
    End Sub

    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        ' User text survives focus; only the tip is cleared.
        If m_blnUserText Then Exit Sub
        ' Cleared while the flag is still False, so removing the tip raises no events.
        txtSearch.Text = ""
        txtSearch.ForeColor = Color.Black
        m_blnUserText = True
    End Sub

    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.LostFocus
        ' Non-empty text stays as user text after focus leaves.
        If txtSearch.Text <> "" Then Exit Sub
        m_blnUserText = False
        ShowTip()
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        If Not m_blnUserText Then Exit Sub
        ' The clear button shows only while there is user text to clear.
        btn_clear.Visible = txtSearch.Text <> ""
        RaiseEvent TextChanged(Me, e)
        If Me.Timer Then
            ' Each change restarts the wait: Timer1 keeps ticking but raises nothing until
            ' TimerInterval has passed since the latest change.
            m_dblLastKeyTime = Environment.TickCount
            Timer1.Start()
        Else
            RaiseEvent TextChangedByTimer(Me, e)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Example: TimerInterval 500 and the last change at tick 10000; a tick at 10300 waits (300
        ' < 500), one at 10600 stops the timer and raises the event. With TimerInterval never set
        ' it is 0, so the first tick raises it.
        If Environment.TickCount - m_dblLastKeyTime < m_TimerInterval Then Exit Sub
        Timer1.Stop()
        RaiseEvent TextChangedByTimer(Me, EventArgs.Empty)
    End Sub

    Private Sub btn_clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_clear.Click
        ' The flag is still True, so this raises TextChanged, hides the button and reports the
        ' empty search; focusing afterwards keeps the tip away.
        txtSearch.Text = ""
        txtSearch.Focus()
    End Sub

    Private Sub IconButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconButton.Click
        RaiseEvent SearchTypeClick(Me, e)
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        ' KeyPress is re-raised with KeyEventArgs, built by casting the typed character's code to
        ' a Keys value.
        RaiseEvent KeyPress(Me, New KeyEventArgs(CType(AscW(e.KeyChar), Keys)))
    End Sub

    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
        RaiseEvent KeyUp(Me, e)
    End Sub

End Class
