' Turns the base text control into a numeric entry box that keeps a Double value in step with its
' text. Key presses are filtered for minus signs and decimal points. Each text change re-parses
' the text into the value and rewrites it through getString, keeping the caret's distance from the
' end, and losing focus rebuilds the text from the value with LyMath.nGetStr. Keys at either end
' of the text go to AutoTab or the move helpers, and the caret hops over a decimal point. Every
' handler hooks an event ndTextBase raises again, so each one works on the inner text box's own
' event arguments.
Imports System.ComponentModel

Partial Public Class ndTextn : Inherits PriviZo.Windows.Controls.ndTextBase

#Region " 自己定义属性 "
#Region " 属性私有变数 "

    ''' <summary>
    ''' The number behind the text. nText_TextChanged keeps it in step while editing, and the
    ''' focus-loss handler and the setters rebuild the text from it.
    ''' </summary>
    Private m_TextBind As Double = 0            '绑定数值
    Private m_CommaFg As Boolean = False         '千位符号
    Private m_DecCount As Integer = 0           '小数位数
    ''' <summary>
    ''' Read by the GotFocus handler, which selects all unless the box is read-only.
    ''' </summary>
    Private m_SelMark As Boolean = True         '取得焦点时,是否选取全部内容
    Private m_MaxLength As Integer = 15          '输入最大长度

    ''' <summary>
    ''' ndReadOnly maps this onto the base ReadOnly and Enabled states.
    ''' </summary>
    Private m_ReadOnly As ReadOnlyType = ReadOnlyType.Normal
    ''' <summary>
    ''' Passed to AutoTab for keys pressed with the caret at either end; the default 7 covers Enter,
    ''' Up and Down.
    ''' </summary>
    Private m_AutoTab As AutoTabType = AutoTabType.EnterUpDown

    Private m_ShowZero As Boolean = True            '是否要显示0
    Private m_Minus As Boolean = True               '是否可以输入负数

    ''' <summary>
    ''' Any non-zero value makes KeyPress ask KeysFunType about each character.
    ''' </summary>
    Private m_KeysFunType As NotKeyInCodeEnum = NotKeyInCodeEnum.None
    Private m_RoundMode As RoundModeEnum = RoundModeEnum.None

#End Region
#Region " 属性 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    <Category("PriviZo 属性"), Description("当数值为0时，是否要显示。"), DefaultValue(True)> _
    Public Property ndShowZore() As Boolean
        Get
            Return m_ShowZero
        End Get
        Set(ByVal Value As Boolean)
            m_ShowZero = Value
            ' Rebuilds the display from the stored value. The change goes through
            ' nText_TextChanged, which re-parses it unless the box is read-only.
            MyBase.Text = LyMath.nGetStr(m_TextBind, m_DecCount, m_CommaFg)
        End Set
    End Property
    '' Property End

    ''' <summary>
    '''   旧属性
    ''' </summary>
    <Category("PriviZo 属性")> _
    <Description("该数值是否可以输入负数。"), DefaultValue(True)> _
    WriteOnly Property ndMinus() As Boolean
        Set(ByVal Value As Boolean)
            ' Checked only when '-' is typed.
            m_Minus = Value
        End Set
    End Property
    '' Property End

