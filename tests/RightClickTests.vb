''' <summary>
''' The right button acts on what it is on: the menu of the attribute row or of the box under the pointer,
''' and the box menu's items on that box. A press with Ctrl held adds a box to the selection.
''' </summary>
Public Class RightClickTests

    <Fact>
    Public Sub RightClickOpensTheMenuOfWhatItIsOn()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n1, "顧客名")
            w.Run("i処理_PUSH", True)
            ' The sum is 148. The test expects this point inside n1 to fall on the row of 顧客名,
            ' because i_属 comes back as 1, the second of the two attributes counted from 0.
            w.RightClick(110, 100 + 24 + 4 + 16 + 4)
            Assert.Same(w.Get("cms属右"), w.F.ContextMenuStrip)
            Assert.Equal(1, w.Get("i_属"))
            ' (600, 180) is inside n2, which has no attributes, so the box menu cms箱右 is set
            ' instead of the attribute menu.
            w.RightClick(600, 180)
            Assert.Same(w.Get("cms箱右"), w.F.ContextMenuStrip)
            ' A right click on a box also selects it: element 1 of N_選箱A becomes n2, and Pm_箱削除
            ' then clears b有効 on n2 alone while n1 keeps it.
            w.RightClick(550, 110)
            Assert.Equal(n2, CType(w.Get("N_選箱A"), Integer())(1))
            CType(w.Get("Pm_箱削除"), ToolStripMenuItem).PerformClick()
            Assert.False(ICATerRun.Fld(w.Item("S_箱", n2), "b有効"))
            Assert.True(ICATerRun.Fld(w.Item("S_箱", n1), "b有効"))
        End Using
    End Sub

    <Fact>
    Public Sub CtrlPressesSelectAnIntersectionBoxAndTheEndsToReconnect()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("商品", 700, 100, 0)
            Dim n3 As Integer = w.NewBox("倉庫", 700, 500, 0)
            w.Relate(n1, n2)
            Dim rel As Object = w.Item("S_関係", 0)
            ' The relation is changed on the fetched item and stored back with PutItem before
            ' create_新箱関係 ties n4 to relation 0. The same write-back pattern is used in
            ' ReconnectEndsOnIntersectionBoxesInALoop.
            ICATerRun.SetFld(rel, "i関係タイプ", 2)
            w.PutItem("S_関係", 0, rel)
            Dim n4 As Integer = w.NewBox("顧客_商品", 400, 250, 2)
            w.Run("create_新箱関係", 0, n4)
            w.Run("i処理_PUSH", True)

            ' A plain press and click inside n4 selects it first. Then, with bkey_Ctl True,
            ' presses inside n2 and n3 each add a box and keep the mode at 9.
            w.Mouse("Picture箱_MouseDown", MouseButtons.Left, 450, 330)
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 450, 330)
            w.Set("bkey_Ctl", True)
            For Each x In {(750, 180), (750, 580)}
                w.Mouse("Picture箱_MouseDown", MouseButtons.Left, x.Item1, x.Item2)
                w.Mouse("Picture箱_MouseClick", MouseButtons.Left, x.Item1, x.Item2)
                Assert.Equal(9, w.Get("i_Comモード"))
            Next
            w.Set("bkey_Ctl", False)
            ' N_選箱A starts with the count 3, followed by the boxes in press order: n4, then n2,
            ' then n3.
            Assert.Equal({3, n4, n2, n3}, CType(w.Get("N_選箱A"), Integer()).Take(4).ToArray())

            ' The right click on n4 with this selection enables Pm_繋ぎ変え. Clicking it moves the
            ' second end of relation 0 from n2 to n3, and n1 stays as the first end.
            w.RightClick(450, 330)
            Dim item As ToolStripMenuItem = w.Get("Pm_繋ぎ変え")
            Assert.True(item.Enabled)
            item.PerformClick()
            Dim ends As Array = ICATerRun.Fld(w.Item("S_関係", 0), "i箱情報")
            Assert.Equal(n1, ICATerRun.Fld(ends.GetValue(0), "Nobox"))
            Assert.Equal(n3, ICATerRun.Fld(ends.GetValue(1), "Nobox"))
        End Using
    End Sub

    <Fact>
    Public Sub ReconnectEndsOnIntersectionBoxesInALoop()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("商品", 700, 100, 0)
            Dim n3 As Integer = w.NewBox("倉庫", 700, 500, 0)
            Dim n4 As Integer = w.NewBox("顧客_商品", 400, 250, 2)
            Dim n5 As Integer = w.NewBox("在庫", 400, 500, 2)
            ' Each tuple relates two boxes, gives the newest relation (index n_関係) type 2 and ties
            ' it to the third box. Relations 0, 1 and 2 form a loop: n1–n2 on n4, n4–n3 on n5, and
            ' n5–n1 on n4.
            For Each r In {(n1, n2, n4), (n4, n3, n5), (n5, n1, n4)}
                w.Relate(r.Item1, r.Item2)
                Dim irel As Integer = w.Get("n_関係")
                Dim rel As Object = w.Item("S_関係", irel)
                ICATerRun.SetFld(rel, "i関係タイプ", 2)
                w.PutItem("S_関係", irel, rel)
                w.Run("create_新箱関係", irel, r.Item3)
            Next
            w.Run("i処理_PUSH", True)
            ' The selection is written directly in the layout the Ctrl presses produce (count 3,
            ' then n4, n2, n3), and the handler is called without a menu. Even with the loop,
            ' relation 0 must end on n3.
            w.Set("N_選箱A", New Integer() {3, n4, n2, n3})
            w.Run("Pm_繋ぎ変え_Clicked", Nothing, EventArgs.Empty)
            Dim ends As Array = ICATerRun.Fld(w.Item("S_関係", 0), "i箱情報")
            Assert.Equal(n3, ICATerRun.Fld(ends.GetValue(1), "Nobox"))
        End Using
    End Sub

End Class
