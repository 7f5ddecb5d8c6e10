Imports System.Drawing
Imports System.ComponentModel

''' <summary>
''' Container with three layout panels, tool buttons, an info panel flag and a status bar.
''' </summary>
Public Class ndLayoutContainer

#Region " Declarations "

    'Designer
    Private m_MousePoint As Point
    ''' <summary>
    ''' True only while the left button is held on the splitter. MouseMove ignores moves at all
    ''' other times.
    ''' </summary>
    Private m_MouseDown As Boolean
    ''' <summary>
    ''' Minimum width in pixels both for the left column and for the space to the right of the
    ''' splitter.
    ''' </summary>
    Private m_MinWidth As Integer = 60
    ''' <summary>
    ''' Backing value returned by InfoPanelVisible. It is not read back from ndPanel3.Visible.
    ''' </summary>
    Private m_InfoPanelVisible As Boolean
    ''' <summary>
    ''' The title that ndPanel3_Paint draws. It is changed only through ndInfoTitle.
    ''' </summary>
    Private m_InfoText As String

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised by the tool buttons ndButton1..4, with this container as sender.
    ''' </summary>
    Public Event Button1_Click As Button1_ClickEventHandler
    ''' <summary>
    ''' Each button has its own event and delegate type, with the same signature as EventHandler.
    ''' </summary>
    Delegate Sub Button1_ClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Event Button2_Click As Button2_ClickEventHandler
    Delegate Sub Button2_ClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Event Button3_Click As Button3_ClickEventHandler
    Delegate Sub Button3_ClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Event Button4_Click As Button4_ClickEventHandler
    Delegate Sub Button4_ClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub ndButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ndButton1.Click
        ' The inner button is replaced by Me as sender. The EventArgs are passed on unchanged.
        RaiseEvent Button1_Click(Me, e)
    End Sub

    Private Sub ndButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ndButton2.Click
        RaiseEvent Button2_Click(Me, e)
    End Sub

    Private Sub ndButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ndButton3.Click
        RaiseEvent Button3_Click(Me, e)
    End Sub

    Private Sub ndButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ndButton4.Click
        RaiseEvent Button4_Click(Me, e)
    End Sub

    ''' <summary>
    ''' Dragging the splitter sets Panel1Width, keeping both columns at least m_MinWidth wide.
    ''' </summary>
    Private Sub Spliter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Spliter.MouseDown
        ' A press with any other mouse button clears the drag flag. The point is stored in the
        ' splitter's own coordinates, as MouseMove expects.
        m_MouseDown = (e.Button = MouseButtons.Left)
        m_MousePoint = e.Location
    End Sub

    Private Sub Spliter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Spliter.MouseMove
        If Not m_MouseDown Then Return
        ' e.X is also in splitter coordinates, so the change is the distance from the grab point.
        ' Example: pressed at X 3, now at X 13, with Panel1Width 200, gives 210.
        Dim width As Integer = Me.Panel1Width + e.X - m_MousePoint.X
        ' Min applies the upper bound first, then Max the lower one. Example: ClientSize width 300
        ' and splitter 4 give an upper bound of 236, so 250 becomes 236 and 30 becomes 60. When
        ' the width is below 124 the bounds cross and Max yields 60.
        Me.Panel1Width = Math.Max(m_MinWidth, Math.Min(width, Me.ClientSize.Width - Me.Spliter.Width - m_MinWidth))
    End Sub

    Private Sub Spliter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Spliter.MouseUp
        ' Any release ends the drag, whatever mouse button is released.
        m_MouseDown = False
    End Sub

    ''' <summary>
    ''' The info panel shows ndInfoTitle above the controls placed in it.
    ''' </summary>
    Private Sub ndPanel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ndPanel3.Paint
        ' A bold copy of the panel's font and a fixed brush are created on each paint and disposed
        ' by Using.
        Using font As New Font(Me.ndPanel3.Font, FontStyle.Bold), brush As New SolidBrush(Color.FromArgb(&H50, &H5D, &H6D))
            ' Drawn at a fixed offset of 6,14 in panel coordinates. A point overload is used, so
            ' the title is neither wrapped nor clipped to a width.
            e.Graphics.DrawString(m_InfoText, font, brush, 6, 14)
        End Using
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Button1 to Button4 map directly to the tool buttons' Visible. The container keeps no state
    ''' of its own for them.
    ''' </summary>
    Public Property Button1() As Boolean
        Get
            Return Me.ndButton1.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton1.Visible = Value
        End Set
    End Property

    Public Property Button2() As Boolean
        Get
            Return Me.ndButton2.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton2.Visible = Value
        End Set
    End Property

    Public Property Button3() As Boolean
        Get
            Return Me.ndButton3.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton3.Visible = Value
        End Set
    End Property

    Public Property Button4() As Boolean
        Get
            Return Me.ndButton4.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton4.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Button1Enabled to Button4Enabled map to each tool button's Enabled. A disabled ndButton
    ''' draws its normal image with greyed icon and text.
    ''' </summary>
    Public Property Button1Enabled() As Boolean
        Get
            Return Me.ndButton1.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton1.Enabled = Value
        End Set
    End Property

    Public Property Button2Enabled() As Boolean
        Get
            Return Me.ndButton2.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton2.Enabled = Value
        End Set
    End Property

    Public Property Button3Enabled() As Boolean
        Get
            Return Me.ndButton3.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton3.Enabled = Value
        End Set
    End Property

    Public Property Button4Enabled() As Boolean
        Get
            Return Me.ndButton4.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.ndButton4.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting False disables pnlTools and every child control inside it.
    ''' </summary>
    Public WriteOnly Property ButtonPanelEnabled() As Boolean
        Set(ByVal Value As Boolean)
            ' While pnlTools is disabled, the ButtonNEnabled getters read False, because in
            ' Windows Forms a child's Enabled follows its parent. There is no getter for this
            ' property.
            Me.pnlTools.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' The title drawn at the top of the info panel (Panel3).
    ''' </summary>
    Public Property ndInfoTitle() As String
        Get
            Return Me.m_InfoText
        End Get
        Set(ByVal Value As String)
            Me.m_InfoText = Value
            ' Only the info panel is repainted to show the new title.
            Me.ndPanel3.Invalidate()
        End Set
    End Property

    Public Property ndStatusLeft() As String
        Get
            ' The status texts and icon are read from and written to the labels directly. The
            ' container does not store them.
            Return Me.lbl_Status_Left.Text
        End Get
        Set(ByVal Value As String)
            Me.lbl_Status_Left.Text = Value
        End Set
    End Property

    Public Property ndStatusRight() As String
        Get
            Return Me.lbl_Status_Right.Text
        End Get
        Set(ByVal Value As String)
            Me.lbl_Status_Right.Text = Value
        End Set
    End Property

    Public Property ndStatusRightIcon() As Image
        Get
            ' lbl_Status_Right exposes ndIconImage, the same property name as on ndButton.
            Return Me.lbl_Status_Right.ndIconImage
        End Get
        Set(ByVal Value As Image)
            Me.lbl_Status_Right.ndIconImage = Value
        End Set
    End Property

    Public Property ndStatusRightVisible() As Boolean
        Get
            Return Me.lbl_Status_Right.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.lbl_Status_Right.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' With Content serialization the designer writes out the panel's children and settings instead
    ''' of replacing the panel. This lets controls dropped onto it be persisted.
    ''' </summary>
    <Localizable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Panel1() As ndLayoutPanel
        Get
            Return Me.ndPanel1
        End Get
    End Property

    Public Property Panel1Width() As Integer
        Get
            ' Read from the panel itself. Spliter_MouseMove adds the drag distance to this value
            ' on each move.
            Return Me.ndPanel1.Width
        End Get
        Set(ByVal Value As Integer)
            ' Panel1 fills the left column, so the column takes the width.
            Me.TableLayoutPanel1.Width = Value
        End Set
    End Property

    <Localizable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Panel2() As ndLayoutPanel
        Get
            Return Me.ndPanel2
        End Get
    End Property

    <Localizable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Panel3() As ndLayoutPanel
        Get
            Return Me.ndPanel3
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Localizable(False)> _
    Public ReadOnly Property PanelStatus() As ndLayoutPanel
        Get
            Return Me.pnlStatus
        End Get
    End Property

    Public Delegate Sub InfoPanelVisibleChangedEventHandler(ByVal sender As Object, ByVal e As InfoPanel_VisibleChanged_EventArgs)
    Public Event InfoPanelVisibleChanged As InfoPanelVisibleChangedEventHandler
    ''' <summary>
    ''' Shows or hides the info panel (Panel3) below Panel1. The event is raised on every set, even
    ''' when the value does not change.
    ''' </summary>
    Public Property InfoPanelVisible() As Boolean
        Get
            Return Me.m_InfoPanelVisible
        End Get
        Set(ByVal Value As Boolean)
            Me.m_InfoPanelVisible = Value
            ' Row 1 of TableLayoutPanel1 gets 110 when shown and 0 when hidden. ndPanel3 is also
            ' hidden, so nothing is drawn in a collapsed row.
            Me.TableLayoutPanel1.RowStyles(1).Height = If(Value, 110, 0)
            Me.ndPanel3.Visible = Value
            ' The event is raised after the layout has changed, so handlers already see the new
            ' row height and visibility.
            RaiseEvent InfoPanelVisibleChanged(Me, New InfoPanel_VisibleChanged_EventArgs(Value))
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Carries the new visibility to InfoPanelVisibleChanged handlers.
''' </summary>
Public Class InfoPanel_VisibleChanged_EventArgs : Inherits System.EventArgs

    ''' <summary>
    ''' Without an argument, Visible is False.
    ''' </summary>
    Sub New()
        ' Chains to the Boolean constructor, so both constructors pass through a single
        ' assignment.
        Me.New(False)
    End Sub

    Sub New(ByVal visible As Boolean)
        MyBase.New()
        ' Set only here, and Visible has no setter, so a handler cannot change the value that
        ' other handlers see.
        Me.m_Visible = visible
    End Sub

    ReadOnly Property Visible() As Boolean
        Get
            Return Me.m_Visible
        End Get
    End Property

    ''' <summary>
    ''' Field initialisers run before the constructor body, so the value passed to New wins.
    ''' </summary>
    Private m_Visible As Boolean = False

End Class
