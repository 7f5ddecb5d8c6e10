' Keeps the ordered pages of one TabPanel and tells the panel about each change. Insert and
' RemoveAt are the paths that every add, remove and clear takes. Each updates the ArrayList first
' and then calls AttachPage or DetachPage with the page and its index, so the panel already sees
' the new Count when it picks a selection. Enumeration, copying and lookups go straight to the
' list.
Partial Public Class TabPanelPageCollection
    Implements IList
    Private m_List As New ArrayList
    Private m_Parent As TabPanel = Nothing

    Friend Sub New(ByVal parent As TabPanel)
        m_Parent = parent
    End Sub

    Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        ' Appends through Insert so the page is attached; afterwards the new page is the last one,
        ' at Count-1.
        Insert(m_List.Count, value)
        Return m_List.Count - 1
    End Function

    Public Function Add(ByVal page As TabPanelPage) As Integer
        Return System_Collections_IList_Add(page)
    End Function

    Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_List.Contains(value)
    End Function

    ''' <summary>
    ''' The page's object goes into the panel, and the new page becomes the selected one.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' Anything other than a TabPanelPage fails this cast before the list changes.
        Dim page As TabPanelPage = CType(value, TabPanelPage)
        m_List.Insert(index, page)
        m_Parent.AttachPage(page, index)
    End Sub

    Public Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_List.IndexOf(value)
    End Function

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        ' The page is fetched before removal so that DetachPage still gets it; an out-of-range
        ' index throws here with nothing changed.
        Dim page As TabPanelPage = Me.Page(index)
        m_List.RemoveAt(index)
        m_Parent.DetachPage(page, index)
    End Sub

    Public Sub Clear() Implements System.Collections.IList.Clear
        ' Goes from the end down so each index stays valid. Every page passes through DetachPage,
        ' and when the first page goes the selection becomes -1.
        For i As Integer = m_List.Count - 1 To 0 Step -1
            RemoveAt(i)
        Next
    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_List.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        m_List.CopyTo(array, index)
    End Sub

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return m_List.SyncRoot
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_List.GetEnumerator()
    End Function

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


    Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_List(index)
        End Get
        Set(ByVal Value As Object)
            m_List(index) = Value
        End Set
    End Property

    Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Dim index As Integer = m_List.IndexOf(value)
        ' A page not in the list is ignored.
        If index >= 0 Then RemoveAt(index)
    End Sub

    Public Sub Remove(ByVal page As TabPanelPage)
        System_Collections_IList_Remove(page)
    End Sub

    Default Public Property Page(ByVal index As Integer) As TabPanelPage
        Get
            Return CType(m_List(index), TabPanelPage)
        End Get
        Set(ByVal Value As TabPanelPage)
            m_List(index) = Value
        End Set
    End Property

End Class
