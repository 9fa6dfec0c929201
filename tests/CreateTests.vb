''' <summary>
''' The 作成 menu's jobs: a box and a memo, a relation by two clicks, and the recursive, subset and class boxes
''' that follow the cursor and are joined to the selected box where the board is clicked.
''' </summary>
Public Class CreateTests

    ''' <summary>
    ''' The move comes before the click, so the window has the pointer position before the click.
    ''' The boxes made by the 作成 jobs follow it.
    ''' </summary>
    Private Shared Sub ClickBoard(w As ICATerRun, x As Integer, y As Integer)
        w.Mouse("Picture箱_MouseMove", MouseButtons.None, x, y)
        w.Mouse("Picture箱_MouseClick", MouseButtons.Left, x, y)
    End Sub

    ''' <summary>A box with an identifier, selected as a click on it selects it.</summary>
    Private Shared Function SelectedBox(w As ICATerRun, name As String) As Integer
        Dim n As Integer = w.NewBox(name, 100, 100, 0)
        w.AddAttribute(n, name & "番号")
        ' Instead of a click, the box is selected by set_箱 and the mode is set directly to 22.
        w.Run("i処理_PUSH", True)
        w.Run("set_箱", n, 1)
        w.Set("i_Comモード", 22)
        Return n
    End Function

    ''' <summary>Name, type and position of a box.</summary>
    Private Shared Function Placed(w As ICATerRun, nobox As Integer) As Object()
        Dim box As Object = w.Item("S_箱", nobox)
        ' lP holds x then y as Long, which is why the expected positions in the tests carry the L
        ' suffix.
        Dim position() As Long = ICATerRun.Fld(box, "lP")
        Return {ICATerRun.Fld(box, "cBox名"), ICATerRun.Fld(box, "iタイプ"), position(0), position(1)}
    End Function

    ''' <summary>The label of item i of a box's left list, as the board shows it.</summary>
    Private Shared Function LeftLabel(w As ICATerRun, nobox As Integer, i As Integer) As String
        Return w.Run("cget_項目名", w.LeftItem(nobox, i), False)
    End Function

    ''' <summary>Type and end boxes of a relation.</summary>
    Private Shared Function Joined(w As ICATerRun, irel As Integer) As Integer()
        Dim rel As Object = w.Item("S_関係", irel)
        Dim ends As Array = ICATerRun.Fld(rel, "i箱情報")
        ' The result is {relation type, box of end 0, box of end 1}. Tests that only care about
        ' the ends use Skip(1).
        Return {ICATerRun.Fld(rel, "i関係タイプ"), ICATerRun.Fld(ends.GetValue(0), "Nobox"), ICATerRun.Fld(ends.GetValue(1), "Nobox")}
    End Function

    <Fact>
    Public Sub BoxIsMadeAtTheCursorAsThePropertiesDialogLeavesIt()
        Using w As New ICATerRun()
            ' The box is expected at (304, 208), one pixel off the cursor position (305, 207) in
            ' each direction.
            Cursor.Position = w.Board().PointToScreen(New Point(305, 207))
            w.Answer(Function(dialog)
                         Dim properties As Formプロパティ = dialog
                         properties.s箱.cBox名 = "受注"
                         properties.s箱.iタイプ = 1
                         Return DialogResult.OK
                     End Function)
            w.Click("ToolStripMenuItem箱作成")
            ' n_箱 is 1 after one box, while n_メモ and n_関係 are 0 after one memo or one relation.
            Assert.Equal(1, w.Get("n_箱"))
            Assert.Equal({"受注", 1, 304L, 208L}, Placed(w, 1))
            ' No size is set in the dialog, so 200 by 100 is the size a new box gets.
            Assert.Equal({200, 100}, ICATerRun.Fld(w.Item("S_箱", 1), "i幅高"))
            Assert.Equal(1, ICATerRun.Fld(w.Item("S_箱", 1), "eタイプ"))
        End Using
    End Sub

    <Fact>
    Public Sub AttributesTypedOnePerLineBecomeOneAttributeEach()
        Using w As New ICATerRun()
            w.Answer(Function(dialog)
                         Dim properties As Formプロパティ = dialog
                         properties.s箱.cBox名 = "顧客"
                         ' The lines are split at both CRLF and a lone LF, giving three names.
                         ICATerRun.Control(dialog, "Textメモ").Text = "顧客名" & vbCrLf & "住所" & vbLf & "電話番号"
                         ' Btn反映 is pressed inside the dialog; the typed lines become attributes
                         ' only through it.
                         ICATerRun.Control(dialog, "Btn反映").PerformClick()
                         Return DialogResult.OK
                     End Function)
            w.Click("ToolStripMenuItem箱作成")
            Dim right As Array = w.BoxField(1, "R_細属性")
            Dim names = Enumerable.Range(0, w.BoxField(1, "nR")).Select(Function(i) ICATerRun.Fld(w.Item("S_属性", ICATerRun.Fld(right.GetValue(i), "No属性")), "c属性名"))
            Assert.Equal({"顧客名", "住所", "電話番号"}, names)
        End Using
    End Sub

    <Fact>
    Public Sub MemoIsPlacedWhereClicked()
        Using w As New ICATerRun()
            w.Answer(Function(dialog)
                         Dim memoDialog As Formメモ = dialog
                         memoDialog.c_メモ = "備考"
                         memoDialog.i_Font = New Font("Arial", 9)
                         memoDialog.i_色 = Color.Blue
                         Return DialogResult.OK
                     End Function)
            w.Click("ToolStripMenuItemメモ作成")
            ' The menu item only sets mode 7. The memo is placed on the board click that follows.
            Assert.Equal(7, w.Get("i_Comモード"))
            ClickBoard(w, 300, 400)
            Assert.Equal(0, w.Get("n_メモ"))
            Dim memo As Object = w.Item("S_メモ", 0)
            Assert.Equal("備考", ICATerRun.Fld(memo, "cメモ"))
            ' Unlike a box, the memo lands exactly on the clicked point.
            Assert.Equal({300L, 400L}, ICATerRun.Fld(memo, "lP"))
            Assert.Equal(Color.Blue, ICATerRun.Fld(memo, "i色"))
        End Using
    End Sub

    <Fact>
    Public Sub TwoClicksConnectAndTheChildGetsTheIdentifier()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n2, "受注番号")
            w.Run("i処理_PUSH", True)
            w.Click("ToolStripMenuItem関係接続")
            ' The first click picks the parent. The answer is set before the second click, because
            ' that click opens the cardinality dialog.
            ClickBoard(w, 150, 150)
            w.Answer(Function(dialog)
                         Dim cardinality As form関係付け = dialog
                         cardinality.im_先 = 1
                         cardinality.im_後 = 9
                         Return DialogResult.OK
                     End Function)
            ClickBoard(w, 550, 150)
            Assert.Equal(0, w.Get("n_関係"))
            Assert.Equal({n1, n2}, Joined(w, 0).Skip(1))
            Dim ends As Array = ICATerRun.Fld(w.Item("S_関係", 0), "i箱情報")
            Assert.Equal({1, 9}, {ICATerRun.Fld(ends.GetValue(0), "iUMN"), ICATerRun.Fld(ends.GetValue(1), "iUMN")})
            ' The child gets the parent's identifier as its second left item, marked (R).
            Assert.Equal("顧客番号(R)", LeftLabel(w, n2, 1))
        End Using
    End Sub

    <Fact>
    Public Sub RecursiveBoxIsDroppedAndJoinedTwice()
        Using w As New ICATerRun()
            Dim n1 As Integer = SelectedBox(w, "社員")
            w.Click("ToolStripMenuItem再帰作成")
            ClickBoard(w, 500, 300)
            ' The recursive box is named from the selected box, has type 4 and sits at the click.
            ' It is joined by a type 4 relation and carries the identifier twice.
            Assert.Equal({"社員.再帰表", 4, 500L, 300L}, Placed(w, 2))
            Assert.Equal({4, n1, 2}, Joined(w, 0))
            Assert.Equal({"社員番号(R)", "社員番号(R)"}, {LeftLabel(w, 2, 0), LeftLabel(w, 2, 1)})
        End Using
    End Sub

    <Fact>
    Public Sub SubsetsAreNamedFromTheClipboardLines()
        Using w As New ICATerRun()
            Dim n1 As Integer = SelectedBox(w, "顧客")
            ' Each clipboard line names one subset box, because bsb_クリップ is True.
            Clipboard.SetText("個人" & vbCrLf & "法人")
            w.Answer(Function(dialog)
                         Dim subset As Formサブセット = dialog
                         subset.isb_箱数 = 2
                         subset.bsb_クリップ = True
                         subset.csb_区分根拠 = "顧客区分"
                         Return DialogResult.OK
                     End Function)
            w.Click("ToolStripMenuItemサブセット作成")
            ClickBoard(w, 100, 400)
            Assert.Equal(3, w.Get("n_箱"))
            Assert.Equal({"個人", 0, 100L, 400L}, Placed(w, 2))
            ' The second subset is placed 220 to the right of the first, on the same y.
            Assert.Equal({"法人", 0, 320L, 400L}, Placed(w, 3))
            Assert.Equal({11, n1, 2}, Joined(w, 0))
            Assert.Equal({11, n1, 3}, Joined(w, 1))
            ' Subset boxes take the parent's identifier without the (R) mark; c区分根拠 is stored on
            ' the parent.
            Assert.Equal("顧客番号", LeftLabel(w, 3, 0))
            Assert.Equal("顧客区分", ICATerRun.Fld(w.Item("S_箱", n1), "c区分根拠"))
        End Using
    End Sub

    <Fact>
    Public Sub SubsetPropertiesKeepTheLayoutTheyShow()
        Using w As New ICATerRun()
            Dim subset As Formサブセット = ICATerRun.DefaultForm("Formサブセット")
            ' The right layout, as a subset made earlier leaves it.
            ICATerRun.Control(subset, "Radio右").Checked = True
            w.Answer(Function(dialog) DialogResult.OK)
            subset.ShowDialog(w.F, "", 0, New String() {}, True)
            Assert.True(ICATerRun.Control(subset, "Radio右").Checked)
            ' After OK with the right layout, isb_先 is 0 and isb_後 is 2.
            Assert.Equal({0, 2}, {subset.isb_先, subset.isb_後})
        End Using
    End Sub

    <Fact>
    Public Sub ClassBoxIsDroppedAndJoined()
        Using w As New ICATerRun()
            Dim n1 As Integer = SelectedBox(w, "商品")
            w.Click("ToolStripMenuItemクラス作成")
            ' The answer is set after the menu click but before the board click, since the dialog
            ' opens on the board click.
            w.Answer(Function(dialog) DialogResult.OK)
            ClickBoard(w, 500, 300)
            ' The class box is named from the selected box, has type 9 and carries its identifier
            ' marked (R).
            Assert.Equal({"商品.クラス", 9, 500L, 300L}, Placed(w, 2))
            Assert.Equal({n1, 2}, Joined(w, 0).Skip(1))
            Assert.Equal("商品番号(R)", LeftLabel(w, 2, 0))
        End Using
    End Sub

End Class
