''' <summary>
''' Searches the in-memory model held in ICATer and lists the hits in a ListView where each row can
''' be checked. The model has attributes (S_属性), boxes (S_箱) with their L_細属性 and R_細属性 slot lists,
''' and memos (S_メモ). The check boxes pick which fields are searched, and CkB完全一致 switches between
''' exact and substring matching. set_listAll builds the rows through set_list1. Clicking a row
''' sends its stored columns back to ICATer.検索表示 or 検索表示メモ. Search terms are kept most-recent-first
''' in ICATer.c検索文字 and feed the combo box.
''' </summary>
Public Class Form検索
    Public Const m_新規 = 16
    Public s箱 As ICATer.S箱 = New ICATer.S箱
    Private idx As Integer
    ''' <summary>
    ''' These labels are written into the LR column and read back in ListV検索_Click. cc_ID marks an L
    ''' slot with i属性区分 0, cc_RU marks an L slot with any other value, and cc_AT marks an R slot.
    ''' Changing one of these texts changes how clicks are routed.
    ''' </summary>
    Private cc_ID As String = "Identifier"
    Private cc_RU As String = "ReUsed"
    Private cc_AT As String = "アトリビュート"
    Private cc_ET As String = "箱"
    Private cc_KK As String = "区分根拠"
    Private cc_MM As String = "メモ"
    Private cc_CA As String = "アトリビュート備考"
    Private cc_CB As String = "箱備考"
    Private cc_PN As String = "物理箱"

    ''' <summary>
    ''' Form検索 フォーム表示
    ''' </summary>
    Public Overloads Function Show(ByVal Owner As IWin32Window) As DialogResult
        ' Resets the form for a fresh search: exact match is off, all eight field boxes are
        ' checked, and the combo box holds only the history.
        CkB完全一致.Checked = False
        reset_ckb(True)
        reset_Cmb検索語("")
        Cmb検索語.Focus()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' MyBase.Show does not wait for the form to close, so the value returned is the one in
        ' place right after showing, normally the Cancel set above.
        MyBase.Show(Owner)
        Return Me.DialogResult
    End Function

    ''' <summary>
    ''' ListV検索 ListView設定
    ''' </summary>
    Private Sub set_listAll(ByVal cdata As String)
        ' ni holds the index of the last row added and starts at -1. set_list1 takes it ByRef and
        ' raises it before each add, so the first row gets index 0.
        Dim cID As String
        Dim ix As Integer
        Dim ic As Integer
        Dim iL As Integer
        Dim ni As Integer

        With ListV検索
            ' Clear also removes the columns, which is why they are added again below. Dropping
            ' the sorter keeps rows in insertion order until a header is clicked.
            .Clear()
            .ListViewItemSorter = Nothing
            .CheckBoxes = True      'チェクボックスを付ける
            .FullRowSelect = True   '行全体を選択する
            .GridLines = True
            .View = System.Windows.Forms.View.Details   '各アイテムの情報を表形式で表示します。
            '項目(ColumnHeader)の追加
            '左寄せで項目を追加
            .Columns.Add("名称", 210, HorizontalAlignment.Left)
            .Columns.Add("箱", 210, HorizontalAlignment.Left)
            .Columns.Add("Seq", 50, HorizontalAlignment.Left)
            .Columns.Add("LR", 125, HorizontalAlignment.Left)
            .Columns.Add("No", 125, HorizontalAlignment.Left)
            .Columns.Add("属性区分", 30, HorizontalAlignment.Center)
        End With
        ni = -1
        ' Attribute name/remark pass. Attributes run over 0..n_属性 inclusive and boxes over 1..n_箱
        ' inclusive. Each slot in a valid box whose No属性 equals a matching attribute becomes a
        ' row, so an attribute used in three boxes gives three rows.
        If (CkbA論理.Checked Or CkbA備考.Checked) Then
            For ix = 0 To ICATer.n_属性
                If ICATer.S_属性(ix).b有効 Then
                    If bchk_検索_A論理備考(ix, cdata) Then
                        For ic = 1 To ICATer.n_箱
                            If ICATer.S_箱(ic).b有効 Then
                                If ICATer.S_箱(ic).nL > 0 Then
                                    For iL = 0 To ICATer.S_箱(ic).nL - 1
                                        If ICATer.S_箱(ic).L_細属性(iL).No属性 = ix Then
                                            If ICATer.S_箱(ic).L_細属性(iL).i属性区分 = 0 Then
                                                cID = cc_ID
                                            Else
                                                cID = cc_RU
                                            End If
                                            ' Seq is the 1-based slot position (iL 0 gives "1"),
                                            ' and No is the box index ic.
                                            set_list1(ni, ICATer.S_属性(ix).c属性名, ICATer.S_箱(ic).cBox名, CStr(iL + 1), cID, CStr(ic), CStr(ICATer.S_箱(ic).L_細属性(iL).i属性区分))
                                        End If
                                    Next
                                End If
                                If ICATer.S_箱(ic).nR > 0 Then
                                    For iL = 0 To ICATer.S_箱(ic).nR - 1
                                        If ICATer.S_箱(ic).R_細属性(iL).No属性 = ix Then
                                            set_list1(ni, ICATer.S_属性(ix).c属性名, ICATer.S_箱(ic).cBox名, CStr(iL + 1), cc_AT, CStr(ic), CStr(ICATer.S_箱(ic).R_細属性(iL).i属性区分))
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            Next


        End If

        ' Per-slot pass over physical names and remarks. A slot that matches in both checks, or
        ' that was already listed by the attribute pass, appears once per match.
        If (CkbA物理.Checked Or CkbA備考.Checked) Then
            'アトリビュート
            For ic = 1 To ICATer.n_箱
                If ICATer.S_箱(ic).b有効 Then
                    If ICATer.S_箱(ic).nL > 0 Then
                        For iL = 0 To ICATer.S_箱(ic).nL - 1
                            If CkbA物理.Checked Then
                                If bchk_検索(ICATer.S_箱(ic).L_細属性(iL).c物理名称, cdata) Then
                                    If ICATer.S_箱(ic).L_細属性(iL).i属性区分 = 0 Then
                                        cID = cc_ID
                                    Else
                                        cID = cc_RU
                                    End If
                                    set_list1(ni, ICATer.S_箱(ic).L_細属性(iL).c物理名称, ICATer.S_箱(ic).cBox名, CStr(iL + 1), cID, CStr(ic), CStr(ICATer.S_箱(ic).L_細属性(iL).i属性区分))
                                End If
                            End If

                            If CkbA備考.Checked Then
                                ' A remark hit needs any one of c前提, cロック or c計算式 to match.
                                If bchk_検索(ICATer.S_箱(ic).L_細属性(iL).c前提, cdata) Or bchk_検索(ICATer.S_箱(ic).L_細属性(iL).cロック, cdata) Or bchk_検索(ICATer.S_箱(ic).L_細属性(iL).c計算式, cdata) Then
                                    If ICATer.S_箱(ic).L_細属性(iL).i属性区分 = 0 Then
                                        cID = cc_ID
                                    Else
                                        cID = cc_RU
                                    End If
                                    set_list1(ni, ICATer.S_箱(ic).L_細属性(iL).c物理名称, ICATer.S_箱(ic).cBox名, CStr(iL + 1), cID, CStr(ic), CStr(ICATer.S_箱(ic).L_細属性(iL).i属性区分))
                                End If
                            End If
                        Next
                    End If
                    If ICATer.S_箱(ic).nR > 0 Then
                        For iL = 0 To ICATer.S_箱(ic).nR - 1
                            If CkbA物理.Checked Then
                                If bchk_検索(ICATer.S_箱(ic).R_細属性(iL).c物理名称, cdata) Then
                                    set_list1(ni, ICATer.S_箱(ic).R_細属性(iL).c物理名称, ICATer.S_箱(ic).cBox名, CStr(iL + 1), cc_AT, CStr(ic), CStr(ICATer.S_箱(ic).R_細属性(iL).i属性区分))
                                End If
                            End If
                            If CkbA備考.Checked Then
                                If bchk_検索(ICATer.S_箱(ic).R_細属性(iL).c前提, cdata) Or bchk_検索(ICATer.S_箱(ic).R_細属性(iL).cロック, cdata) Or bchk_検索(ICATer.S_箱(ic).R_細属性(iL).c計算式, cdata) Then
                                    set_list1(ni, ICATer.S_箱(ic).R_細属性(iL).c物理名称, ICATer.S_箱(ic).cBox名, CStr(iL + 1), cc_AT, CStr(ic), CStr(ICATer.S_箱(ic).R_細属性(iL).i属性区分))
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' Box-level rows always carry Seq "0" and 属性区分 "0".
        If (CkbE論理.Checked Or CkbE物理.Checked Or CkbE備考.Checked Or CkbE根拠.Checked) Then
            '箱
            For ic = 1 To ICATer.n_箱
                If ICATer.S_箱(ic).b有効 Then
                    If CkbE論理.Checked Then
                        If bchk_検索(ICATer.S_箱(ic).cBox名, cdata) Then
                            ' The LR text is cc_ET plus the type name in parentheses, so it never
                            ' equals cc_AT, cc_ID or cc_RU. A click on this row therefore opens
                            ' the box with slot 0.
                            set_list1(ni, ICATer.S_箱(ic).cBox名, ICATer.S_箱(ic).cBox名, CStr(0), cc_ET + "(" + ICATer.c_タイプ名称(ICATer.S_箱(ic).iタイプ) + ")", CStr(ic), CStr(0))
                        End If
                    End If
                    If CkbE物理.Checked Then
                        If bchk_検索(ICATer.S_箱(ic).c表箱名, cdata) Then
                            set_list1(ni, ICATer.S_箱(ic).c表箱名, ICATer.S_箱(ic).cBox名, CStr(0), cc_PN + "(" + ICATer.c_タイプ名称(ICATer.S_箱(ic).iタイプ) + ")", CStr(ic), CStr(0))
                        End If
                    End If
                    If CkbE備考.Checked Then
                        If bchk_検索(ICATer.S_箱(ic).c備考, cdata) Then
                            set_list1(ni, ICATer.S_箱(ic).cBox名, ICATer.S_箱(ic).cBox名, CStr(0), cc_CB, CStr(ic), CStr(0))
                        End If
                    End If
                    If CkbE根拠.Checked Then
                        If bchk_検索(ICATer.S_箱(ic).c区分根拠, cdata) Then
                            ' The rationale is listed only for boxes where ICATer.bexist_箱関係(ic,
                            ' E関係.e_従属) holds, even when the text matches.
                            If ICATer.bexist_箱関係(ic, E関係.e_従属) Then
                                set_list1(ni, ICATer.S_箱(ic).c区分根拠, ICATer.S_箱(ic).cBox名, CStr(0), cc_KK, CStr(ic), CStr(0))
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' Memo rows put the memo index (0..n_メモ inclusive) in Seq and "0" in No. The click handler
        ' uses that "0" to tell a memo row from a box row.
        If Ckbメモ.Checked Then
            For ix = 0 To ICATer.n_メモ
                If ICATer.S_メモ(ix).b有効 Then
                    If bchk_検索(ICATer.S_メモ(ix).cメモ, cdata) Then
                        set_list1(ni, ICATer.S_メモ(ix).cメモ, ICATer.S_メモ(ix).cメモ, CStr(ix), cc_MM, CStr(0), "")
                    End If
                End If
            Next
        End If
        AddHandler ListV検索.ColumnClick, AddressOf ColumnClick
    End Sub

    ''' <summary>
    ''' bchk_検索_A論理備考
    ''' </summary>
    Private Function bchk_検索_A論理備考(ByVal ix As Integer, ByVal cdata As String) As Boolean
        ' In exact mode the name (when CkbA論理 is checked) or the remark (when CkbA備考 is checked)
        ' must equal the term. Otherwise an empty term matches every attribute, and a non-empty
        ' one needs IndexOf >= 0. For example, the term "顧客" matches the name "顧客番号".
        Dim bret As Boolean
        bret = False
        If CkB完全一致.Checked Then
            If (CkbA論理.Checked And (ICATer.S_属性(ix).c属性名 = cdata)) Or (CkbA備考.Checked And (ICATer.S_属性(ix).c備考 = cdata)) Then
                bret = True
            End If
        Else
            If cdata = "" Then
                bret = True
            Else
                If (CkbA論理.Checked And ICATer.S_属性(ix).c属性名.IndexOf(cdata) >= 0) Or (CkbA備考.Checked And ICATer.S_属性(ix).c備考.IndexOf(cdata) >= 0) Then
                    bret = True
                End If
            End If
        End If
        Return bret

    End Function
    ''' <summary>
    ''' bchk_検索
    ''' </summary>
    Private Function bchk_検索(ByVal cdt As String, ByVal cdata As String) As Boolean
        Dim bret As Boolean
        bret = False
        ' Same rule for one field. In exact mode an empty term matches only empty fields, while in
        ' substring mode it matches everything.
        If CkB完全一致.Checked Then
            If cdt = cdata Then
                bret = True
            End If
        Else
            If cdata = "" Then
                bret = True
            Else
                If cdt.IndexOf(cdata) >= 0 Then
                    bret = True
                End If
            End If
        End If
        Return bret
    End Function


    ''' <summary>
    ''' set_list1
    ''' </summary>
    Private Sub set_list1(ByRef ni As Integer, ByVal c名称 As String, ByVal c箱 As String, ByVal cSeq As String, ByVal cLR As String, ByVal cNo As String, ByVal c属性 As String)
        With ListV検索
            ' Raising ni before the add keeps it equal to the new row's index, which the
            ' .Items(ni) calls depend on. This holds only because the list was cleared and ni
            ' started at -1. The second argument of Items.Add is the image index.
            ni = ni + 1
            .Items.Add(c名称, ni)
            .Items(ni).SubItems.Add(c箱)
            .Items(ni).SubItems.Add(cSeq)
            .Items(ni).SubItems.Add(cLR)
            .Items(ni).SubItems.Add(cNo)
            .Items(ni).SubItems.Add(c属性)
        End With
    End Sub

    ''' <summary>
    ''' ListV検索_Click
    ''' </summary>
    Private Sub ListV検索_Click(sender As Object, e As EventArgs) Handles ListV検索.Click
        Dim c属性 As String
        ' Each selected row is handled. When No is "0", the row is a memo and Seq is the memo
        ' index. For slot rows, Seq (1-based) is passed as the slot. Box-level rows pass 0
        ' instead, and both kinds also pass box No and 属性区分.
        For Each Item As ListViewItem In ListV検索.SelectedItems
            If Item.SubItems(4).Text = "0" Then
                ICATer.検索表示メモ(CInt(Item.SubItems(2).Text), Item.Text)
            Else
                c属性 = Item.SubItems(3).Text
                If (c属性 = cc_AT) OrElse (c属性 = cc_ID) OrElse (c属性 = cc_RU) Then
                    ICATer.検索表示(CInt(Item.SubItems(4).Text), CInt(Item.SubItems(2).Text), CInt(Item.SubItems(5).Text))
                Else
                    ICATer.検索表示(CInt(Item.SubItems(4).Text), 0, CInt(Item.SubItems(5).Text))
                End If
            End If
        Next
    End Sub


    Private Sub Btn検索_Click(sender As Object, e As EventArgs) Handles Btn検索.Click
        ' Runs the search, moves the term to the front of the history, and then refills the combo
        ' box with the term listed first.
        set_listAll(Cmb検索語.Text)
        sav_Cmb検索語(Cmb検索語.Text)
        reset_Cmb検索語(Cmb検索語.Text)
    End Sub


    Private Sub Form検索_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' The list fills the client area, leaving 20 px of width and 90 px of height for the
        ' controls around it.
        ListV検索.Width = Me.ClientSize.Width - 20
        ListV検索.Height = Me.ClientSize.Height - 90
    End Sub

    Private Sub Btn検索_Enter(sender As Object, e As EventArgs) Handles Btn検索.Enter

        ' Entering the button refills the combo box from the history with no leading term and
        ' sends focus back to it. Setting AcceptButton lets Enter run the search.
        reset_Cmb検索語("")
        Cmb検索語.Focus()
        Me.AcceptButton = Btn検索
    End Sub

    Private Sub Cmb検索語_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb検索語.SelectedIndexChanged
        ' Choosing a history entry searches at once and moves that entry to the front, without
        ' refilling the combo box.
        set_listAll(Cmb検索語.SelectedItem)
        sav_Cmb検索語(Cmb検索語.SelectedItem)
    End Sub


    ''' <summary>
    ''' 検索語設定
    ''' </summary>
    Private Sub reset_Cmb検索語(ByVal cdt As String)
        Dim ix As Integer
        ' DataSource is released first because Items cannot be changed while the combo box is
        ' bound.
        Cmb検索語.DataSource = Nothing
        Cmb検索語.Items.Clear()
        ' The current term is listed first, and history entries equal to it are skipped. For
        ' example, history {"a","b"} with term "b" gives "b","a".
        If cdt <> "" Then
            Cmb検索語.Items.Add(cdt)
        End If
        If ICATer.c検索文字.Length > 0 Then
            For ix = 0 To ICATer.c検索文字.Length - 1
                If ICATer.c検索文字(ix) <> cdt Then
                    Cmb検索語.Items.Add(ICATer.c検索文字(ix))
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' 検索語の保存
    ''' </summary>
    Private Sub sav_Cmb検索語(ByVal cdt As String)

        ' Moves the term to the front of the history, which must already be an array (possibly
        ' empty). With {"x","y","z"} and "z", ifind is 2, the shift makes it {"x","x","y"}, and
        ' the final step gives {"z","x","y"}.
        Dim ix As Integer
        Dim ifind As Integer
        ifind = -1
        For ix = 0 To ICATer.c検索文字.Length - 1
            If ICATer.c検索文字(ix) = cdt Then
                ifind = ix
                Exit For
            End If
        Next
        If ifind = -1 Then
            ' A new term grows the array by one, and everything shifts down. The history has no
            ' size cap.
            ReDim Preserve ICATer.c検索文字(ICATer.c検索文字.Length)
            ifind = ICATer.c検索文字.Length - 1
        End If
        For ix = ifind To 1 Step -1
            ICATer.c検索文字(ix) = ICATer.c検索文字(ix - 1)
        Next
        ICATer.c検索文字(0) = cdt

    End Sub


    Private Sub Btn全選択_Click(sender As Object, e As EventArgs) Handles Btn全選択.Click
        reset_ckb(True)
    End Sub

    Private Sub Btn全解除_Click(sender As Object, e As EventArgs) Handles Btn全解除.Click
        reset_ckb(False)
    End Sub
    ''' <summary>
    ''' Sets all eight field check boxes together. CkB完全一致 is left as it is.
    ''' </summary>
    Private Sub reset_ckb(ByVal bck As Boolean)
        CkbA論理.Checked = bck
        CkbA物理.Checked = bck
        CkbA備考.Checked = bck
        CkbE論理.Checked = bck
        CkbE物理.Checked = bck
        CkbE備考.Checked = bck
        CkbE根拠.Checked = bck
        Ckbメモ.Checked = bck
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ColumnClick(ByVal o As Object, ByVal e As ColumnClickEventArgs)
        ' リストビューアイテムソーターを作成して、ColumnClickで指定される列番号を渡す
        ListV検索.ListViewItemSorter = New ListViewItemComparer(e.Column)
    End Sub

End Class
