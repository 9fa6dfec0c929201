''' <summary>
''' Mouse and key jobs on the drawing board: the hover cursor, resizing a box, reshaping a line,
''' scrolling, fitting, the notes tooltip, the inline rename and the Ctrl mark in the title.
''' </summary>
Public Class MouseKeyTests

    ''' <summary>
    ''' Only the press is raised, so the test can check the mode it chose before any move.
    ''' </summary>
    Private Shared Sub Press(w As ICATerRun, x As Integer, y As Integer)
        w.Mouse("Picture箱_MouseDown", MouseButtons.Left, x, y)
    End Sub

    Private Shared Sub Drag(w As ICATerRun, x As Integer, y As Integer)
        ' The move with the left button held carries the job on, and the click ends it at the same
        ' point.
        w.Mouse("Picture箱_MouseMove", MouseButtons.Left, x, y)
        w.Mouse("Picture箱_MouseClick", MouseButtons.Left, x, y)
    End Sub

    Private Shared Sub Key(w As ICATerRun, routine As String, keys As Keys)
        ' The key routines get the window itself as their sender.
        w.Run(routine, w.F, New KeyEventArgs(keys))
    End Sub

    <Fact>
    Public Sub HoverShowsWhatThePressWouldDo()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.Relate(n1, n2)
            ' Box 1 spans x 100 to 300 and the line runs at y 150 between the boxes. (300, 170)
            ' lies on the box's right edge, (150, 180) inside the box, (400, 150) on the line, and
            ' (700, 600) on empty board.
            For Each t In {(300, 170, Cursors.SizeWE), (150, 180, Cursors.Hand), (400, 150, Cursors.SizeNS), (700, 600, Cursors.Default)}
                w.Mouse("Picture箱_MouseMove", MouseButtons.None, t.Item1, t.Item2)
                Assert.Equal(t.Item3, w.Board().Cursor)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub BoxResizedByItsEdge()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Press(w, 300, 170)
            ' Pressing on the right edge puts the window into mode 20.
            Assert.Equal(20, w.Get("i_Comモード"))
            ' Dragging the edge from 300 to 380 adds 80 to the width of 200, which makes 280, and
            ' the height stays at 100.
            Drag(w, 380, 170)
            Dim size() As Integer = ICATerRun.Fld(w.Item("S_箱", n1), "i幅高")
            Assert.Equal(280, size(0))
            Assert.Equal(100, size(1))
        End Using
    End Sub

    <Fact>
    Public Sub LineReshapedByDraggingASegment()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.Relate(n1, n2)
            w.Run("i処理_PUSH", True)
            Press(w, 400, 150)
            Drag(w, 400, 180)
            Dim nodes As Array = ICATerRun.Fld(w.Item("S_関係", 0), "Node")
            ' The routine fills the clone with the points of the line. The count comes back by ref
            ' in a(2), and the loop below uses it as the number of points.
            Dim a() As Object = {nodes, nodes.Clone(), 0, 1}
            w.Run("get_線座標ary", a)
            Dim route As String = ""
            For i As Integer = 0 To a(2) - 1
                Dim p() As Long = ICATerRun.Fld(CType(a(1), Array).GetValue(i), "lP")
                route &= $" {p(0)},{p(1)}"
            Next
            ' The end stubs stay at the box edges (300 to 320 and 480 to 500). The dragged middle
            ' segment moves 30 down, from y 150 to 180.
            Assert.Equal(" 300,150 320,150 320,180 480,180 480,150 500,150", route)
        End Using
    End Sub

    <Fact>
    Public Sub RightDragScrolls()
        Using w As New ICATerRun()
            w.Mouse("Picture箱_MouseDown", MouseButtons.Right, 300, 300)
            w.Mouse("Picture箱_MouseMove", MouseButtons.Right, 200, 250)
            ' The view follows the drag by 1.2 times its length.
            Dim origin As Object = w.Get("P表示原点")
            ' The drag went 100 left and 50 up. At 1.2 times that, the origin moves by 120 and 60
            ' in the other direction.
            Assert.Equal(120L, ICATerRun.Fld(origin, "X"))
            Assert.Equal(60L, ICATerRun.Fld(origin, "Y"))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickFitsThenSetsFullSize()
        Using w As New ICATerRun()
            w.NewBox("顧客", 100, 100, 0)
            w.NewBox("受注", 2800, 1900, 0)
            ' A single click comes first, as it does with a real mouse, before the double click.
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 500, 400)
            w.Mouse("Picture箱_DoubleClick", MouseButtons.Left, 500, 400)
            ' The diagram spans 3000 x 2000 from the page corner.
            Dim client As Size = w.F.ClientSize
            ' Fitting takes the smaller of the two ratios as a whole percent. With a client area
            ' of 1200 by 900, min(0.4, 0.45) × 100 gives 40.
            Assert.Equal(Int(Math.Min(client.Width / 3000, client.Height / 2000) * 100), w.Get("ifacter"))
            w.Mouse("Picture箱_DoubleClick", MouseButtons.Left, 500, 400)
            ' A second double click sets full size, which is 100 percent.
            Assert.Equal(100, w.Get("ifacter"))
        End Using
    End Sub

    <Fact>
    Public Sub CtrlOverAnAttributeShowsItsNotes()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            w.AddAttribute(n1, "顧客番号")
            Dim no As Integer = ICATerRun.Fld(w.LeftItem(n1, 0), "No属性")
            Dim atr As Object = w.Item("S_属性", no)
            ICATerRun.SetFld(atr, "c備考", "社内の通し番号")
            w.PutItem("S_属性", no, atr)
            ' The Ctrl state comes from the key routine, the same one that puts ・Ctrl・ in the
            ' title.
            Key(w, "ICATer_KeyDown", Keys.ControlKey Or Keys.Control)
            Press(w, 110, 132)
            ' With Ctrl held, a press on the attribute's row at (110, 132) puts the window into
            ' mode 24.
            Assert.Equal(24, w.Get("i_Comモード"))
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 110, 132)
            ' Mono's ToolTip shows the text in its own window.
            Dim tip As Control = ICATerRun.Fld(w.Get("ToolTip属性"), "tooltip_window")
            ' The tip starts with a <備考> heading line, followed by the notes of the attribute.
            Assert.StartsWith("<備考>" & vbCrLf & "社内の通し番号", tip.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BoxRenamedInPlace()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            ' The first press on the name selects the box and the second opens the inline editor
            ' Text名称入力 over it.
            Press(w, 150, 110)
            Press(w, 150, 110)
            Dim edit As TextBox = w.Prop("Text名称入力")
            edit.Text = "得意先"
            ' Enter, as character 13, commits the typed name to cBox名 and hides the editor.
            w.Run("Text名称入力_KeyPress", edit, New KeyPressEventArgs(ChrW(13)))
            Assert.Equal("得意先", ICATerRun.Fld(w.Item("S_箱", n1), "cBox名"))
            Assert.False(edit.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TitleShowsCtrlWhileHeld()
        Using w As New ICATerRun()
            Key(w, "ICATer_KeyDown", Keys.ControlKey Or Keys.Control)
            Assert.EndsWith("・Ctrl・", w.F.Text)
            ' On key up, ControlKey alone takes the mark out of the title again.
            Key(w, "ICATer_KeyUp", Keys.ControlKey)
            Assert.DoesNotContain("Ctrl", w.F.Text)
        End Using
    End Sub

End Class
