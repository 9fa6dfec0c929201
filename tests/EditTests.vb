''' <summary>
''' Jobs that make boxes from others or move their contents: header/detail creation, duplicate,
''' copy and paste, and dragging an attribute to another box.
''' </summary>
Public Class EditTests

    ''' <summary>
    ''' Selects a box with set_箱 and puts the board in mode 22, the state the commands below start
    ''' from.
    ''' </summary>
    Private Shared Sub SelectBox(w As ICATerRun, nobox As Integer)
        w.Run("set_箱", nobox, 1)
        w.Set("i_Comモード", 22)
    End Sub

    <Fact>
    Public Sub DetailBoxFollowsTheCursorAndIsJoined()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 1)
            SelectBox(w, n1)
            ' The command does not make the box at once: it switches to mode 6, and the next move
            ' and click place the detail box.
            w.Run("cmd_MA作成")
            Assert.Equal(6, w.Get("i_Comモード"))
            w.Mouse("Picture箱_MouseMove", MouseButtons.None, 500, 300)
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 500, 300)
            Assert.Equal(2, w.Get("n_箱"))
            Dim b2 As Object = w.Item("S_箱", 2)
            ' The new box is box 2, named after its header plus ".Dtl", of type 6, and placed
            ' within 20 of the click's x.
            Assert.Equal("受注.Dtl", ICATerRun.Fld(b2, "cBox名"))
            Assert.Equal(6, ICATerRun.Fld(b2, "iタイプ"))
            Assert.InRange(CType(ICATerRun.Fld(b2, "lP"), Long())(0), 480, 520)
            Dim rel As Object = w.Item("S_関係", 0)
            ' The relation is type 5, with the header at end 0 and the detail at end 1.
            Assert.Equal(5, ICATerRun.Fld(rel, "i関係タイプ"))
            Dim ends As Array = ICATerRun.Fld(rel, "i箱情報")
            Assert.Equal(n1, ICATerRun.Fld(ends.GetValue(0), "Nobox"))
            Assert.Equal(2, ICATerRun.Fld(ends.GetValue(1), "Nobox"))
        End Using
    End Sub

    <Fact>
    Public Sub DuplicateCopiesBoxesAndTheirRelation()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.Relate(n1, n2)
            w.Run("get_箱ALL")
            w.Run("cmd_複製")
            Assert.Equal(4, w.Get("n_箱"))
            Assert.Equal(1, w.Get("n_関係"))
            Dim ends As Array = ICATerRun.Fld(w.Item("S_関係", 1), "i箱情報")
            Dim e0 As Integer = ICATerRun.Fld(ends.GetValue(0), "Nobox")
            Dim e1 As Integer = ICATerRun.Fld(ends.GetValue(1), "Nobox")
            ' Both ends are numbered above 2, so the copied relation joins the copies and not the
            ' originals.
            Assert.True(e0 > 2 And e1 > 2)
            Assert.Equal("顧客", ICATerRun.Fld(w.Item("S_箱", e0), "cBox名"))
            Assert.Equal("受注", ICATerRun.Fld(w.Item("S_箱", e1), "cBox名"))
        End Using
    End Sub

    <Fact>
    Public Sub AttributeDraggedToAnotherBoxMoves()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 0)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n1, "顧客名")
            w.Run("i処理_PUSH", True)
            ' The press at y 148 lands on the second attribute, 顧客名, and the mode must be 24
            ' before the move.
            w.Mouse("Picture箱_MouseDown", MouseButtons.Left, 110, 100 + 24 + 4 + 16 + 4)
            Assert.Equal(24, w.Get("i_Comモード"))
            w.Mouse("Picture箱_MouseMove", MouseButtons.Left, 510, 130)
            ' Moving and clicking inside n2 at (510, 130) moves the attribute, which leaves each
            ' box with one.
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 510, 130)
            Assert.Equal(1, ICATerRun.Fld(w.Item("S_箱", n1), "nL"))
            Assert.Equal(1, ICATerRun.Fld(w.Item("S_箱", n2), "nL"))
            Assert.Equal("顧客名", w.LeftAttributeName(n2, 0))
        End Using
    End Sub

    <Fact>
    Public Sub CopiedBoxIsPastedWhereClicked()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            w.AddAttribute(n1, "顧客番号")
            w.Run("i処理_PUSH", True)
            SelectBox(w, n1)
            w.Run("cmd_コピー")
            w.Run("cmd_貼り付け")
            ' Pasting waits for a click in mode 28; the copy lands within 20 of the clicked x and
            ' keeps its attribute.
            Assert.Equal(28, w.Get("i_Comモード"))
            w.Mouse("Picture箱_MouseMove", MouseButtons.None, 600, 300)
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 600, 300)
            Assert.Equal(2, w.Get("n_箱"))
            Dim b2 As Object = w.Item("S_箱", 2)
            Assert.Equal("顧客", ICATerRun.Fld(b2, "cBox名"))
            Assert.InRange(CType(ICATerRun.Fld(b2, "lP"), Long())(0), 580, 620)
            Assert.Equal("顧客番号", w.LeftAttributeName(2, 0))
        End Using
    End Sub

End Class
