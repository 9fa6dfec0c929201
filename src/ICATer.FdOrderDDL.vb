' Part of a Windows Forms form that works on the shared box table S_箱 and relation table S_関係. It
' gathers box numbers into selection arrays by walking relations, checks physical table and column
' names, and writes SQL DDL: CREATE TABLE, unique indexes, comments, FOREIGN KEY constraints and a
' separate drop script. Psm_DDLCSV_Clicked runs bchk_物理ALL first, then create_DDL_TABLE, which
' sorts N_選箱A by table name, emits every table through create_DDL_1箱 and then the constraints
' through create_DDL_参照 and create_DDL_参照krl. Selection arrays keep their count in element 0 and
' box numbers from index 1, and relation indices run from 0 to n_関係.
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

    Private Const j_スクロ As Integer = 27

    '物理用ドメイン形式

    ''ICATer_env
    '1048576(2^20)   SQL文にテーブル間の参照文を含む

    Private Sub get_イベントALL(ByRef i選E() As Integer)
        ' Fills i選E from the event boxes: it seeds with every valid ic_イベント or ic_HDR box, handles
        ' boxes for which bget_先行イベント returns True, grows the list by walking relations from each
        ' seed, and finally appends all valid ic_イベント, ic_HDR, ic_DTL and ic_VEE boxes.
        Dim i, j() As Integer
        ' b済 is shared by every walk below, so a box already reached from one seed is not walked
        ' again from a later seed.
        Dim b済(n_箱) As Boolean

        ' Counts live in i選E(0), so each For loop below that runs to i選E(0) takes its bound from
        ' the state after this clear and the adds before it.
        clear_選(i選E)
        For i = 1 To n_箱
            With S_箱(i)
                If .b有効 Then
                    Select Case .iタイプ
                        Case ic_イベント, ic_HDR 'スループット
                            add_選(i選E, i)
                    End Select
                End If
            End With
        Next i

        'スループットの先行処理に関係するものは排除 bget_先行イベントを活用
        For i = 1 To i選E(0)
            ' j is only passed through to bget_先行イベント; the loop acts on the box number i選E(i)
            ' alone.
            If bget_先行イベント(j, i選E(i)) Then
                neg_選箱(i選E, i選E(i)) 'ワーク品の先行処理は後ろに該当スループットが入る？
            End If
        Next i

        ' A VB For loop evaluates its upper bound once, so boxes added by the walk are not taken
        ' as seeds here; they are reached through the recursion itself.
        For i = 1 To i選E(0)
            get_イベント再帰(i選E, i選E(i), b済)
        Next i

        '開始、終了
        For i = 1 To n_箱
            ' Continue For skips every type other than the four listed, so only those reach add_選.
            With S_箱(i)
                If .b有効 Then
                    Select Case .iタイプ
                        Case ic_イベント, ic_HDR, ic_DTL, ic_VEE
                        Case Else : Continue For
                    End Select
                    add_選(i選E, i)
                End If
            End With
        Next i


    End Sub

    ''' <summary>
    ''' Adds every box reachable from nobox along relations where nobox is the source and the target
    ''' is an event-like or ic_再帰 box, descending depth first.
    ''' </summary>
    Private Sub get_イベント再帰(ByRef i選E() As Integer, nobox As Integer, ByRef b済() As Boolean)
        Dim i As Integer
        Dim b As Boolean

        ' A box already walked from (b済) is not walked again, which ends the walk on cycles.
        If b済(nobox) Then Return
        b済(nobox) = True
        ' i箱情報(0) is the source and i箱情報(1) the target. A target that is already selected is not
        ' descended into again.
        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    If .i箱情報(0).Nobox = nobox Then
                        '関係者
                        Select Case S_箱(.i箱情報(1).Nobox).iタイプ
                            ' For these target types, recursion goes on only when the target was
                            ' not in i選E before this relation, so a box already selected stops the
                            ' descent here even if b済 has not seen it.
                            Case ic_イベント, ic_HDR, ic_DTL, ic_VER, ic_VEE, ic_VE
                                If bexist_選(i選E, .i箱情報(1).Nobox) = False Then
                                    b = False
                                    add_無条件選(i選E, .i箱情報(1).Nobox)
                                Else
                                    b = True
                                End If
                                ' An ic_対応表 relation carries a third box in i箱情報(2); it is added
                                ' to the list but never walked from.
                                If .i関係タイプ = ic_対応表 Then
                                    add_選(i選E, .i箱情報(2).Nobox) '帳票追加
                                End If
                                If b = False Then get_イベント再帰(i選E, .i箱情報(1).Nobox, b済)
                            ' An ic_再帰 target is added and walked even when already listed; only
                            ' the b済 check at the start of the call stops a repeat.
                            Case ic_再帰 '条件
                                add_選(i選E, .i箱情報(1).Nobox)
                                get_イベント再帰(i選E, .i箱情報(1).Nobox, b済)
                        End Select
                    End If
                End If
            End With
        Next i

    End Sub
    ''' <summary>
    ''' Fills i選E with every valid ic_リソース box, the boxes reached from them by get_対照表再帰, and every
    ''' valid ic_名称 box, then reorders the whole list by each box's nL.
    ''' </summary>
    Private Sub get_対照表ALL(ByRef i選E() As Integer)
        Dim i, j As Integer
        Dim p() As Point
        ' One visited array for all seeds, so each box is walked from at most once across the
        ' whole call.
        Dim b済(n_箱) As Boolean

        clear_選(i選E)
        For i = 1 To n_箱
            With S_箱(i)
                If .b有効 Then
                    Select Case .iタイプ
                        Case ic_リソース
                            add_選(i選E, i)
                        Case Else
                    End Select
                End If
            End With
        Next i
        ' The bound i選E(0) is fixed when the loop starts, so only the ic_リソース seeds start walks
        ' here.
        For i = 1 To i選E(0)
            get_対照表再帰(i選E, i選E(i), b済)
        Next i
        For i = 1 To n_箱
            With S_箱(i)
                If .b有効 Then
                    Select Case .iタイプ
                        Case ic_名称    ''レーン"外部設計書"
                            add_選(i選E, i)
                        Case Else
                    End Select
                End If
            End With
        Next i

        'Sort
        If i選E(0) > 0 Then
            ' p is indexed from 0 while i選E is indexed from 1: entry i選E(k) goes to p(k - 1). For
            ' a count of 3, i選E(1..3) fill p(0..2) and j is 2, the last filled index.
            ReDim p(0 To i選E(0))
            j = i選E(0) - 1
            For i = 0 To j
                p(i).X = i選E(i + 1)
                p(i).Y = S_箱(i選E(i + 1)).nL
            Next i
            ' sort_PointY orders by Y, which holds nL; X carries the box number back into i選E in
            ' the new order.
            sort_PointY(p, j)
            For i = 0 To j
                i選E(i + 1) = p(i).X
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Walks outward from nobox: through ic_対照表 relations in either direction to their third box,
    ''' through ic_再帰 and ic_R_HDR relations to ic_再帰 or ic_R_DTL targets, and through any other
    ''' relation type to ic_VER targets.
    ''' </summary>
    Private Sub get_対照表再帰(ByRef i選E() As Integer, nobox As Integer, ByRef b済() As Boolean)
        Dim i As Integer

        ' A box already walked from (b済) is not walked again, which ends the walk on cycles.
        If b済(nobox) Then Return
        b済(nobox) = True

        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    Select Case .i関係タイプ
                        ' For ic_対照表 the box may be either end, i箱情報(0) or i箱情報(1); the box added
                        ' and walked is always the third one, i箱情報(2).
                        Case ic_対照表
                            If .i箱情報(0).Nobox = nobox Or .i箱情報(1).Nobox = nobox Then
                                add_選(i選E, .i箱情報(2).Nobox)
                                get_対照表再帰(i選E, .i箱情報(2).Nobox, b済)
                            End If
                        Case ic_再帰, ic_R_HDR
                            If .i箱情報(0).Nobox = nobox Then
                                Select Case S_箱(.i箱情報(1).Nobox).iタイプ
                                    Case ic_再帰, ic_R_DTL    ''条件
                                        add_選(i選E, .i箱情報(1).Nobox)
                                        get_対照表再帰(i選E, .i箱情報(1).Nobox, b済)
                                    Case Else
                                End Select
                            End If
                        ' This branch also takes ic_対応表 and every type not named above, and
                        ' follows them only from source to target.
                        Case Else
                            If .i箱情報(0).Nobox = nobox Then
                                Select Case S_箱(.i箱情報(1).Nobox).iタイプ
                                    Case ic_VER    ''DB
                                        add_選(i選E, .i箱情報(1).Nobox)
                                        get_対照表再帰(i選E, .i箱情報(1).Nobox, b済)
                                    Case Else
                                End Select
                            End If
                    End Select
                End If
            End With
        Next i
    End Sub
    Private Sub Pm_FDオプション_Clicked(sender As Object, e As EventArgs)

        ' Edits the first selected box, N_選箱A(1); the dialog gets both the box record and its
        ' number. On Cancel the box is left unchanged.
        If FormFDオプション.ShowDialog(Me, S_箱(N_選箱A(1)), N_選箱A(1)) = System.Windows.Forms.DialogResult.OK Then
            S_箱(N_選箱A(1)).iサイズ = FormFDオプション.iサイズ
            S_箱(N_選箱A(1)).cFDオプション = FormFDオプション.cFDオプション
            ' i処理_PUSH(True) runs only when the dialog returns OK.
            i処理_PUSH(True)
            PopUp_右false()
        Else

        End If
        Return
    End Sub

    ''' <summary>
    ''' Writes the DDL and drop scripts for the selected boxes, or for all boxes when none are
    ''' selected, and offers to open the DDL file.
    ''' </summary>
    Private Sub Psm_DDLCSV_Clicked(sender As Object, e As EventArgs)
        Dim bf, bfdrop As Sbuf
        Dim cDDLname, cdropname As String
        Dim dtStart As System.DateTime
        Dim nFile As Integer
        Dim bik As Boolean

        ' The time is taken once at the start and used only in the suggested file name; the
        ' trailer comment uses Now at the moment of writing.
        dtStart = System.DateTime.Now

        ' Output goes ahead when the physical check passes or when the user answers Yes to forcing
        ' it despite errors.
        If bchk_物理ALL() Then
            bik = True
        Else
            If MsgBox("物理チェックエラーがありましたが" & vbCrLf & "DDL出力を強行しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                bik = True
            Else
                bik = False
            End If
        End If


        If bik Then
            init_buf(bf)
            init_buf(bfdrop)
            ' Both buffers are built before the file dialog, so create_DDL_TABLE, including its
            ' call to clear_箱, runs even if the user then cancels.
            create_DDL_TABLE(bf, bfdrop, True)
            ' The suggested name drops the last four characters of c_filename and adds "_DDL" plus
            ' a ten-digit yyMMddHHmm stamp, so "model.abc" becomes "model_DDL" followed by the
            ' stamp. c_filename needs at least four characters or Substring throws.
            cDDLname = get_ファイル名("開くファイルを選択してください", "sql", True, c_filename.Substring(0, c_filename.Length - 4) & "_DDL" & dtStart.ToString("yyMMddHHmm"))
            If cDDLname <> "" Then
                ' The trailer is appended after the tables and constraints, so it ends the DDL
                ' file; the drop buffer gets no trailer.
                add_buf_csv(bf, c_改行 & c_改行 & vbTab & "-- DDL " & cDDLname & "  --  " & Now)
                ' The drop script takes "_drop" before the extension, e.g. m.sql gives m_drop.sql.
                cdropname = System.IO.Path.ChangeExtension(cDDLname, Nothing) & "_drop" & System.IO.Path.GetExtension(cDDLname)
                ' The drop script is written first and the DDL script second into the same nFile,
                ' so the test below sees the result of the DDL write.
                Class共通.Write_ファイル(cdropname, bfdrop.buf, bfdrop.nbyt, nFile)
                Class共通.Write_ファイル(cDDLname, bf.buf, bf.nbyt, nFile)
                If nFile = 0 Then
                    If MsgBox("DDLを出力しました。" & vbCrLf & cDDLname & vbCrLf & vbCrLf &
                                  "関連付けされたアプリケーションでSQLファイルを開きますか？", MsgBoxStyle.OkCancel) = vbOK Then
                        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(cDDLname)
                    End If
                    'DBG
                    If b_DBG Then
                        ' In debug mode a relation list CSV is written beside the DDL file and two
                        ' other list exports are run with the same sender and arguments.
                        create_Rlist(cDDLname)
                        get_箱ALL()
                        Psm_AListCSV_Clicked(sender, e)
                        Psm_EListCSV_Clicked(sender, e)
                    End If

                End If
            End If
        End If
        PopUp_右false()
    End Sub
    ''' <summary>
    ''' Writes one CSV row per box slot of each valid relation, nine columns matching the header, to
    ''' a file named after the DDL file. Nothing is written when there are no relations (n_関係 is
    ''' -1).
    ''' </summary>
    Private Sub create_Rlist(ByRef cname As String)
        Dim bf As Sbuf
        Dim nFile As Integer
        Dim Rtyp As Integer
        init_buf(bf)
        add_buf_csv(bf, "関係No,関係タイプ,TBL_物理名称,方向順,接続区分,カーディナリティ,オプショナリティ,関係タイプ,実装" & c_改行)
        If n_関係 > -1 Then
            Dim i, ii, ni As Integer
            For i = 0 To n_関係
                With S_関係(i)
                    If .b有効 = False Then Continue For
                    ' Rtyp 0 marks relation types whose rows carry no cardinality or optionality.
                    Rtyp = 1
                    Select Case .i関係タイプ
                        Case ic_対照表, ic_対応表
                            ' ni is the last box slot to list: 2 for ic_対照表 and ic_対応表, whose
                            ' third slot holds a further box, otherwise 1.
                            ni = 2
                        Case ic_再帰, E関係.e_従属
                            ni = 1
                            Rtyp = 0
                        Case Else
                            ni = 1
                    End Select

                    For ii = 0 To ni
                        add_buf_csv(bf, i & "," & .i関係タイプ)
                        ' A box without a table name is written as ICATer_Box_ and its number
                        ' padded to five digits, e.g. box 42 gives ICATer_Box_00042.
                        If S_箱(.i箱情報(ii).Nobox).c表箱名 = "" Then
                            add_buf_csv(bf, ",ICATer_Box_" & cget_0埋(.i箱情報(ii).Nobox, 5))
                        Else
                            add_buf_csv(bf, "," & S_箱(.i箱情報(ii).Nobox).c表箱名)
                        End If
                        add_buf_csv(bf, "," & ii)
                        ' The third slot and Rtyp 0 rows get connection class 1 and two empty
                        ' fields; other slots get 0 and then iUMN and iLMN, keeping nine columns
                        ' in each row.
                        If Rtyp = 0 Or ii > 1 Then
                            add_buf_csv(bf, "," & 1 & ",,")
                        Else
                            add_buf_csv(bf, "," & 0)
                            add_buf_csv(bf, "," & .i箱情報(ii).iUMN)
                            add_buf_csv(bf, "," & .i箱情報(ii).iLMN)
                        End If
                        ' This eighth column comes from the box type through c_表記号, not from the
                        ' relation type; b実装区分 is written as a Boolean.
                        add_buf_csv(bf, "," & c_表記号(S_箱(.i箱情報(ii).Nobox).iタイプ))
                        add_buf_csv(bf, "," & S_箱(.i箱情報(ii).Nobox).b実装区分)
                        add_buf_csv(bf, c_改行)
                    Next ii
                End With
            Next i
            ' The name comes from the DDL file: "_DDL" becomes "_Rlist" and the extension "csv".
            ' For example, "m_DDL.sql" gives "m_Rlist.csv".
            Class共通.Write_ファイル(System.IO.Path.ChangeExtension(cname.Replace("_DDL", "_Rlist"), "csv"), bf.buf, bf.nbyt, nFile)
        End If
    End Sub

    Private Function cget_0埋(cnum As String, n As Integer) As String
        ' PadLeft only lengthens: with n = 5, "42" gives "00042" while "123456" stays "123456".
        cget_0埋 = cnum.PadLeft(n, "0"c)
    End Function
    ''' <summary>
    ''' All CREATE TABLE statements are emitted before any ALTER TABLE, so each referenced table is
    ''' already defined whatever its name order.
    ''' </summary>
    Private Sub create_DDL_TABLE(ByRef csvbuf As Sbuf, ByRef csvdrop As Sbuf, bUk As Boolean)
        Dim i, nk As Integer

        ' Also fills N_選箱A with every box when nothing is selected, so the loops below cover the
        ' whole model in that case.
        sort_箱物理順()
        If N_選箱A(0) > 0 Then
            For i = 1 To N_選箱A(0)
                create_DDL_1箱(csvbuf, csvdrop, N_選箱A(i), bUk)
            Next i
            ' nk runs across all boxes, so the constraint names R_1, R_2, … stay distinct over the
            ' whole script.
            nk = 0
            For i = 1 To N_選箱A(0)
                With S_箱(N_選箱A(i))
                    If bchk_物理非実装(N_選箱A(i)) Then
                        ' Foreign keys are emitted only when the ICATer_DDL_FKEY bit is set in
                        ' ICATer_env.
                        If (ICATer_env And ICATer_DDL_FKEY) <> 0 Then
                            create_DDL_参照(csvbuf, N_選箱A(i), nk)
                            add_buf_csv(csvbuf, c_改行)
                        End If
                    End If
                End With
            Next i
        End If
        clear_箱()
    End Sub
    Private Sub sort_箱物理順()
        Dim i, j As Integer
        ' With an empty selection, add_箱 is called for box numbers 1 to n_箱 before sorting.
        If N_選箱A(0) = 0 Then
            For i = 1 To n_箱
                add_箱(i)
            Next i
        End If
        ' Exchange sort over all pairs: whenever an earlier entry's c表箱名 compares greater than a
        ' later one, exchg_krl gets both entries, leaving table names in ascending order.
        For i = 1 To N_選箱A(0) - 1
            For j = i + 1 To N_選箱A(0)
                If S_箱(N_選箱A(i)).c表箱名 > S_箱(N_選箱A(j)).c表箱名 Then
                    exchg_krl(N_選箱A(i), N_選箱A(j))
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Emits one table for nobox when bchk_物理非実装 returns True. The create statement and unique
    ''' index need at least one attribute, but the table and column comments are written even with
    ''' none.
    ''' </summary>
    Private Sub create_DDL_1箱(ByRef csvbuf As Sbuf, ByRef csvdrop As Sbuf, nobox As Integer, bUk As Boolean)
        Dim sUix() As String
        Dim n, i, nUix As Integer

        With S_箱(nobox)
            If bchk_物理非実装(nobox) Then
                ' n counts left plus right attributes and sizes sUix, whose slots are filled by
                ' iUix number, so iUix values must not exceed n.
                n = .nL + .nR
                If n > 0 Then
                    ReDim sUix(n)
                    nUix = 0
                    add_buf_csv(csvbuf, "-- " & .cBox名 & c_改行)
                    'DDL drop
                    add_buf_csv(csvbuf, "--drop table " & .c表箱名 & ";" & c_改行)
                    'dropはあらかじめ実行しない設定に変更しているためエラーにならないよう"--drop..."と処理
                    add_buf_csv(csvdrop, "drop table " & .c表箱名 & ";  -- " & .cBox名 & c_改行)
                    'DDL テーブル表箱名 center
                    add_buf_csv(csvbuf, "create table " & .c表箱名 & c_改行)
                    ' The opening bracket is followed by a tab and two spaces, ready for the first
                    ' column that set_DDLatr writes; set_DDL基本項目 then adds its columns before the
                    ' closing ");".
                    add_buf_csv(csvbuf, "(" & c_改行 & vbTab & "  ")
                    'DDL 項目左    12/15追加
                    set_DDLatr(csvbuf, .L_細属性, .nL, n, nUix, sUix)
                    set_DDLatr(csvbuf, .R_細属性, .nR, n, nUix, sUix)
                    set_DDL基本項目(csvbuf)
                    add_buf_csv(csvbuf, ");" & c_改行)
                    'DDL インデックスパート
                    If bUk And nUix > 0 Then
                        '12/15追加
                        'CREATE UNIQUE INDEX SSAT_UI On SSAT(TEN_CD,SYO_CD,NOUH_YMD,NOUH_KB);
                        '基本項目に更新項目が入っている前提のSQL文 
                        add_buf_csv(csvbuf, "CREATE UNIQUE INDEX " & .c表箱名 & "_UI On " & .c表箱名)
                        ' Key columns are listed in iUix order, not attribute order: attributes A
                        ' with iUix 2 and B with iUix 1 in table T give "CREATE UNIQUE INDEX T_UI
                        ' On T (B, A);".
                        For i = 1 To nUix
                            Dim cz As String
                            If i = 1 Then cz = " (" Else cz = ", "
                            add_buf_csv(csvbuf, cz & sUix(i))
                        Next i
                        add_buf_csv(csvbuf, ");" & c_改行)
                    End If
                End If

                'TBL comment
                add_buf_csv(csvbuf, c_改行)
                ' Column comments for both sides follow the table comment, and each table ends
                ' with this block.
                add_buf_csv(csvbuf, "comment On table " & .c表箱名 & " Is '" & .cBox名 & "';" & c_改行)
                set_DDLコメント(csvbuf, nobox, .L_細属性, .nL)
                set_DDLコメント(csvbuf, nobox, .R_細属性, .nR)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Reallocates b参照ck with indices 0 to n and sets 0 to n-1 to b; index n keeps the default
    ''' False. With n = -1 the array is left as it was.
    ''' </summary>
    Private Sub clear_bool(ByRef b参照ck() As Boolean, n As Integer, b As Boolean)
        Dim i As Integer

        If n > -1 Then
            ReDim b参照ck(n)
            For i = 0 To n - 1
                b参照ck(i) = b
            Next i
        End If

    End Sub
    ''' <summary>
    ''' Writes one ALTER TABLE … FOREIGN KEY for each parent box of each valid relation in which
    ''' nobox is the child and at least one column pair matches. a参照f and a参照t flag nobox's left and
    ''' right columns not yet used, across all relations of this box.
    ''' </summary>
    Private Sub create_DDL_参照(ByRef csvbuf As Sbuf, nobox As Integer, ByRef nk As Integer)
        Dim i, j, nf As Integer
        Dim a参照f() As Boolean
        Dim a参照t() As Boolean
        Dim i選F() As Integer
        Dim c参照() As String
        Dim bF As Boolean
        Dim brc As Boolean

        ReDim c参照(1)
        If n_関係 > -1 Then
            clear_bool(a参照f, S_箱(nobox).nL, True)
            clear_bool(a参照t, S_箱(nobox).nR, True)
            For i = 0 To n_関係
                With S_関係(i)
                    If .b有効 Then
                        clear_選(i選F)
                        bF = False
                        brc = False
                        'その他はすべて左
                        Select Case .i関係タイプ
                            ' For ic_対照表 and ic_対応表 the child is the third box and the two other
                            ' boxes are both parents.
                            Case ic_対照表, ic_対応表
                                If nobox = .i箱情報(2).Nobox Then
                                    'fromは条件、分岐しもと側
                                    add_選(i選F, .i箱情報(0).Nobox)
                                    add_選(i選F, .i箱情報(1).Nobox)
                                    bF = True
                                End If
                            ' A recursive relation points from the parent i箱情報(0) to the child
                            ' i箱情報(1).
                            Case ic_再帰
                                If nobox = .i箱情報(1).Nobox Then
                                    add_選(i選F, .i箱情報(0).Nobox)
                                    ' The source box is appended a second time by hand, so the
                                    ' loop below visits it twice. In recursive mode the first pass
                                    ' uses up child columns, so the second can pair other columns:
                                    ' child columns c1 and c2 with the same No属性 as parent column
                                    ' p give c1→p, then c2→p.
                                    i選F(0) += 1
                                    ReDim Preserve i選F(i選F(0))
                                    i選F(i選F(0)) = .i箱情報(0).Nobox
                                    bF = True
                                    brc = True
                                End If
                            ' For these types the child is the target and the single parent is the
                            ' source.
                            Case ic_HDR, ic_VER, ic_VEE, ic_VE, E関係.e_従属, ic_MO, ic_後続
                                If nobox = .i箱情報(1).Nobox Then
                                    add_選(i選F, .i箱情報(0).Nobox)
                                    bF = True
                                End If
                            ' ic_先行 is the reverse case: the child is the source and the parent
                            ' the target.
                            Case ic_先行          'こっちはiself優先
                                If nobox = .i箱情報(0).Nobox Then
                                    add_選(i選F, .i箱情報(1).Nobox)
                                    bF = True
                                End If
                            Case ic_概念
                            Case ic_未定義
                            Case ic_DTL
                            Case ic_SPセット
                            Case ic_ターボ
                            Case ic_未分類
                        End Select

                        If bF Then
                            For j = 1 To i選F(0)
                                nf = 0
                                ' brc, once set by an ic_再帰 parent box, stays True for the
                                ' remaining parents of this relation because it is reset only per
                                ' relation.
                                If S_箱(i選F(j)).iタイプ = ic_再帰 Then
                                    brc = True
                                End If
                                ' The left and right matches share nf and c参照, so one constraint
                                ' can hold columns from both sides. nf is reset for each parent,
                                ' and the first match overwrites c参照, leaving nothing from an
                                ' earlier parent.
                                create_DDL_参照krl(c参照, i選F(j), nobox, nf, S_箱(i選F(j)).nL, S_箱(nobox).nL, a参照f, S_箱(i選F(j)).L_細属性, S_箱(nobox).L_細属性, brc)
                                create_DDL_参照krl(c参照, i選F(j), nobox, nf, S_箱(i選F(j)).nR, S_箱(nobox).nR, a参照t, S_箱(i選F(j)).R_細属性, S_箱(nobox).R_細属性, brc)
                                ' c参照(0) holds the child column list and c参照(1) the parent list,
                                ' in the same order.
                                If nf > 0 Then
                                    nk += 1
                                    add_buf_csv(csvbuf, "ALTER TABLE " & cget_QTM() & S_箱(nobox).c表箱名 & cget_QTM() & c_改行)
                                    add_buf_csv(csvbuf, vbTab & "ADD CONSTRAINT R_" & nk & " FOREIGN KEY (")
                                    add_buf_csv(csvbuf, c参照(0) & ") REFERENCES ")
                                    add_buf_csv(csvbuf, cget_QTM() & S_箱(i選F(j)).c表箱名 & cget_QTM() & "(")
                                    add_buf_csv(csvbuf, c参照(1))
                                    add_buf_csv(csvbuf, ");" & c_改行)

                                End If
                            Next j
                        End If
                    End If
                End With
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Pairs child columns (w細属性t, count nt) with parent columns (w細属性f, count nf), extends the
    ''' comma-separated lists in cbuf(0) and cbuf(1), and counts pairs in nrf. Each child column
    ''' takes at most one parent column and each parent column at most one child within a call.
    ''' </summary>
    Private Sub create_DDL_参照krl(ByRef cbuf() As String, noboxf As Integer, noboxt As Integer, ByRef nrf As Integer, nf As Integer, nt As Integer, ByRef b参照ck() As Boolean, w細属性f() As S細属性, w細属性t() As S細属性, b再帰 As Boolean)
        Dim i, ii As Integer
        Dim a参照f() As Boolean
        Dim b As Boolean
        Dim bOn As Boolean

        ' a参照f is rebuilt on each call, so parent columns may be reused by the other side's call
        ' and by later parents.
        clear_bool(a参照f, nf, True)
        For i = 0 To nt - 1
            b = False
            ' In recursive mode a child column already matched by an earlier call (b参照ck False) is
            ' skipped; otherwise the flag is ignored and only nf > -1 is required.
            If b再帰 Then
                If b参照ck(i) And nf > -1 Then
                    b = True
                End If
            Else
                If nf > -1 Then
                    b = True
                End If
            End If
            If b Then
                'kanren のある属性か？
                If w細属性t(i).i属性区分 = 2 Then '関係
                    If w細属性t(i).i拡張属性 = ic_複写 Then
                        bOn = True
                    Else
                        bOn = False
                    End If
                Else
                    bOn = True  '関係ない項目は、すべて依存対象 2およびv角もマッチ削除するように変更8/28
                End If
                If bOn Then
                    For ii = 0 To nf - 1
                        b = False
                        '親が再帰でサーチ済み？
                        If b再帰 Then
                            ' Recursive mode matches on equal No属性 with any parent column not yet
                            ' used in this call.
                            If a参照f(ii) And w細属性t(i).No属性 = w細属性f(ii).No属性 Then
                                b = True
                            End If
                        Else
                            ' Non-recursive mode matches only parent columns that are part of the
                            ' parent's unique key (iUix > 0). Child X (No属性 5) and Y (No属性 9)
                            ' against parent P (No属性 5, iUix 1) and Q (No属性 9, iUix 0) pair only X
                            ' with P.
                            If w細属性t(i).No属性 = w細属性f(ii).No属性 And w細属性f(ii).iUix > 0 Then
                                b = True
                            End If
                        End If

                        If b Then
                            'マッチング
                            a参照f(ii) = False
                            ' Clearing the child flag persists in the caller's array across
                            ' relations, which is what recursive mode checks.
                            b参照ck(i) = False
                            nrf += 1
                            ' Names pass through cget_QTM on both sides; the first pair replaces
                            ' any text left in cbuf.
                            If nrf = 1 Then
                                cbuf(0) = cget_QTM() & w細属性t(i).c物理名称 & cget_QTM()
                                cbuf(1) = cget_QTM() & w細属性f(ii).c物理名称 & cget_QTM()
                            Else
                                cbuf(0) = cbuf(0) & ", " & cget_QTM() & w細属性t(i).c物理名称 & cget_QTM()
                                cbuf(1) = cbuf(1) & ", " & cget_QTM() & w細属性f(ii).c物理名称 & cget_QTM()
                            End If
                            Exit For
                        End If
                    Next ii
                End If
            End If

        Next i

    End Sub
    Private Function bchk_物理ALL() As Boolean
        Dim bchk As Boolean
        Dim i選3() As Integer
        Dim i選項(,) As Integer

        bchk = bchk_物理(i選3, i選項)
        If bchk = False Then
            Form物理チェック一覧.Owner = Me
            Form物理チェック一覧.Show()
            ' The list dialog is shown only when the check fails; its result does not change the
            ' return value.
            If Form物理チェック一覧.ShowDialog(Me, i選3, i選項) = System.Windows.Forms.DialogResult.OK Then
            Else
            End If
        End If
        bchk_物理ALL = bchk
    End Function

    Private Function bchk_制御文字(cdt As String) As Boolean
        ' Returns True only for a non-empty string that has no comma, line break, period or "・".
        ' An empty string gets the default False because no branch assigns it.
        If cdt <> "" Then
            If cdt.IndexOf(",") >= 0 Then
                bchk_制御文字 = False
            ElseIf cdt.IndexOf(c_改行) >= 0 Then
                bchk_制御文字 = False
            ElseIf cdt.IndexOf(".") >= 0 Then
                bchk_制御文字 = False
            ElseIf cdt.IndexOf("・") >= 0 Then
                bchk_制御文字 = False
            Else
                bchk_制御文字 = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Collects problem boxes in i選箱 and problem attributes in i選項 as box, side (0 left, 1 right)
    ''' and index, and returns True only when both lists are empty. With a selection only the
    ''' selected boxes are checked; otherwise every box is checked, followed by chk_関係R.
    ''' </summary>
    Public Function bchk_物理(ByRef i選箱() As Integer, ByRef i選項(,) As Integer) As Boolean
        Dim i, j, k As Integer

        clear_選(i選箱)
        clear_項(i選項)
        ' Duplicate table names flag both boxes of each matching pair, so a name used three times
        ' adds entries more than once.
        If N_選箱A(0) > 0 Then
            For i = 1 To N_選箱A(0) - 1
                If bchk_物理非実装(N_選箱A(i)) Then
                    For j = i + 1 To N_選箱A(0)
                        If bchk_物理非実装(N_選箱A(j)) Then
                            If S_箱(N_選箱A(i)).c表箱名 = S_箱(N_選箱A(j)).c表箱名 Then
                                add_選(i選箱, N_選箱A(i))
                                add_選(i選箱, N_選箱A(j))
                            End If
                        End If
                    Next j
                End If
            Next i
            For i = 1 To N_選箱A(0)
                If bchk_物理非実装(N_選箱A(i)) Then
                    ' A table name fails when it is longer than 27 characters, empty, or
                    ' contains a comma, line break, period or "・".
                    If S_箱(N_選箱A(i)).c表箱名.Length > 27 Or S_箱(N_選箱A(i)).c表箱名 = "" Or bchk_制御文字(S_箱(N_選箱A(i)).c表箱名) = False Then
                        add_選(i選箱, N_選箱A(i))
                    End If
                    chk_物理項(i選項, S_箱(N_選箱A(i)).L_細属性, N_選箱A(i), 0, S_箱(N_選箱A(i)).nL)
                    chk_物理項(i選項, S_箱(N_選箱A(i)).R_細属性, N_選箱A(i), 1, S_箱(N_選箱A(i)).nR)

                    'バーティカル
                    If S_箱(N_選箱A(i)).nL > 0 And S_箱(N_選箱A(i)).nR > 0 Then
                        ' A left and a right attribute with the same physical name are both
                        ' flagged, because they would become the same column in one table.
                        For j = 0 To S_箱(N_選箱A(i)).nL - 1
                            For k = 0 To S_箱(N_選箱A(i)).nR - 1
                                If S_箱(N_選箱A(i)).L_細属性(j).c物理名称 = S_箱(N_選箱A(i)).R_細属性(k).c物理名称 Then
                                    add_項(i選項, N_選箱A(i), 0, j)
                                    add_項(i選項, N_選箱A(i), 1, k)
                                End If
                                'ドメインは親子で必須?
                            Next k
                        Next j
                    End If

                End If
            Next i

        Else
            ' Same checks as above, run over box numbers 1 to n_箱.
            For i = 1 To n_箱 - 1
                If bchk_物理非実装(i) Then
                    For j = i + 1 To n_箱
                        If S_箱(i).c表箱名 = S_箱(j).c表箱名 Then
                            add_選(i選箱, i)
                            add_選(i選箱, j)
                        End If
                    Next j
                End If
            Next i
            For i = 1 To n_箱
                If bchk_物理非実装(i) Then
                    If S_箱(i).c表箱名.Length > 27 Or S_箱(i).c表箱名 = "" Or bchk_制御文字(S_箱(i).c表箱名) = False Then
                        add_選(i選箱, i)
                    End If
                    chk_物理項(i選項, S_箱(i).L_細属性, i, 0, S_箱(i).nL)
                    chk_物理項(i選項, S_箱(i).R_細属性, i, 1, S_箱(i).nR)

                    'バーティカル
                    If S_箱(i).nL > 0 And S_箱(i).nR > 0 Then
                        For j = 0 To S_箱(i).nL - 1
                            For k = 0 To S_箱(i).nR - 1
                                If S_箱(i).L_細属性(j).c物理名称 = S_箱(i).R_細属性(k).c物理名称 Then
                                    add_項(i選項, i, 0, j)
                                    add_項(i選項, i, 1, k)
                                End If
                                'ドメインは親子で必須?
                            Next k
                        Next j
                    End If
                End If
            Next i

            '関係先または関係元の属性？
            chk_関係R(i選箱, i選項)

        End If

        ' The result is decided by the sum of i選箱(0) and i選項(0,0).
        If i選箱(0) + i選項(0, 0) > 0 Then
            bchk_物理 = False
        Else
            bchk_物理 = True
        End If

    End Function
    ''' <summary>
    ''' Checks one side of a box: each pair of attributes with the same physical name is flagged,
    ''' then every empty name or name with a forbidden character, then the data type through
    ''' chk_ドメイン.
    ''' </summary>
    Private Sub chk_物理項(ByRef i選項(,) As Integer, w細属性() As S細属性, nobox As Integer, iLR As Integer, nLR As Integer)
        Dim j, k As Integer

        ' Fewer than two attributes leave no pair to compare.
        If nLR > 1 Then
            For j = 0 To nLR - 2
                For k = j + 1 To nLR - 1
                    If w細属性(j).c物理名称 = w細属性(k).c物理名称 Then
                        add_項(i選項, nobox, iLR, j)
                        add_項(i選項, nobox, iLR, k)
                    End If
                Next k
            Next j
        End If
        For j = 0 To nLR - 1
            If w細属性(j).c物理名称 = "" Or bchk_制御文字(w細属性(j).c物理名称) = False Then
                add_項(i選項, nobox, iLR, j)
            End If
        Next j

        chk_ドメイン(i選項, w細属性, nobox, iLR, nLR)

    End Sub

    Private Sub chk_ドメイン(ByRef i選項(,) As Integer, w細属性() As S細属性, nobox As Integer, iLR As Integer, nLR As Integer)
        Dim j, k As Integer
        Dim b As Boolean

        If nLR > 0 Then
            For j = 0 To nLR - 1
                b = False
                ' cデータ形式 must equal one of the seven entries cDD_形式(0) to cDD_形式(6); an attribute
                ' matching none is flagged.
                For k = 0 To 6
                    If w細属性(j).cデータ形式 = cDD_形式(k) Then
                        b = True
                        Exit For
                    End If
                Next k
                If b = False Then   '物理ドメインが存在しない→方も同じエラー検出
                    add_項(i選項, nobox, iLR, j)
                End If
                'ドメインは親子で必須?

            Next j
        End If
    End Sub
    ''' <summary>
    ''' For each valid relation picks the parent boxes and the child box nt by the same type rules
    ''' as create_DDL_参照, then sizes flag arrays for the child's left and right attributes.
    ''' </summary>
    Public Sub chk_関係R(ByRef i選箱() As Integer, ByRef i選項(,) As Integer) '密結合関係のドメイン一致チェック組み込み
        Dim i, nt As Integer
        Dim i選F() As Integer
        Dim a参照f() As Boolean
        Dim a参照t() As Boolean

        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    clear_選(i選F)
                    Select Case .i関係タイプ
                        Case ic_対照表, ic_対応表
                            add_選(i選F, .i箱情報(0).Nobox)
                            add_選(i選F, .i箱情報(1).Nobox)
                            nt = .i箱情報(2).Nobox
                        Case ic_再帰
                            add_選(i選F, .i箱情報(0).Nobox)
                            ' As in create_DDL_参照, the ic_再帰 source is appended a second time by
                            ' hand.
                            i選F(0) += 1
                            ReDim Preserve i選F(i選F(0))
                            i選F(i選F(0)) = .i箱情報(0).Nobox
                            nt = .i箱情報(1).Nobox
                        Case ic_HDR, ic_VER, ic_VEE, ic_VE, E関係.e_従属, ic_MO, ic_後続
                            add_選(i選F, .i箱情報(0).Nobox)
                            nt = .i箱情報(1).Nobox
                        ' ic_先行 again swaps the roles: the parent is the target and the child the
                        ' source.
                        Case ic_先行
                            add_選(i選F, .i箱情報(1).Nobox)
                            nt = .i箱情報(0).Nobox
                        Case ic_DTL
                        Case ic_SPセット
                    End Select
                    ' nt keeps its value from an earlier relation when the type matches none of
                    ' the cases above.
                    clear_bool(a参照f, S_箱(nt).nL, True)
                    clear_bool(a参照t, S_箱(nt).nR, True)
                End If
            End With
        Next i

    End Sub
    ''' <summary>
    ''' Flags each unique-key attribute (iUix &gt; 0) of w細属性 that has no counterpart in w細属性t with
    ''' the same No属性 and a True b参照ck entry. An attribute with No属性 3 passes if the other list has
    ''' an unused No属性 3 entry, and is flagged if every such entry is already cleared.
    ''' </summary>
    Private Sub chk_atr_ref(ByRef b参照ck() As Boolean, w細属性() As S細属性, nLR As Integer, w細属性t() As S細属性, nLRt As Integer, ByRef i選項(,) As Integer, nobox As Integer, iLR As Integer)
        Dim i, j As Integer
        Dim b As Boolean

        For i = 0 To nLR - 1
            If w細属性(i).iUix > 0 Then
                b = True
                ' A match stops the search; only an attribute left with b True after the full scan
                ' is flagged.
                For j = 0 To nLRt - 1
                    If w細属性(i).No属性 = w細属性t(j).No属性 Then
                        If b参照ck(j) Then
                            b = False
                            Exit For    '親側に一致するものがある
                        End If
                    End If
                Next j
                If b Then
                    add_項(i選項, nobox, iLR, i)
                End If
            End If

        Next i


    End Sub
    ''' <summary>
    ''' Writes each attribute through set_DDLatr_krl and records unique-key names in cUix by their
    ''' iUix number, counting them in nix.
    ''' </summary>
    Private Sub set_DDLatr(ByRef cbuf As Sbuf, w細属性() As S細属性, nLR As Integer, ByRef nat As Integer, ByRef nix As Integer, cUix() As String)
        Dim i As Integer

        For i = 0 To nLR - 1
            ' nat is passed on by reference to every attribute in turn.
            set_DDLatr_krl(cbuf, w細属性(i), nat)
            If w細属性(i).iUix > 0 Then
                ' Arrays are reference types, so although cUix is passed ByVal these writes fill
                ' the caller's sUix. A repeated iUix overwrites the earlier name while nix still
                ' counts both.
                cUix(w細属性(i).iUix) = w細属性(i).c物理名称
                nix += 1
            End If

        Next i

    End Sub
End Class
