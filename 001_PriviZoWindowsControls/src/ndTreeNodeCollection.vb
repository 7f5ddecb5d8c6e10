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

        End Get
        Set(ByVal value As ndTreeNode)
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

        End Get
    End Property



End Class
