''' <summary>
''' The 書式 menu's jobs on the selected boxes: sizes, name bands, alignment, equal spacing and the
''' colour of every line.
''' </summary>
Public Class FormatTests

    ''' <summary>A box of the given size, all boxes selected after it.</summary>
    Private Shared Function SizedBox(w As ICATerRun, name As String, x As Integer, y As Integer, width As Integer, height As Integer) As Integer
        ' NewBox places the box at (x, y) with type 0 and a size of 200 by 100. The lines below
        ' then replace that size.
        SizedBox = w.NewBox(name, x, y, 0)
        ' The field holds an array. The reference that comes back is the box's own array, so
        ' writing into it resizes the box without putting the structure back into S_箱.
        Dim size() As Integer = w.BoxField(SizedBox, "i幅高")
        size(0) = width : size(1) = height
        ' Every box made so far is selected again after each new one, so the menu jobs that follow
        ' act on all the boxes of the test.
        w.Run("get_箱ALL")
    End Function

    ''' <summary>Answers the pitch InputBox of equal spacing.</summary>
    Private Shared Sub AnswerPitch(w As ICATerRun, pitch As String)
        ' Queues the answer for the next modal dialog. The timer of ICATerRun finds the InputBox,
        ' types the pitch into its first TextBox and closes it with OK.
        w.Answer(Function(dialog)
                     dialog.Controls.OfType(Of TextBox)().First().Text = pitch
                     Return DialogResult.OK
                 End Function)
    End Sub

    <Fact>
    Public Sub WidthAndHeightGrowToTheLargest()
        Using w As New ICATerRun()
            SizedBox(w, "顧客", 100, 100, 200, 60)
            SizedBox(w, "受注", 500, 100, 120, 150)
            ' Widths grow to the largest, which is 200. Box 2 goes from 120 to 200, and neither
            ' box's height changes.
            w.Click("ToolStripMenuItem最大幅合わせ")
            ' The first two slots that get_箱No gives here are 1 and 2.
            Assert.Equal(New Integer() {200, 60}, w.BoxField(1, "i幅高"))
            Assert.Equal(New Integer() {200, 150}, w.BoxField(2, "i幅高"))
            ' Only the heights change now: box 1 grows from 60 to the 150 of box 2.
            w.Click("ToolStripMenuItem最大高さ合わせ")
            Assert.Equal(New Integer() {200, 150}, w.BoxField(1, "i幅高"))
        End Using
    End Sub

    <Fact>
    Public Sub MinimiseLeavesOnlyTheNameBand()
        Using w As New ICATerRun()
            SizedBox(w, "顧客", 100, 100, 200, 60)
            SizedBox(w, "受注", 500, 100, 120, 150)
            ' Each box keeps its width, and its height drops to 24.
            w.Click("ToolStripMenuItem最小化")
            Assert.Equal(New Integer() {200, 24}, w.BoxField(1, "i幅高"))
            Assert.Equal(New Integer() {120, 24}, w.BoxField(2, "i幅高"))
        End Using
    End Sub

    <Fact>
    Public Sub NameBandFillsTheBoxOrShrinks()
        Using w As New ICATerRun()
            SizedBox(w, "顧客", 100, 100, 200, 60)
            ' The name band fills the box height of 60. After the minimise below, it drops to 22.
            w.Click("ToolStripMenuItem箱名最大化")
            Assert.Equal(60, w.BoxField(1, "ih"))
            w.Click("ToolStripMenuItem箱名最小化")
            Assert.Equal(22, w.BoxField(1, "ih"))
        End Using
    End Sub

    <Fact>
    Public Sub FullAlignMakesAnEvenColumnOrRow()
        Using w As New ICATerRun()
            SizedBox(w, "顧客", 130, 100, 200, 60)
            SizedBox(w, "受注", 100, 500, 120, 100)
            SizedBox(w, "商品", 160, 250, 150, 80)
            ' The answer has to be queued before the click, because the click returns only after
            ' the modal InputBox has closed.
            AnswerPitch(w, "10")
            ' The boxes take the left edge of the smallest x (100) and the largest size (200 by
            ' 100), and they stack in order of y as boxes 1, 3, 2 with a pitch of 10. The tops are
            ' 100, then 100+100+10 = 210, then 210+100+10 = 320.
            w.Click("ToolStripMenuItem極整列左")
            For Each b In {(1, 100), (3, 210), (2, 320)}
                Assert.Equal(New Integer() {200, 100}, w.BoxField(b.Item1, "i幅高"))
                Assert.Equal(New Long() {100, b.Item2}, w.BoxField(b.Item1, "lP"))
            Next
            AnswerPitch(w, "10")
            ' With the x values now equal, the boxes keep the order 1, 3, 2 and sit side by side
            ' from x 100. The lefts are 100+200+10 = 310 and 310+200+10 = 520, and the top of each
            ' box is 100.
            w.Click("ToolStripMenuItem極整列上")
            For Each b In {(1, 100), (3, 310), (2, 520)}
                Assert.Equal(New Long() {b.Item2, 100}, w.BoxField(b.Item1, "lP"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LeftAndTopEdgesMeetTheSmallest()
        Using w As New ICATerRun()
            SizedBox(w, "顧客", 130, 300, 200, 60)
            SizedBox(w, "受注", 100, 500, 120, 100)
            SizedBox(w, "商品", 160, 250, 150, 80)
            ' Left edges meet the smallest x (100) and each y stays the same. The smallest y that
            ' follows is 250, from box 3.
            w.Click("ToolStripMenuItem左揃え")
            Assert.Equal(New Long() {100, 300}, w.BoxField(1, "lP"))
            Assert.Equal(New Long() {100, 250}, w.BoxField(3, "lP"))
            ' Tops move to 250, so box 2 rises from 500 and box 1 from 300.
            w.Click("ToolStripMenuItem上揃え")
            Assert.Equal(New Long() {100, 250}, w.BoxField(1, "lP"))
            Assert.Equal(New Long() {100, 250}, w.BoxField(2, "lP"))
        End Using
    End Sub

    <Fact>
    Public Sub EqualSpacingPutsThePitchBetweenBoxes()
        Using w As New ICATerRun()
            SizedBox(w, "顧客", 900, 100, 200, 60)
            SizedBox(w, "受注", 100, 120, 120, 100)
            SizedBox(w, "商品", 400, 80, 150, 80)
            AnswerPitch(w, "16")
            ' In order of x the boxes are 2, 3, 1. Box 2 stays at x 100. Box 3 goes to 100+120+16
            ' = 236 and box 1 to 236+150+16 = 402, and each y stays as it was.
            w.Click("ToolStripMenuItem等間隔")
            Assert.Equal(New Long() {100, 120}, w.BoxField(2, "lP"))
            Assert.Equal(New Long() {236, 80}, w.BoxField(3, "lP"))
            Assert.Equal(New Long() {402, 100}, w.BoxField(1, "lP"))
        End Using
    End Sub

    <Fact>
    Public Sub EveryLineTakesTheChosenColour()
        Using w As New ICATerRun()
            ' Two relations from box n1 fill S_関係 items 0 and 1, and both of them are checked
            ' below.
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            w.Relate(n1, w.NewBox("受注", 500, 100, 1))
            w.Relate(n1, w.NewBox("請求", 100, 400, 1))
            ' Mono's colour dialog keeps its ColorDialog in the field owner.
            w.Answer(Function(dialog)
                         ' The field is private, so it is reached by reflection. Color is set
                         ' late-bound on the Object that comes back.
                         dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog).Color = Color.FromArgb(255, 0, 128)
                         Return DialogResult.OK
                     End Function)
            w.Click("ToolStripMenuItem結線色一括変更")
            For k As Integer = 0 To 1
                ' The stored integer puts red 255 in the high byte, green 0 in the middle and blue
                ' 128 in the low byte. Both colour fields of each line are checked.
                Assert.Equal(&HFF0080, ICATerRun.Fld(w.Item("S_関係", k), "L色"))
                Assert.Equal(&HFF0080, ICATerRun.Fld(w.Item("S_関係", k), "Ls色"))
            Next
        End Using
    End Sub

End Class
