Imports PriviZo.Windows.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class ndTreeNode

    ''' <summary>
    ''' 初始化 ndTreeNode 类的新实例，并指定其键、文本、颜色和是否分组
    ''' </summary>
    ''' <param name="key">节点的键</param>
    ''' <param name="text">节点的文本</param>
    ''' <param name="foreColor">节点文本显示的颜色</param>
    ''' <param name="isGroupLabel">是否禁止选中体分组</param>
    Public Sub New(ByVal key As String, ByVal text As String, ByVal foreColor As Color, ByVal isGroupLabel As Boolean)
        ' The node paints itself entirely in OnPaint; with AutoCheck off, Checked changes only
        ' through OnClick or the Checked setter.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or _
                    ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        Me.AutoCheck = False
        Me.TabStop = False
        Me.Name = key
        Me.Text = text
        Me.ForeColor = foreColor
        Me.IsGroupLabel = isGroupLabel
        ' Group labels are taller (28 against 24) and OnPaint draws them in bold without an icon.
        Me.Height = If(isGroupLabel, 28, 24)
        ' Each node owns its child collection, created with itself as owner.
        m_ChildNodes = New ndTreeNodeCollection(Me)
        AddHandler Me.FontChanged, AddressOf ndTreeNode_FontChanged
        AddHandler Me.ForeColorChanged, AddressOf ndTreeNode_ForeColorChanged
        AddHandler Me.TextChanged, AddressOf ndTreeNode_TextChanged
    End Sub

    ''' <summary>
    ''' 重绘节点
    ''' </summary>
    Public Sub RefreshUI()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Depth below the top-level nodes (0 for a top-level node).
    ''' </summary>
    Friend ReadOnly Property Level() As Integer
        Get
            ' Counts the steps up the m_parent chain, so a child of a top-level node gives 1;
            ' OnPaint recomputes it on each paint.
            Dim n As Integer = 0
            Dim p As ndTreeNode = m_parent
            While p IsNot Nothing
                n += 1
                p = p.m_parent
            End While
            Return n
        End Get
    End Property

    ''' <summary>
    ''' A click checks an item; a group label is never checked. RadioButton.OnClick is not called:
    ''' Mono's toggles Checked even with AutoCheck off.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Clicking an already checked node does nothing, so a click never unchecks; because the
        ' base is not called, the Click event is not raised either.
        If Not Me.IsGroupLabel AndAlso Not Me.Checked Then Me.Checked = True
    End Sub

    ''' <summary>
    ''' The tree keeps one checked node and raises its SelectedIndexChanged.
    ''' </summary>
    Protected Overrides Sub OnCheckedChanged(ByVal e As System.EventArgs)
        ' The base raises CheckedChanged first; the tree is told afterwards, and a node not yet in
        ' a tree only repaints itself.
        MyBase.OnCheckedChanged(e)
        Me.Invalidate()
        If m_treeView IsNot Nothing Then m_treeView.OnNodeCheckedChanged(Me)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = pevent.Graphics
        Dim rect As Rectangle = Me.ClientRectangle
        ' Filling with the tree's BackColor makes unchecked nodes blend into the tree behind them.
        Using back As New SolidBrush(If(m_treeView IsNot Nothing, m_treeView.BackColor, Me.BackColor))
            g.FillRectangle(back, rect)
        End Using
        Dim textColor As Color = Me.ForeColor
        If Me.Checked Then
            Using sel As New LinearGradientBrush(rect, Color.FromArgb(&H6C, &HA0, &HDC), Color.FromArgb(&H3C, &H74, &HC0), LinearGradientMode.Vertical)
                g.FillRectangle(sel, rect)
            End Using
            If My.Resources.RadioButton_Selected IsNot Nothing Then DrawSplitImage(g, My.Resources.RadioButton_Selected, rect, "2,2,2,2")
            textColor = Color.White
        End If
        ' A disabled node gets grey text even when checked, drawn over the selection fill.
        If Not Me.Enabled Then textColor = SystemColors.GrayText

        ' The indent is 8 pixels plus 12 per level: a level-1 item puts its icon at x = 20 and its
        ' text at x = 40.
        Dim x As Integer = 8 + Me.Level * 12
        Dim font As Font = Me.Font
        If Me.IsGroupLabel Then
            ' A new bold font made for the group label; it is disposed at the end, while Me.Font
            ' is left alone.
            font = New Font(Me.Font, FontStyle.Bold)
        Else
            ' The icon comes from the tree's ImageList at ImageIndex, else the default node icon.
            Dim icon As Image = My.Resources.Icon_TreeNode
            Dim list As ImageList = If(m_treeView IsNot Nothing, m_treeView.m_ImageList, Nothing)
            ' An ImageIndex of -1, or one at or past the list's count, keeps the default icon.
            If list IsNot Nothing AndAlso Me.ImageIndex >= 0 AndAlso Me.ImageIndex < list.Images.Count Then icon = list.Images(Me.ImageIndex)
            If icon IsNot Nothing Then
                ' The 16 by 16 icon is centred vertically, so in a 24-high item it starts at y =
                ' 4.
                g.DrawImage(icon, New Rectangle(x, (rect.Height - 16) \ 2, 16, 16))
            End If
            ' The icon's space is kept even when no icon is drawn, so item texts stay aligned.
            x += 20
        End If
        Using sf As StringFormat = AlignFormat(ContentAlignment.MiddleLeft), brush As New SolidBrush(textColor)
            g.DrawString(Me.Text, font, brush, Rectangle.FromLTRB(x, 0, rect.Right - 2, rect.Bottom), sf)
        End Using
        If Me.IsGroupLabel Then font.Dispose()
    End Sub

End Class
