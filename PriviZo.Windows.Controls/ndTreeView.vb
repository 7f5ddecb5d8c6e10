''' <summary>
''' A scrolling tree list in which every node is itself a child control, stacked top to bottom in
''' tree order. Nodes sit in an ndTreeNodeCollection owned by a hidden root node. RefreshUI flattens
''' that tree into children, removes node controls no longer present and sets each node's bounds.
''' Width follows the client area, narrowed when the nodes will need a vertical scroll bar.
''' OnNodeCheckedChanged keeps one selected node and raises SelectedIndexChanged, undoing the change
''' if a handler cancels.
''' </summary>
<System.ComponentModel.DefaultEvent("SelectedIndexChanged")> _
<System.Windows.Forms.Docking(System.Windows.Forms.DockingBehavior.Ask)> _
Public Class ndTreeView
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Flat pre-order list of every node, rebuilt by each RefreshUI and used for sizing and
    ''' refreshing nodes.
    ''' </summary>
    Friend children As List(Of ndTreeNode)

    ''' <summary>
    ''' Hidden owner of Nodes; because Nodes is the view's own collection, nodes added to it get no
    ''' parent node.
    ''' </summary>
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
        Get
            Return m_SuspendRefreshUI
        End Get
        Set(ByVal value As Boolean)
            m_SuspendRefreshUI = value
            ' Ending a suspension runs one RefreshUI to apply everything changed meanwhile.
            If Not value Then RefreshUI()
        End Set
    End Property
    Private m_SuspendRefreshUI As Boolean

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

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        Me.BackColor = Color.FromArgb(&HD4, &HDD, &HE5)

        ' Lets the stacked nodes scroll when their total height exceeds the client area.
        Me.AutoScroll = True

        m_root = New ndTreeNode
        ' Set before the collection is created, so every node attached to Nodes picks up this
        ' view.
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
            Return m_LastSelectedNode
        End Get
    End Property

    Friend m_ImageList As ImageList = Nothing
    WriteOnly Property ImageList() As ImageList
        Set(ByVal value As ImageList)
            m_ImageList = value
            ' Every node currently laid out is refreshed after the list changes.
            For Each node As ndTreeNode In children
                node.RefreshUI()
            Next
        End Set
    End Property

    Dim m_SuspendLayout As Boolean = False

    Public WriteOnly Shadows Property Enabled() As Boolean
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
            For Each node As ndTreeNode In children
                node.RefreshUI()
            Next
        End Set
    End Property

    ''' <summary>
    ''' 重新排列所有节点：每个节点是本控件的一个子控件，按树的顺序从上到下排列。
    ''' </summary>
    Public Sub RefreshUI()
        ' While suspended nothing is rebuilt; clearing SuspendRefreshUI catches up.
        If m_SuspendRefreshUI Then Return
        Me.SuspendLayout()
        children.Clear()
        AddChildren(m_Nodes)
        ' Walks backwards so RemoveAt does not shift controls still to be checked; only ndTreeNode
        ' controls are removed.
        For i As Integer = Me.Controls.Count - 1 To 0 Step -1
            If TypeOf Me.Controls(i) Is ndTreeNode AndAlso Not children.Contains(CType(Me.Controls(i), ndTreeNode)) Then Me.Controls.RemoveAt(i)
        Next
        ' A selected node no longer in the tree stops being SelectedNode, and no event is raised.
        If m_LastSelectedNode IsNot Nothing AndAlso Not children.Contains(m_LastSelectedNode) Then m_LastSelectedNode = Nothing
        ' Keeps ndTreeView_Resize from resetting node widths while bounds are being set.
        m_SuspendLayout = True
        ' Starts from the scroll offset, which is negative when scrolled: 40 pixels down puts the
        ' first node at y = -40, so the view keeps its position.
        Dim y As Integer = Me.AutoScrollPosition.Y
        Dim width As Integer = NodeWidth()
        For Each node As ndTreeNode In children
            ' Keeps each node's own height; only position and width are set.
            node.SetBounds(0, y, width, node.Height)
            ' Only new nodes are added as controls; existing ones are just moved.
            If node.Parent IsNot Me Then Me.Controls.Add(node)
            y += node.Height
        Next
        m_SuspendLayout = False
        Me.ResumeLayout()
        Me.Invalidate(True)
    End Sub

    Private Sub AddChildren(ByVal nodes As ndTreeNodeCollection)
        ' Pre-order: A with children A1 and A2, then B, gives A, A1, A2, B. m_index is reset to
        ' the position within the node's own collection.
        For i As Integer = 0 To nodes.Count - 1
            Dim node As ndTreeNode = nodes(i)
            node.m_index = i
            children.Add(node)
            AddChildren(node.ChildNodes)
        Next
    End Sub

    Private Sub ndTreeView_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Skipped during RefreshUI, which sets widths itself.
        If m_SuspendLayout Then Return
        Dim width As Integer = NodeWidth()
        For Each node As ndTreeNode In children
            node.Width = width
        Next
    End Sub

    ''' <summary>
    ''' Nodes span the client width, less the vertical scroll bar that their height will bring.
    ''' </summary>
    Private Function NodeWidth() As Integer
        Dim height As Integer = 0
        For Each node As ndTreeNode In children
            height += node.Height
        Next
        ' Example: three 30-pixel nodes (90) in an 80-pixel-high client with no visible scroll bar
        ' get the client width less the scroll-bar width; once the bar shows, ClientSize already
        ' excludes it.
        If height > Me.ClientSize.Height AndAlso Not Me.VerticalScroll.Visible Then Return Me.ClientSize.Width - SystemInformation.VerticalScrollBarWidth
        Return Me.ClientSize.Width
    End Function

    ''' <summary>
    ''' A node became checked or unchecked: keep a single checked node and report the new one. A
    ''' handler that sets Cancel gets the previous node back.
    ''' </summary>
    Friend Sub OnNodeCheckedChanged(ByVal node As ndTreeNode)
        ' Unchecks, and re-checks of the current node, are ignored, so only a newly checked node
        ' counts.
        If Not node.Checked OrElse node Is m_LastSelectedNode Then Return
        Dim last As ndTreeNode = m_LastSelectedNode
        ' Updated before the old node is unchecked, so any notification caused by that uncheck
        ' already finds the new selection.
        m_LastSelectedNode = node
        If last IsNot Nothing Then last.Checked = False
        Dim e As New ndTreeView_SelectedIndexChanged_EventArgs(node)
        RaiseEvent SelectedIndexChanged(Me, e)
        If e.Cancel Then
            m_LastSelectedNode = last
            ' Undo: the new node is unchecked and the old one re-checked; since last is again
            ' m_LastSelectedNode, a re-check that reaches this method returns without another
            ' event.
            node.Checked = False
            If last IsNot Nothing Then last.Checked = True
        End If
    End Sub

End Class
