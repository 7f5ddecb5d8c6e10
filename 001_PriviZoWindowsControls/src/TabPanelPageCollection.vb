Partial Public Class TabPanelPageCollection
    Implements IList
    ''' <summary>
    ''' Backing store. Page casts each element, so a non-page element throws InvalidCastException
    ''' there.
    ''' </summary>
    Private m_List As New ArrayList
    Private m_Parent As TabPanel = Nothing

    ''' <summary>
    ''' Friend so that only this assembly, in practice TabPanel, creates the collection bound to its
    ''' parent.
    ''' </summary>
    Friend Sub New(ByVal parent As TabPanel)
        m_Parent = parent
    End Sub

    Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
    End Function

    Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert

    End Sub

    ''' <summary>
    ''' Reported as growable and writable.
    ''' </summary>
    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Untyped access. An index outside 0 to Count - 1 throws from ArrayList.
    ''' </summary>
    Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_List(index)
        End Get
        Set(ByVal Value As Object)

        End Set
    End Property

    Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove

    End Sub

    ''' <summary>
    ''' Typed indexer. The setter replaces the entry without setting the page's TabPanel.
    ''' </summary>
    Default Public Property Page(ByVal index As Integer) As TabPanelPage
        Get
            Return CType(m_List(index), TabPanelPage)
        End Get
        Set(ByVal Value As TabPanelPage)
            m_List(index) = Value
        End Set
    End Property

End Class
