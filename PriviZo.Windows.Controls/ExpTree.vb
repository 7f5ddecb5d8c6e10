Imports PriviZo
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<DefaultProperty("StartUpDirectory"), DefaultEvent("StartUpDirectoryChanged")> _
Public Class ExpTree

    ''' <summary>
    ''' Values follow the Windows CSIDL special-folder numbering, which is why there are gaps; keep
    ''' the numbers unchanged.
    ''' </summary>
    Public Enum StartDir
        Desktop = 0
        Programs = 2
        Controls = 3
        Printers = 4
        Personal = 5
        Favorites = 6
        Startup = 7
        Recent = 8
        SendTo = 9
        StartMenu = 11
        MyDocuments = 12
        DesktopDirectory = 16
        MyComputer = 17
        My_Network_Places = 18
        ApplicatationData = 26 'Roaming User
        Internet_Cache = 32
        Cookies = 33
        History = 34
        Windows = 36
        System = 37
        Program_Files = 38
        MyPictures = 39
        Profile = 40
        Systemx86 = 41
        AdminTools = 48
    End Enum

    Public Event StartUpDirectoryChanged(ByVal newDir As StartDir)
    Public Event ExpTreeNodeSelected(ByVal Item As CShItem)
    Dim Root As TreeNode
    Private EnableEventPost As Boolean = True
    ''' <summary>
    ''' Declared WithEvents so its drag events can be handled in this class.
    ''' </summary>
    Private WithEvents DragDropHandler As TVDragWrapper 'Our class that handles all the DragDrop Events

#Region "Methods Not called with the VB.net IDE"


    ''' <summary>
    ''' specifies the ShowHidenFolders Property for the userControl.note: If you are using the windows.controls.ExpTree
    ''' control, I strongly suggest you only set this property through the Properties window as it is important that 
    ''' the Control is totally created before the treeview is populated.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <remarks>Usage: NexpTree1.ShowHiddenFolders = True</remarks>
    Dim m_showHiddenFolders As Boolean = True
    ''' <summary>
    ''' DefaultValue(True) matches the field's initial value, so the designer serialises this only
    ''' when it is False.
    ''' </summary>
    <Category("Options"), DefaultValue(True), Description("Show Hidden Directories."), Browsable(True)> _
        Public WriteOnly Property ShowHiddenFolders() As Boolean
        Set(ByVal value As Boolean)
            m_showHiddenFolders = value
        End Set
    End Property


#End Region

#Region "ShowRootLines"

    ''' <summary>
    '''  Hide/Show the root lines for the tree.
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Options"), DefaultValue(True), Description("Allow Collapse of Root Item."), Browsable(True)> _
    Public Property ShowRootLines As Boolean
        Get
            Return tv1.ShowRootLines
        End Get
        Set(ByVal value As Boolean)
            tv1.ShowRootLines = value
        End Set
    End Property
#End Region

#Region "StartupDirectory"
    ''' <summary>
    ''' Specifies the StartupDirectory Property for the userControl.note: If you are using the windows.controls.ExpTree
    ''' control, I strongly suggest you only set this property through the Properties window as it is important that 
    ''' the Control is totally created before the treeview is populated.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Dim m_StartUpDirectory As StartDir = StartDir.Desktop
    <Category("Options"), DefaultValue(StartDir.Desktop), Description("Sets the Initial Directory of the Tree"), Browsable(True)> _
    Public Property StartUpDirectory() As StartDir
        Get
            Return m_StartUpDirectory
        End Get
        Set(ByVal value As StartDir)
            If value = m_StartUpDirectory Then Exit Property
            m_StartUpDirectory = value
            RaiseEvent StartUpDirectoryChanged(value)
        End Set
    End Property
#End Region

#Region "RootItem"
    <Browsable(False)> _
    Public Property RootItem() As CShItem
        Get
            If Root Is Nothing Then Return Nothing
            Return CType(Root.Tag, CShItem)
        End Get
        Set(ByVal value As CShItem)
            tv1.BeginUpdate()
            tv1.Nodes.Clear()
            Root = MakeNode(value)
            tv1.Nodes.Add(Root)
            Root.Expand()
            tv1.EndUpdate()
        End Set
    End Property
#End Region

#Region "SelectedItem"
    ''' <summary>
    ''' Gets the SelectedItem of the Control. Returns ltemp If Nothing
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public ReadOnly Property SelectedItem() As CShItem
        Get
            If tv1.SelectedNode Is Nothing Then Return Nothing
            Return CType(tv1.SelectedNode.Tag, CShItem)
        End Get
    End Property
#End Region

#Region "Constructors/Initialisation"

    Public Sub New()

        'This Call initialises the Designer Generated Code
        Call InitializeComponent()

        'Set The ImageList for the TreeView
        SystemImageListManager.SetTreeViewImageList(tv1, False)

        ' Routes later raises of StartUpDirectoryChanged through OnStartUpDirectoryChanged as
        ' well.
        AddHandler Me.StartUpDirectoryChanged, AddressOf OnStartUpDirectoryChanged

        ' Called directly rather than raised, so outside subscribers are not told about the
        ' initial directory.
        OnStartUpDirectoryChanged(m_StartUpDirectory)

        ' Drag-drop is registered only if the tree's handle already exists and AllowDrop is True
        ' at this point; otherwise nothing is registered here.
        If tv1.IsHandleCreated Then

            If Me.AllowDrop = True Then

                ' OLE drag-drop needs a single-threaded apartment; any other apartment state
                ' throws.
                If Application.OleRequired = Threading.ApartmentState.STA Then

                    Me.DragDropHandler = New TVDragWrapper(Me.tv1)
                    ' RegisterDragDrop returns an HRESULT, where 0 means success.
                    Dim res As Integer = ShellDll.RegisterDragDrop(tv1.Handle, Me.DragDropHandler)
                    If res <> 0 Or res = -2147221247 Then
                        ' ThrowExceptionForHR throws only for failure codes, so a nonzero success
                        ' code falls through to the generic exception below.
                        Marshal.ThrowExceptionForHR(res)
                        Throw New Exception("Failed to Register DragDrop for " + Me.Name)
                    End If

                Else
                    Throw New Threading.ThreadStateException("ThreadMustBeSTA")
                End If

            End If

        End If

    End Sub


#End Region

#Region "Cleanup"

#End Region

#Region "Tree"

    Private Sub OnStartUpDirectoryChanged(ByVal newDir As StartDir)
        RootItem = New CShItem(CType(newDir, Environment.SpecialFolder))
    End Sub

    ''' <summary>
    ''' A folder with sub folders gets one empty child, so it shows as expandable until it is
    ''' opened.
    ''' </summary>
    Private Function MakeNode(ByVal item As CShItem) As TreeNode
        Dim node As New TreeNode(item.DisplayName)
        node.Tag = item
        node.ImageIndex = SystemImageListManager.GetIconIndex(item, False)
        node.SelectedImageIndex = SystemImageListManager.GetIconIndex(item, True)
        If item.HasSubFolders Then node.Nodes.Add(New TreeNode(" : "))
        Return node
    End Function

    Private Sub tv1_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles tv1.BeforeExpand
        If e.Node.Nodes.Count <> 1 OrElse e.Node.Nodes(0).Tag IsNot Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        tv1.BeginUpdate()
        e.Node.Nodes.Clear()
        For Each item As CShItem In CType(e.Node.Tag, CShItem).GetDirectories(m_showHiddenFolders)
            e.Node.Nodes.Add(MakeNode(item))
        Next
        tv1.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub tv1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tv1.AfterSelect
        If EnableEventPost Then RaiseEvent ExpTreeNodeSelected(CType(e.Node.Tag, CShItem))
    End Sub

#End Region

#Region "Main Tree OnNodeSelect EvntPassthroughs"
    Private Sub DragWrapper_ShDragEnter(ByVal Draglist As ArrayList, ByVal pDataObj As IntPtr, ByVal grfKeyState As Integer, ByVal pdwEffect As Integer)

    End Sub

#End Region

    Private dropNode As TreeNode
    Private WithEvents expandNodeTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer

    <Browsable(True)> _
    Public Property BorderStyle As BorderStyle
        Get
            Return tv1.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            tv1.BorderStyle = value
        End Set
    End Property

End Class
