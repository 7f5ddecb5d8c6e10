Imports PriviZo.Windows.Drawing
Imports System.Drawing.Drawing2D
<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class ndTreeNode
    Inherits ndRadioButton

    ''' <summary>
    ''' Friend so the tree and collection code in this assembly can set them; TreeView, ParentNode
    ''' and Index only read them.
    ''' </summary>
    Friend m_treeView As ndTreeView
    Friend m_parent As ndTreeNode
    Friend m_index As Integer
    Public children As List(Of ndTreeNode)
    Private m_ChildNodes As ndTreeNodeCollection


    Private m_IsGroupLabel As Boolean


    ''' <summary>
    ''' Every overload ends at New(key, text, foreColor, isGroupLabel); missing key and text become
    ''' empty strings.
    ''' </summary>
    Public Sub New()
        Me.New("")
    End Sub
    ''' <summary>
    ''' Takes the text overload, so key and text are both empty.
    ''' </summary>
    Public Sub New(ByVal isGroupLabel As Boolean)
        Me.New("", isGroupLabel)
    End Sub


    ''' <summary>
    ''' The single string is the text; the key stays empty.
    ''' </summary>
    Public Sub New(ByVal text As String)
        Me.New("", text)
    End Sub
    ''' <summary>
    ''' 初始化 ndTreeNode 类的新实例，并指定其上显示的文本
    ''' </summary>
    ''' <param name="text">节点的文本</param>
    ''' <param name="isGroupLabel"></param>
    Public Sub New(ByVal text As String, ByVal isGroupLabel As Boolean)
        ' Key stays empty; only the text is supplied.
        Me.New("", text, isGroupLabel)
    End Sub

    ''' <summary>
    ''' 初始化 ndTreeNode 类的新实例，并指定其上显示的文本
    ''' </summary>
    ''' <param name="key">节点的键</param>
    ''' <param name="text">节点的文本</param>
    Public Sub New(ByVal key As String, ByVal text As String)
        ' Same default fore color as the group-label overload below; change both together.
        Me.New(key, text, Color.FromArgb(&H50, &H5D, &H6D))
    End Sub

    ''' <summary>
    ''' 初始化 ndTreeNode 类的新实例，并指定其上显示的文本
    ''' </summary>
    ''' <param name="key">节点的键</param>
    ''' <param name="text">节点的文本</param>
    ''' <param name="isGroupLabel"></param>
    Public Sub New(ByVal key As String, ByVal text As String, ByVal isGroupLabel As Boolean)
        Me.New(key, text, Color.FromArgb(&H50, &H5D, &H6D), isGroupLabel)
    End Sub

    ''' <summary>
    ''' 初始化  类的新实例，并指定其上显示的文本和颜色
    ''' </summary>
    ''' <param name="text">节点的文本</param>
    ''' <param name="foreColor">节点文本显示的颜色</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal text As String, ByVal foreColor As Color)
        Me.New("", text, foreColor)
    End Sub

    ''' <summary>
    ''' 初始化  类的新实例，并指定其上显示的文本、颜色和是否分组
    ''' </summary>
    ''' <param name="text">节点的文本</param>
    ''' <param name="foreColor">节点文本显示的颜色</param>
    ''' <param name="isGroupLabel">是否禁止选中体分组</param>
    Public Sub New(ByVal text As String, ByVal foreColor As Color, ByVal isGroupLabel As Boolean)
        Me.New("", text, foreColor, isGroupLabel)
    End Sub

    ''' <summary>
    ''' 初始化  类的新实例，并指定其上显示的文本和颜色
    ''' </summary>
    ''' <param name="key">节点的键</param>
    ''' <param name="text">节点的文本</param>
    ''' <param name="foreColor">节点文本显示的颜色</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal key As String, ByVal text As String, ByVal foreColor As Color)
        ' A node made without isGroupLabel is never a group label.
        Me.New(key, text, foreColor, False)
    End Sub

    ''' <summary>
    ''' 获取该节点所属的树节点
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TreeView() As ndTreeView
        Get
            Return m_treeView
        End Get
    End Property

    ''' <summary>
    ''' 获取 System.Windows.Forms.TreeNode 的子节点的集合。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ChildNodes() As ndTreeNodeCollection
        Get
            Return m_ChildNodes
        End Get
    End Property

    ''' <summary>
    ''' 获取父级节点
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ParentNode() As ndTreeNode
        Get
            Return m_parent
        End Get
    End Property

    ''' <summary>
    ''' 指示该节点是否作为标记分组的父节点
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsGroupLabel As Boolean

    Private Sub ndTreeNode_FontChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshUI()
    End Sub

    Private Sub ndTreeNode_ForeColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshUI()
    End Sub

    Private Sub ndTreeNode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshUI()
    End Sub

    ''' <summary>
    ''' 获取或设置 System.Windows.Forms.TreeNode 的索引位置。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Index() As Integer
        Get
            ' Returns the stored m_index without recomputing it from the parent's list, so it is
            ' only as current as the last assignment.
            Return m_index
        End Get
    End Property

End Class
