Imports System.IO
Imports System.Reflection
Imports PriviZo.Windows.Controls

Namespace Controls

    Public Class TabPanelTests

        <Fact>
        Public Sub PagesAreAddedSelectedAndRemovedWithTheSelectionKeptOnAPage()
            Dim tabs As New TabPanel()
            Dim changes As New List(Of String)
            AddHandler tabs.SelectedPageChanged, Sub(s, e) changes.Add(If(tabs.SelectedPage Is Nothing, "-", tabs.SelectedPage.Text))
            Dim a As New Panel, b As New Panel, c As New Panel
            tabs.Pages.Add(New TabPanelPage(a, "A"))
            tabs.Pages.Add(New TabPanelPage(b, "B"))
            tabs.Pages.Add(New TabPanelPage(c, "C"))
            ' Each added page becomes the selected one, so after three adds the index is 2, and
            ' only the last page's control, c, is visible.
            Assert.Equal(2, tabs.SelectedIndex)
            Assert.True(c.Visible)
            Assert.False(a.Visible)

            tabs.SelectedPage = tabs.Pages(0)
            ' Renaming the selected page shows through SelectedPage but raises no event; the log
            ' keeps "A" for this selection, not "A1".
            tabs.Pages(0).Text = "A1"
            Assert.Equal("A1", tabs.SelectedPage.Text)
            Assert.True(a.Visible)
            Assert.False(c.Visible)

            ' Removing the selected first page detaches its control (Parent becomes Nothing) and
            ' selects the page now at index 0, B, which logs "B".
            tabs.Pages.RemoveAt(0)
            Assert.Null(a.Parent)
            Assert.Equal("B", tabs.SelectedPage.Text)
            Assert.True(b.Visible)

            tabs.SelectedIndex = 1
            ' B sits before the selected C, so removing it moves C from index 1 to 0; the
            ' selection itself is unchanged and no event is logged.
            tabs.Pages.Remove(tabs.Pages(0))
            Assert.Equal(0, tabs.SelectedIndex)
            Assert.Equal("C", tabs.SelectedPage.Text)

            ' Clearing leaves index -1 and no selected page, and logs the final "-".
            tabs.Pages.Clear()
            Assert.Equal(-1, tabs.SelectedIndex)
            Assert.Null(tabs.SelectedPage)
            Assert.Equal({"A", "B", "C", "A", "B", "C", "-"}, changes.ToArray())
        End Sub

    End Class

    Public Class SearchTests

        <Fact>
        Public Sub TextChangedByTimerComesOnceTypingHasPaused()
            Dim search As New ndSearch()
            search.SearchTipText = "Search"
            ' Setting only the tip text leaves SearchText empty, so the tip is not counted as
            ' search text.
            Assert.Equal("", search.SearchText)
            ' With the timer on, TextChangedByTimer fires only after the text has stayed unchanged
            ' for TimerInterval milliseconds.
            search.Timer = True
            search.TimerInterval = 300
            Dim got As New List(Of String)
            AddHandler search.TextChangedByTimer, Sub(s, e) got.Add(search.SearchText)
            Dim watch As Stopwatch = Stopwatch.StartNew()
            search.SearchText = "a"
            Pump(100)
            ' The second change comes about 100 ms after the first, inside the 300 ms interval, so
            ' nothing has fired yet.
            search.SearchText = "ab"
            Assert.Empty(got)
            ' Pumps messages until the event arrives, stopping after 5 s so that a missing event
            ' fails the test rather than hanging it.
            While got.Count = 0 AndAlso watch.ElapsedMilliseconds < 5000
                Pump(20)
            End While
            ' 100 ms of pumping plus a full 300 ms counted from the second change gives at least
            ' 400 ms, which shows the wait restarts on each change.
            Assert.True(watch.ElapsedMilliseconds >= 400)
            ' Another 500 ms of pumping shows that only one event came, carrying the final text
            ' "ab"; "a" is never reported.
            Pump(500)
            Assert.Equal({"ab"}, got.ToArray())
        End Sub

        ''' <summary>
        ''' Runs the message loop for ms milliseconds so that WinForms timer ticks reach this
        ''' thread; the 5 ms sleep keeps the loop from spinning.
        ''' </summary>
        Private Shared Sub Pump(ByVal ms As Integer)
            Dim watch As Stopwatch = Stopwatch.StartNew()
            While watch.ElapsedMilliseconds < ms
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
        End Sub

    End Class

    Public Class NumericBoxTests

        Private Shared Function Inner(ByVal box As ndTextBase) As TextBox
            ' Reads the non-public m_TextBox property of ndTextBase, the inner TextBox that
            ' receives the keystrokes.
            Return CType(GetType(ndTextBase).GetProperty("m_TextBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box), TextBox)
        End Function

        ''' <summary>
        ''' True when the box refuses the character typed at the caret.
        ''' </summary>
        Private Shared Function Refused(ByVal box As ndTextn, ByVal ch As Char, ByVal caret As Integer) As Boolean
            ' Places the caret, sends the key straight to the inner box's OnKeyPress, and treats
            ' Handled = True as a refusal.
            box.SelectionStart = caret
            Dim e As New KeyPressEventArgs(ch)
            Fire(Inner(box), "OnKeyPress", e)
            Return e.Handled
        End Function

        <Fact>
        Public Sub ValueShowsWithItsDecimalsAndThousandsAndTypingKeepsTheCaret()
            Dim box As New ndTextn()
            box.ndDecimalCount = 2
            box.ndCommaFg = True
            box.ndTextBind = 1234567.891
            ' With two decimals and the comma flag, 1234567.891 is shown as "1,234,567.89".
            Assert.Equal("1,234,567.89", box.Text)

            box.Text = "1"
            box.SelectionStart = 1
            box.SelectedText = "2"
            Assert.Equal(2, box.SelectionStart)
            ' "1" then "2" then "34" gives 1234, shown as "1,234"; the caret ends at 5, after the
            ' inserted comma, which is still the end of the text.
            box.SelectedText = "34"
            Assert.Equal("1,234", box.Text)
            Assert.Equal(5, box.SelectionStart)
            box.SelectionStart = 1
            ' Inserting "9" after the first digit gives 19234, shown as "19,234"; the caret stays
            ' right after the 9, at 2, even though the comma moved.
            box.SelectedText = "9"
            Assert.Equal("19,234", box.Text)
            Assert.Equal(2, box.SelectionStart)
            box.SelectionStart = 6
            box.SelectedText = ".5"
            ' Losing focus pads ".5" to the two set decimals and writes the parsed value back to
            ' ndTextBind.
            Fire(Inner(box), "OnLostFocus", EventArgs.Empty)
            Assert.Equal("19,234.50", box.Text)
            Assert.Equal(19234.5, CDbl(box.ndTextBind))
        End Sub

        <Fact>
        Public Sub MinusPointAndReadOnlyRulesRefuseKeys()
            Dim box As New ndTextn()
            box.ndDecimalCount = 2
            box.Text = "12"
            ' A minus is accepted only at position 0; at 1 in "12" it is refused.
            Assert.False(Refused(box, "-"c, 0))
            Assert.True(Refused(box, "-"c, 1))
            Assert.False(Refused(box, "."c, 2))
            box.Text = "1.5"
            ' A second point is refused in "1.5", and with DotNot a point is refused even in "15".
            Assert.True(Refused(box, "."c, 3))
            box.ndKeysFunType = ndTextn.NotKeyInCodeEnum.DotNot
            box.Text = "15"
            Assert.True(Refused(box, "."c, 2))

            ' This box never sets ndDecimalCount, and it refuses a point after "12"; ndMinus =
            ' False also refuses a leading minus.
            Dim whole As New ndTextn()
            whole.ndMinus = False
            whole.Text = "12"
            Assert.True(Refused(whole, "-"c, 0))
            Assert.True(Refused(whole, "."c, 2))
            whole.ndReadOnly = ndTextn.ReadOnlyType.ReadOnly
            ' ReadOnly refuses a digit but still lets backspace (ChrW(8)) through.
            Assert.True(Refused(whole, "3"c, 2))
            Assert.False(Refused(whole, ChrW(8), 2))
        End Sub

        <Fact>
        Public Sub ButtonsComeBackAfterReadOnlyAndA3DBorderIsSaved()
            Using form As New Form()
                Dim box As New ndTextn(), other As New TextBox With {.Top = 40}
                form.Controls.AddRange({box, other})
                ' The form is shown so that Focus works; the three buttons are read from
                ' non-public ndTextBase properties.
                form.Show()
                Dim buttons = {"m_Button1", "m_Button2", "m_Button3"}.Select(Function(n) CType(GetType(ndTextBase).GetProperty(n, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box), Button)).ToArray()
                Inner(box).Focus()
                box.ReadOnly = True
                Assert.All(buttons, Sub(b) Assert.False(b.Enabled))
                ' Focus moves away before ReadOnly is cleared, so re-enabling the buttons must not
                ' depend on the box holding focus.
                other.Focus()
                box.ReadOnly = False
                Assert.All(buttons, Sub(b) Assert.True(b.Enabled))
            End Using

            Dim border As New ndTextBase()
            border.BorderStyle = ndTextBase.ndBorderStyle.Fixed3D
            ' A Fixed3D border reports ShouldSerializeValue as True, so the designer writes the
            ' setting out.
            Assert.True(ComponentModel.TypeDescriptor.GetProperties(border)("BorderStyle").ShouldSerializeValue(border))
        End Sub

    End Class

    Public Class SmallControlTests

        <Fact>
        Public Sub ArraySubsetEnumeratorWalksOnlyTheCountAndThrowsOutside()
            ' The enumerator type is looked up by name in TabPanel's assembly and built over three
            ' items with a count of 2.
            Dim type As Type = GetType(TabPanel).Assembly.GetType("PriviZo.Windows.Controls.ndArraySubsetEnumerator")
            Dim en As IEnumerator = CType(Activator.CreateInstance(type, New Object() {New Object() {"a", "b", "c"}, 2}), IEnumerator)
            ' Reading Current before the first MoveNext throws.
            Assert.Throws(Of InvalidOperationException)(Function() en.Current)
            Assert.True(en.MoveNext())
            Assert.Equal("a", en.Current)
            Assert.True(en.MoveNext())
            Assert.Equal("b", en.Current)
            ' Past the count MoveNext keeps returning False and Current throws; Reset returns to
            ' before the first item.
            Assert.False(en.MoveNext())
            Assert.False(en.MoveNext())
            Assert.Throws(Of InvalidOperationException)(Function() en.Current)
            en.Reset()
            Assert.True(en.MoveNext())
            Assert.Equal("a", en.Current)
        End Sub

        <Fact>
        Public Sub SelectorAndPictureTileCheckOnClick()
            Dim selector As New ndTabSelector()
            Dim raised As Integer = 0
            AddHandler selector.CheckedChanged, Sub(s, e) raised += 1
            ' Clicking twice leaves the selector checked and raises CheckedChanged once, so a
            ' click on a checked selector neither unchecks it nor raises the event.
            Fire(selector, "OnClick", EventArgs.Empty)
            Fire(selector, "OnClick", EventArgs.Empty)
            Assert.True(selector.Checked)
            Assert.Equal(1, raised)

            Dim tile As New ndPictureItem()
            Fire(tile, "OnClick", EventArgs.Empty)
            Assert.True(tile.Checked)
            ' With ClickToCheck off, a further click leaves the tile checked.
            tile.ClickToCheck = False
            Fire(tile, "OnClick", EventArgs.Empty)
            Assert.True(tile.Checked)
        End Sub

        <Fact>
        Public Sub ExpTreeListsTheSubFoldersOfAnOpenedFolder()
            ' A uniquely named temp folder holds a\x, so that only "a" appears under the root and
            ' only "x" appears under "a".
            Dim root As String = Path.Combine(Path.GetTempPath(), "exptree" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Path.Combine(root, "a", "x"))
            Try
                Dim tree As New ExpTree()
                Dim selected As New List(Of String)
                AddHandler tree.ExpTreeNodeSelected, Sub(item) selected.Add(item.DisplayName)
                tree.RootItem = New PriviZo.CShItem(root)
                ' The TreeView is the ExpTree's first child control; Nodes(0) is the root folder
                ' and its first child is "a".
                Dim tv As TreeView = CType(tree.Controls(0), TreeView)
                Dim a As TreeNode = tv.Nodes(0).Nodes(0)
                ' Expanding "a" lists its subfolders as child nodes.
                a.Expand()
                Assert.Equal("x", a.Nodes(0).Text)
                ' Selecting the node raises ExpTreeNodeSelected with the item's display name and
                ' sets SelectedItem to the folder's full path.
                tv.SelectedNode = a.Nodes(0)
                Assert.Equal({"x"}, selected.ToArray())
                Assert.Equal(Path.Combine(root, "a", "x"), tree.SelectedItem.Path)
            Finally
                ' Deletes the temp folder recursively even when an assertion fails.
                Directory.Delete(root, True)
            End Try
        End Sub

    End Class

End Namespace
