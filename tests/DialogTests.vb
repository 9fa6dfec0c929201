''' <summary>
''' Dialogs opened from the board: the FD options of a box, the search list shown over the window and
''' after a column sort, and the box properties written back to the box they edited.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub FDOptionsAreWrittenBackToTheBox()
        Using w As New ICATerRun()
            ' The box gets size 1000 and is selected with set_箱 before the FD options command
            ' runs.
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 1)
            Dim box As Object = w.Item("S_箱", n1)
            ICATerRun.SetFld(box, "iサイズ", 1000)
            w.PutItem("S_箱", n1, box)
            w.Run("set_箱", n1, 1)
            ' Answer queues the handler for the next dialog: it presses Btnサイズ and closes with OK.
            w.Answer(Function(fd)
                         ICATerRun.Control(fd, "Btnサイズ").PerformClick()
                         Return DialogResult.OK
                     End Function)
            w.Run("Pm_FDオプション_Clicked", Nothing, EventArgs.Empty)
            box = w.Item("S_箱", n1)
            Assert.Equal(1000, ICATerRun.Fld(box, "iサイズ"))
            ' The size field stays at 1000, and cFDオプション must now carry it as a /SIZE entry.
            Assert.Contains("/SIZE       = 1000", ICATerRun.Fld(box, "cFDオプション"))
        End Using
    End Sub

    <Fact>
    Public Sub SearchShownForTheWindowOpensOverIt()
        Using w As New ICATerRun()
            Dim hs As New Form検索()
            hs.Show(w.F)
            Assert.True(hs.Visible)
            Assert.Same(w.F, hs.Owner)
            hs.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SearchAfterAColumnSortListsEachHitWithItsColumns()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 1)
            Dim n2 As Integer = w.NewBox("受注明細", 500, 100, 6)
            w.AddAttribute(n1, "受注番号")
            w.AddAttribute(n2, "明細番号")
            Dim hs As New Form検索()
            ' Owner is set before Show here, while the test above passes the window to Show
            ' instead.
            hs.Owner = w.F
            hs.Show()
            Dim list As ListView = ICATerRun.Control(hs, "ListV検索")
            Dim search As MethodInfo = GetType(Form検索).GetMethod("set_listAll", BindingFlags.NonPublic Or BindingFlags.Instance)
            search.Invoke(hs, {"受注"})
            Dim first As Integer = list.Items.Count
            ' After the sort on column 1, the last row's box column must be 受注明細.
            GetType(Form検索).GetMethod("ColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(hs, {list, New ColumnClickEventArgs(1)})
            Assert.Equal("受注明細", list.Items(first - 1).SubItems(1).Text)
            ' Searching again after the sort must give the same number of rows, each with six
            ' columns; the attribute row names its box in column 1 and the box row gives its box
            ' number in column 4.
            search.Invoke(hs, {"受注"})
            Assert.Equal(first, list.Items.Count)
            For Each row As ListViewItem In list.Items
                Assert.Equal(6, row.SubItems.Count)
                If row.Text = "受注番号" Then Assert.Equal("受注", row.SubItems(1).Text)
                If row.Text = "受注明細" Then Assert.Equal(CStr(n2), row.SubItems(4).Text)
            Next
            hs.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub BoxPropertiesFromTheMenuChangeTheFirstSelectedBox()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            ' The selection array holds the count first and then the box numbers, so n1 is the
            ' first selected box and the only one the dialog renames.
            w.Set("N_選箱A", New Integer() {2, n1, n2})
            w.Answer(Function(pr)
                         ICATerRun.Control(pr, "Txt名称").Text = "得意先"
                         Return DialogResult.OK
                     End Function)
            w.Run("Pm_プロパティClicked", Nothing, EventArgs.Empty)
            Assert.Equal("得意先", ICATerRun.Fld(w.Item("S_箱", n1), "cBox名"))
            Assert.Equal("受注", ICATerRun.Fld(w.Item("S_箱", n2), "cBox名"))
        End Using
    End Sub

End Class
