''' <summary>
''' Jobs of the 表示, ツール, 設定 and ヘルプ menus: zoom, the physical-name check, the canvas size,
''' unconditional (R) inheritance and the version information.
''' </summary>
Public Class ViewToolsTests

    ''' <summary>The text of the message box the next job shows (Mono keeps it in msgbox_text).</summary>
    Private Shared Function MessageOf(w As ICATerRun, item As String) As String
        ' shown is captured by the lambda. w.Answer runs the lambda for the dialog, which reads
        ' the private field by reflection and returns OK to close it. If no dialog appears,
        ' MessageOf returns Nothing.
        Dim shown As String = Nothing
        w.Answer(Function(dialog)
                     shown = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                     Return DialogResult.OK
                 End Function)
        w.Click("ToolStripMenuItem" & item)
        Return shown
    End Function

    <Fact>
    Public Sub ZoomStepsTheFactorAndTheTitle()
        Using w As New ICATerRun()
            w.Click("ToolStripMenuItemズーム拡大")
            ' Starting from 1.0, one ズーム拡大 gives 1.2 and two ズーム縮小 give 0.8, so each step moves
            ' facter by 0.2. The comparison is to 6 decimal places because facter is floating
            ' point.
            Assert.Equal(1.2, w.Get("facter"), 6)
            Assert.EndsWith("【120%】", w.F.Text)
            w.Click("ToolStripMenuItemズーム縮小")
            w.Click("ToolStripMenuItemズーム縮小")
            Assert.Equal(0.8, w.Get("facter"), 6)
            Assert.EndsWith("【80%】", w.F.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PhysicalCheckListsDuplicateNames()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n1, "顧客名")
            w.SetLeftItem(n1, 0, "c物理名称", "CUST_NO")
            w.SetLeftItem(n1, 1, "c物理名称", "CUST_NAME")
            ' With distinct physical names the check only shows a message. Once both rows are
            ' CUST_NO, it opens Form物理チェック一覧 instead, with one row for each duplicate.
            Assert.Contains("エラーありません", MessageOf(w, "物理チェック"))

            w.SetLeftItem(n1, 1, "c物理名称", "CUST_NO")
            w.Click("ToolStripMenuItem物理チェック")
            Dim list As Form = ICATerRun.DefaultForm("Form物理チェック一覧")
            Dim rows As ListView = ICATerRun.Control(list, "ListV検索")
            Assert.Equal(2, rows.Items.Count)
            Assert.All(rows.Items.Cast(Of ListViewItem)(), Sub(row) Assert.Equal("CUST_NO", row.Text))
            ' The list form is closed here because it stays open after the menu click returns.
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CanvasGrowsByThePagesAdded()
        Using w As New ICATerRun()
            ' The sizes are read before the change. The answered dialog adds 2 columns and 1 row,
            ' so MAX_図X must grow by 2 × iget_iサイズ(0) and MAX_図Y by one iget_iサイズ(1).
            Dim x As Long = w.Get("MAX_図X"), y As Long = w.Get("MAX_図Y")
            w.Answer(Function(dialog)
                         ICATerRun.Control(dialog, "Num列追加").Value = 2
                         ICATerRun.Control(dialog, "Num行追加").Value = 1
                         ICATerRun.Control(dialog, "BtnOK").PerformClick()
                         Return DialogResult.OK
                     End Function)
            w.Click("ToolStripMenuItem画板サイズ変更")
            Assert.Equal(x + 2 * w.F.iget_iサイズ(0), w.Get("MAX_図X"))
            Assert.Equal(y + w.F.iget_iサイズ(1), w.Get("MAX_図Y"))
        End Using
    End Sub

    <Fact>
    Public Sub UnconditionalInheritanceHandsDownEveryIdentifier()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 1)
            w.AddAttribute(n1, "受注番号")
            w.AddAttribute(n1, "支店番号")
            ' Only row 0 gets iUix 1, and bit 8 of ICATer_env is cleared before the details are
            ' made.
            w.SetLeftItem(n1, 0, "iUix", 1)
            w.Set("ICATer_env", w.Get("ICATer_env") And Not 8)
            ' Each pass makes a detail of n1 at x 500 and then x 900, numbered 2 and 3. Before the
            ' toggle, box 2 gets only the iUix row (nL 1). After R無条件継承OnOff, box 3 also gets 支店番号
            ' (nL 2).
            For Each detail In {(2, 1), (3, 2)}
                w.Run("set_箱", n1, 1)
                w.Run("cmd_MA作成")
                w.Mouse("Picture箱_MouseMove", MouseButtons.None, 100 + 400 * (detail.Item1 - 1), 400)
                w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 100 + 400 * (detail.Item1 - 1), 400)
                Assert.Equal(detail.Item2, ICATerRun.Fld(w.Item("S_箱", detail.Item1), "nL"))
                Assert.Equal("受注番号", w.LeftAttributeName(detail.Item1, 0))
                w.Click("ToolStripMenuItemR無条件継承OnOff")
            Next
            Assert.Equal("支店番号", w.LeftAttributeName(3, 1))
        End Using
    End Sub

    <Fact>
    Public Sub VersionInformationNamesTheProgramAndVersion()
        Using w As New ICATerRun()
            ' The message text must match exactly, with the program name, a space and the version.
            Assert.Equal("ICATer 2.230104", MessageOf(w, "バージョン情報"))
        End Using
    End Sub

End Class
