''' <summary>
''' The right-click menus of a box, an attribute and a line: a right-click on the board shows the
''' menu for what is under the pointer, and its items act on that.
''' </summary>
Public Class ContextMenuTests

    ''' <summary>Item i of a box's right list.</summary>
    Private Shared Function RightItem(w As ICATerRun, nobox As Integer, i As Integer) As Object
        ' R_細属性 is read as an untyped Array and indexed from zero, so i 0 is the first attribute
        ' AddRightAttribute put on the right list.
        Return CType(w.BoxField(nobox, "R_細属性"), Array).GetValue(i)
    End Function

    ''' <summary>Adds an attribute to the right (non-key) list of a box, as AddAttribute does on the left.</summary>
    Private Shared Sub AddRightAttribute(w As ICATerRun, nobox As Integer, name As String, physicalName As String)
        ' Slot 1 starts at 0 and is read back after set_属性, then handed on as the attribute's
        ' number in c, so the test relies on the call filling it in.
        Dim a() As Object = {name, 0, 2}
        w.Run("set_属性", a)
        ' The box is fetched, its nR and R_細属性 are passed in and replaced from what the call
        ' leaves in c(0) and c(1), and the whole box is stored again with PutItem. Count and list
        ' therefore change together.
        Dim b As Object = w.Item("S_箱", nobox)
        Dim c() As Object = {ICATerRun.Fld(b, "nR"), ICATerRun.Fld(b, "R_細属性"), a(1), physicalName, 2, 0, 32, 0, False}
        w.Run("add_細属性", c)
        ICATerRun.SetFld(b, "nR", c(0))
        ICATerRun.SetFld(b, "R_細属性", c(1))
        w.PutItem("S_箱", nobox, b)
    End Sub

    ''' <summary>The points of the line of relation 0, on the board.</summary>
    Private Shared Function LinePoints(w As ICATerRun) As List(Of Point)
        ' Node holds every point of the relation's line. Entries whose i点区分 is 0 are passed over,
        ' so only the other points are returned.
        Dim nodes As Array = ICATerRun.Fld(w.Item("S_関係", 0), "Node")
        Dim points As New List(Of Point)
        For i As Integer = 0 To nodes.Length - 1
            If ICATerRun.Fld(nodes.GetValue(i), "i点区分") <> 0 Then
                ' The two Long slots are read back after get_線座標 as the board x and y of node i.
                Dim a() As Object = {nodes, 0L, 0L, i}
                w.Run("get_線座標", a)
                points.Add(New Point(a(1), a(2)))
            End If
        Next
        ' Points come back in node order, so LineEndsMovedToTheMiddleOfTheEdge takes the last
        ' counted node with Last().
        Return points
    End Function

    ''' <summary>Two boxes, one above the other, joined by a straight line at x 225.</summary>
    Private Shared Sub StraightLine(w As ICATerRun)
        ' The tests that use this layout right-click the line at (225, 275), between the two
        ' boxes.
        w.Relate(w.NewBox("顧客", 100, 100, 0), w.NewBox("受注", 150, 350, 1))
        ' Called once the boxes are related, as TwoClicksConnectAndTheChildGetsTheIdentifier and
        ' SelectedBox do before their own board work.
        w.Run("i処理_PUSH", True)
    End Sub

    ''' <summary>Drags the middle of that line to x 265, which bends it.</summary>
    Private Shared Sub Bend(w As ICATerRun)
        ' Down on the line at (225, 275), moved 40 to the right with the left button held, then
        ' clicked there, so the point under the pointer is dragged.
        w.Mouse("Picture箱_MouseDown", MouseButtons.Left, 225, 275)
        w.Mouse("Picture箱_MouseMove", MouseButtons.Left, 265, 275)
        w.Mouse("Picture箱_MouseClick", MouseButtons.Left, 265, 275)
        ' Checks that the drag left a point at (265, 220). BentLineReRouted and
        ' LineStraightenedAtTheClickedSegment start from this bent shape.
        Assert.Contains(New Point(265, 220), LinePoints(w))
    End Sub

    ''' <summary>The main window opened with a settings file that turns the debug items on.</summary>
    Private Shared Function DebugWindow() As ICATerRun
        ' A fresh, uniquely named folder, so the settings file written next is the only one found
        ' there.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim keep As String = Environment.CurrentDirectory
        Directory.CreateDirectory(dir)
        ' Written in code page 932, the same encoding ScreenPrototypeOfABox uses to read the
        ' generated html.
        IO.File.WriteAllText(Path.Combine(dir, "MODEBI2.env"), "デバッグ:ON" & vbCrLf, Text.Encoding.GetEncoding(932))
        ' The current directory is switched only while the window is built, and Finally puts it
        ' back even if the constructor throws, so later tests run from the usual directory.
        Environment.CurrentDirectory = dir
        Try
            Return New ICATerRun()
        Finally
            Environment.CurrentDirectory = keep
        End Try
    End Function

    ''' <summary>
    ''' Right-clicking inside the box and choosing Pm_箱名付与 names the box from its identifier 顧客コード,
    ''' giving 顧客 in both name fields.
    ''' </summary>
    <Fact>
    Public Sub NameFromTheFirstIdentifier()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("新規", 100, 100, 0)
            w.AddAttribute(n1, "顧客コード")
            w.RightClick(150, 110)
            w.Click("Pm_箱名付与")
            Assert.Equal("顧客", w.BoxField(n1, "cBox名"))
            Assert.Equal("顧客", w.BoxField(n1, "c表箱名"))
        End Using
    End Sub

    ''' <summary>
    ''' Pm_タイプ is enabled while the box has no relation, and Psm_イベント sets iタイプ to 1. After a
    ''' relation to 商品 is added, the same right-click leaves the item disabled.
    ''' </summary>
    <Fact>
    Public Sub TypeChangesOnlyWithoutRelations()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            w.RightClick(150, 110)
            Assert.True(CType(w.Get("Pm_タイプ"), ToolStripItem).Enabled)
            w.Click("Psm_イベント")
            Assert.Equal(1, w.BoxField(n1, "iタイプ"))
            w.Relate(w.NewBox("商品", 500, 100, 0), n1)
            w.RightClick(150, 110)
            Assert.False(CType(w.Get("Pm_タイプ"), ToolStripItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ImplementationFlags()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            w.RightClick(150, 110)
            w.Click("Pm_非実装")
            Assert.False(w.BoxField(n1, "b実装区分"))
            ' 実装 and 非実装 flip b実装区分. 物理非実装 empties c表箱名, and 物理実装 sets the flag again and brings
            ' 顧客 back as c表箱名.
            w.Click("Psm_実装")
            Assert.True(w.BoxField(n1, "b実装区分"))
            w.Click("Psm_非実装")
            Assert.False(w.BoxField(n1, "b実装区分"))
            w.Click("Psm_物理非実装")
            Assert.Equal("", w.BoxField(n1, "c表箱名"))
            w.Click("Psm_物理実装")
            Assert.True(w.BoxField(n1, "b実装区分"))
            Assert.Equal("顧客", w.BoxField(n1, "c表箱名"))
        End Using
    End Sub

    <Fact>
    Public Sub ReusedIdentifiersReplacedAddedAndCleared()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            w.AddAttribute(n1, "顧客番号")
            w.AddAttribute(n2, "受注番号")
            w.Relate(n1, n2)
            ' (550, 110) lies inside the child box n2, which starts at (500, 100).
            w.RightClick(550, 110)
            ' AD adds the parent's identifier: nL grows from 1 to 2, with 顧客番号 at index 1 after
            ' the box's own 受注番号.
            w.Click("Psm_Re再生AD")
            Assert.Equal(2, w.BoxField(n2, "nL"))
            Assert.Equal("顧客番号", w.LeftAttributeName(n2, 1))
            ' RP replaces rather than adds, so the count stays at 2.
            w.Click("Psm_Re再生RP")
            Assert.Equal(2, w.BoxField(n2, "nL"))
            ' CL removes only the reused identifier, leaving 受注番号 at index 0; ID全てCL then leaves
            ' none.
            w.Click("Psm_Re再生CL")
            Assert.Equal(1, w.BoxField(n2, "nL"))
            Assert.Equal("受注番号", w.LeftAttributeName(n2, 0))
            w.Click("Psm_ID全てCL")
            Assert.Equal(0, w.BoxField(n2, "nL"))
        End Using
    End Sub

    <Fact>
    Public Sub ScreenPrototypeOfABox()
        Using w As ICATerRun = DebugWindow()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            AddRightAttribute(w, n1, "顧客名", "")
            AddRightAttribute(w, n1, "住所", "")
            Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".html")
            ' The html is read back from this temp path below, so the save has to be answered with
            ' it.
            w.Answer(ICATerRun.FileAnswer(file), Function(d) DialogResult.Cancel)
            w.RightClick(150, 110)
            w.Click("Pm_画面生成")
            Dim html As String = IO.File.ReadAllText(file, Text.Encoding.GetEncoding(932))
            Assert.Contains("<title>顧客</title>", html)
            Assert.Contains("顧客登録画面", html)
            ' Each right attribute gets its own textarea. With two attributes, Split yields three
            ' pieces, and minus one gives the two closing tags expected.
            Assert.Contains("住所" & vbCrLf & "<textarea", html)
            Assert.Equal(2, html.Split({"</textarea>"}, StringSplitOptions.None).Length - 1)
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Public Sub LineEndsMovedToTheMiddleOfTheEdge()
        Using w As ICATerRun = DebugWindow()
            ' The parent box is below the child. Before alignment the line ends at (225, 200), on
            ' the child's lower edge.
            w.Relate(w.NewBox("顧客", 100, 400, 0), w.NewBox("受注", 150, 100, 1))
            Assert.Equal(New Point(225, 200), LinePoints(w).Last())
            ' (200, 110) is inside the child box at (150, 100).
            w.RightClick(200, 110)
            w.Click("Pm_線整列")
            ' For a box 200 wide and 100 high at (150, 100), the middle of its lower edge is (150
            ' + 100, 100 + 100) = (250, 200).
            Assert.Equal(New Point(250, 200), LinePoints(w).Last())
            ' VB's RGB puts red in the low byte, so RGB(255, 0, 0) is 255. Aligning the line also
            ' marks it in that colour.
            Assert.Equal(RGB(255, 0, 0), ICATerRun.Fld(w.Item("S_関係", 0), "L色"))
        End Using
    End Sub

    <Fact>
    Public Sub AttributePropertiesWrittenBack()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            AddRightAttribute(w, n1, "顧客番号", "顧客番号")
            AddRightAttribute(w, n2, "顧客番号", "顧客番号")
            w.Answer(Function(dialog)
                         ICATerRun.Control(dialog, "Txt名称").Text = "顧客ID"
                         ICATerRun.Control(dialog, "Txt備考").Text = "主キー"
                         Return DialogResult.OK
                     End Function)
            ' (250, 130) is in the right half of the box at (100, 100), on its first right-list
            ' row.
            w.RightClick(250, 130)
            w.Click("Pm_属プロパティ")
            ' The shared attribute is reached through the entry's No属性, and name and remark are
            ' checked there rather than on the entry.
            Dim attribute As Object = w.Item("S_属性", ICATerRun.Fld(RightItem(w, n1, 0), "No属性"))
            Assert.Equal("顧客ID", ICATerRun.Fld(attribute, "c属性名"))
            Assert.Equal("主キー", ICATerRun.Fld(attribute, "c備考"))
            ' Both boxes' entries carried the physical name 顧客番号, and both take the new name,
            ' though only n1's row was clicked.
            Assert.Equal("顧客ID", ICATerRun.Fld(RightItem(w, n1, 0), "c物理名称"))
            Assert.Equal("顧客ID", ICATerRun.Fld(RightItem(w, n2, 0), "c物理名称"))
        End Using
    End Sub

    <Fact>
    Public Sub AttributeSizeEditedThenCancelledIsKept()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            AddRightAttribute(w, n1, "顧客番号", "顧客番号")
            w.Answer(Function(dialog)
                         ' The fields are edited, but the dialog answers Cancel.
                         ICATerRun.Control(dialog, "Txtサイズ").Text = "99"
                         ICATerRun.Control(dialog, "Txt少数").Text = "3"
                         Return DialogResult.Cancel
                     End Function)
            w.RightClick(250, 130)
            w.Click("Pm_属プロパティ")
            Dim attribute As Object = w.Item("S_属性", ICATerRun.Fld(RightItem(w, n1, 0), "No属性"))
            ' 20 and 0 are the size and decimals the attribute had before the dialog, so nothing
            ' typed was kept.
            Assert.Equal({20, 0}, {ICATerRun.Fld(attribute, "iサイズ"), ICATerRun.Fld(attribute, "i少数桁")})
        End Using
    End Sub

    <Fact>
    Public Sub AttributeKindAndItsLabel()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 0)
            AddRightAttribute(w, n1, "金額", "")
            w.RightClick(250, 130)
            w.Click("Pm_属導出切替")
            ' True is passed for right-list items; LeftLabel in CreateTests passes False for
            ' left-list items.
            Assert.Equal("金額(D)", w.Run("cget_項目名", RightItem(w, n1, 0), True))
            w.Click("Pm_属複写切替")
            Assert.Equal("金額(C)", w.Run("cget_項目名", RightItem(w, n1, 0), True))
            w.Click("Pm_属一般切替")
            ' Switching back to general puts i拡張属性 back to 32, the value AddRightAttribute gave
            ' it, and drops the label suffix.
            Assert.Equal(32, ICATerRun.Fld(RightItem(w, n1, 0), "i拡張属性"))
            Assert.Equal("金額", w.Run("cget_項目名", RightItem(w, n1, 0), True))
        End Using
    End Sub

    <Fact>
    Public Sub NotNullToggles()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 0)
            AddRightAttribute(w, n1, "金額", "")
            AddRightAttribute(w, n1, "数量", "")
            ' Rows are 16 apart: y 130 hits right item 0, so y 146 hits item 1, and only that item
            ' flips.
            w.RightClick(250, 146)
            w.Click("Pm_NOTNULL切替")
            Assert.True(ICATerRun.Fld(RightItem(w, n1, 1), "bNotNull"))
            Assert.False(ICATerRun.Fld(RightItem(w, n1, 0), "bNotNull"))
            w.Click("Pm_NOTNULL切替")
            Assert.False(ICATerRun.Fld(RightItem(w, n1, 1), "bNotNull"))
        End Using
    End Sub

    <Fact>
    Public Sub NotNullTogglesTheIdentifierRightClicked()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 0)
            w.AddAttribute(n1, "受注番号")
            AddRightAttribute(w, n1, "金額", "")
            ' x 110 is on the left, identifier side of the box, so the left item flips and the
            ' right one does not.
            w.RightClick(110, 132)
            w.Click("Pm_NOTNULL切替")
            Assert.True(ICATerRun.Fld(w.LeftItem(n1, 0), "bNotNull"))
            Assert.False(ICATerRun.Fld(RightItem(w, n1, 0), "bNotNull"))
        End Using
    End Sub

    <Fact>
    Public Sub UrlActionReadsTheParameterLinesOfTheRemark()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("受注", 100, 100, 0)
            Dim box As Object = w.Item("S_箱", n1)
            ' The remark holds a bracketed heading, a text line and two id lines for the action to
            ' read.
            ICATerRun.SetFld(box, "c備考", "[制御情報]" & vbCrLf & "画面の仕様" & vbCrLf & "id = 1" & vbCrLf & "id = 2")
            w.PutItem("S_箱", n1, box)
            ' Registers an action named 仕様 that runs /bin/true with the parameter key id.
            CType(w.Get("ICATer_env_URLアクション"), Dictionary(Of String, ClassEnvURLアクション))("仕様") = New ClassEnvURLアクション("仕様", "/bin/true", "id")
            w.RightClick(150, 110)
            ' The handler is called directly with a menu item whose text is the action name. There
            ' is no assertion, so the test passes when it returns without throwing.
            w.Run("Psm_URLアクションClicked", New ToolStripMenuItem("仕様"), EventArgs.Empty)
        End Using
    End Sub

    <Fact>
    Public Sub BentLineReRouted()
        Using w As New ICATerRun()
            StraightLine(w)
            Bend(w)
            w.RightClick(265, 275)
            w.Click("Pm_結線再")
            ' Re-routing puts every point back on x 225. Bend is called again before 極結線再, because
            ' the first re-route straightened the line.
            Assert.All(LinePoints(w), Sub(p) Assert.Equal(225, p.X))
            Bend(w)
            w.RightClick(265, 275)
            w.Click("Pm_極結線再")
            Assert.All(LinePoints(w), Sub(p) Assert.Equal(225, p.X))
        End Using
    End Sub

    <Fact>
    Public Sub LineStraightenedAtTheClickedSegment()
        Using w As New ICATerRun()
            StraightLine(w)
            Bend(w)
            w.RightClick(265, 275)
            w.Click("Pm_直線")
            ' Straightening at the clicked segment moves every point to that segment's x, 265,
            ' rather than back to 225.
            Assert.All(LinePoints(w), Sub(p) Assert.Equal(265, p.X))
        End Using
    End Sub

    <Fact>
    Public Sub ViewJumpsToTheBoxAtTheOtherEnd()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 1500, 1000, 1)
            w.Relate(n1, n2)
            w.RightClick(200, 300)
            w.Click("Psm_箱名後")
            ' The selection is expected as {1, n2}: one selected box, the one at the other end of
            ' the line.
            Assert.Equal({1, n2}, CType(w.Get("N_選箱A"), Integer()))
            Dim origin As Object = w.Get("P表示原点")
            ' The view is centred on n2. For a box 200 by 100 at (1500, 1000), the centre is
            ' (1600, 1050), and origin plus half the client size must land within one of it.
            Assert.InRange(CDbl(ICATerRun.Fld(origin, "X")) + w.F.ClientSize.Width / 2, 1599, 1601)
            Assert.InRange(CDbl(ICATerRun.Fld(origin, "Y")) + w.F.ClientSize.Height / 2, 1049, 1051)
        End Using
    End Sub

    <Fact>
    Public Sub CardinalityChangedInLineProperties()
        Using w As New ICATerRun()
            StraightLine(w)
            w.Answer(Function(dialog)
                         ' Checking RBtn_11 and confirming sets iUMN of end 1 to 1.
                         ICATerRun.Control(dialog, "RBtn_11").Checked = True
                         Return DialogResult.OK
                     End Function)
            w.RightClick(225, 275)
            w.Click("Pm_線プロパティ")
            Dim ends As Array = ICATerRun.Fld(w.Item("S_関係", 0), "i箱情報")
            Assert.Equal(1, ICATerRun.Fld(ends.GetValue(1), "iUMN"))
        End Using
    End Sub

    <Fact>
    Public Sub LineColour()
        Using w As New ICATerRun()
            StraightLine(w)
            Assert.NotEqual(0, ICATerRun.Fld(w.Item("S_関係", 0), "L色"))
            ' OK is answered, so the colour dialog keeps the colour it opened with.
            w.Answer(Function(dialog) DialogResult.OK)
            w.RightClick(225, 275)
            w.Click("Pm_線色")
            ' The colour dialog answers with what it opened with: black.
            Assert.Equal(0, ICATerRun.Fld(w.Item("S_関係", 0), "L色"))
            ' Both colour fields of the relation take the answer.
            Assert.Equal(0, ICATerRun.Fld(w.Item("S_関係", 0), "Ls色"))
        End Using
    End Sub

End Class
