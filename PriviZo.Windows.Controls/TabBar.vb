''' <summary>
''' Draws the strip of page titles across the top of a TabPanel and turns clicks on it into
''' selection, scrolling and closing. The owning TabPanel calls CaculateTabSize whenever pages,
''' titles or the selection change. That method measures the titles, fills m_Rects and sets the
''' arrows' Enabled state, and OnPaint, HitTab and the mouse handlers all read m_Rects afterwards.
''' The left and right arrows move m_nOffsetTab, the first tab shown, and lay out again. The close
''' button removes the selected page through the panel's collection. Selection itself lives on the
''' TabPanel, which the bar reads and sets.
''' </summary>
Friend Class TabBar
    Inherits Panel

    Sub New(ByVal dockTab As TabPanel)
        ' UserPaint with double buffering lets OnPaint draw the whole bar itself without flicker,
        ' and ResizeRedraw repaints it on every resize.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw, True)
        m_TabPanel = dockTab
        Me.InitializeComponent()
        Me.InitControls()
        ' The bold font is also the one CaculateTabSize measures with, so a tab is wide enough for
        ' its title even when it is the active one.
        m_FontActive = New Font("Arial", 9, FontStyle.Bold)
        m_FontNormal = New Font("Arial", 9, FontStyle.Regular)
        Me.toolTip.SetToolTip(m_pbRight, "右移")
        Me.toolTip.SetToolTip(m_pbLeft, "左移")
        Me.toolTip.SetToolTip(m_pbClose, "关闭")
    End Sub

    Private ReadOnly Property Pages() As TabPanelPageCollection
        Get
            Return m_TabPanel.Pages
        End Get
    End Property

#Region "属性和事件"

    Private m_TabPanel As TabPanel = Nothing

#Region "字体和颜色"

    Private m_FontNormal As Font = Nothing
    Private m_FontActive As Font = Nothing

#End Region

    Private ColorBar As Color = Color.FromArgb(63, 82, 111)
    ''' <summary>
    ''' ColorPage fills inactive tabs and is also the colour of the disabled arrow glyphs.
    ''' </summary>
    Private ColorPage As Color = Color.FromArgb(120, 135, 157)
    Private ColorPageActive As Color = Color.FromArgb(255, 255, 255)
    Private ColorPageText As Color = Color.FromArgb(255, 255, 255)
    Private ColorPageBorder As Color = Color.FromArgb(154, 166, 183)
    Private ColorPageTextActive As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' Cap on a tab's width; a longer title is cut with an ellipsis when drawn. MaxPageWidth keeps
    ''' this at 34 or more.
    ''' </summary>
    Private m_MaxPageWidth As Integer = 260
    Private ReadOnly WidthClose As Integer = 18
    ''' <summary>
    ''' WidthButtonsAll is the strip kept free at the right for the three 16-pixel buttons: left at
    ''' Width-53, right at Width-35 and close at Width-17. Tabs must end before this strip.
    ''' </summary>
    Private ReadOnly WidthButtonsAll As Integer = 54
    Private m_pbClose As PBCloseTab = Nothing
    Private m_pbLeft As PBLeftTab = Nothing
    Private m_pbRight As PBRightTab = Nothing
    ''' <summary>
    ''' Index of the first page whose tab is drawn; pages before it are scrolled out to the left.
    ''' </summary>
    Private m_nOffsetTab As Integer = 0
    ''' <summary>
    ''' Page under the mouse as last seen by OnMouseMove, or -1 for none; the tooltip is changed
    ''' only when this changes.
    ''' </summary>
    Private m_nMouseInPage As Integer = -1

    Private m_MoveRightClicked As EventHandler
    Private m_MoveLeftClicked As EventHandler
    Private m_CloseClicked As EventHandler

    ''' <summary>
    ''' Where each page's tab is drawn; Rectangle.Empty for a tab scrolled out or not fitting.
    ''' </summary>
    Private m_Rects() As Rectangle = {}

#End Region

