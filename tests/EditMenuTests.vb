''' <summary>
''' The 編集 menu's jobs on what is selected: cut, delete, duplicate as turbo, the clipboard lists of
''' box names and attributes, box names from the clipboard, select all and the fixed T-line centre.
''' </summary>
Public Class EditMenuTests

    ''' <summary>A left press and click on one point, which picks what is there.</summary>
    Private Shared Sub Pick(w As ICATerRun, x As Integer, y As Integer)
        ' The press comes before the click at the same point, the order a real click delivers them
        ' in.
        w.Mouse("Picture箱_MouseDown", MouseButtons.Left, x, y)
        w.Mouse("Picture箱_MouseClick", MouseButtons.Left, x, y)
    End Sub

    <Fact>
    Public Sub CutBoxLeavesTheBoardForTheClipboard()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 0)
            w.Run("i処理_PUSH", True)
            Pick(w, 110, 110)
            w.Click("ToolStripMenuItem切り取り")
            ' Cutting clears b有効 on the picked box only; its name goes to the clipboard, and the
            ' other box's name does not.
            Assert.False(w.BoxField(n1, "b有効"))
            Assert.True(w.BoxField(n2, "b有効"))
            Assert.Contains("顧客", Clipboard.GetText())
            Assert.DoesNotContain("受注", Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesWhatWasPicked()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n1, "顧客名")
            w.Relate(n1, n2)
            w.AddMemo("メモ", 300, 400)
            w.Run("i処理_PUSH", True)

            ' y 148 is 100 + 24 + 4 + 16 + 4, which falls inside the second attribute row (144 to
            ' 159), so the press alone lands on 顧客名.
            w.Mouse("Picture箱_MouseDown", MouseButtons.Left, 110, 100 + 24 + 4 + 16 + 4)
            w.Click("ToolStripMenuItem削除")
            ' Deleting that attribute leaves one left item, 顧客番号.
            Assert.Equal(1, w.BoxField(n1, "nL"))
            Assert.Equal("顧客番号", w.LeftAttributeName(n1, 0))
            ' (400, 150) lies between the boxes at x 100 and 500, where the relation is picked.
            Pick(w, 400, 150)
            w.Click("ToolStripMenuItem削除")
            ' A deleted relation, memo or box stays in its array with b有効 cleared, so each is
            ' checked by index.
            Assert.False(ICATerRun.Fld(w.Item("S_関係", 0), "b有効"))
            Pick(w, 305, 405)
            w.Click("ToolStripMenuItem削除")
            Assert.False(ICATerRun.Fld(w.Item("S_メモ", 0), "b有効"))
            ' The box is deleted last so the earlier picks still hit live items; only n2 goes, and
            ' n1 stays.
            Pick(w, 510, 110)
            w.Click("ToolStripMenuItem削除")
            Assert.False(w.BoxField(n2, "b有効"))
            Assert.True(w.BoxField(n1, "b有効"))
        End Using
    End Sub

    <Fact>
    Public Sub TurboDuplicatesAreDerivedTablesJoinedAsTheOriginals()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.AddAttribute(n1, "顧客番号")
            w.Relate(n1, n2)
            w.Run("get_箱ALL")
            w.Click("ToolStripMenuItem箱複製ターボ化")
            ' Turbo duplication takes the two boxes to four, and the new relation joins the copy
            ' of 顧客 to the copy of 受注 in the original order.
            Assert.Equal(4, w.Get("n_箱"))
            Assert.Equal(1, w.Get("n_関係"))
            Dim ends As Array = ICATerRun.Fld(w.Item("S_関係", 1), "i箱情報")
            Dim copy As Integer = ICATerRun.Fld(ends.GetValue(0), "Nobox")
            Assert.Equal("顧客", w.BoxField(copy, "cBox名"))
            Assert.Equal("受注", w.BoxField(ICATerRun.Fld(ends.GetValue(1), "Nobox"), "cBox名"))
            ' The copy takes type 13 while the original keeps 0; the copy sits at (120, 120), 20
            ' from the original on each axis, and keeps the attribute.
            Assert.Equal(13, w.BoxField(copy, "iタイプ"))
            Assert.Equal(New Long() {120, 120}, w.BoxField(copy, "lP"))
            Assert.Equal("顧客番号", w.LeftAttributeName(copy, 0))
            Assert.Equal(0, w.BoxField(n1, "iタイプ"))
            ' Index 2 of the selection array, the second box after the count, is the copy.
            Assert.Equal(copy, CType(w.Get("N_選箱A"), Integer())(2))
        End Using
    End Sub

    <Fact>
    Public Sub BoxNamesGoToTheClipboardInScreenOrder()
        Using w As New ICATerRun()
            w.NewBox("顧客", 100, 100, 0)
            w.NewBox("受注", 500, 100, 0)
            w.Run("get_箱ALL")
            w.Click("ToolStripMenuItem箱名クリップボード保存")
            ' Every name, the last included, is followed by CRLF, in the order the boxes lie on
            ' screen.
            Assert.Equal("顧客" & vbCrLf & "受注" & vbCrLf, Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub AttributesGoToTheClipboardWithPhysicalNames()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim box As Object = w.Item("S_箱", n1)
            ICATerRun.SetFld(box, "c表箱名", "CUSTOMER")
            w.PutItem("S_箱", n1, box)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n1, "顧客名")
            w.SetLeftItem(n1, 0, "c物理名称", "CUST_NO")
            ' Because this physical name equals the attribute name, it comes out empty: 顧客名 gets a
            ' blank physical line, and the text ends with a line break.
            w.SetLeftItem(n1, 1, "c物理名称", "顧客名")
            w.Run("get_箱ALL")
            w.Click("ToolStripMenuItemアトリビュートクリップボード保存")
            Assert.Equal(String.Join(vbCrLf, "顧客", "CUSTOMER", "顧客番号", "CUST_NO", "顧客名", "", ""), Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub ClipboardLinesNameTheBoxesInScreenOrder()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("A", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("B", 500, 100, 0)
            w.Run("get_箱ALL")
            ' Clipboard lines go to boxes in screen order, so the first line goes to the left box
            ' n1, and the name also becomes its physical name.
            Clipboard.SetText("顧客" & vbCrLf & "受注")
            w.Click("ToolStripMenuItemクリップボードから箱名一括設定")
            Assert.Equal("顧客", w.BoxField(n1, "cBox名"))
            Assert.Equal("顧客", w.BoxField(n1, "c表箱名"))
            Assert.Equal("受注", w.BoxField(n2, "cBox名"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllTakesEveryBoxAndMemo()
        Using w As New ICATerRun()
            w.NewBox("顧客", 100, 100, 0)
            w.NewBox("受注", 500, 100, 0)
            w.AddMemo("メモ", 300, 400)
            w.Click("ToolStripMenuItemすべて選択")
            ' The first element of each selection array is the count, so both boxes and the single
            ' memo are selected.
            Assert.Equal(2, CType(w.Get("N_選箱A"), Integer())(0))
            Assert.Equal(1, CType(w.Get("N_選メA"), Integer())(0))
            Assert.Equal(9, w.Get("i_Comモード"))
        End Using
    End Sub

    <Fact>
    Public Sub TLineCentreIsHalfTheFirstBoxWidth()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 0)
            ' The returned array is changed in place to make n1 300 wide, and n2 has b中心 cleared
            ' so the command must set it again.
            CType(w.BoxField(n1, "i幅高"), Integer())(0) = 300
            Dim box As Object = w.Item("S_箱", n2)
            ICATerRun.SetFld(box, "b中心", False)
            w.PutItem("S_箱", n2, box)
            w.Run("set_箱", n1, 1)
            w.Run("add_箱", n2)
            w.Click("ToolStripMenuItemT線中心固定")
            For Each n In {n1, n2}
                ' Both selected boxes get iV 150, half the first box's 300, whatever their own
                ' width.
                Assert.Equal(150, w.BoxField(n, "iV"))
                Assert.True(w.BoxField(n, "b中心"))
            Next
        End Using
    End Sub

End Class
