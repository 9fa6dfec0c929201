''' <summary>
''' A left press on the drawing board picks what it is on, and the drag and click that follow act
''' on that mode.
''' </summary>
Public Class PressTests

    ''' <summary>
    ''' Only the press is sent, so each caller adds any Picture箱_MouseMove or Picture箱_MouseClick
    ''' that should follow it.
    ''' </summary>
    Private Shared Sub Press(w As ICATerRun, x As Integer, y As Integer)
        w.Mouse("Picture箱_MouseDown", MouseButtons.Left, x, y)
    End Sub

    ''' <summary>
    ''' i_Comモード is the value each press sets, and each Assert in these tests checks it after a
    ''' press.
    ''' </summary>
    Private Shared Function Mode(w As ICATerRun) As Integer
        Return w.Get("i_Comモード")
    End Function

    <Fact>
    Public Sub PressPicksWhatItIsOn()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.Relate(n1, n2)
            w.AddMemo("メモ", 300, 400)
            w.Run("i処理_PUSH", True)

            ' A press at (700, 600) is on neither box nor the memo and gives 21. The next two
            ' presses hit the same point inside n1: the first gives 25, and the second, on the box
            ' already picked, gives 14 and shows Text名称入力.
            Press(w, 700, 600)
            Assert.Equal(21, Mode(w))
            Press(w, 110, 110)
            Assert.Equal(25, Mode(w))
            Press(w, 110, 110)
            Assert.Equal(14, Mode(w))
            Dim edit As TextBox = w.Prop("Text名称入力")
            Assert.True(edit.Visible)
            ' Board point (110, 104) goes to screen space and then into the client space of w.F,
            ' so it can be compared with edit.Bounds in the same coordinates.
            Assert.True(edit.Bounds.Contains(w.F.PointToClient(w.Board().PointToScreen(New Point(110, 104)))))
            ' A press inside the memo at (305, 405) gives 26 and puts memo 1 in element 0 of
            ' N_選メA.
            Press(w, 305, 405)
            Assert.Equal(26, Mode(w))
            Assert.Equal(1, CType(w.Get("N_選メA"), Integer())(0))
            ' (400, 150) lies between n1 at x 100 and n2 at x 500, outside both boxes and the
            ' memo.
            Press(w, 400, 150)
            Assert.Equal(23, Mode(w))
            ' Once i_Comモード is 8, the same empty-board press that gave 21 leaves it at 8, so a
            ' press does not always choose a new mode.
            w.Set("i_Comモード", 8)
            Press(w, 700, 600)
            Assert.Equal(8, Mode(w))
        End Using
    End Sub

    <Fact>
    Public Sub PressOnTheBranchLineUpToItsMiddleBendPicksItsFirstEnd()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("学生", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("科目", 600, 100, 0)
            Dim fm As Object = w.Get("fm_関係付")
            ' Both values are 9, the case that RelationTypeFollowsBoxTypesAndCardinality expects
            ' to give relation type 2 for two type-0 boxes like n1 and n2.
            fm.im_先 = 9 : fm.im_後 = 9
            w.Run("set_箱", n1, 1)
            w.Run("add_箱", n2)
            w.Run("create_新箱", "履修", 2, 0, False)
            w.Set("i_Comモード", 8)
            w.Mouse("Picture箱_MouseMove", MouseButtons.None, 350, 400)
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 350, 400)
            ' The branch line runs at x 452 up from the new box; dragging it bends it at nodes 6 and 7.
            Press(w, 452, 275)
            w.Mouse("Picture箱_MouseMove", MouseButtons.Left, 500, 275)
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 500, 275)
            ' This press is one pixel right of where the drag dropped the line at x 500. The pick
            ' is expected on L_選線 7 with L_選箱 2.
            Press(w, 501, 275)
            Assert.Equal(7, w.Get("L_選線"))
            Assert.Equal(2, w.Get("L_選箱"))
        End Using
    End Sub

    <Fact>
    Public Sub RubberBandSelectsTheBoxesInIt()
        Using w As New ICATerRun()
            w.NewBox("A", 100, 100, 0)
            w.NewBox("B", 600, 100, 0)
            ' The band runs from (50, 50) to (400, 300), which covers A at (100, 100) but not B at
            ' x 600. N_選箱A therefore holds a count of 1 in element 0 and box 1 in element 1, and
            ' the mode becomes 9.
            Press(w, 50, 50)
            w.Mouse("Picture箱_MouseMove", MouseButtons.Left, 400, 300)
            w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 400, 300)
            Assert.Equal(9, Mode(w))
            Dim sel() As Integer = w.Get("N_選箱A")
            Assert.Equal(1, sel(0))
            Assert.Equal(1, sel(1))
        End Using
    End Sub

End Class
