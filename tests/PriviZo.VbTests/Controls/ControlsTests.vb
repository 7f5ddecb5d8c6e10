Imports System.Reflection
Imports PriviZo.Windows.Controls

Namespace Controls

    ''' <summary>
    ''' Calls a control's protected On... method, as a mouse or paint message would.
    ''' </summary>
    Friend Module ControlCalls
        ''' <summary>
        ''' Finds the non-public instance method by name and by the exact runtime type of arg, so
        ''' arg must not be Nothing, then invokes it with arg.
        ''' </summary>
        Sub Fire(ByVal c As Control, ByVal name As String, ByVal arg As Object)
            c.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {arg.GetType()}, Nothing).Invoke(c, {arg})
        End Sub

        ''' <summary>
        ''' Paints the control into a new bitmap of its own size over white, with no window or
        ''' handle needed; the caller disposes the bitmap.
        ''' </summary>
        Function Render(ByVal c As Control) As Bitmap
            Dim bmp As New Bitmap(c.Width, c.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Fire(c, "OnPaint", New PaintEventArgs(g, c.ClientRectangle))
            End Using
            Return bmp
        End Function

        ''' <summary>
        ''' A one-colour bitmap used as a button skin, so a rendered pixel shows which skin was
        ''' drawn.
        ''' </summary>
        Function Plain(ByVal color As Color) As Bitmap
            Dim bmp As New Bitmap(4, 4)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(color)
            End Using
            Return bmp
        End Function
    End Module

    Public Class TreeViewTests

        ''' <summary>
        ''' The tree as the Record window builds it: a group label with two items.
        ''' </summary>
        Private Shared Function RecordTree(ByVal selected As List(Of String)) As ndTreeView
            Dim tree As New ndTreeView()
            ' Each report appends the node's name to selected, which the test compares in order.
            AddHandler tree.SelectedIndexChanged, Sub(s, e) selected.Add(e.Node.Name)
            tree.SuspendRefreshUI = True
            tree.Nodes.Clear()
            Dim parent As New ndTreeNode("Recorder", "Recorder", True)
            parent.ChildNodes.Add(New ndTreeNode("VoiceMemos", "VoiceMemos"))
            parent.ChildNodes.Add(New ndTreeNode("SpeakEasy", "SpeakEasy"))
            tree.Nodes.Add(parent)
            tree.SuspendRefreshUI = False
            Return tree
        End Function

        <Fact>
        Public Sub OneNodeIsCheckedAtATimeAndEachNewOneIsReported()
            Dim selected As New List(Of String)
            Dim tree As ndTreeView = RecordTree(selected)
            ' Lookup by name reaches the items nested under the group label.
            Dim memos As ndTreeNode = tree.Nodes("VoiceMemos"), easy As ndTreeNode = tree.Nodes("SpeakEasy")
            ' All three nodes, the group label included, are hosted as controls of the tree.
            Assert.Equal(3, tree.Controls.Count)

            memos.Checked = True
            easy.Checked = True
            ' Checking a second node unchecks the first and makes the second the selected node.
            Assert.False(memos.Checked)
            Assert.Same(easy, tree.SelectedNode)

            ' Clicking the group label leaves it unchecked and reports nothing.
            Fire(tree.Nodes(0), "OnClick", EventArgs.Empty)
            Assert.False(tree.Nodes(0).Checked)
            Fire(memos, "OnClick", EventArgs.Empty)
            Assert.True(memos.Checked)
            ' Three reports, one per newly checked node; the group label's click adds none.
            Assert.Equal({"VoiceMemos", "SpeakEasy", "VoiceMemos"}, selected)

            ' A handler that cancels keeps the previous node.
            AddHandler tree.SelectedIndexChanged, Sub(s, e) e.Cancel = e.Node Is easy
            ' The cancelling handler undoes the check on easy, so memos stays checked and
            ' selected.
            easy.Checked = True
            Assert.Same(memos, tree.SelectedNode)
            Assert.True(memos.Checked)
            Assert.False(easy.Checked)

            ' Clearing drops the selection and removes every node control from the tree.
            tree.Nodes.Clear()
            Assert.Null(tree.SelectedNode)
            Assert.Equal(0, tree.Controls.Count)
        End Sub

        <Fact>
        Public Sub AnIndexPastTheEndGivesNothing()
            ' RssNews.SetInterface asks Nodes(0) and Nodes(1) of a tree that may still be empty.
            Dim tree As ndTreeView = RecordTree(New List(Of String))
            ' Nodes holds only the group label at the top level, so index 1 is past the end and
            ' gives Nothing instead of throwing.
            Assert.Null(tree.Nodes(1))
        End Sub

    End Class

    Public Class LayoutContainerTests

        <Fact>
        Public Sub ToolButtonsRaiseTheirEventsWithTheContainerAsSender()
            Dim box As New ndLayoutContainer()
            Dim got As New List(Of String)
            ' Each handler records "?" unless the sender is the container itself rather than the
            ' clicked button.
            AddHandler box.Button1_Click, Sub(s, e) got.Add(If(s Is box, "1", "?"))
            AddHandler box.Button2_Click, Sub(s, e) got.Add(If(s Is box, "2", "?"))
            AddHandler box.Button4_Click, Sub(s, e) got.Add(If(s Is box, "4", "?"))
            Dim buttons = box.Controls.Find("ndButton1", True).Concat(box.Controls.Find("ndButton2", True)) _
                             .Concat(box.Controls.Find("ndButton4", True)).Cast(Of ndButton)().ToList()
            ' Checking the count first makes a missing button fail here instead of silently
            ' dropping its event from the list.
            Assert.Equal(3, buttons.Count)
            For Each b As ndButton In buttons
                Fire(b, "OnClick", EventArgs.Empty)
            Next
            Assert.Equal({"1", "2", "4"}, got)
        End Sub

        <Fact>
        Public Sub InfoPanelOpensBelowPanel1AndTheSplitterWidthHolds()
            Using form As New Form()
                Dim box As New ndLayoutContainer() With {.Size = New Size(600, 400)}
                form.Controls.Add(box)
                ' The form is shown so the container gets handles and lays out its panels before
                ' the sizes are read.
                form.Show()
                Dim shown As New List(Of Boolean)
                ' Records the Visible flag of each InfoPanelVisibleChanged, to check one event per
                ' change, in order.
                AddHandler box.InfoPanelVisibleChanged, Sub(s, e) shown.Add(e.Visible)
                box.Panel1Width = 150
                Assert.Equal(150, box.Panel1.Width)

                box.ndInfoTitle = "Downloading"
                box.InfoPanelVisible = True
                Assert.True(box.Panel3.Visible)
                Assert.True(box.Panel3.Height > 50)
                ' The info panel opens one pixel below Panel1's bottom edge.
                Assert.Equal(box.Panel1.Bottom + 1, box.Panel3.Top)
                box.InfoPanelVisible = False
                Assert.False(box.Panel3.Visible)
                Assert.Equal({True, False}, shown)
            End Using
        End Sub

    End Class

    Public Class ProgressBarTests

        <Fact>
        Public Sub FillsTheShareOfTheValue()
            ' Value 50 of 100 on a 101-wide bar fills x = 1 to 49, so x = 25 lies in the blue
            ' gradient and x = 75 shows the light background, whose red is 244.
            Dim bar As New ndProgressBar() With {.Size = New Size(101, 10), .Maximum = 100}
            bar.Value = 50
            Using img As Bitmap = Render(bar)
                Assert.True(img.GetPixel(25, 5).R < 200, "filled half")
                Assert.True(img.GetPixel(75, 5).R > 230, "empty half")
            End Using
        End Sub

    End Class

    Public Class ButtonTests

        <Fact>
        Public Sub BackgroundFollowsTheMouseState()
            Dim btn As New ndButton() With {.Size = New Size(20, 20), .ndSplit = "1,1,1,1",
                .ndImageMouseLeave = Plain(Color.Red), .ndImageMouseHover = Plain(Color.Lime), .ndImageMouseDown = Plain(Color.Blue)}
            ' Renders afresh on each call and reads the centre pixel of the button.
            Dim centre = Function() Render(btn).GetPixel(10, 10).ToArgb()
            Assert.Equal(Color.Red.ToArgb(), centre())
            Fire(btn, "OnMouseEnter", EventArgs.Empty)
            Assert.Equal(Color.Lime.ToArgb(), centre())
            Fire(btn, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.Equal(Color.Blue.ToArgb(), centre())
            Fire(btn, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            ' Releasing the mouse button returns to the hover skin, since the pointer is still
            ' over the button.
            Assert.Equal(Color.Lime.ToArgb(), centre())
            btn.Enabled = False
            ' Disabling shows the leave skin even though the last mouse state was hover.
            Assert.Equal(Color.Red.ToArgb(), centre())
        End Sub

        <Fact>
        Public Sub SplitImageCoversTheWholeButton()
            ' A 1-bit image (all black) cut off byte bounds, as the plug-ins' skins are.
            Dim btn As New ndButton() With {.Size = New Size(73, 26), .ndSplit = "3,3,3,3",
                .ndImageMouseLeave = New Bitmap(24, 24, Imaging.PixelFormat.Format1bppIndexed)}
            Using img As Bitmap = Render(btn)
                ' Every pixel, edges and corners included, must be black, so no white background
                ' shows anywhere through the split image.
                For x As Integer = 0 To 72
                    For y As Integer = 0 To 25
                        Assert.Equal(Color.Black.ToArgb(), img.GetPixel(x, y).ToArgb())
                    Next
                Next
            End Using
        End Sub

    End Class

End Namespace
