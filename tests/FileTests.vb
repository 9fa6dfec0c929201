''' <summary>
''' The ファイル menu's jobs besides save, open, merge and new: reload, save as, the CSV, DDL and FD exports,
''' the physical list import and the printed pages.
''' </summary>
Public Class FileTests

    ''' <summary>
    ''' Code page 932 (Shift-JIS) is used for every export read and every import written here.
    ''' </summary>
    Private Shared ReadOnly shiftJis As Text.Encoding = Text.Encoding.GetEncoding(932)

    ''' <summary>
    ''' Each test makes its own folder and deletes it with its contents at the end.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Two boxes with an attribute each (attributes 2 and 3; 0 and 1 are the start and end dates), the model named model.itd in dir.</summary>
    Private Shared Sub MakeDiagram(w As ICATerRun, dir As String)
        Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
        Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
        w.AddAttribute(n1, "顧客番号")
        w.AddAttribute(n2, "受注番号")
        w.Run("i処理_PUSH", True)
        ' c_filename points save and reload at model.itd in dir.
        w.Set("c_filename", Path.Combine(dir, "model.itd"))
    End Sub

    ''' <summary>Physical names of a box and of its first identifier.</summary>
    Private Shared Sub SetPhysicalNames(w As ICATerRun, nobox As Integer, boxName As String, attributeName As String)
        w.SetLeftItem(nobox, 0, "c物理名称", attributeName)
        Dim box As Object = w.Item("S_箱", nobox)
        ICATerRun.SetFld(box, "c表箱名", boxName)
        w.PutItem("S_箱", nobox, box)
    End Sub

    ''' <summary>Runs an export from its menu item, naming file in the save dialog and not opening it after; returns the lines written.</summary>
    Private Shared Function Export(w As ICATerRun, item As String, file As String) As String()
        ' Answers are used in order: the file dialog gets the path, and the next dialog, which
        ' offers to open the output, is cancelled.
        w.Answer(ICATerRun.FileAnswer(file), Function(dialog) DialogResult.Cancel)
        w.Click(item)
        Return IO.File.ReadAllLines(file, shiftJis)
    End Function

    ''' <summary>Writes lines to file in Shift-JIS and reads them in with the physical list import.</summary>
    Private Shared Sub Import(w As ICATerRun, file As String, ParamArray lines() As String)
        ' Every line ends with CRLF, including the last; the OK answer goes to the dialog that
        ' follows the file name.
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf, shiftJis)
        w.Answer(ICATerRun.FileAnswer(file), Function(dialog) DialogResult.OK)
        w.Click("ToolStripMenuItem物理リスト一括読込")
    End Sub

    <Fact>
    Public Sub ReloadDropsTheEdits()
        Dim dir As String = NewFolder()
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            ' The saved file holds two boxes, and the third box is added afterwards, so reloading
            ' must drop it.
            w.Run("file_保存")
            w.NewBox("商品", 100, 400, 0)
            w.Run("i処理_PUSH", True)
            w.Click("ToolStripMenuItem再読込")
            Assert.Equal(2, w.Get("n_箱"))
            ' Box 2's first left attribute is 受注番号, as it was saved.
            Assert.Equal("受注番号", w.LeftAttributeName(2, 0))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ReloadOfAFileTooShortKeepsTheDiagram()
        Dim dir As String = NewFolder()
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            ' The file is overwritten with three bytes, too short to read, and the reload must
            ' keep the two boxes on the board.
            IO.File.WriteAllBytes(w.Get("c_filename"), {1, 2, 3})
            w.Click("ToolStripMenuItem再読込")
            Assert.Equal(2, w.Get("n_箱"))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheNewFileAndLeavesTheOld()
        Dim dir As String = NewFolder()
        Dim copy As String = Path.Combine(dir, "copy.itd")
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            w.Run("file_保存")
            w.NewBox("商品", 100, 400, 0)
            w.Run("i処理_PUSH", True)
            ' Only the file dialog is answered, with the new path.
            w.Answer(ICATerRun.FileAnswer(copy))
            w.Click("ToolStripMenuItem名前を付けて保存")
            ' After save as, c_filename is the new path and i_保存 is 0.
            Assert.Equal(copy, w.Get("c_filename"))
            Assert.Equal(0, w.Get("i_保存"))

            ' Loading each file shows that the new one holds the third box 商品 and the old one
            ' still holds two.
            w.Run("TMD_Load", copy)
            Assert.Equal(3, w.Get("n_箱"))
            Assert.Equal("商品", ICATerRun.Fld(w.Item("S_箱", 3), "cBox名"))
            w.Run("TMD_Load", Path.Combine(dir, "model.itd"))
            Assert.Equal(2, w.Get("n_箱"))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AttributeListHasARowForEachAttribute()
        Dim dir As String = NewFolder()
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            SetPhysicalNames(w, 1, "CUSTOMER", "CUST_NO")
            Dim lines() As String = Export(w, "ToolStripMenuItemアトリビュート一覧出力", Path.Combine(dir, "alist.csv"))
            ' Box 2 has no physical names set, so its row shows 受注 as the box physical name and
            ' leaves the attribute physical name empty.
            Assert.Equal({"★個別アトリビュートリスト★,2.230104",
                          "箱名,箱物理名,アトリビュート名,アトリビュート物理名,ドメイン名,データサイズ,少数桁,UniqueIndex,NotNull,属性,箱ID,AtrID,タイプ,実装,備考,前提,ロック,計算式,箱備考,FDオプション",
                          "顧客,CUSTOMER,顧客番号,CUST_NO,文字列,20,0,,×,ID,1,2,R,実,,,,,,",
                          "受注,受注,受注番号,,文字列,20,0,,×,ID,2,3,E,実,,,,,,",
                          "★共通アトリビュートリスト★,2.230104",
                          "アトリビュート名,データサイズ,少数桁,AtrID,ドメインID"}, lines.Take(6))
            ' The two common rows after the column row are skipped, leaving those for attributes 2
            ' and 3.
            Assert.Equal({"顧客番号,20,0,2,100", "受注番号,20,0,3,100"}, lines.Skip(8))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub CommonAttributeListKeepsACommaInTheName()
        Dim dir As String = NewFolder()
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            ' A third attribute, numbered 4, is added with a comma in its name.
            w.AddAttribute(1, "氏名,カナ")
            Dim lines() As String = Export(w, "ToolStripMenuItemアトリビュート一覧出力", Path.Combine(dir, "alist.csv"))
            ' The comma is written as ICATer_CTLCD_COMMA, so the common row keeps its five
            ' columns.
            Assert.Equal("氏名ICATer_CTLCD_COMMAカナ,20,0,4,100", lines.Last())
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub BoxListHasARowForEachBox()
        Dim dir As String = NewFolder()
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            SetPhysicalNames(w, 1, "CUSTOMER", "CUST_NO")
            Dim lines() As String = Export(w, "ToolStripMenuItem箱一覧出力", Path.Combine(dir, "elist.csv"))
            ' After the header and column rows comes one row per box in number order, with type
            ' letter R or E and type ID 0 or 1, as the boxes were created.
            Assert.Equal({"★箱リスト★,2.230104",
                          "箱名,箱物理名,実装,タイプ,箱ID,タイプID,箱備考,FDオプション,区分根拠",
                          "顧客,CUSTOMER,実,R,1,0,,,",
                          "受注,受注,実,E,2,1,,,"}, lines)
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub DdlIsWrittenPastTheCheckThatListsTheBoxWithoutPhysicalName()
        Dim dir As String = NewFolder()
        Dim file As String = Path.Combine(dir, "model.sql")
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            SetPhysicalNames(w, 1, "CUSTOMER", "CUST_NO")
            ' Box 2 gets an empty physical name, so the physical check lists it before the DDL is
            ' written.
            SetPhysicalNames(w, 2, "", "ORDER_NO")
            ' Yes to output despite the check, the file name, then no to opening it.
            w.Answer(Function(dialog) DialogResult.Yes, ICATerRun.FileAnswer(file), Function(dialog) DialogResult.Cancel)
            w.Click("ToolStripMenuItemDDL出力")

            ' The check form is read through its default instance; its one row gives an empty
            ' column, then 受注, 0, 箱 and box number 2.
            Dim check As Form = ICATerRun.DefaultForm("Form物理チェック一覧")
            Dim listed As ListViewItem = check.Controls.OfType(Of ListView)().Single().Items.Cast(Of ListViewItem)().Single()
            Assert.Equal({"", "受注", "0", "箱", "2"}, listed.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(column) column.Text).Take(5))
            check.Close()
            Dim ddl As String = IO.File.ReadAllText(file, shiftJis)
            ' The drop statements go to model_drop.sql beside the script, each with the box name
            ' as a comment.
            Assert.Contains("create table CUSTOMER" & vbCrLf & "(" & vbCrLf & vbTab & "  CUST_NO ", ddl)
            Assert.Contains("comment on column CUSTOMER.CUST_NO ", ddl)
            Assert.Contains("drop table CUSTOMER;  -- 顧客", IO.File.ReadAllText(Path.Combine(dir, "model_drop.sql"), shiftJis))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FdHasASectionForEachKindWithItemRows()
        Dim dir As String = NewFolder()
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            SetPhysicalNames(w, 1, "CUSTOMER", "CUST_NO")
            SetPhysicalNames(w, 2, "ORDERS", "ORDER_NO")
            Dim lines() As String = Export(w, "ToolStripMenuItem楽々連携FD出力", Path.Combine(dir, "model.fd"))
            ' Section headers are the lines starting with this prefix, and their last word names
            ' the section, in the order resource, event, other.
            Assert.Equal({"リソース", "イベント", "その他"}, lines.Where(Function(line) line.StartsWith("' 楽々Framework 3")).Select(Function(line) line.Split(" "c).Last()))
            ' Box 1, of type 0, is listed under リソース and box 2, of type 1, under イベント; each first
            ' item row sits four lines below its /FILE line, with /END next.
            Dim customer As Integer = Array.IndexOf(lines, "/FILE   = CUSTOMER , 顧客 , リソース")
            ' Item columns are padded to fixed widths: name, physical name, type with size, then
            ' NOT NULL.
            Assert.Equal("顧客番号                 ,CUST_NO             ,C20.20    ,NOT NULL  ,     ,", lines(customer + 4))
            Assert.Equal("/END", lines(customer + 5))
            Dim orders As Integer = Array.IndexOf(lines, "/FILE   = ORDERS , 受注 , イベント")
            Assert.Equal("受注番号                 ,ORDER_NO            ,C20.20    ,NOT NULL  ,     ,", lines(orders + 4))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FdResourceOrderEndsOnVerBoxesInALoop()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("顧客台帳", 500, 100, 7)
            Dim n3 As Integer = w.NewBox("顧客控", 500, 400, 7)
            ' n2 and n3 relate to each other both ways, forming a cycle, yet the expected order
            ' lists each box once.
            w.Relate(n1, n2) : w.Relate(n2, n3) : w.Relate(n3, n2)
            Dim a() As Object = {Nothing}
            ' The routine's result comes back in a(0), so an array slot is passed; the expected
            ' array holds the count first, then the boxes.
            w.Run("get_対照表ALL", a)
            Assert.Equal({3, n1, n2, n3}, a(0))
        End Using
    End Sub

    <Fact>
    Public Sub FdEventOrderEndsOnConditionBoxesInALoop()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 1)
            Dim n2 As Integer = w.NewBox("与信", 500, 100, 4)
            Dim n3 As Integer = w.NewBox("再審査", 500, 400, 4)
            ' The same cycle is built here, between the type 4 boxes after the type 1 box.
            w.Relate(n1, n2) : w.Relate(n2, n3) : w.Relate(n3, n2)
            Dim a() As Object = {Nothing}
            w.Run("get_イベントALL", a)
            Assert.Equal({3, n1, n2, n3}, a(0))
        End Using
    End Sub

    <Fact>
    Public Sub PhysicalListSetsBoxAndAttributeNames()
        Dim dir As String = NewFolder()
        Using w As New ICATerRun()
            MakeDiagram(w, dir)
            ' The box list is matched by 箱ID and sets each box's physical name.
            Import(w, Path.Combine(dir, "boxes.csv"), "★箱リスト★,2.230104", "箱名,箱物理名,箱ID", "顧客,CUSTOMER,1", "受注,ORDERS,2")
            ' The attribute section sets the physical name, UniqueIndex and NotNull by box and
            ' attribute ID, and the common section sets sizes by AtrID.
            Import(w, Path.Combine(dir, "attributes.csv"), "★個別アトリビュートリスト★,2.230104",
                   "箱ID,AtrID,アトリビュート物理名,ドメイン名,UniqueIndex,NotNull", "1,2,CUST_NO,,1,○", "2,3,ORDER_NO,,,×",
                   "★共通アトリビュートリスト★,2.230104",
                   "アトリビュート名,データサイズ,少数桁,AtrID,ドメインID", "顧客番号,10,0,2,100", "受注番号,8,0,3,100")
            Assert.Equal("CUSTOMER", ICATerRun.Fld(w.Item("S_箱", 1), "c表箱名"))
            Assert.Equal("ORDERS", ICATerRun.Fld(w.Item("S_箱", 2), "c表箱名"))
            Dim customerNumber As Object = w.LeftItem(1, 0)
            ' UniqueIndex 1 gives iUix 1 and ○ gives bNotNull True; an empty UniqueIndex gives 0
            ' and × gives False.
            Assert.Equal({"CUST_NO", 1, True}, {ICATerRun.Fld(customerNumber, "c物理名称"), ICATerRun.Fld(customerNumber, "iUix"), ICATerRun.Fld(customerNumber, "bNotNull")})
            Dim orderNumber As Object = w.LeftItem(2, 0)
            Assert.Equal({"ORDER_NO", 0, False}, {ICATerRun.Fld(orderNumber, "c物理名称"), ICATerRun.Fld(orderNumber, "iUix"), ICATerRun.Fld(orderNumber, "bNotNull")})
            ' The common row for AtrID 3 carries size 8 into S_属性 entry 3.
            Assert.Equal(8, ICATerRun.Fld(w.Item("S_属性", 3), "iサイズ"))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PagesChosenForPrintingStayWhenPdfIsChosen()
        Using w As New ICATerRun()
            w.NewBox("顧客", 100, 100, 0)
            w.Answer(Function(dialog)
                         ICATerRun.Control(dialog, "RBtn_全選択").Checked = True
                         ' All pages are chosen first, then page (0, 0) is unmarked, and only then
                         ' is PDF chosen; cancelling must leave that page unmarked.
                         w.F.b_map印刷(0, 0) = False
                         ICATerRun.Control(dialog, "RBtn_PDF").Checked = True
                         Return DialogResult.Cancel
                     End Function)
            w.Click("Menu印刷")
            Assert.False(w.F.b_map印刷(0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub PrintedPageAsksForTheNextMarkedPage()
        Using w As New ICATerRun()
            w.NewBox("顧客", 100, 100, 0)
            ' An A3 landscape page is 1654 wide at 100%, so this box is on the second page.
            w.NewBox("受注", 2000, 100, 1)
            w.Run("i処理_PUSH", True)
            ' The print range is set up before printing, and each PrintPage call below draws on a
            ' fresh bitmap used as its page.
            w.Run("get_印刷範囲")
            Dim bounds As New Rectangle(0, 0, 1654, 1169)
            ' Each pair gives whether more pages should follow and the x of the box's black left
            ' edge: 100 on page one, and 2000 less 1654, which is 346, on page two.
            For Each expected In {(True, 100), (False, 2000 - 1654)}
                Using page As New Bitmap(bounds.Width, bounds.Height), g As Graphics = Graphics.FromImage(page)
                    g.Clear(Color.White)
                    Dim e As New Printing.PrintPageEventArgs(g, bounds, bounds, New Printing.PageSettings())
                    w.Run("Print画板_PrintPage", w.Prop("Print画板"), e)
                    Assert.Equal(expected.Item1, e.HasMorePages)
                    ' y 150 is inside both boxes, which start at y 100.
                    Assert.Equal(Color.Black.ToArgb(), page.GetPixel(expected.Item2, 150).ToArgb())
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub MonochromePrintDrawsTheBox()
        Using w As New ICATerRun()
            w.NewBox("顧客", 100, 100, 0)
            w.Run("i処理_PUSH", True)
            w.Run("get_印刷範囲")
            ' S_印刷 is read, changed, and written back with Set before printing.
            Dim p As Object = w.Get("S_印刷")
            ICATerRun.SetFld(p, "b白黒", True)
            w.Set("S_印刷", p)
            Dim bounds As New Rectangle(0, 0, 1654, 1169)
            Using page As New Bitmap(bounds.Width, bounds.Height), g As Graphics = Graphics.FromImage(page)
                w.Run("Print画板_PrintPage", w.Prop("Print画板"), New Printing.PrintPageEventArgs(g, bounds, bounds, New Printing.PageSettings()))
                ' In monochrome, the box's left edge at x 100 is still black.
                Assert.Equal(Color.Black.ToArgb(), page.GetPixel(100, 150).ToArgb())
            End Using
        End Using
    End Sub

End Class
