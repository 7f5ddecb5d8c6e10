Imports System.ComponentModel

''' <summary>
''' 在 ndTreeView.SelectedIndexChanged 事件的参数
''' </summary>
''' <remarks></remarks>
Public Class ndTreeView_SelectedIndexChanged_EventArgs
    Inherits System.EventArgs
    ''' <summary>
    ''' Always ByMouse: no constructor or setter in this class changes it.
    ''' </summary>
    Private m_action As TreeViewAction = System.Windows.Forms.TreeViewAction.ByMouse
    Private m_node As ndTreeNode
    Private m_cancel As Boolean = False

    Public Sub New(ByVal Node As ndTreeNode)
        m_node = Node
    End Sub

    Public ReadOnly Property Action() As TreeViewAction
        Get
            Return m_action
        End Get
    End Property

    Public ReadOnly Property Node() As ndTreeNode
        Get
            Return m_node
        End Get
    End Property

    ''' <summary>
    ''' Set by a handler to keep the previous selection; m_cancel starts False.
    ''' </summary>
    Public Property Cancel() As Boolean
        Get
            Return m_cancel
        End Get
        Set(ByVal value As Boolean)
            m_cancel = value
        End Set
    End Property

End Class
