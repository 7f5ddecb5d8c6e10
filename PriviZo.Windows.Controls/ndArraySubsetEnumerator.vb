Partial Friend Class ndArraySubsetEnumerator
    Implements IEnumerator
    Private m_array() As Object
    Private m_current As Integer
    Private m_total As Integer
    ''' <summary>
    ''' Walks only the first count entries of the array; -1 places it before the first element.
    ''' </summary>
    Public Sub New(ByVal array() As Object, ByVal count As Integer)
        m_array = array
        m_total = count
        m_current = -1
    End Sub
    ''' <summary>
    ''' Returns to the same start position the constructor sets.
    ''' </summary>
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        m_current = -1
    End Sub
    ''' <summary>
    ''' Stays past the end once the count is reached.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        If m_current < m_total Then m_current += 1
        Return m_current < m_total
    End Function
    ''' <summary>
    ''' Throws before the first MoveNext and after the last, as enumerators do.
    ''' </summary>
    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            If m_current < 0 OrElse m_current >= m_total Then Throw New InvalidOperationException()
            Return m_array(m_current)
        End Get
    End Property
End Class
