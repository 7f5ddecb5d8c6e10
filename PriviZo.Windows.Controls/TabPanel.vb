''' <summary>
''' Hosts a set of pages, each wrapping an object that is shown in a panel under a tab bar, with one
''' page shown at a time. Pages enter and leave only through the TabPanelPageCollection, which
''' updates its list first and then calls AttachPage or DetachPage. Those methods adjust the host
''' controls and the selected index. SelectedIndex is the single place that shows and hides page
''' objects, lays out the TabBar again and raises SelectedPageChanged. The bar reads Pages and
''' SelectedIndex back from this panel when it draws.
''' </summary>
Public Class TabPanel
    Inherits Panel

#Region "属性和变量"

#Region "子窗体相关属性和事件"

    Private m_TabBar As PriviZo.Windows.Controls.TabBar = Nothing
    Private m_Pages As TabPanelPageCollection = Nothing

    Private m_nIndexSelected As Integer = -1

    Private m_HostPanel As HostPanel = Nothing

#End Region
#End Region

#Region "构造函数"

    Sub New()
        InitializeComponent()

        m_TabBar = New PriviZo.Windows.Controls.TabBar(Me)
        m_TabBar.Dock = DockStyle.Top
        Me.Controls.Add(m_TabBar)

        m_HostPanel = New HostPanel
        Me.Controls.Add(m_HostPanel)

        ' The bar docks to the top, and the host panel fills the rest by position, size and
        ' anchoring on all four sides, so it follows later resizes.
        m_HostPanel.Location = New Point(0, m_TabBar.Height)
        m_HostPanel.Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height - m_TabBar.Height)
        m_HostPanel.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        m_Pages = New TabPanelPageCollection(Me)
    End Sub

#End Region

#Region "属性"
    Private m_blnShowClose As Boolean = True
    ''' <summary>
    ''' Stored on the bar.
    ''' </summary>
    Public Property ShowCloseButton() As Boolean
        Get
            Return m_TabBar.ShowCloseButton
        End Get
        Set(ByVal Value As Boolean)
            m_TabBar.ShowCloseButton = Value
        End Set
    End Property

    Public ReadOnly Property Pages() As TabPanelPageCollection
        Get
            Return m_Pages
        End Get
    End Property

    Private m_MaxPageWidth As Integer = 260
    Public Property MaxPageWidth() As Integer
        Get
            Return m_TabBar.MaxPageWidth
        End Get
        Set(ByVal Value As Integer)
            m_TabBar.MaxPageWidth = Value
        End Set
    End Property

    Public Property SelectedPage() As TabPanelPage
        Get
            ' Any negative index, including the value DetachPage sets briefly, means no page.
            If m_nIndexSelected < 0 Then Return Nothing
            Return m_Pages(m_nIndexSelected)
        End Get
        Set(ByVal value As TabPanelPage)
            ' A page not in the collection gives an IndexOf of -1, which hides every page and
            ' selects none.
            SelectedIndex = m_Pages.IndexOf(value)
        End Set
    End Property

    ''' <summary>
    ''' -1 when there is no page. Shows the selected page's object and hides the others.
    ''' </summary>
    Public Property SelectedIndex As Integer
        Get
            Return m_nIndexSelected
        End Get
        Set(ByVal value As Integer)
            ' Compared before storing, so the event fires only on a real change, while visibility
            ' and layout are refreshed every time. There is no range check: an index outside the
            ' list, such as -1, leaves every page hidden.
            Dim changed As Boolean = value <> m_nIndexSelected
            m_nIndexSelected = value
            For i As Integer = 0 To m_Pages.Count - 1
                m_Pages(i).Selected = (i = value)
                m_Pages(i).Visible = (i = value)
            Next
            m_TabBar.CaculateTabSize()
            If changed Then RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Class HostPanel
        Inherits Panel

        Sub New()
            MyBase.New()
            Me.BackColor = Color.White
        End Sub

    End Class

#End Region
#Region "事件"

    Private m_SelectedPageChanged As EventHandler

    Public Event SelectedPageChanged As EventHandler
#End Region

#Region "私有方法"

    Private Sub TitleChanged(ByVal sender As Object, ByVal e As EventArgs)
        m_TabBar.CaculateTabSize()
    End Sub

    ''' <summary>
    ''' Called by the collection once the page is in it at index: a form loses its frame and
    ''' fills the host panel; the new page is selected.
    ''' </summary>
    Friend Sub AttachPage(ByVal page As TabPanelPage, ByVal index As Integer)
        page.TabPanel = Me
        Dim ctrl As Control = TryCast(page.PageForm, Control)
        If ctrl IsNot Nothing Then
            If TypeOf ctrl Is Form Then
                ' A Form must stop being top-level before another control can hold it; without its
                ' border it looks like part of the panel.
                CType(ctrl, Form).TopLevel = False
                CType(ctrl, Form).FormBorderStyle = FormBorderStyle.None
            End If
            ' Kept hidden until SelectedIndex shows it.
            ctrl.Visible = False
            ctrl.Dock = DockStyle.Fill
            m_HostPanel.Controls.Add(ctrl)
        End If
        AddHandler page.TitleChanged, AddressOf TitleChanged
        ' Shifts the stored selection when inserting at or before it, so it still names the same
        ' page. The old index then always differs from index, so every attach raises
        ' SelectedPageChanged. Example: with page 2 selected, inserting at 1 stores 3 and then
        ' selects 1.
        If index <= m_nIndexSelected Then m_nIndexSelected += 1
        SelectedIndex = index
    End Sub

    ''' <summary>
    ''' Called by the collection once the page at index has left it. Removing the selected page
    ''' selects the one that takes its place (or the new last one).
    ''' </summary>
    Friend Sub DetachPage(ByVal page As TabPanelPage, ByVal index As Integer)
        RemoveHandler page.TitleChanged, AddressOf TitleChanged
        Dim ctrl As Control = TryCast(page.PageForm, Control)
        If ctrl IsNot Nothing Then m_HostPanel.Controls.Remove(ctrl)
        page.TabPanel = Nothing
        page.Selected = False
        ' Removing a page before the selected one shifts the index down with no event; removing
        ' one after it only needs a new layout.
        If index < m_nIndexSelected Then
            m_nIndexSelected -= 1
            m_TabBar.CaculateTabSize()
        ElseIf index = m_nIndexSelected Then
            ' -2 never equals the new index, so the event always fires. Example: with A, B and C
            ' and B selected, removing B leaves Count 2 and selects Math.Min(1, 1), which is now
            ' C. Removing the only page selects -1.
            m_nIndexSelected = -2
            SelectedIndex = Math.Min(index, m_Pages.Count - 1)
        Else
            m_TabBar.CaculateTabSize()
        End If
    End Sub

#End Region
End Class