#Region " 数字法则 "
    ''' <summary>
    '''   旧属性
    ''' </summary>
    <DefaultValue(GetType(RoundModeEnum), "None"), Category("PriviZo 属性"), Description("设定与取得进位方式。")> _
    WriteOnly Property ndRoundMode() As RoundModeEnum
        Set(ByVal Value As RoundModeEnum)
            m_RoundMode = Value
        End Set
    End Property
    '' Property End
#End Region
#Region " 阻隔键盘输入内容 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    <Description("不可以输入的字符")> _
    <DefaultValue(GetType(NotKeyInCodeEnum), "None")> _
    <Category("PriviZo 属性")> _
    WriteOnly Property ndKeysFunType() As NotKeyInCodeEnum
        Set(ByVal Value As NotKeyInCodeEnum)
            m_KeysFunType = Value
        End Set
    End Property
    '' Property End

#End Region
#Region " 设定显示状态 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    Public Property ndReadOnly() As ReadOnlyType
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal Value As ReadOnlyType)
            m_ReadOnly = Value
            ' Each branch touches ReadOnly and Enabled only when they differ, so the base ReadOnly
            ' setter's button update runs only on a real change.
            Select Case m_ReadOnly
                Case ReadOnlyType.Normal     '正常
                    MyBase.ContextMenu = Nothing        '复制快显
                    If MyBase.ReadOnly Then MyBase.ReadOnly = False
                    If MyBase.Enabled = False Then MyBase.Enabled = True

                Case ReadOnlyType.ReadOnly   '内容可读，不能改
                    MyBase.ContextMenu = Nothing
                    If Not MyBase.ReadOnly Then MyBase.ReadOnly = True '若还在他模式需先改
                    If MyBase.Enabled = False Then MyBase.Enabled = True

                Case ReadOnlyType.Disabled   '内容不可读不可改
                    ' Only Disabled gets a menu, from ndtxtn_MenuContent, attached to the inner
                    ' text box through the base ContextMenu property.
                    MyBase.ContextMenu = ndtxtn_MenuContent()
                    If MyBase.ReadOnly Then MyBase.ReadOnly = False
                    If Not MyBase.Enabled = False Then MyBase.Enabled = False
            End Select
        End Set
    End Property
    '' Property End

#End Region
#Region " 千位符号 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    <Category("PriviZo 属性"), Description("千位符号。"), DefaultValue(False)> _
    WriteOnly Property ndCommaFg() As Boolean
        Set(ByVal Value As Boolean)
            m_CommaFg = Value
        End Set
    End Property
    '' Property End

#End Region
#Region " 小数位数 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    <Category("PriviZo 属性"), DefaultValue(2), Description("小数位数。")> _
    Public Property ndDecimalCount() As Integer
        Get
            Return m_DecCount
        End Get
        Set(ByVal Value As Integer)
            ' Only stored; the text keeps its form until it is next rebuilt from the value, such
            ' as on focus loss.
            m_DecCount = Value
        End Set
    End Property
    '' Property End

#End Region
#Region " 取得焦点时选取内容 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    <Category("PriviZo 属性"), Description("取得焦点时是否选取全部内容")> _
     WriteOnly Property ndSelMark() As Boolean
        Set(ByVal Value As Boolean)
            m_SelMark = Value
        End Set
    End Property
    '' Property End

#End Region
#Region " 自动跳向下一个栏位 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    WriteOnly Property ndAutoTab() As AutoTabType
        Set(ByVal Value As AutoTabType)
            m_AutoTab = Value
        End Set
    End Property
    '' Property End

#End Region
#Region " 输入最大长度 "

    ''' <summary>
    '''   旧属性
    ''' </summary>
    WriteOnly Property ndMaxLength() As Integer
        Set(ByVal Value As Integer)
            m_MaxLength = Value
        End Set
    End Property
    '' Property End

#End Region
#Region " 绑定数值 "

    Public Property ndTextBind() As Object
        Get
            ' Returns the Double boxed as an Object.
            Return m_TextBind
        End Get
        Set(ByVal Value As Object)
            ' CDbl gives 0 for Nothing and throws InvalidCastException for text that is not a
            ' number. The new text then runs through nText_TextChanged as well.
            m_TextBind = CDbl(Value)
            MyBase.Text = LyMath.nGetStr(m_TextBind, m_DecCount, m_CommaFg)
        End Set
    End Property
    '' Property End

#End Region

#End Region
#Region " 数字限制消号运算结果"
    Public Enum RoundModeEnum
        None
        Round
        Round_Ceiling
        Round_Floor
    End Enum
#End Region
#Region " 可以阻碍使用者按下某些按键"
    Public Enum NotKeyInCodeEnum
        None
        DotNot
    End Enum
#End Region
#Region " 设定文字是否只为唯读或者可输入 "
    Public Enum ReadOnlyType
        Normal
        [ReadOnly]
        Disabled
    End Enum
#End Region
#Region " 自动跳格设定 "
    Public Enum AutoTabType
        Enter = 1   ' 0001 Enter 键
        Up = 2      ' 0010 向上键
        Down = 4    ' 0100 向下键
        EnterUp = 3     ' 0011 Enter键,向上键
        EnterDown = 5   ' 0101 Enter键,向下键
        UpDown = 6      ' 0110 向上键,向下键
        EnterUpDown = 7 ' 0111 Enter键,向上键,向下键
    End Enum
