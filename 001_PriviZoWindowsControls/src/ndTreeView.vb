''' <summary>
''' Docking Ask makes the designer offer a docking choice when the control is dropped on a form.
''' </summary>
<System.ComponentModel.DefaultEvent("SelectedIndexChanged")> _
<System.Windows.Forms.Docking(System.Windows.Forms.DockingBehavior.Ask)> _
Public Class ndTreeView
    Inherits System.Windows.Forms.UserControl


    Friend children As List(Of ndTreeNode)

    Private m_root As ndTreeNode
    Private m_Nodes As ndTreeNodeCollection
    Private m_LastSelectedNode As ndTreeNode
    Private m_LastChecked As Boolean
    ''' <summary>
    ''' 暂停重绘
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SuspendRefreshUI As Boolean

    ''' <summary>
    ''' 当选中节点发生变化时触发
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event SelectedIndexChanged(ByVal sender As System.Object, ByVal e As ndTreeView_SelectedIndexChanged_EventArgs)

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.TabStop = True

        ' 设置控件的停靠方式将导致控件尺寸发生变化
        Me.Anchor = System.Windows.Forms.AnchorStyles.None

        ' Without SupportsTransparentBackColor, setting a BackColor with alpha below 255 throws;
        ' double buffering reduces flicker while drawing.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        Me.BackColor = Color.FromArgb(&HD4, &HDD, &HE5)

        Me.AutoScroll = True

        ' The root node is never listed in Nodes; top-level nodes belong to it, and it links back
        ' to this view.
        m_root = New ndTreeNode
        m_root.m_treeView = Me
        children = New List(Of ndTreeNode)
        m_Nodes = New ndTreeNodeCollection(m_root)

        AddHandler Me.Resize, AddressOf ndTreeView_Resize
    End Sub

    ''' <summary>
    ''' 获取节点集合
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Nodes() As ndTreeNodeCollection
        Get
            Return m_Nodes
        End Get
    End Property

    ''' <summary>
    ''' 获取当前已选中的节点
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedNode() As ndTreeNode
        Get
            ' Nothing until a node has been selected.
            Return m_LastSelectedNode
        End Get
    End Property

    Dim m_ImageList As ImageList = Nothing
    WriteOnly Property ImageList() As ImageList
        Set(ByVal value As ImageList)
            m_ImageList = value
        End Set
    End Property

    Dim m_SuspendLayout As Boolean = False

    Public WriteOnly Shadows Property Enabled() As Boolean
        Set(ByVal value As Boolean)
        End Set
    End Property

End Class
