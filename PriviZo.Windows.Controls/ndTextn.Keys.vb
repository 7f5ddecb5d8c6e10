''' <summary>
''' The key rules and the text helpers of the numeric box.
''' </summary>
Partial Public Class ndTextn

    ''' <summary>
    ''' 小数位数。
    ''' </summary>
    Public Enum E_DecCount
        D0
        D1
        D2
        D3
        D4
        D5
        D6
    End Enum

    ''' <summary>
    ''' True for a character the box must judge; control characters (backspace, Ctrl+C...) pass.
    ''' </summary>
    Private Shared Function FunctionKeyByte(ByVal b As Byte) As Boolean
        Return b >= 32 AndAlso b <> 127
    End Function

    ''' <summary>
    ''' True for keys the box leaves alone: function keys, Tab, Escape and the modifier keys.
    ''' </summary>
    Private Shared Function FunctionKeyCode(ByVal key As Keys) As Boolean
        Select Case key
            Case Keys.F1 To Keys.F24, Keys.Tab, Keys.Escape, Keys.ShiftKey, Keys.ControlKey, Keys.Menu
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' 1 when ndKeysFunType refuses the character (DotNot: the decimal point), else 0.
    ''' </summary>
    Private Function KeysFunType(ByVal ch As Char) As Integer
        If m_KeysFunType = NotKeyInCodeEnum.DotNot AndAlso ch = "."c Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' The typed number with thousands marks put in when comma is set; sign, decimals and a
    ''' trailing point stay as typed: "-1234.5" gives "-1,234.5".
    ''' </summary>
    Private Shared Function getString(ByVal value As String, ByVal comma As Boolean) As String
        If Not comma Then Return value
        Dim sign As String = If(value.StartsWith("-"), "-", "")
        Dim body As String = value.Substring(sign.Length)
        Dim dot As Integer = body.IndexOf("."c)
        Dim whole As String = If(dot < 0, body, body.Substring(0, dot))
        For i As Integer = whole.Length - 3 To 1 Step -3
            whole = whole.Insert(i, LyMath.CommaString)
        Next
        Return sign & whole & If(dot < 0, "", body.Substring(dot))
    End Function

    ''' <summary>
    ''' Moves to the next control for Enter or Down, to the previous one for Up, when the type
    ''' includes that key; True when it moved.
    ''' </summary>
    Private Shared Function AutoTab(ByVal type As AutoTabType, ByVal key As Keys, ByVal ctl As Control) As Boolean
        If key = Keys.Enter AndAlso (type And AutoTabType.Enter) <> 0 Then Return MoveNextControll(ctl)
        If key = Keys.Down AndAlso (type And AutoTabType.Down) <> 0 Then Return MoveNextControll(ctl)
        If key = Keys.Up AndAlso (type And AutoTabType.Up) <> 0 Then Return MovePrevControll(ctl)
        Return False
    End Function

    Private Shared Function MoveNextControll(ByVal ctl As Control) As Boolean
        Return ctl.Parent IsNot Nothing AndAlso ctl.Parent.SelectNextControl(ctl, True, True, False, True)
    End Function

    Private Shared Function MovePrevControll(ByVal ctl As Control) As Boolean
        Return ctl.Parent IsNot Nothing AndAlso ctl.Parent.SelectNextControl(ctl, False, True, False, True)
    End Function

    ''' <summary>
    ''' The menu of a disabled box: copy its text.
    ''' </summary>
    Private Function ndtxtn_MenuContent() As ContextMenu
        Dim menu As New ContextMenu
        menu.MenuItems.Add("复制", Sub(s As Object, e As EventArgs) Clipboard.SetText(Me.Text))
        Return menu
    End Function

End Class
