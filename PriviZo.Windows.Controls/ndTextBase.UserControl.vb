' Wraps one inner text box in a user control that lines up to three image buttons and a "more"
' button along its right edge, and draws its own frame. Text properties and methods are forwarded
' to the inner box, and its key, mouse, focus and text events are raised again with this control
' as sender. Every property that changes which buttons show calls the resize handler directly; it
' places the buttons from right to left and gives the text box the width left over. Clicking a
' numbered button records its name, opens a drop-down calendar if it is the chosen date button,
' and then raises ndButtonClick.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Public Class ndTextBase : Inherits System.Windows.Forms.UserControl

#Region " 自行定义的属性 "
    ''' <summary>
    ''' Names the numbered button that opens the calendar. m_Button_Click compares the clicked
    ''' button with it, so None never matches and no calendar opens.
    ''' </summary>
    Public Enum ndButtonDateFunEnum
        None
        Button1
        Button2
        Button3
    End Enum

    ''' <summary>
    ''' Chooses the frame OnPaint draws over the base painting; None adds nothing.
    ''' </summary>
    Public Enum ndBorderStyle
        None
        FixedSingle
        Fixed3D
        FixedLine
    End Enum
#Region " 私用变数宣告 "
    Private m_Graphics As System.Drawing.Graphics

    ''' <summary>
    ''' For each button it places, Resize steps left by the button's height plus this many pixels.
    ''' </summary>
    Private m_SideWidth As Integer = 4      '间隔宽度
    ''' <summary>
    ''' Also the pen for the FixedLine underline.
    ''' </summary>
    Private m_ndBRColor1 As Color = Color.RoyalBlue     '边框(外)颜色
    Private m_ndBRColor2 As Color = Color.Orange       '边框(内)颜色

    ''' <summary>
    ''' The setters ignore Nothing, so once an image is set the property keeps an image.
    ''' </summary>
    Private m_ndButtonImg1 As Image 'Clone后的图
    Private m_ndButtonImg2 As Image 'Clone后的图
    Private m_ndButtonImg3 As Image 'Clone后的图

    Private m_ndButton1 As Boolean  '是否要显示按钮一
    Private m_ndButton2 As Boolean  '是否要显示按钮二
    Private m_ndButton3 As Boolean  '是否要显示按钮三
    ''' <summary>
    ''' Filled by m_Button_Click with the lower-cased enum name, e.g. Button2 gives "button2". It
    ''' stays Nothing until the first click.
    ''' </summary>
    Private m_ndClickButton As String 'Click事件时,传回是哪一Button(button1,button2,button3)出发的事件
    ''' <summary>
    ''' The default None matches no button, so no calendar opens until this is set.
    ''' </summary>
    Private m_ndButtonDateFun As ndButtonDateFunEnum   '处理日期视窗的函数

    Private m_ndButtonMore As Boolean = False '是否显示<更多>按钮
    ''' <summary>
    ''' Read only by the ReadOnly setter, which switches the buttons' Enabled state rather than
    ''' their visibility.
    ''' </summary>
    Private m_ndReadOnlyHideButton As Boolean = True '是否在ReadOnly状态时隐藏Button
    Private m_ndBorderStyle As ndBorderStyle = ndBorderStyle.FixedSingle '外观_边框
#End Region

#Region " Define Event "
    'PriviZo 事件
    Public Event ndButtonClick(ByVal ClickButton As String) 'Button事件
    ''' <summary>
    ''' Raised from m_ButtonMore's click with this control as sender.
    ''' </summary>
    Public Event ndButtonMoreClick(ByVal sender As Object, ByVal e As System.EventArgs)

    '基础事件
    Public Event GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' These events pass on the same args object the inner text box or base control supplied. A
    ''' handler that sets Handled, SuppressKeyPress or Cancel therefore acts on the original event.
    ''' </summary>
    Public Event KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Event KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Validated(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    Public Event VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Subscribers reaching the control through this type receive the inner text box's
    ''' double-click.
    ''' </summary>
    Public Shadows Event DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#End Region

#Region " 建构函式 "
    ''' <summary>
    ''' InitializeComponent must run before the handlers below, because the resize logic reads the
    ''' designer-created text box and buttons.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '此为 Windows Form 设计工具所需的呼叫。
        InitializeComponent()

        ' These hook the UserControl's own base events. GotFocus passes focus on to the text box;
        ' the other three are raised again as this type's events.
        AddHandler MyBase.GotFocus, AddressOf ndTextBase_GotFocus
        AddHandler MyBase.Validated, AddressOf m_TextBox_Validated
        AddHandler MyBase.Validating, AddressOf m_TextBox_Validating
        AddHandler MyBase.VisibleChanged, AddressOf ndTextBase_VisibleChanged
        ' Resize is one of two ways layout runs; property setters call the same handler directly.
        AddHandler Me.Resize, AddressOf ndTextBase_Resize
    End Sub
#End Region

#Region " 自订属性 Property "

    <DefaultValue(False)> <Category("PriviZo 属性"), Description("是否使用自订按钮一，预设为日期按钮。")> _
    Public Property ndButton1() As Boolean
        Get
            Return m_ndButton1
        End Get
        Set(ByVal Value As Boolean)
            m_ndButton1 = Value
            ' Re-lays out at once, so the button shows or hides and the text box width changes
            ' without waiting for a resize.
            ndTextBase_Resize(Me, EventArgs.Empty)
        End Set
    End Property
    <DefaultValue(False)> <Category("PriviZo 属性"), Description("是否使用自订按钮二，预设为F10单选按钮。")> _
    Public Property ndButton2() As Boolean
        Get
            Return m_ndButton2
        End Get
        Set(ByVal Value As Boolean)
            m_ndButton2 = Value
            ndTextBase_Resize(Me, EventArgs.Empty)
        End Set
    End Property
    <DefaultValue(False)> <Category("PriviZo 属性"), Description("是否使用自订按钮三，预设为F10多选按钮。")> _
    Public Property ndButton3() As Boolean
        Get
            Return m_ndButton3
        End Get
        Set(ByVal Value As Boolean)
            m_ndButton3 = Value
            ndTextBase_Resize(Me, EventArgs.Empty)
        End Set
    End Property

    <DefaultValue("")> <Category("PriviZo 属性"), Description("传回是哪一个Button触发Click事件(button1,button2,button3)。")> _
    Public ReadOnly Property ndClickButton() As String
        Get
            Return m_ndClickButton
        End Get
    End Property

    <DefaultValue(False)> <Category("PriviZo 属性"), Description("当内容大於可显示范围时，是否显示<更多内容>按钮，预设为不显示。")> _
    Public Property ndButtonMore() As Boolean
        Get
            Return m_ndButtonMore
        End Get
        Set(ByVal Value As Boolean)
            m_ndButtonMore = Value
            ndTextBase_Resize(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Write-only; m_Button_Click reads the stored value on each click.
    ''' </summary>
    <DefaultValue(GetType(ndButtonDateFunEnum), "None"), Category("PriviZo 属性"), Description("设定哪一个Button要处理呼叫日期视窗。")> _
    WriteOnly Property ndButtonDateFun() As ndButtonDateFunEnum
        Set(ByVal Value As ndButtonDateFunEnum)
            m_ndButtonDateFun = Value
        End Set
    End Property

    <DefaultValue(GetType(Color), "RoyalBlue"), Category("PriviZo 属性"), Description("边框(外)颜色。")> _
    WriteOnly Property ndBRColor1() As Color
        Set(ByVal Value As Color)
            ' Takes effect at the next OnPaint.
            m_ndBRColor1 = Value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Orange"), Category("PriviZo 属性"), Description("边框(内)颜色。")> _
    WriteOnly Property ndBRColor2() As Color
        Set(ByVal Value As Color)
            m_ndBRColor2 = Value
        End Set
    End Property

    <Category("PriviZo 属性"), Description("自订按钮一的图片。")> _
    Public Property ndButtonImg1() As Image
        Get
            Return m_ndButtonImg1
        End Get
        Set(ByVal Value As Image)
            If Value Is Nothing Then Exit Property
            ' The button shows the clone, so later changes to or disposal of the caller's image do
            ' not reach it.
            Me.m_ndButtonImg1 = Value.Clone
            ndTextBase_Resize(Me, EventArgs.Empty)
        End Set
    End Property

    <Category("PriviZo 属性"), Description("自订按钮二的图片。")> _
    Public Property ndButtonImg2() As Image
        Get
            Return m_ndButtonImg2
        End Get
        Set(ByVal Value As Image)
            If Value Is Nothing Then Exit Property
            Me.m_ndButtonImg2 = Value.Clone
            ndTextBase_Resize(Me, EventArgs.Empty)
        End Set
    End Property

    <Category("PriviZo 属性"), Description("自订按钮三的图片。")> _
    Public Property ndButtonImg3() As Image
        Get
            Return m_ndButtonImg3
        End Get
        Set(ByVal Value As Image)
            If Value Is Nothing Then Exit Property
            Me.m_ndButtonImg3 = Value.Clone
            ndTextBase_Resize(Me, EventArgs.Empty)
        End Set
    End Property

    <Category("PriviZo 属性"), Browsable(True), Description("当唯读状态时，是否自动隐藏Button。")> _
 WriteOnly Property ndReadOnlyHideButton() As Boolean
        Set(ByVal Value As Boolean)
            m_ndReadOnlyHideButton = Value
        End Set
    End Property

#Region " ndBase 未定义的属性复制到此 "

    <Category("Behavior"), DefaultValue(True)> _
    Public Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AutoSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Hides the UserControl border style with this type's enum. The value only drives the frame
    ''' OnPaint draws, at the next paint.
    ''' </summary>
    <Category("Appearance"), DefaultValue(ndBorderStyle.FixedSingle)> _
     Property BorderStyle() As ndBorderStyle
        Get
            Return m_ndBorderStyle
        End Get
        Set(ByVal Value As ndBorderStyle)
            m_ndBorderStyle = Value
        End Set
    End Property


    ''' <summary>
    ''' Reports the text box's focus, so focus on one of the buttons counts as not focused; the
    ''' ReadOnly setter relies on this.
    ''' </summary>
    Public Overrides ReadOnly Property Focused() As Boolean
        Get
            Return Me.m_TextBox.Focused()
        End Get
    End Property


    ''' <summary>
    ''' Reading Handle creates the text box's window handle if it does not exist yet.
    ''' </summary>
    Public ReadOnly Property TextBoxHandle() As IntPtr
        Get
            Return Me.m_TextBox.Handle()
        End Get
    End Property

    Public ReadOnly Property Lines() As String()
        Get
            Return Me.m_TextBox.Lines()
        End Get
    End Property

    <Description("控制编辑控制项的文字是否可以扩展成ㄧ行以上。"), Category("Behavior"), DefaultValue(False)> _
     Public Property Multiline() As Boolean
        Get
            Return Me.m_TextBox.Multiline
        End Get
        Set(ByVal Value As Boolean)
            Me.m_TextBox.Multiline = Value
        End Set
    End Property

    <DefaultValue(ControlChars.NullChar), Category("Behavior")> _
    Property PasswordChar() As Char
        Get
            Return Me.m_TextBox.PasswordChar
        End Get
        Set(ByVal Value As Char)
            Me.m_TextBox.PasswordChar = Value
        End Set
    End Property

    <Category("Behavior"), DefaultValue(False)> _
Property [ReadOnly]() As Boolean
        Get
            Return Me.m_TextBox.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.m_TextBox.ReadOnly = Value

            ' With m_ndReadOnlyHideButton False, the buttons keep whatever Enabled state they had.
            If Me.m_ndReadOnlyHideButton Then       '唯读时隐藏Button?
                Do
                    ' The loop body runs once. While the text box has focus, all three buttons are
                    ' disabled whatever Value is; otherwise they are enabled exactly when the box
                    ' is editable, e.g. Value True gives Enabled False.
                    If Me.Focused Then
                        Me.m_Button1.Enabled = False
                        Me.m_Button2.Enabled = False
                        Me.m_Button3.Enabled = False
                    Else
                        Me.m_Button1.Enabled = Not Value
                        Me.m_Button2.Enabled = Not Value
                        Me.m_Button3.Enabled = Not Value
                    End If
                    Exit Do
                Loop
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(0)> _
    Property ScrollBars() As System.Windows.Forms.ScrollBars
        Get
            Return Me.m_TextBox.ScrollBars
        End Get
        Set(ByVal Value As System.Windows.Forms.ScrollBars)
            Me.m_TextBox.ScrollBars = Value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
     Property SelectedText() As String
        Get
            Return Me.m_TextBox.SelectedText
        End Get
        Set(ByVal value As String)
            Me.m_TextBox.SelectedText = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
     Property SelectionLength() As Integer
        Get
            Return Me.m_TextBox.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            Me.m_TextBox.SelectionLength = Value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property SelectionStart() As Integer
        Get
            Return Me.m_TextBox.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            Me.m_TextBox.SelectionStart = Value
        End Set
    End Property

    <Description("和控制项关联的使用者定义资料。"), DefaultValue(""), Category("Data")> _
    Public Property Tag() As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal Value As Object)
            MyBase.Tag = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes go to the inner box, so an assignment that changes the text raises the
    ''' box's TextChanged and then this type's TextChanged.
    ''' </summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Description("控制项中包含的文字。"), Category("Appearance")> _
    Public Overrides Property Text() As String
        Get
            Return Me.m_TextBox.Text
        End Get
        Set(ByVal Value As String)
            Me.m_TextBox.Text = Value
        End Set
    End Property

    <DefaultValue(System.Windows.Forms.HorizontalAlignment.Left), Description("表示如何对齐编辑控制项的文字。"), Category("Appearance")> _
Property TextAlign() As System.Windows.Forms.HorizontalAlignment
        Get
            Return Me.m_TextBox.TextAlign
        End Get
        Set(ByVal Value As System.Windows.Forms.HorizontalAlignment)
            Me.m_TextBox.TextAlign = Value
        End Set
    End Property

    <Browsable(False)> _
Public ReadOnly Property TextLength() As Integer
        Get
            Return Me.m_TextBox.TextLength
        End Get
    End Property

    <Description("表示多行编辑控制项是否自动换行。"), DefaultValue(True), Category("Behavior")> _
Property WordWrap() As Boolean
        Get
            Return Me.m_TextBox.WordWrap
        End Get
        Set(ByVal Value As Boolean)
            Me.m_TextBox.WordWrap = Value
        End Set
    End Property

#End Region

#End Region

#Region " ndBase 未定义的方法的复制 "

    ''' <summary>
    ''' Like the forwarded properties above, these methods act only on the inner text box.
    ''' </summary>
    Public Sub Clear()
        Me.m_TextBox.Clear()
    End Sub

    Public Sub ClearUndo()
        Me.m_TextBox.ClearUndo()
    End Sub

    Public Sub ScrollToCaret()
        Me.m_TextBox.ScrollToCaret()
    End Sub

    Public Sub SelectAll()
        Me.m_TextBox.SelectAll()
    End Sub

#End Region

#Region " 事件处理 "

    ''' <summary>
    ''' The control hands its focus on to the text box.
    ''' </summary>
    Private Sub ndTextBase_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.m_TextBox.Focus()
    End Sub

    Private Sub m_TextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Validated(Me, e)
    End Sub

    Private Sub m_TextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' The CancelEventArgs is passed through, so a handler setting Cancel stops the base
        ' control's validation.
        RaiseEvent Validating(Me, e)
    End Sub

    Private Sub ndTextBase_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent VisibleChanged(Me, e)
    End Sub

    ''' <summary>
    ''' The buttons asked for stand at the right (the more button first, then one, two, three), each
    ''' as wide as it is high with m_SideWidth between; the text box takes the rest. The more button
    ''' shows only while the text is wider than the box.
    ''' </summary>
    Private Sub ndTextBase_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Setters call this directly, so it returns without doing anything while the text box does
        ' not exist.
        If Me.m_TextBox Is Nothing Then Exit Sub
        ' Each button is a square h pixels wide and high, with 2 pixels above and below. x is the
        ' right edge still free and starts 2 pixels in from the right.
        Dim h As Integer = Me.ClientSize.Height - 4
        Dim x As Integer = Me.ClientSize.Width - 2
        ' The arrays run right to left, so Button3 takes the rightmost slot and a hidden button
        ' leaves no gap. E.g. ClientSize 200x24 with buttons one and two shown gives h=20 and
        ' x=198; Button2 goes at 178 and x becomes 174, then Button1 goes at 154 and x becomes
        ' 150.
        Dim buttons() As Button = {m_Button3, m_Button2, m_Button1}
        Dim shown() As Boolean = {m_ndButton3, m_ndButton2, m_ndButton1}
        Dim images() As Image = {m_ndButtonImg3, m_ndButtonImg2, m_ndButtonImg1}
        For i As Integer = 0 To 2
            buttons(i).Visible = shown(i)
            If Not shown(i) Then Continue For
            buttons(i).Image = images(i)
            buttons(i).SetBounds(x - h, 2, h, h)
            x -= h + m_SideWidth
        Next
        ' The text is measured against x - 3, the width the text box would get without the more
        ' button. Continuing the example, text wider than 147 pixels shows the more button at 130
        ' and leaves x at 126.
        Dim more As Boolean = m_ndButtonMore AndAlso TextRenderer.MeasureText(Me.m_TextBox.Text, Me.m_TextBox.Font).Width > x - 3
        m_ButtonMore.Visible = more
        If more Then
            m_ButtonMore.SetBounds(x - h, 2, h, h)
            x -= h + m_SideWidth
        End If
        ' Multiline fills the height less 2-pixel margins. A single line keeps its own height and
        ' is centred, e.g. a height of 24 with a 20-pixel box gives top (24-20)\2 = 2. Both cases
        ' use left 3 and width x-3.
        If Me.m_TextBox.Multiline Then
            Me.m_TextBox.SetBounds(3, 2, x - 3, Me.ClientSize.Height - 4)
        Else
            Me.m_TextBox.SetBounds(3, (Me.ClientSize.Height - Me.m_TextBox.Height) \ 2, x - 3, Me.m_TextBox.Height)
        End If
    End Sub

    Private Sub m_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Button1.Click, m_Button2.Click, m_Button3.Click
        ' Any sender other than Button1 or Button2 counts as Button3; only the three numbered
        ' buttons are wired to this handler.
        Dim which As ndButtonDateFunEnum = If(sender Is m_Button1, ndButtonDateFunEnum.Button1, If(sender Is m_Button2, ndButtonDateFunEnum.Button2, ndButtonDateFunEnum.Button3))
        m_ndClickButton = which.ToString().ToLower()
        ' The calendar is shown first. Show does not wait for a pick, so ndButtonClick handlers
        ' run while it is still open and before Text changes.
        If which = m_ndButtonDateFun Then ShowDateWindow()
        RaiseEvent ndButtonClick(m_ndClickButton)
    End Sub

    ''' <summary>
    ''' The calendar opens under the box on the text's date; the day picked becomes the text.
    ''' </summary>
    Private Sub ShowDateWindow()
        Dim calendar As New MonthCalendar
        ' One day only, so the Start of DateSelected is the chosen date.
        calendar.MaxSelectionCount = 1
        Dim day As Date
        ' TryParse uses the current culture; text it cannot read leaves the calendar on its own
        ' default date.
        If Date.TryParse(Me.Text, day) Then calendar.SetDate(day)
        Dim drop As New ToolStripDropDown
        ' No padding, so the drop-down is just the size of the calendar.
        drop.Padding = Padding.Empty
        drop.Items.Add(New ToolStripControlHost(calendar))
        AddHandler calendar.DateSelected, Sub(s As Object, args As DateRangeEventArgs)
                                              ' The '/' in the format stands for the current
                                              ' culture's date separator. The assignment goes to
                                              ' the inner box and raises TextChanged.
                                              Me.Text = args.Start.ToString("yyyy/MM/dd")
                                              drop.Close()
                                          End Sub
        drop.Show(Me, 0, Me.Height)
    End Sub

    Private Sub m_ButtonMore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ButtonMore.Click
        RaiseEvent ndButtonMoreClick(Me, e)
    End Sub

    Private Sub m_TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TextBox.GotFocus
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub m_TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TextBox.LostFocus
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub m_TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TextBox.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Private Sub m_TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles m_TextBox.KeyPress
        RaiseEvent KeyPress(Me, e)
    End Sub

    Private Sub m_TextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TextBox.KeyUp
        RaiseEvent KeyUp(Me, e)
    End Sub

    Private Sub m_TextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_TextBox.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub m_TextBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TextBox.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    Private Sub m_TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TextBox.TextChanged
        ' Re-lays out on each change, so the more button appears or disappears as the text
        ' outgrows or fits the box. Without ndButtonMore, the layout does not depend on the text.
        If m_ndButtonMore Then ndTextBase_Resize(Me, e)
        RaiseEvent TextChanged(Me, e)
    End Sub

    ''' <summary>
    ''' The frame of BorderStyle: one line in ndBRColor1, Fixed3D adds an inner one in ndBRColor2,
    ''' FixedLine is an underline.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' One pixel less than the size, because DrawRectangle with a 1-pixel pen covers width+1
        ' pixels; a 100x24 control gets a frame from 0,0 to 99,23.
        Dim r As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        Using outer As New Pen(m_ndBRColor1), inner As New Pen(m_ndBRColor2)
            Select Case m_ndBorderStyle
                Case ndBorderStyle.FixedSingle
                    e.Graphics.DrawRectangle(outer, r)
                Case ndBorderStyle.Fixed3D
                    e.Graphics.DrawRectangle(outer, r)
                    ' The inner frame sits one pixel inside the outer one on every side.
                    r.Inflate(-1, -1)
                    e.Graphics.DrawRectangle(inner, r)
                Case ndBorderStyle.FixedLine
                    ' Drawn in the outer colour along the bottom row, y = Height - 1.
                    e.Graphics.DrawLine(outer, 0, r.Bottom, r.Right, r.Bottom)
            End Select
        End Using
    End Sub

#End Region

#Region " 重写 MyBase 事件 "
    ''' <summary>
    ''' Menus attach to the text box, where right-clicks land; ndTextn sets this for its Disabled
    ''' mode.
    ''' </summary>
    Public Overrides Property ContextMenu() As System.Windows.Forms.ContextMenu
        Get
            Return Me.m_TextBox.ContextMenu
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenu)
            Me.m_TextBox.ContextMenu = Value
        End Set
    End Property
#End Region

End Class
