Namespace Utility
    ''' <summary>
    ''' 日期
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LyDate

    End Class

End Namespace
