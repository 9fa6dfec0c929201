''' <summary>
''' What the board shows: the physical name above a box, NULL-able items, the box colours, the size that
''' 最適化 gives a box for its text, and the minimap that moves the view.
''' </summary>
Public Class DrawTests

    ''' <summary>Runs a paint routine of the main window on a bitmap of the board's size.</summary>
    Private Shared Function Paint(w As ICATerRun, routine As String, box As Object, f As Font, b As SolidBrush) As Bitmap
        ' The bitmap matches the 800 by 600 clip rectangle passed in, so every pixel the routine
        ' may draw can be read back.
        Dim bmp As New Bitmap(800, 600)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            w.Run(routine, box, f, b, New PaintEventArgs(g, New Rectangle(0, 0, 800, 600)))
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub PhysicalNameIsShownAboveTheBox()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim box As Object = w.Item("S_箱", n1)
            ICATerRun.SetFld(box, "c表箱名", "CUSTOMER")
            ICATerRun.SetFld(box, "b実装区分", True)
            ' Bit 1 of ICATer_SYSTEM is set and bit 2 cleared before drawing; the comparison below
            ' is made in that state.
            w.Set("ICATer_SYSTEM", (w.Get("ICATer_SYSTEM") Or 1) And Not 2)
            Dim f As Font = w.Get("Font_Box")
            Dim drawn As Bitmap = Paint(w, "ReDraw_Entity名", box, f, w.Get("Brush_Box"))
            Dim expected As New Bitmap(800, 600)
            Using g As Graphics = Graphics.FromImage(expected)
                g.Clear(Color.White)
                ' The reference draws the same text with the same font and brush at (104, 80),
                ' which is 4 right of and 20 above the box corner at (100, 100), so the routine
                ' must put the name exactly there.
                g.DrawString("CUSTOMER", f, w.Get("Brush_Box"), 104, 80)
            End Using
            ' Only the band from y 70 to 99 above the box is compared, which keeps the box body
            ' out of the check.
            For y As Integer = 70 To 99
                For x As Integer = 0 To 400
                    Assert.Equal(expected.GetPixel(x, y), drawn.GetPixel(x, y))
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub NullableItemsTakeTheirOwnBrushWhileEmphasised()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n1, "顧客名")
            w.SetLeftItem(n1, 1, "bNotNull", True)
            Dim box As Object = w.Item("S_箱", n1)
            For Each bOn In {False, True}
                ' Bit 8 is the one the 表示 menu's NULL可項目強調表示 toggle switches.
                w.Set("ICATer_SYSTEM", If(bOn, w.Get("ICATer_SYSTEM") Or 8, w.Get("ICATer_SYSTEM") And Not 8))
                Dim bmp As Bitmap = Paint(w, "ReDraw_項目名", box, w.Get("Font_Box"), New SolidBrush(Color.Black))
                Dim rows(1) As Integer
                For y As Integer = 128 To 159
                    For x As Integer = 100 To 200
                        Dim c As Color = bmp.GetPixel(x, y)
                        ' A pixel counts when its blue exceeds its red by more than 100, and (y -
                        ' 128) \ 16 sorts y 128 to 143 into row 0 and y 144 to 159 into row 1.
                        If c.B > c.R + 100 Then rows((y - 128) \ 16) += 1
                    Next
                Next
                ' The first attribute row never shows the colour, and the second shows it only
                ' while bit 8 is on.
                Assert.Equal(0, rows(0))
                Assert.Equal(bOn, rows(1) > 0)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub BoxColourSwitchChangesTheFillAndBack()
        Using w As New ICATerRun()
            Dim before As Integer(,) = w.Get("i_色")
            Dim item As ToolStripMenuItem = w.Prop("ToolStripMenuItem箱色")
            item.PerformClick()
            Dim after As Integer(,) = w.Get("i_色")
            ' After one click, only the first colour entry's three values are compared; the second
            ' click must restore the whole table.
            Assert.NotEqual({before(0, 0), before(0, 1), before(0, 2)}, {after(0, 0), after(0, 1), after(0, 2)})
            item.PerformClick()
            Assert.Equal(before, CType(w.Get("i_色"), Integer(,)))
        End Using
    End Sub

    <Fact>
    Public Sub OptimiseFitsEachBoxToItsOwnText()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.AddAttribute(n1, "顧客番号")
            For Each c In {"受注番号", "受注日付と時刻の長い識別子", "受注区分"}
                w.AddAttribute(n2, c)
            Next
            w.Run("get_箱ALL")
            w.Run("cmd_箱一括最適化")
            Using g As Graphics = w.Board().CreateGraphics()
                Dim widest As Single = g.MeasureString("受注日付と時刻の長い識別子", w.Get("Font_Box")).Width
                For Each t In {(n1, "顧客番号", 1), (n2, "受注日付と時刻の長い識別子", 3)}
                    Dim box As Object = w.Item("S_箱", t.Item1)
                    Dim label As SizeF = g.MeasureString(t.Item2, w.Get("Font_Box"))
                    ' The optimised width must lie between the label's measured width and 12 more;
                    ' for n2, the longest of its three labels sets it.
                    Assert.InRange(CInt(ICATerRun.Fld(box, "iV")), CInt(label.Width), CInt(label.Width) + 12)
                    ' The height must cover ih plus 4, plus 16 for each further row, plus the
                    ' label height; for n2 with three attributes that is ih + 4 + 32 + label
                    ' height.
                    Assert.True(CType(ICATerRun.Fld(box, "i幅高"), Integer())(1) >= ICATerRun.Fld(box, "ih") + 4 + 16 * (t.Item3 - 1) + label.Height)
                Next
                w.Run("cmd_箱一括最適化整列")
                For Each n In {n1, n2}
                    ' After the aligning variant, every box is at least as wide as the widest
                    ' label on the board, not just its own.
                    Assert.True(ICATerRun.Fld(w.Item("S_箱", n), "iV") >= widest)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MinimapClickMovesTheView()
        Using w As New ICATerRun()
            w.NewBox("顧客", 100, 100, 0)
            w.NewBox("受注", 3000, 2000, 1)
            Using map As New Formミニマップ()
                map.Show()
                Dim pic As PictureBox = ICATerRun.Control(map, "Picture画板")
                ' For this board, the minimap image is expected to be 300 by 200.
                Assert.Equal(New Size(300, 200), pic.Image.Size)
                ' The handler receives EventArgs.Empty, which has no position, so the cursor is
                ' first placed at the image centre (150, 100).
                Cursor.Position = pic.PointToScreen(New Point(150, 100))
                GetType(Formミニマップ).GetMethod("Picture画板_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(map, {pic, EventArgs.Empty})
            End Using
            Dim origin As Object = w.Get("P表示原点")
            ' A click at the image centre should centre the view on about (1500, 1000), so the
            ' origin is that point less half the client size, give or take one.
            Assert.InRange(CInt(ICATerRun.Fld(origin, "X")), 1499 - w.F.ClientSize.Width \ 2, 1501 - w.F.ClientSize.Width \ 2)
            Assert.InRange(CInt(ICATerRun.Fld(origin, "Y")), 999 - w.F.ClientSize.Height \ 2, 1001 - w.F.ClientSize.Height \ 2)
        End Using
    End Sub

End Class