#Region "布局和绘制"

    ''' <summary>
    ''' The left, right and close buttons sit at the right end; their arrows and cross are drawn
    ''' into the image list (white when enabled, grey when not).
    ''' </summary>
    Private Sub InitControls()
        ' Images 0 and 1 are the left arrow enabled and disabled, 2 and 3 the right arrow, and 4
        ' the close cross; the indices used below depend on this order.
        imageList.Images.Add(Glyph(0, Color.White))
        imageList.Images.Add(Glyph(0, ColorPage))
        imageList.Images.Add(Glyph(1, Color.White))
        imageList.Images.Add(Glyph(1, ColorPage))
        imageList.Images.Add(Glyph(2, Color.White))
        m_pbLeft = New PBLeftTab
        m_pbLeft.EnableImage = imageList.Images(0)
        m_pbLeft.DisableImage = imageList.Images(1)
        m_pbRight = New PBRightTab
        m_pbRight.EnableImage = imageList.Images(2)
        m_pbRight.DisableImage = imageList.Images(3)
        m_pbClose = New PBCloseTab
        m_pbClose.Image = imageList.Images(4)
        m_pbLeft.Location = New Point(Me.Width - WidthButtonsAll + 1, 4)
        m_pbRight.Location = New Point(Me.Width - WidthButtonsAll + 19, 4)
        m_pbClose.Location = New Point(Me.Width - WidthClose + 1, 4)
        ' The positions above come from the width at this moment, so anchoring to the top right
        ' keeps the buttons at the right end as the bar resizes.
        For Each pb As PBButton In New PBButton() {m_pbLeft, m_pbRight, m_pbClose}
            pb.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            Me.Controls.Add(pb)
        Next
        ' Both arrows start disabled; turning Enabled off fires OnEnabledChanged, which swaps in
        ' the grey image.
        m_pbLeft.Enabled = False
        m_pbRight.Enabled = False
        AddHandler m_pbLeft.Click, AddressOf pbLeft_Click
        AddHandler m_pbRight.Click, AddressOf pbRight_Click
        AddHandler m_pbClose.Click, AddressOf pbClose_Click
    End Sub

    ''' <summary>
    ''' Draws a 16x16 glyph in colour c: kind 0 is a triangle pointing left (tip at x 5), kind 1 is
    ''' one pointing right (tip at x 11), and any other kind is a cross of two 2-pixel lines.
    ''' </summary>
    Private Shared Function Glyph(ByVal kind As Integer, ByVal c As Color) As Bitmap
        Dim bmp As New Bitmap(16, 16)
        Using g As Graphics = Graphics.FromImage(bmp), b As New SolidBrush(c), p As New Pen(c, 2)
            Select Case kind
                Case 0 : g.FillPolygon(b, New Point() {New Point(10, 3), New Point(10, 13), New Point(5, 8)})
                Case 1 : g.FillPolygon(b, New Point() {New Point(6, 3), New Point(6, 13), New Point(11, 8)})
                Case Else
                    g.DrawLine(p, 4, 4, 12, 12)
                    g.DrawLine(p, 12, 4, 4, 12)
            End Select
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Measures each title, lays the tabs out from the first shown one (m_nOffsetTab) up to the
    ''' buttons, each no wider than MaxPageWidth, and enables the arrows that can scroll.
    ''' </summary>
    Friend Sub CaculateTabSize()
        ' The TabPanel constructor creates its page collection after the bar, so a resize before
        ' then finds no pages and must not lay out.
        If m_TabPanel.Pages Is Nothing Then Exit Sub
        Dim count As Integer = Pages.Count
        ' Keeps the first shown tab inside the list after pages are removed. With no pages the
        ' offset becomes 0 and the ReDim below gives an empty array.
        If m_nOffsetTab > count - 1 Then m_nOffsetTab = Math.Max(0, count - 1)
        ReDim m_Rects(count - 1)
        Dim x As Integer = 2
        Dim full As Boolean = False
        For i As Integer = 0 To count - 1
            Dim page As TabPanelPage = Pages(i)
            ' Measured with the bold font plus 12 pixels of padding; the uncapped width is kept in
            ' WidthText for the tooltip test.
            page.WidthText = TextRenderer.MeasureText(page.Text, m_FontActive).Width + 12
            Dim w As Integer = Math.Min(page.WidthText, m_MaxPageWidth)
            page.ShowToolTip = page.WidthText > m_MaxPageWidth
            ' A tab is placed only from the offset on, only while every earlier one fitted, and
            ' only if it ends within Width-54. Example: a width of 400 leaves room up to 346. Four
            ' titles of width 100 give tabs at x 2, 103 and 204; the fourth would end at 405, so
            ' it is blanked and marks the bar full.
            If i >= m_nOffsetTab AndAlso Not full AndAlso x + w <= Me.Width - WidthButtonsAll Then
                m_Rects(i) = New Rectangle(x, 3, w, Me.Height - 3)
                x += w + 1
            Else
                ' Pages before the offset are blanked without setting full. Once one page after
                ' the offset fails to fit, every later page is blanked too, even a narrower one.
                If i >= m_nOffsetTab Then full = True
                m_Rects(i) = Rectangle.Empty
            End If
            page.Border = m_Rects(i)
        Next
        ' Left can scroll only while tabs are hidden to the left; right only while some later tab
        ' did not fit.
        m_pbLeft.Enabled = m_nOffsetTab > 0
        m_pbRight.Enabled = full
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns the index of the drawn tab that contains pt, or -1. Empty rectangles contain no
    ''' point, so hidden tabs are never hit.
    ''' </summary>
    Private Function HitTab(ByVal pt As Point) As Integer
        For i As Integer = 0 To m_Rects.Length - 1
            If m_Rects(i).Contains(pt) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' CaculateTabSize sets the arrows' Enabled state, so it must not run before InitControls
        ' has created them.
        If m_pbLeft IsNot Nothing Then CaculateTabSize()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(ColorBar)
        ' Bounded by both lengths because pages can change after the last layout; blank rectangles
        ' are skipped.
        For i As Integer = 0 To Math.Min(m_Rects.Length, Pages.Count) - 1
            Dim r As Rectangle = m_Rects(i)
            If r.IsEmpty Then Continue For
            ' The selected tab is white with bold black text; the others use the page colour with
            ' white regular text.
            Dim active As Boolean = (i = m_TabPanel.SelectedIndex)
            Using b As New SolidBrush(If(active, ColorPageActive, ColorPage)), p As New Pen(ColorPageBorder)
                g.FillRectangle(b, r)
                g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height)
            End Using
            TextRenderer.DrawText(g, Pages(i).Text, If(active, m_FontActive, m_FontNormal), r, If(active, ColorPageTextActive, ColorPageText), _
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
        Next
    End Sub

#End Region

#Region "鼠标"

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim index As Integer = HitTab(e.Location)
        ' Only a left click on a tab selects it. The TabPanel's SelectedIndex then shows that
        ' page, lays the bar out again and repaints it.
        If e.Button = MouseButtons.Left AndAlso index >= 0 Then m_TabPanel.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' A title cut short shows whole in the tooltip.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim index As Integer = HitTab(e.Location)
        ' The tooltip is reset only when the hovered tab changes, so it is not set again on every
        ' move inside one tab.
        If index = m_nMouseInPage Then Exit Sub
        m_nMouseInPage = index
        ' A tab's drawn width is its measured width capped at MaxPageWidth, so the full title
        ' shows only for a capped tab. An empty string clears the tooltip.
        toolTip.SetToolTip(Me, If(index >= 0 AndAlso Pages(index).WidthText > m_Rects(index).Width, Pages(index).Text, ""))
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' Forgetting the hovered tab lets the tooltip be set again when the mouse comes back into
        ' the same tab.
        m_nMouseInPage = -1
    End Sub

    Private Sub pbLeft_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The left arrow is enabled only while the offset is above 0, so this cannot go below 0.
        ' CaculateTabSize then lays the tabs out from the new first tab.
        m_nOffsetTab -= 1
        CaculateTabSize()
        RaiseEvent MoveLeftClicked(Me, e)
    End Sub

    Private Sub pbRight_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The right arrow is enabled only while a later tab did not fit; CaculateTabSize also
        ' clamps the offset to the last page.
        m_nOffsetTab += 1
        CaculateTabSize()
        RaiseEvent MoveRightClicked(Me, e)
    End Sub

    ''' <summary>
    ''' Closes the selected page.
    ''' </summary>
    Private Sub pbClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The event is raised first, so handlers still see the page being closed as the selected
        ' one. Removing it through the collection then lets the panel choose the next selection.
        RaiseEvent CloseClicked(Me, e)
        If m_TabPanel.SelectedPage IsNot Nothing Then Pages.Remove(m_TabPanel.SelectedPage)
    End Sub

#End Region

#Region "属性"

    Public Property MaxPageWidth() As Integer
        Get
            Return m_MaxPageWidth
        End Get
        Set(ByVal Value As Integer)
            ' The floor is the two arrow widths plus 2, which is 34 pixels with 16-pixel buttons,
            ' so setting 20 stores 34. The new width takes effect at the next CaculateTabSize.
            If Value < m_pbLeft.Width + m_pbRight.Width + 2 Then
                m_MaxPageWidth = m_pbLeft.Width + m_pbRight.Width + 2
            Else
                m_MaxPageWidth = Value
            End If
        End Set
    End Property

    Private m_blnShowClose As Boolean = True
    ''' <summary>
    ''' The flag keeps the setting, because the close button's Visible stays False until the bar
    ''' is shown.
    ''' </summary>
    Public Property ShowCloseButton() As Boolean
        Get
            Return m_blnShowClose
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowClose = Value
            m_pbClose.Visible = Value
        End Set
    End Property

#End Region

#Region "事件"

    Public Event MoveRightClicked As EventHandler
    Public Event MoveLeftClicked As EventHandler
    Public Event CloseClicked As EventHandler

#End Region

#Region "按钮类"

    Public Class PBButton
        Inherits PictureBox
        Sub New()
            ' 16x16 matches the glyph bitmaps and the spacing fixed in InitControls.
            Me.Size = New Size(16, 16)
            Me.Cursor = Cursors.Hand
        End Sub
    End Class

    Public Class PBCloseTab
        Inherits PBButton
    End Class

    Public Class PBLeftTab
        Inherits PBButton

        Sub New()
        End Sub

        Private m_EnableImage As System.Drawing.Image = Nothing
        Property EnableImage() As System.Drawing.Image
            Get
                Return m_EnableImage
            End Get
            Set(ByVal Value As System.Drawing.Image)
                m_EnableImage = Value
                ' While the button is disabled the new image is only stored; OnEnabledChanged
                ' shows the matching image when Enabled changes.
                If Me.Enabled Then Me.Image = Value
            End Set
        End Property

        Private m_DisableImage As System.Drawing.Image = Nothing
        WriteOnly Property DisableImage() As System.Drawing.Image
            Set(ByVal Value As System.Drawing.Image)
                m_DisableImage = Value
            End Set
        End Property

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ' Swaps to the image for the new state, which is how the arrow turns grey when
            ' CaculateTabSize disables it.
            Me.Image = If(Me.Enabled, m_EnableImage, m_DisableImage)
        End Sub
    End Class

    Public Class PBRightTab
        Inherits PBButton

        Sub New()
        End Sub

        Private m_EnableImage As System.Drawing.Image = Nothing
        Property EnableImage() As System.Drawing.Image
            Get
                Return m_EnableImage
            End Get
            Set(ByVal Value As System.Drawing.Image)
                m_EnableImage = Value
                If Me.Enabled Then Me.Image = Value
            End Set
        End Property

        Private m_DisableImage As System.Drawing.Image = Nothing
        WriteOnly Property DisableImage() As System.Drawing.Image
            Set(ByVal Value As System.Drawing.Image)
                m_DisableImage = Value
            End Set
        End Property

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ' Same swap as the left arrow: enabled shows the white glyph, disabled the grey one.
            Me.Image = If(Me.Enabled, m_EnableImage, m_DisableImage)
        End Sub
    End Class

#End Region

End Class
