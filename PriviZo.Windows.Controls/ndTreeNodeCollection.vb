''' <summary>
''' 节点集合
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.ToolboxItem(False)> _
Public Class ndTreeNodeCollection
    Inherits CollectionBase


    ''' <summary>
    ''' The node whose children this collection holds; for top-level nodes it is the view's root.
    ''' </summary>
    Private owner As ndTreeNode



    ''' <summary>
    ''' Friend, so only code in this assembly creates a collection, each bound to one owner node.
    ''' </summary>
    Friend Sub New(ByVal owner As ndTreeNode)
        Me.owner = owner
    End Sub


    ''' <summary>
    ''' 选中的节点无论是单选切换还是主动选中导致的选中变化时发生
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="CheckedNode"></param>
    ''' <param name="cancel">如果触发端取消了事件则值为 true，否则 false</param>
    ''' <remarks></remarks>
    Public Event CheckedChanged(ByVal Sender As ndTreeNodeCollection, ByVal CheckedNode As ndTreeNode, ByRef cancel As Boolean)


    ''' <summary>
    ''' 数量
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
        Get
            ' Count of items in CollectionBase's inner list; Browsable(False) keeps it out of the
            ' property grid.
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' 查询
    ''' </summary>
    ''' <param name="index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overridable Property Item(ByVal index As Integer) As ndTreeNode
        Get
            If index < 0 OrElse index >= Count Then Return Nothing
            Return CType(List(index), ndTreeNode)
        End Get
        Set(ByVal value As ndTreeNode)
            Attach(value, index)
            List(index) = value
            RefreshTree()
        End Set
    End Property

    ''' <summary>
    ''' 查询
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overridable ReadOnly Property Item(ByVal key As String) As ndTreeNode
        Get
            ' Own nodes first, then each node's sub-tree in order.
            If String.IsNullOrEmpty(key) Then Return Nothing
            For Each node As ndTreeNode In List
                If node.Name = key Then Return node
            Next
            For Each node As ndTreeNode In List
                Dim found As ndTreeNode = node.ChildNodes(key)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' 添加节点
    ''' </summary>
    Public Function Add(ByVal node As ndTreeNode) As Integer
        Attach(node, Count)
        Add = List.Add(node)
        RefreshTree()
    End Function

    ''' <summary>
    ''' Links the node to its parent and, with its sub-tree, to the owner's tree view.
    ''' </summary>
    Private Sub Attach(ByVal node As ndTreeNode, ByVal index As Integer)
        ' Top-level nodes (those in the view's own Nodes) have no parent node.
        node.m_parent = If(owner.m_treeView IsNot Nothing AndAlso owner.m_treeView.Nodes Is Me, Nothing, owner)
        node.m_index = index
        SetTreeView(node, owner.m_treeView)
    End Sub

    Private Shared Sub SetTreeView(ByVal node As ndTreeNode, ByVal view As ndTreeView)
        node.m_treeView = view
        For Each child As ndTreeNode In node.ChildNodes
            SetTreeView(child, view)
        Next
    End Sub

    Private Sub RefreshTree()
        If owner.m_treeView IsNot Nothing Then owner.m_treeView.RefreshUI()
    End Sub

    Protected Overrides Sub OnClear()
        For Each node As ndTreeNode In List
            node.m_parent = Nothing
            SetTreeView(node, Nothing)
        Next
    End Sub

    Protected Overrides Sub OnClearComplete()
        RefreshTree()
    End Sub



End Class
