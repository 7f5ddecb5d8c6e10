''' <summary>
''' 数值的显示：千位符号与小数位数。
''' </summary>
Friend Module LyMath

    ''' <summary>
    ''' 千位符号。
    ''' </summary>
    Public ReadOnly CommaString As String = ","

    ''' <summary>
    ''' The value with decCount decimals, grouped by thousands when comma is set:
    ''' 1234.5 with 2 and True gives "1,234.50".
    ''' </summary>
    Public Function nGetStr(ByVal value As Double, ByVal decCount As Integer, ByVal comma As Boolean) As String
        Dim format As String = If(comma, "#,##0", "0")
        If decCount > 0 Then format &= "." & New String("0"c, decCount)
        Return value.ToString(format, Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