#End Region
#End Region
#Region " 事件 "

#Region " Private Event "

#Region " KeyPress "

    ''' <summary>
    ''' The KeyPressEventArgs are the inner box's own, so e.Handled = True keeps the character out.
    ''' Each rule below only ever sets Handled to True, so a later rule never lets back in a
    ''' character an earlier rule blocked.
    ''' </summary>
    Private Sub nText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Do

            ' The rules apply only when FunctionKeyByte returns True for the first byte of the
            ' character in the system's default ANSI encoding; otherwise the key passes untouched.
            If Not FunctionKeyByte(System.Text.Encoding.Default.GetBytes(e.KeyChar)(0)) Then Exit Do
            ' A read-only box accepts no character that reaches this point.
            If MyBase.ReadOnly Then e.Handled = True : Exit Do

            If m_KeysFunType Then   '阻隔一些字元输入
                ' A result of 1 blocks the character; the checks below still run either way.
                Dim iRt As Integer = KeysFunType(e.KeyChar)
                If iRt = 1 Then e.Handled = True
            End If

            If e.KeyChar = "-"c Then
                ' A minus goes in only as the first character and only once, e.g. on "12" it is
                ' accepted with the caret at 0 and blocked with the caret at 1.
                If (Not Me.m_Minus) OrElse (MyBase.SelectionStart <> 0) OrElse (MyBase.Text.Contains("-"c)) Then
                    e.Handled = True
                End If
            End If

            If e.KeyChar = "."c Then
                Select Case m_DecCount
                    ' Decimal counts equal to E_DecCount.D0 or D6 refuse a point outright.
                    Case E_DecCount.D0, E_DecCount.D6
                        e.Handled = True
                End Select

                '判断用户输入的.="." 是否存在,存在就不允许在输入了
                Dim index As Integer = MyBase.Text.IndexOf("."c)
                ' A second point is refused wherever the caret stands, e.g. typing '.' into "1.5".
                If index > -1 Then e.Handled = True : Exit Do

                '结束
                Exit Do
            End If
            Exit Do
        Loop
    End Sub
#End Region

#Region " TextChanged "

    ''' <summary>
    ''' Runs for every change of the inner text, including those made by the setters and by this
    ''' handler. The assignment below re-enters it whenever val differs from the text shown.
    ''' </summary>
    Private Sub nText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        Do
            ' A read-only box keeps whatever text was set, and m_TextBind is not updated from it.
            If MyBase.ReadOnly Then Exit Do


            '获取当前输入后的字符串
            Dim val As String = MyBase.Text.Replace(LyMath.CommaString, "")

            '--------------------------------------------------------------------------
            '--------------------------------------------------------------------------
            If IsNumeric(val) Then

                ' The comma-free string, already accepted by IsNumeric, is converted to Double on
                ' assignment.
                m_TextBind = val                              '去掉逗号字符串进行存储
                val = getString(val, m_CommaFg)               '该方法得到的结果就是还原未规则化的        

            Else
                ' Empty or non-numeric text stores 0. A lone "-" is shown as "0", and anything
                ' else as getString's text for 0.
                m_TextBind = 0              '不是数字值的话，值为0
                If val = "-" Then           '如果是负数的话，需要转成0
                    val = "0"
                Else
                    val = getString(m_TextBind, Me.m_CommaFg)
                End If
            End If
            ' The caret keeps its distance from the end, so thousands marks put in before it do
            ' not move it off the digit just typed.
            Dim fromEnd As Integer = MyBase.Text.Length - MyBase.SelectionStart
            MyBase.Text = val

            ' A caret at or past the end stays at the end, e.g. length 5 gives 5.
            If MyBase.SelectionStart >= val.Length Then
                MyBase.SelectionStart = val.Length
            Else
                ' Otherwise the caret keeps its distance from the end: a text length of 4 with the
                ' caret at 2 gives fromEnd 2, and a new length of 5 puts the caret at 3. Max keeps
                ' it from going below 0.
                MyBase.SelectionStart = Math.Max(0, val.Length - fromEnd)
            End If

            Exit Do
        Loop
    End Sub
#End Region

    Private Sub nText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        '设定进入后选取文字
        If MyBase.ReadOnly = True Then Exit Sub
        If m_SelMark = True Then MyBase.SelectAll()
    End Sub

    Private Sub nText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Rebuilds the text from the stored value with the decimal count and comma flag, which can
        ' differ from the editing form getString produced. The change re-enters nText_TextChanged.
        MyBase.Text = LyMath.nGetStr(m_TextBind, m_DecCount, m_CommaFg)
    End Sub

    ''' <summary>
    ''' The KeyEventArgs are the inner box's own, so SuppressKeyPress here also stops the matching
    ''' KeyPress.
    ''' </summary>
    Private Sub nText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Do
            '------------------------------------------------------------------------------
            '       定义输入的键
            If FunctionKeyCode(e.KeyCode) Then Exit Do
            ' Keys that FunctionKeyCode reports True for skip all handling; in a read-only box,
            ' every other key has its KeyPress suppressed.
            If MyBase.ReadOnly Then e.SuppressKeyPress = True : Exit Do


            '连续输入的处理
            Do
                ' Handles a whole-text selection from the start, such as after focus selected all:
                ' any key but Down goes to AutoTab. A full selection also has SelectionStart 0, so
                ' the start-of-text branch below handles the same key too.
                Dim st As Integer = MyBase.SelectionStart
                Dim sl As Integer = MyBase.SelectionLength
                If st <> 0 Then Exit Do
                If sl = 0 Then Exit Do
                If MyBase.SelectionLength = MyBase.Text.Length Then
                    If Not e.KeyCode = Keys.Down Then
                        If AutoTab(m_AutoTab, e.KeyCode, Me) Then e.SuppressKeyPress = True
                    End If
                End If
                Exit Do
            Loop

            '------------------------------------------------------------------------------
            '       光标到头的处理
            If MyBase.SelectionStart = 0 Then
                ' Empty text puts the caret at both 0 and the end. This branch wins, so Down moves
                ' on and Up goes to AutoTab.
                If Not e.KeyCode = Keys.Down Then
                    If AutoTab(m_AutoTab, e.KeyCode, Me) Then e.SuppressKeyPress = True
                    Exit Do
                Else
                    ' Down at the start moves to the next control, then reaches the decimal check,
                    ' which leaves because the caret is at 0.
                    MoveNextControll(Me)  '向下跳转
                End If
                '------------------------------------------------------------------------------
                '       光标到尾的处理
            ElseIf MyBase.SelectionStart = MyBase.Text.Length Then
                ' At the end, every key but Up leaves after AutoTab, so the decimal check below
                ' never sees a caret at the end.
                If Not e.KeyCode = Keys.Up Then
                    If AutoTab(m_AutoTab, e.KeyCode, Me) Then e.SuppressKeyPress = True
                    Exit Do
                Else
                    MovePrevControll(Me)  '向上跳转
                End If

            End If
            '小数点跳位处理
            Do
                ' Right arrow with the caret just before '.' first steps past it. Handled stays
                ' False, so the box's own Right move follows, e.g. on "12.34" a caret at 2 ends at
                ' 4.
                If MyBase.SelectionStart = 0 Then Exit Do
                If Not e.KeyCode = Keys.Right Then Exit Do
                If Not MyBase.Text.Substring(MyBase.SelectionStart, 1) = "."c Then Exit Do
                MyBase.SelectionStart += 1
                Exit Do
            Loop

            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' A click that leaves the caret just before '.' moves it past the point. The length check
    ''' covers a click beyond the last character, where Substring would have no character to read.
    ''' </summary>
    Private Sub nText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Do

            '小数点跳位处理
            Do
                If MyBase.SelectionStart = 0 Then Exit Do
                If MyBase.SelectionStart >= MyBase.Text.Length Then Exit Do
                If Not MyBase.Text.Substring(MyBase.SelectionStart, 1) = "."c Then Exit Do
                MyBase.SelectionStart += 1
                Exit Do
            Loop

            Exit Do
        Loop
    End Sub

#End Region

#End Region

End Class
