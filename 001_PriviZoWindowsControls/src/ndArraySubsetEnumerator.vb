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
End Class
