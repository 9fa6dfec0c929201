''' <summary>
''' The memo menu's jobs on the selected memos, and the debug items of the empty-area menu.
''' </summary>
Public Class MemoMenuTests

    ''' <summary>Three memos: A and B lie in the band from (50, 150) to (350, 450), C right of it.</summary>
    Private Shared Sub ThreeMemos(w As ICATerRun)
        ' A and B fall inside the band, while C at x 400 lies past its right edge at 350.
        w.AddMemo("A", 100, 300)
        w.AddMemo("B", 250, 200)
        w.AddMemo("C", 400, 250)
        w.Run("i処理_PUSH", True)
    End Sub

    Private Shared Sub SelectBand(w As ICATerRun, x As Integer, y As Integer)
        ' The band always starts at (50, 150). The move with the left button held stretches it,
        ' and the click ends it at (x, y).
        w.Mouse("Picture箱_MouseDown", MouseButtons.Left, 50, 150)
        w.Mouse("Picture箱_MouseMove", MouseButtons.Left, x, y)
        w.Mouse("Picture箱_MouseClick", MouseButtons.Left, x, y)
    End Sub

    Private Shared Function Memo(w As ICATerRun, i As Integer, field As String) As Object
        Return ICATerRun.Fld(w.Item("S_メモ", i), field)
    End Function

    <Fact>
    Public Sub EditedMemoTakesTheNewTextAndItsSize()
        Using w As New ICATerRun()
            w.AddMemo("A", 100, 300)
            ' The press lands just inside the memo's corner at (100, 300) and selects it for the
            ' memo menu.
            w.Mouse("Picture箱_MouseDown", MouseButtons.Left, 102, 302)
            ' The width is read before the edit, to compare against once the longer text has been
            ' sized.
            Dim width As Integer = CType(Memo(w, 0, "i幅高"), Integer())(0)
            ' The edit routine takes its text from this field of the dialog's default instance
            ' after OK, so the answer only has to return OK.
            ICATerRun.DefaultForm("Formメモ").c_メモ = "ずっと長いメモの本文"
            w.Answer(Function(dialog) DialogResult.OK)
            CType(w.Get("Pm_メモ編集"), ToolStripMenuItem).PerformClick()
            Assert.Equal("ずっと長いメモの本文", Memo(w, 0, "cメモ"))
            ' Ten characters in place of one make the memo more than three times as wide.
            Assert.True(CType(Memo(w, 0, "i幅高"), Integer())(0) > width * 3)
        End Using
    End Sub

    <Fact>
    Public Sub ColourAndFontGoToTheSelectedMemos()
        Using w As New ICATerRun()
            ThreeMemos(w)
            For i As Integer = 0 To 2
                Dim m As Object = w.Item("S_メモ", i)
                ICATerRun.SetFld(m, "i色", Color.Red)
                ICATerRun.SetFld(m, "iFont", New Font("Arial", 9 + i * 5))
                w.PutItem("S_メモ", i, m)
            Next
            SelectBand(w, 350, 450)
            ' Only A and B are selected, which makes 2.
            Assert.Equal(2, CType(w.Get("N_選メA"), Integer())(0))
            w.Answer(Function(dialog) DialogResult.OK)
            CType(w.Get("Pm_メモ色"), ToolStripMenuItem).PerformClick()
            w.Answer(Function(dialog) DialogResult.OK)
            CType(w.Get("Pm_メモフォント"), ToolStripMenuItem).PerformClick()
            ' The dialogs answer with what they opened with: black, and the font of B (14), the first
            ' of the selection, which the band gathers from the last memo down.
            For i As Integer = 0 To 1
                Assert.Equal(Color.Black, Memo(w, i, "i色"))
                Assert.Equal(14.0!, CType(Memo(w, i, "iFont"), Font).Size)
            Next
            ' C stays out of the selection, so it keeps red and the font of 9 + 2 × 5 = 19.
            Assert.Equal(Color.Red, Memo(w, 2, "i色"))
            Assert.Equal(19.0!, CType(Memo(w, 2, "iFont"), Font).Size)
        End Using
    End Sub

    <Fact>
    Public Sub MemosAlignedToTheTopAndToTheLeft()
        Using w As New ICATerRun()
            ThreeMemos(w)
            SelectBand(w, 600, 450)
            ' The band to x 600 takes in all three memos. Their tops move to the smallest y (200,
            ' from B) and their lefts to the smallest x (100, from A).
            CType(w.Get("Psm_メモ整列上"), ToolStripMenuItem).PerformClick()
            CType(w.Get("Psm_メモ整列左"), ToolStripMenuItem).PerformClick()
            For i As Integer = 0 To 2
                Assert.Equal(New Long() {100, 200}, Memo(w, i, "lP"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DebugOverlayBitsSetAndCleared()
        Using w As New ICATerRun()
            Dim items() As String = {"Psm_箱No表示", "Psm_線No表示", "Psm_Node表示", "Psm_m座標表示"}
            ' Each item sets its own bit of ICATer_SYSTEM. Only that bit is checked, so the
            ' earlier bits stay set along the way.
            Dim bits() As Integer = {&H10000000, &H20000000, &H40000000, &H8000000}
            For i As Integer = 0 To 3
                CType(w.Get(items(i)), ToolStripMenuItem).PerformClick()
                Assert.Equal(bits(i), w.Get("ICATer_SYSTEM") And bits(i))
            Next
            ' A second click on the same item clears only its bit.
            CType(w.Get("Psm_箱No表示"), ToolStripMenuItem).PerformClick()
            Assert.Equal(0, w.Get("ICATer_SYSTEM") And bits(0))
            ' This item clears the whole word, including the three bits still set.
            CType(w.Get("Psm_clar表示"), ToolStripMenuItem).PerformClick()
            Assert.Equal(0, w.Get("ICATer_SYSTEM"))
        End Using
    End Sub

    <Fact>
    Public Sub DebugRepairsAMemoWithABadPlaceOrSize()
        Using w As New ICATerRun()
            w.AddMemo("A", 300, 200)
            ' The arrays that come back are the memo's own, so the writes below damage the memo
            ' directly, and the same arrays show the repair.
            Dim place() As Long = Memo(w, 0, "lP")
            Dim size() As Integer = Memo(w, 0, "i幅高")
            place(0) = -30
            size(1) = 0
            CType(w.Get("Psm_DBG"), ToolStripMenuItem).PerformClick()
            ' X goes from -30 to 100 and y keeps 200, while the height goes from 0 to 40.
            Assert.Equal(New Long() {100, 200}, place)
            Assert.Equal(40, size(1))
        End Using
    End Sub

End Class
