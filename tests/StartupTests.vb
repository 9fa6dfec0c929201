<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main window's jobs after start-up: save and open, undo and redo, the settings file, and a
''' new diagram after edits.
''' </summary>
Public Class StartupTests

    ''' <summary>Two boxes with an attribute each, a relation between them and a memo.</summary>
    Private Shared Sub MakeDiagram(w As ICATerRun)
        ' In a fresh window these boxes come out as numbers 1 and 2. SavedDiagramOpensAgain relies
        ' on that when it reads S_箱 2 and the relation ends 1 and 2.
        Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
        Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
        w.AddAttribute(n1, "顧客番号")
        w.AddAttribute(n2, "受注番号")
        w.Relate(n1, n2)
        w.AddMemo("備考メモ", 300, 400)
        w.Run("i処理_PUSH", True)
    End Sub

    ''' <summary>Saves the diagram of MakeDiagram to file, then starts a new one.</summary>
    Private Shared Sub SaveDiagramThenNew(w As ICATerRun, file As String)
        MakeDiagram(w)
        ' file_保存 takes no path, so c_filename must be set first for the save to go to this file.
        w.Set("c_filename", file)
        w.Run("file_保存")
        w.Run("Psm_新規作成Clicked", Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub SavedDiagramOpensAgain()
        ' A GUID in "N" form makes the name unique, so each run writes a file of its own in the
        ' temp folder.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".itd")
        Using w As New ICATerRun()
            SaveDiagramThenNew(w, file)
            ' The counters differ in kind. n_箱 counts boxes from 1, so two boxes give 2. n_関係 and
            ' n_メモ hold the last index, so one relation gives 0 here and an empty diagram gives
            ' -1, as NewDiagramAfterEdits checks.
            Assert.Equal(0, w.Get("n_箱"))

            w.Run("TMD_Load", file)
            Assert.Equal(2, w.Get("n_箱"))
            Dim b2 As Object = w.Item("S_箱", 2)
            Assert.Equal("受注", ICATerRun.Fld(b2, "cBox名"))
            Assert.Equal("受注番号", w.LeftAttributeName(2, 0))
            Assert.Equal(0, w.Get("n_関係"))
            Dim rel As Object = w.Item("S_関係", 0)
            Dim ends As Array = ICATerRun.Fld(rel, "i箱情報")
            Assert.Equal(1, ICATerRun.Fld(ends.GetValue(0), "Nobox"))
            Assert.Equal(2, ICATerRun.Fld(ends.GetValue(1), "Nobox"))
            Assert.Equal("備考メモ", ICATerRun.Fld(w.Item("S_メモ", 0), "cメモ"))
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MergedFileJoinsTheDiagramAsTheSelection()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".itd")
        Using w As New ICATerRun()
            SaveDiagramThenNew(w, file)
            ' The new diagram already has 商品 as box 1. File_Read_clip is expected to add the
            ' file's two boxes as 2 and 3, select both (count 2, then 2 and 3), set mode 9, and
            ' renumber the relation's ends from 1 and 2 to 2 and 3.
            w.NewBox("商品", 100, 100, 0)
            w.Run("i処理_PUSH", True)

            w.Run("File_Read_clip", file)
            Assert.Equal(3, w.Get("n_箱"))
            Assert.Equal(9, w.Get("i_Comモード"))
            Dim sel() As Integer = w.Get("N_選箱A")
            Assert.Equal({2, 2, 3}, sel.Take(3).ToArray())
            Dim ends As Array = ICATerRun.Fld(w.Item("S_関係", 0), "i箱情報")
            Assert.Equal(2, ICATerRun.Fld(ends.GetValue(0), "Nobox"))
            Assert.Equal(3, ICATerRun.Fld(ends.GetValue(1), "Nobox"))
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MergedAttributeOfAnExistingNameJoinsItAndTheOthersKeepTheirOwn()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".itd")
        Using w As New ICATerRun()
            w.AddAttribute(w.NewBox("顧客", 100, 100, 0), "顧客番号")
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            For Each name As String In {"受注番号", "受注日", "数量"}
                w.AddAttribute(n2, name)
            Next
            w.Set("c_filename", file)
            w.Run("file_保存")
            w.Run("Psm_新規作成Clicked", Nothing, EventArgs.Empty)
            ' After the merge, 顧客 becomes box 2 and 受注 becomes box 3. Box 3's 受注番号 must share No属性
            ' with box 1's row of the same name, while 受注日 and 数量 stay as their own rows, with 数量
            ' still at row 2.
            w.AddAttribute(w.NewBox("商品", 100, 100, 0), "受注番号")

            w.Run("File_Read_clip", file)
            Assert.Equal("顧客番号", w.LeftAttributeName(2, 0))
            Assert.Equal(ICATerRun.Fld(w.LeftItem(1, 0), "No属性"), ICATerRun.Fld(w.LeftItem(3, 0), "No属性"))
            Assert.Equal("数量", w.LeftAttributeName(3, 2))
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub FailedSaveLeavesTheWorkUnsaved()
        Using w As New ICATerRun()
            MakeDiagram(w)
            ' i_保存 is set to 1 by hand to mark unsaved work. The path's folder is a fresh GUID
            ' that was never created, so the save is expected to fail and i_保存 to stay above 0.
            w.Set("i_保存", 1)
            w.Set("c_filename", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "x.itd"))
            w.Run("file_保存")
            Assert.True(w.Get("i_保存") > 0)
        End Using
    End Sub

    <Fact>
    Public Sub NewKeepsTheDiagramWhenItsSaveIsCancelled()
        Using w As New ICATerRun()
            MakeDiagram(w)
            w.Set("i_保存", 1)
            ' The first dialog gets Yes and the second gets Cancel. Cancelling there must stop the
            ' new command, so both boxes of MakeDiagram remain.
            w.Answer(Function(dialog) DialogResult.Yes, Function(dialog) DialogResult.Cancel)
            w.Run("Psm_新規作成Clicked", Nothing, EventArgs.Empty)
            Assert.Equal(2, w.Get("n_箱"))
        End Using
    End Sub

    <Fact>
    Public Sub UndoAndRedo()
        Using w As New ICATerRun()
            w.NewBox("A", 100, 100, 0)
            ' Each push marks a point that undo returns to. One undo goes from 2 boxes to 1, and
            ' redo brings back B as box 2.
            w.Run("i処理_PUSH", True)
            w.NewBox("B", 400, 100, 0)
            w.Run("i処理_PUSH", True)
            w.Run("cmd_元に戻す")
            Assert.Equal(1, w.Get("n_箱"))
            w.Run("cmd_やり直し")
            Assert.Equal(2, w.Get("n_箱"))
            Assert.Equal("B", ICATerRun.Fld(w.Item("S_箱", 2), "cBox名"))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsFileIsRead()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        ' CurrentDirectory is process-wide and the window is expected to read MODEBI2.env from it.
        ' The finally block restores it, and the assembly attribute keeps other tests from running
        ' meanwhile.
        Dim keep As String = Environment.CurrentDirectory
        Directory.CreateDirectory(dir)
        ' The settings text is written with code page 932 rather than the default UTF-8 of
        ' WriteAllText.
        IO.File.WriteAllText(Path.Combine(dir, "MODEBI2.env"),
            "DBMS:DB2" & vbCrLf & "箱略称:リソースディテール RD" & vbCrLf &
            "URLアクション: 仕様 http://localhost/doc?t=${MODEBI_箱_物理名} MODEBI_箱_物理名" & vbCrLf,
            Text.Encoding.GetEncoding(932))
        Environment.CurrentDirectory = dir
        Try
            Using w As New ICATerRun()
                ' The DBMS line is expected to make element 0 of cDD_形式 "NVARCHAR", and the 箱略称
                ' line to put "RD" at index 19 of c_表記号. The URL action line splits into the key
                ' 仕様, its URL and its Param.
                Assert.Equal("NVARCHAR", CType(w.Get("cDD_形式"), String())(0))
                Assert.Equal("RD", CType(w.Get("c_表記号"), String())(19))
                Dim act As ClassEnvURLアクション = CType(w.Get("ICATer_env_URLアクション"), Dictionary(Of String, ClassEnvURLアクション))("仕様")
                Assert.Equal("http://localhost/doc?t=${MODEBI_箱_物理名}", act.URL)
                Assert.Equal("MODEBI_箱_物理名", act.Param)
            End Using
        Finally
            Environment.CurrentDirectory = keep
        End Try
    End Sub

    <Fact>
    Public Sub NewDiagramAfterEdits()
        Using w As New ICATerRun()
            MakeDiagram(w)
            ' A zoom step first means the check of facter at 1.0 tests a reset rather than a
            ' default. With i_保存 0 and no answer set up, the new command must clear the diagram
            ' without asking.
            w.Run("cmd_ズーム拡大")
            w.Set("i_保存", 0)
            w.Run("Psm_新規作成Clicked", Nothing, EventArgs.Empty)
            Assert.Equal(0, w.Get("n_箱"))
            Assert.Equal(-1, w.Get("n_関係"))
            Assert.Equal(-1, w.Get("n_メモ"))
            Assert.Equal(1.0!, w.Get("facter"))
            Assert.StartsWith("ICATer", w.F.Text)
        End Using
    End Sub

End Class
