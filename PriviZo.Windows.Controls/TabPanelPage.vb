''' <summary>
''' Wraps one object shown in a TabPanel together with its tab title. Changing Text raises
''' TitleChanged, which the panel handles by laying the tab bar out again. Visible shows or hides
''' the object only when it is a Control. The Friend members are written by the tab bar and the
''' panel during layout, selection and attach.
''' </summary>
Public Class TabPanelPage

    Public Sub New(ByVal PageForm As Object, ByVal text As String)
        If PageForm Is Nothing Then
            ' Only this constructor rejects a missing object; the other one accepts Nothing and
            ' leaves the title empty.
            Throw New ArgumentNullException("Control")
        End If
        m_objCtrl = PageForm
        m_strTitle = text
    End Sub

    Sub New(ByVal PageForm As Object)
        m_objCtrl = PageForm
    End Sub

    Private m_strTitle As String = ""
    Public Property Text() As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal Value As String)
            ' Setting the same title raises nothing, so no layout is redone.
            If Value = m_strTitle Then Exit Property
            m_strTitle = Value
            RaiseEvent TitleChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Private m_objCtrl As Object = Nothing
    Public ReadOnly Property PageForm() As Object
        Get
            Return m_objCtrl
        End Get
    End Property

    ''' <summary>
    ''' Whether the hosted control shows: only the selected page's does.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            ' An object that is not a Control counts as hidden, and the setter leaves it alone.
            Return TypeOf m_objCtrl Is Control AndAlso CType(m_objCtrl, Control).Visible
        End Get
        Set(ByVal Value As Boolean)
            If TypeOf m_objCtrl Is Control Then CType(m_objCtrl, Control).Visible = Value
        End Set
    End Property

    Private m_Border As Rectangle = Rectangle.Empty
    Private m_blnSelected As Boolean = False
    Private m_blnShowToolTip As Boolean = False
    Private m_TabPanel As TabPanel = Nothing

    ''' <summary>
    ''' The full measured title width, set by CaculateTabSize and compared with the drawn width to
    ''' decide whether the tooltip shows the title.
    ''' </summary>
    Friend WidthText As Integer = 0

    Public Event TitleChanged As EventHandler

    Friend WriteOnly Property Selected() As Boolean
        Set(ByVal Value As Boolean)
            m_blnSelected = Value
        End Set
    End Property

    Friend WriteOnly Property Border() As Rectangle
        Set(ByVal Value As Rectangle)
            m_Border = Value
        End Set
    End Property

    Friend WriteOnly Property TabPanel() As TabPanel
        Set(ByVal Value As TabPanel)
            m_TabPanel = Value
        End Set
    End Property

    Friend WriteOnly Property ShowToolTip() As Boolean
        Set(ByVal Value As Boolean)
            m_blnShowToolTip = Value
        End Set
    End Property

End Class
