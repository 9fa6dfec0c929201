' Builds DDL text (column comments, column definitions and a fixed set of base columns) into Sbuf
' buffers through add_buf_csv, writes a prototype HTML entry page for a box, and handles the
' diagram form's context-menu clicks. Display toggles flip one bit of ICATer_SYSTEM with Xor, some
' also rewrite their menu text, and then they close the popup and repaint Picture箱. Most edits end
' with i処理_PUSH(True). Memo and box handlers read the selection arrays N_選メA and N_選箱A, whose
' element 0 holds the count and whose entries start at index 1.
Imports MODEBI2.Class共通

Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

    '選択中の線、関係

    '色表示順（MODEBIとの対応）

    Private Sub set_DDLコメント(ByRef csvbuf As Sbuf, ByVal nobox As Integer, ByVal w細属性() As S細属性, ByVal nLR As Integer)
        Const sp物名 = 30
        Dim i As Integer

        ' Names are padded to 30 so the IS clauses line up. A quote in the attribute name is doubled,
        ' so the literal holds it.
        For i = 0 To nLR - 1
            ' Writes one line per attribute for indices 0 to nLR-1 of w細属性, in the form comment on
            ' column <table>.<column><padding> IS '<name>'; so an nLR of 0 writes nothing.
            add_buf_csv(csvbuf, _
                        "comment on column " & S_箱(nobox).c表箱名 & "." _
                        & w細属性(i).c物理名称 & cget_空白(w細属性(i).c物理名称, sp物名) & " IS '" & Replace(S_属性(w細属性(i).No属性).c属性名, "'", "''") & "';" & vbCrLf)
        Next
    End Sub

    ''' <summary>
    ''' Appends one column definition: the name, padding to 40 by cget_空白, the data type, an
    ''' optional size in parentheses, the nullability text and a separator. nat counts the columns
    ''' still to come, so the caller must set it to the total before the first call.
    ''' </summary>
    Private Sub set_DDLatr_krl(ByRef cbuf As Sbuf, ByVal w細属性 As S細属性, ByRef nat As Integer)

        Const sp物名 = 40
        Dim csz As String
        'カラム名
        add_buf_csv(cbuf, w細属性.c物理名称)
        add_buf_csv(cbuf, cget_空白(w細属性.c物理名称, sp物名))
        'データ型
        add_buf_csv(cbuf, w細属性.cデータ形式)
        '()
        csz = ""
        ' Size rules: NVARCHAR and VARCHAR2 take iサイズ, or 1024 when it is 0 or less. NUMBER takes
        ' iサイズ plus i少数桁 as the precision and i少数桁 as the scale, or 10 when iサイズ is 0 or less. Any
        ' other type keeps csz empty.
        Select Case w細属性.cデータ形式
            Case "NVARCHAR", "VARCHAR2"
                If S_属性(w細属性.No属性).iサイズ > 0 Then
                    csz = S_属性(w細属性.No属性).iサイズ
                Else
                    csz = "1024"
                End If

            Case "NUMBER"
                If S_属性(w細属性.No属性).iサイズ > 0 Then
                    If S_属性(w細属性.No属性).i少数桁 > 0 Then
                        ' + binds tighter than &, so iサイズ 8 and i少数桁 2 give "10,2", written later
                        ' as (10,2).
                        csz = S_属性(w細属性.No属性).iサイズ + S_属性(w細属性.No属性).i少数桁 _
                            & "," & S_属性(w細属性.No属性).i少数桁
                    Else
                        csz = S_属性(w細属性.No属性).iサイズ
                    End If
                Else
                    csz = "10"
                End If
        End Select

        ' Parentheses are added only when a size was chosen, so a type outside the cases above
        ' gets none.
        If csz <> "" Then
            add_buf_csv(cbuf, "(" & csz & ")")
        End If
        ' With nat at 3 on entry to the first call, the first two columns end with c_改行, a tab and
        ' ", ", and the third ends with c_改行 alone, which closes the column list.
        nat = nat - 1
        If nat = 0 Then
            csz = c_改行
        Else
            csz = c_改行 & vbTab & ", "
        End If
        Dim cnul As String
        If w細属性.bNotNull = False Then
            cnul = " NOT NULL"
        Else
            cnul = " NULL"
        End If
        ' The nullability text goes before the separator, so each comma starts the next column's
        ' line.
        add_buf_csv(cbuf, cnul & csz)

    End Sub
    ''' <summary>
    ''' Appends one line for each of the first n_基本属性 names in row 1 of c_基本属性. Each line starts
    ''' with a tab and ", " so it continues a column list already written. Known names get fixed
    ''' types and defaults; any other name gets its type from its last two characters.
    ''' </summary>
    Private Sub set_DDL基本項目(ByRef cbuf As Sbuf)
        Const sp物名 = 40
        Dim i As Integer
        If (n_基本属性 > 0) Then
            For i = 0 To n_基本属性 - 1

                add_buf_csv(cbuf, vbTab & ", " & c_基本属性(1, i))
                add_buf_csv(cbuf, cget_空白(c_基本属性(1, i), sp物名))

                ' Name matching is case sensitive, so "PMS_I_YMD" does not match here and falls to
                ' the suffix rule below.
                Select Case c_基本属性(1, i)
                    Case "pms_i_ymd"
                        add_buf_csv(cbuf, cDD_形式(3) & " DEFAULT CURRENT_TIMESTAMP NOT NULL" & vbCrLf)
                    Case "pms_i_usr"
                        add_buf_csv(cbuf, cDD_形式(0) & "(32) DEFAULT USER NOT NULL" & vbCrLf)
                    Case "pms_i_class"
                        add_buf_csv(cbuf, cDD_形式(0) & "(128)" & vbCrLf)
                    Case "pms_u_ymd"
                        add_buf_csv(cbuf, cDD_形式(3) & c_改行)
                    Case "pms_u_usr"
                        add_buf_csv(cbuf, cDD_形式(0) & "(32)" & vbCrLf)
                    Case "pms_u_class"
                        add_buf_csv(cbuf, cDD_形式(0) & "(128)" & vbCrLf)
                    Case Else

                        ' "upd_ts" ends in "ts" and becomes cDD_形式(3) NOT NULL. "UpdTs" ends in
                        ' "Ts", which matches neither case, so it becomes cDD_形式(0)(20) NOT NULL.
                        Select Case Strings.Right(c_基本属性(1, i), 2)
                            Case "TS", "ts"
                                add_buf_csv(cbuf, cDD_形式(3) & " NOT NULL" & vbCrLf)
                            Case Else
                                add_buf_csv(cbuf, cDD_形式(0) & "(20)" & " NOT NULL" & vbCrLf)
                        End Select
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns a one-character string holding a double quote; the leading "" makes the result a
    ''' String.
    ''' </summary>
    Private Function cget_QTM() As String
        cget_QTM = "" & ControlChars.Quote
    End Function
    ''' <summary>
    ''' Returns its argument unchanged.
    ''' </summary>
    Private Function cget_MRK(ByVal cMRK As String) As String
        cget_MRK = cMRK
    End Function
    ''' <summary>
    ''' Writes a title, a heading, two buttons and line breaks for the box. Field rows are added
    ''' only for ic_リソース boxes, so for every other type bHTML stays False and no file is written or
    ''' offered.
    ''' </summary>
    Private Sub Create_画面HTML(ByVal nobox As Integer)
        Dim HTMLbuf As Sbuf

        Dim nhj(2) As Integer
        Dim nai(2) As Integer
        Dim fname As String
        Dim bHTML As Boolean = False
        init_buf(HTMLbuf)

        HTML_open(HTMLbuf, S_箱(nobox).cBox名)

        add_buf_csv(HTMLbuf, S_箱(nobox).cBox名 & "登録画面" & vbCrLf)
        HTML_改行(HTMLbuf, 2)

        ' nhj and nai are passed through, but HTML_ボタン does not read them.
        HTML_ボタン(HTMLbuf, "登録", nhj, nai)
        HTML_ボタン(HTMLbuf, "キャンセル", nhj, nai)
        HTML_改行(HTMLbuf, 2)

        Select Case S_箱(nobox).iタイプ
            Case ic_リソース

                Create_画面HTML_リソース(HTMLbuf, nobox)
                bHTML = True

            Case ic_イベント
            Case ic_対照表
            Case ic_対応表
            Case ic_再帰
            Case ic_HDR
            Case ic_DTL
            Case ic_R_HDR
            Case ic_R_DTL
            Case ic_VER, ic_VEE, ic_VE
            Case ic_MO
            Case ic_名称
            Case ic_SPセット
            Case ic_SBセット

            Case Else
        End Select

        Dim jwk As Integer

        If bHTML Then
            HTML_close(HTMLbuf)
            ' An empty name is taken as a cancel, and then nothing is written.
            fname = get_ファイル名("開くファイルを選択してください", "html", True, "")
            If fname <> "" Then

                ' jwk receives the write status. Only 0 leads to the offer to open the file.
                Write_ファイル(fname, HTMLbuf.buf, HTMLbuf.nbyt, jwk)
                If (jwk = 0) Then
                    If MsgBox("画面プロトを出力しました。" & vbCrLf & fname & vbCrLf & vbCrLf _
                          & "関連付けされたアプリケーションでファイルを開きますか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                        Dim p1 As System.Diagnostics.Process
                        ' When given a file path, Process.Start opens it with the application
                        ' associated with its extension.
                        p1 = System.Diagnostics.Process.Start(fname)

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a label and a one-row textarea for each of the box's attributes 0 to nR-1. A physical
    ''' name ending in c_終日 gets width 12 and the text 9999/12/31. One ending in c_開日 gets width 12,
    ''' today's date in the current culture's format and a calendar script tag. Any other name gets
    ''' an empty textarea of width 30.
    ''' </summary>
    Private Sub Create_画面HTML_リソース(ByRef HTMLbuf As Sbuf, ByVal nobox As Integer)
        Dim i As Integer

        For i = 0 To S_箱(nobox).nR - 1

            add_buf_csv(HTMLbuf, S_属性(S_箱(nobox).R_細属性(i).No属性).c属性名 & c_改行)

            ' c_終日 is tested first, so it wins if a name ends with both suffixes.
            If S_箱(nobox).R_細属性(i).c物理名称.EndsWith(c_終日) Then
                add_buf_csv(HTMLbuf, "<textarea rows=" & _
                            ControlChars.Quote & "1" & ControlChars.Quote & _
                            " cols=" & ControlChars.Quote & "12" & ControlChars.Quote & ">" & vbCrLf)
                add_buf_csv(HTMLbuf, "9999/12/31 " & vbCrLf)
            ElseIf S_箱(nobox).R_細属性(i).c物理名称.EndsWith(c_開日) Then
                add_buf_csv(HTMLbuf, "<textarea rows=" & _
                            ControlChars.Quote & "1" & ControlChars.Quote & _
                            " cols=" & ControlChars.Quote & "12" & ControlChars.Quote & ">" & vbCrLf)
                add_buf_csv(HTMLbuf, Today & " " & vbCrLf)
            Else
                add_buf_csv(HTMLbuf, "<textarea rows=" & _
                           ControlChars.Quote & "1" & ControlChars.Quote & _
                           " cols=" & ControlChars.Quote & "30" & ControlChars.Quote & ">" & vbCrLf)
            End If

            add_buf_csv(HTMLbuf, "</textarea>" & vbCrLf)

            ' The script tag goes after </textarea>, and only for the c_開日 fields.
            If S_箱(nobox).R_細属性(i).c物理名称.EndsWith(c_開日) Then
                add_buf_csv(HTMLbuf, "<script type=" & ControlChars.Quote & "text/javascript" & ControlChars.Quote & _
                            " src=" & ControlChars.Quote & "js/sample_calendar.js" & ControlChars.Quote & _
                            " >" & "</script> " & vbCrLf)
            End If

            HTML_改行(HTMLbuf, 1)

        Next

    End Sub

    ''' <summary>
    ''' Writes the head with cname as the title and opens the body. c_DqM surrounds the background
    ''' image path.
    ''' </summary>
    Private Sub HTML_open(ByRef HTMLbuf As Sbuf, ByVal cname As String)
        add_buf_csv(HTMLbuf, "<html>" & vbCrLf)
        add_buf_csv(HTMLbuf, "<head>" & vbCrLf)
        add_buf_csv(HTMLbuf, "<title>" & cname & "</title>" & vbCrLf)
        add_buf_csv(HTMLbuf, "</head>" & vbCrLf)
        add_buf_csv(HTMLbuf, "<body background=" & c_DqM & "img/back.gif" & c_DqM & ">" & vbCrLf)
    End Sub
    Private Sub HTML_close(ByRef HTMLbuf As Sbuf)
        add_buf_csv(HTMLbuf, "</body>" & vbCrLf)
    End Sub
    ''' <summary>
    ''' Writes n &lt;br&gt; tags, then a line break unless b改行 is False. An n of 0 or less writes
    ''' only the line break.
    ''' </summary>
    Private Sub HTML_改行(ByRef HTMLbuf As Sbuf, _
                        ByVal n As Integer, Optional ByVal b改行 As Boolean = True)
        Dim i As Integer
        For i = 1 To n
            add_buf_csv(HTMLbuf, "<br>")
        Next
        If b改行 Then
            add_buf_csv(HTMLbuf, vbCrLf)
        End If
    End Sub
    ''' <summary>
    ''' Writes one button input labelled cname. ip and i幅高 are not used.
    ''' </summary>
    Private Sub HTML_ボタン(ByRef HTMLbuf As Sbuf, _
                        ByVal cname As String, _
                        ByVal ip As Integer(), _
                        ByVal i幅高 As Integer())

        add_buf_csv(HTMLbuf, "<input type=" & ControlChars.Quote & "button" & ControlChars.Quote _
                        & " value=" & ControlChars.Quote & cname & ControlChars.Quote & _
                            ">" & vbCrLf)

    End Sub

    ''' <summary>
    ''' Returns spaces that pad cd to n columns as measured by LenB. It starts with one space and
    ''' adds n - LenB(cd) - 1 more, so n 40 and LenB 10 give 30 spaces. When cd already fills n or
    ''' more, one space is still returned, which keeps the name and the next word apart.
    ''' </summary>
    Private Function cget_空白(ByVal cd As String, ByVal n As Integer) As String
        Const cspc = " "
        Dim i As Integer
        cget_空白 = cspc
        For i = 1 To n - LenB(cd) - 1
            cget_空白 = cspc & cget_空白

        Next
        Exit Function
    End Function

    ''' <summary>
    ''' Asks for an .itd file and passes it to File_Read_clip. On cancel nothing is read, and the
    ''' popup is closed either way.
    ''' </summary>
    Private Sub Psm_F統合Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cfn As String

        cfn = get_ファイル名("開くファイルを選択してください", "itd", False, "")
        If cfn <> "" Then

            File_Read_clip(cfn)
        End If

        PopUp_右false()

    End Sub
    Private Sub Psm_箱作成Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        i_Comモード = j_箱作成
        PopUp_右false()
        ' The drag points are filled in before Create_Box, giving a 200 by 100 rectangle that
        ' starts at the cursor in Picture箱 client coordinates.
        m_drg始点 = Picture箱.PointToClient(Cursor.Position)
        m_drg終点 = Point.Add(m_drg始点, New Size(200, 100))

        Create_Box()
        i処理_PUSH(True)

    End Sub

    ''' <summary>
    ''' Only switches the mode to j_関係付 and clears the box selection via clear_箱; no relation is
    ''' made here.
    ''' </summary>
    Private Sub Psm_関係接続Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        i_Comモード = j_関係付
        clear_箱()
        PopUp_右false()

    End Sub

    Private Sub Psm_検索Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The dialog is modeless. Because this form is its owner, it stays above the form and is
        ' minimized with it.
        Dim HS As Form検索 = New Form検索()

        '検索Dialgの親
        HS.Owner = Me
        '検索Dialgの表示
        HS.Show()

    End Sub

    Private Sub Psm_メモClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The mode changes to i_AA作成 only on OK; a cancel leaves i_Comモード as it was.
        If Formメモ.ShowDialog(Me, "") = DialogResult.OK Then
            i_Comモード = i_AA作成
        Else
        End If

        PopUp_右false()

    End Sub


    Private Sub Psm_強調表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_強調表示
        ' The bit is tested after the Xor, so the menu text shows the new state.
        If (ICATer_SYSTEM And ICATer_強調表示) Then
            Me.ToolStripMenuItem実装強調表示.Text = "実装強調表示 ON          Shift+X"
        Else
            Me.ToolStripMenuItem実装強調表示.Text = "実装強調表示 OFF         Shift+X"
        End If

        PopUp_右false()
        Picture箱.Refresh()
        i処理_PUSH(True)

    End Sub
    Private Sub Psm_物名表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Unlike the highlight and memo toggles, this one and the physical-name toggle rewrite no
        ' menu text and push no history entry.
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示

        PopUp_右false()
        Picture箱.Refresh()

    End Sub

    Private Sub Psm_物理表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物理表示

        PopUp_右false()
        Picture箱.Refresh()

    End Sub

    Private Sub Psm_メモ表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_メモ表示
        If (ICATer_SYSTEM And ICATer_メモ表示) Then
            Me.ToolStripMenuItemメモ表示非表示.Text = "メモ表示 ON                          Shift+M"
        Else
            Me.ToolStripMenuItemメモ表示非表示.Text = "メモ表示 OFF                         Shift+M"
        End If

        PopUp_右false()
        Picture箱.Refresh()
        i処理_PUSH(True)
    End Sub

    Private Sub Psm_NULL色表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_NULL色表示

        If (ICATer_SYSTEM And ICATer_NULL色表示) Then
            Me.ToolStripMenuItemNULL可項目強調表示.Text = "NULL項目強調表示 ON      Shift+N"
        Else
            Me.ToolStripMenuItemNULL可項目強調表示.Text = "NULL項目強調表示 OFF     Shift+N"
        End If

        PopUp_右false()
        Picture箱.Refresh()
        i処理_PUSH(True)

    End Sub

    Private Sub Psm_箱色表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_箱色表示
        ' A set bit selects the i_色_白黒 palette, a clear one i_色_標準. Clone gives i_色 its own array,
        ' so later changes to i_色 leave the template untouched.
        If (ICATer_SYSTEM And ICATer_箱色表示) Then
            i_色 = i_色_白黒.Clone()
            Me.ToolStripMenuItem箱色.Text = "箱色表示切替  TM標準配色     Shift+D"
        Else
            i_色 = i_色_標準.Clone()
            Me.ToolStripMenuItem箱色.Text = "箱色表示切替  MODEBIver1互換     Shift+D"
        End If
        PopUp_右false()
        Picture箱.Refresh()
        i処理_PUSH(True)

    End Sub

    Private Sub Psm_物理チェック_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The message appears only when bchk_物理ALL returns True; the repaint happens in every
        ' case.
        If (bchk_物理ALL()) Then
            MsgBox(" おめでとうございます！　エラーありません")
        End If
        PopUp_右false()
        Picture箱.Refresh()

    End Sub
#Region "箱名称検索"


    Private Sub Psm_箱名先Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        検索表示(sender.name, 0, 0)
        PopUp_右false()

    End Sub

    Private Sub Psm_箱名後Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        検索表示(sender.name, 0, 0)
        PopUp_右false()

    End Sub

    Private Sub Psm_箱名生Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        検索表示(sender.name, 0, 0)
        PopUp_右false()

    End Sub

#End Region

    Private Sub Psm_画板拡大_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim j_ret As Integer
        PopUp_右false()
        ' get_印刷範囲 runs before the dialog opens.
        get_印刷範囲()
        j_ret = Form画板サイズ変更.ShowDialog(Me, S_印刷.iPsz, map_行, map_列)

        If j_ret = DialogResult.OK Then

            ' On OK the drawing grows by whole pages: with i_列追加 at 2 and iget_iサイズ(0) at 1000,
            ' MAX_図X grows by 2000. set_印刷用紙 then runs before the repaint.
            MAX_図X += i_列追加 * iget_iサイズ(0)
            MAX_図Y += i_行追加 * iget_iサイズ(1)
            set_印刷用紙()
            Picture箱.Refresh()
        End If

    End Sub


    Private Sub Psm_箱No表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_箱No表示
        PopUp_右false()
        Picture箱.Refresh()
    End Sub

    Private Sub Psm_線No表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_線No表示
        PopUp_右false()
        Picture箱.Refresh()
    End Sub

    Private Sub Psm_Node表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_Node表示
        PopUp_右false()
        Picture箱.Refresh()
    End Sub

    Private Sub Psm_m座標表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_座標表示
        PopUp_右false()
        Picture箱.Refresh()
    End Sub

    Private Sub Psm_clar表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This clears every display bit at once, both the low toggles and the number, node and
        ' coordinate bits, and sets the box colours and the menu texts to match.
        ICATer_SYSTEM = 0
        i_色 = i_色_標準.Clone()
        Me.ToolStripMenuItem箱色.Text = "箱色表示切替  MODEBIver1互換     Shift+D"
        set_表示状態()
        PopUp_右false()
        Picture箱.Refresh()
    End Sub

    Private Sub Psm_kR継承_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Flips a bit of ICATer_env, not ICATer_SYSTEM, with no repaint, menu text or history
        ' entry.
        ICATer_env = ICATer_env Xor ICATer_条無継承
    End Sub

    Private Sub Psm_DBG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        ' Runs over indices 0 to n_メモ inclusive. In each valid memo, a position below 1 becomes
        ' 100 and a size below 1 becomes 100 wide or 40 high.
        For i = 0 To n_メモ
            With S_メモ(i)
                If .b有効 Then
                    If .lP(0) < 1 Then .lP(0) = 100
                    If .lP(1) < 1 Then .lP(1) = 100
                    If .i幅高(0) < 1 Then .i幅高(0) = 100
                    If .i幅高(1) < 1 Then .i幅高(1) = 40
                End If
            End With
        Next

    End Sub
    ''' <summary>
    ''' Edits only the first selected memo, N_選メA(1). Formメモ is preloaded with its font and colour.
    ''' On OK the text, font and colour are copied back, and i幅高 is recomputed by get_文字size from
    ''' the new text and font. A cancel changes nothing.
    ''' </summary>
    Private Sub Upd_メモ()
        Formメモ.i_Font = S_メモ(N_選メA(1)).iFont
        Formメモ.i_色 = S_メモ(N_選メA(1)).i色
        If Formメモ.ShowDialog(Me, S_メモ(N_選メA(1)).cメモ) = DialogResult.OK Then
            S_メモ(N_選メA(1)).cメモ = Formメモ.c_メモ
            S_メモ(N_選メA(1)).iFont = Formメモ.i_Font
            S_メモ(N_選メA(1)).i色 = Formメモ.i_色

            get_文字size(Formメモ.c_メモ, Formメモ.i_Font, S_メモ(N_選メA(1)).i幅高)
            i処理_PUSH(True)
        Else

        End If

    End Sub
    Private Sub Pm_線プロパティClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        edt_線プロパティ()

        PopUp_右false()

    End Sub
    Private Sub Pm_線色Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim colorDialog1 As New ColorDialog()
        colorDialog1.AllowFullOpen = True
        colorDialog1.SolidColorOnly = False
        colorDialog1.AnyColor = False
        colorDialog1.CustomColors = New Integer() {&HFFF, 0, 153, 204, &H3300, &H3333, _
                                        &H3366, &H3399, &H33CC, &H6600, &H6633, &H6666, _
                                        &H6699, &H66CC, &H9900, &H9933}

        If (colorDialog1.ShowDialog() = DialogResult.OK) Then
            ' The colour goes to relation L_選関係 through iget_色, and Ls色 is set to the same value.
            S_関係(L_選関係).L色 = iget_色(colorDialog1.Color)
            S_関係(L_選関係).Ls色 = S_関係(L_選関係).L色
            i処理_PUSH(True)
        End If
        colorDialog1.Dispose()

    End Sub

    Private Sub Pm_メモ編集Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Upd_メモ()

    End Sub
    Private Sub Pm_メモ色Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim colorDialog1 As New ColorDialog()
        colorDialog1.AllowFullOpen = True
        colorDialog1.SolidColorOnly = False
        colorDialog1.AnyColor = False
        colorDialog1.CustomColors = New Integer() {&HFFF, 0, 153, 204, &H3300, &H3333, _
                                        &H3366, &H3399, &H33CC, &H6600, &H6633, &H6666, _
                                        &H6699, &H66CC, &H9900, &H9933}

        Dim i As Integer
        If (colorDialog1.ShowDialog() = DialogResult.OK) Then

            ' Unlike the line colour, the Color value is stored as is, and it goes to every
            ' selected memo from 1 to N_選メA(0).
            For i = 1 To N_選メA(0)
                S_メモ(N_選メA(i)).i色 = colorDialog1.Color

            Next
            i処理_PUSH(True)
        End If
        colorDialog1.Dispose()

    End Sub
    Private Sub Pm_メモフォントClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim fontDialog1 As New FontDialog()
        Dim i As Integer
        ' The dialog starts from the first selected memo's font. Any result other than Cancel
        ' applies the chosen font to all selected memos.
        fontDialog1.Font = S_メモ(N_選メA(1)).iFont
        fontDialog1.FontMustExist = True
        fontDialog1.AllowVerticalFonts = False
        fontDialog1.ShowColor = False
        fontDialog1.ShowEffects = True
        fontDialog1.FixedPitchOnly = False
        fontDialog1.AllowVectorFonts = False
        If (fontDialog1.ShowDialog() <> DialogResult.Cancel) Then
            For i = 1 To N_選メA(0)
                S_メモ(N_選メA(i)).iFont = fontDialog1.Font
            Next
            i処理_PUSH(True)
        End If
        fontDialog1.Dispose()

    End Sub

    Private Sub Psm_メモ整列上Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        メモ縦横整列(1)
    End Sub
    Private Sub Psm_メモ整列左Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        メモ縦横整列(0)
    End Sub
    ''' <summary>
    ''' Copies jmn into imn and returns True only when they differed. imn 3 and jmn 5 give imn 5 and
    ''' True; equal values leave imn as it is and return False.
    ''' </summary>
    Private Function bchk_関係変更(ByRef imn As Integer, jmn As Integer) As Boolean
        If imn <> jmn Then
            imn = jmn
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub Pm_繋ぎ変え_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim i, j, icd As Integer
        Dim Ref選箱() As Integer

        ' Runs only when exactly three boxes are selected and the first is of type ic_対照表.
        ' N_選箱A(2) is the box now at a relation end, and N_選箱A(3) is the box that replaces it.
        ' Ref選箱 is seeded with the first box.
        If S_箱(N_選箱A(1)).iタイプ = ic_対照表 And N_選箱A(0) = 3 Then
            set_選(Ref選箱, N_選箱A(1))

            'Selct箱が項目箱であることを判定する

            'Delete箱をSelect箱に変更する

            For i = 0 To n_関係
                With S_関係(i)
                    '関係元はDelete箱
                    If bget_接続元箱(i, icd) Then
                        ' The matched end icd, 0 or 1 as given by bget_接続元箱, is moved to the new
                        ' box. Each of the 15 node slots that is in use and points at the old box
                        ' is moved too.
                        .i箱情報(icd).Nobox = N_選箱A(3)

                        For j = 0 To 14
                            If .Node(j).i点区分 <> in_未使 Then
                                If .Node(j).Nobox = N_選箱A(2) Then
                                    .Node(j).Nobox = N_選箱A(3)
                                End If
                            End If

                        Next
                        '線長さの整合

                        If .i箱情報(icd).i辺 = 0 Or .i箱情報(icd).i辺 = 2 Then
                            ' On side 0 or 2 the length becomes half the new box's height,
                            ' otherwise half its width. A box 200 wide and 100 high on side 1
                            ' gives 100.
                            .i箱情報(icd).i長 = S_箱(N_選箱A(3)).i幅高(1) / 2
                        Else
                            .i箱情報(icd).i長 = S_箱(N_選箱A(3)).i幅高(0) / 2


                        End If
                        ' The route is recomputed after the end moves, and then the boxes
                        ' reachable from the first box are gathered into Ref選箱.
                        reset_結線(i)

                        'a選箱と同じ、関係行がある場合、繰り返し
                        'スーパークラスの表示、

                        get_関連対照表(Ref選箱, N_選箱A(1))
                    End If
                End With
            Next

            ' The ReUesd data is cleared and rebuilt, and a history entry pushed, only when
            ' Ref選箱(0) is above 0.
            If Ref選箱(0) > 0 Then
                clear_ReUesd(Ref選箱)
                reset_ReUesd(Ref選箱)

                i処理_PUSH(True)
            End If

        End If

        PopUp_右false()

    End Sub
    ''' <summary>
    ''' This follows every valid type-2 relation in which nobox is at end 0 or 1. It adds the
    ''' box at end 2, then repeats from that box. A box already in N選箱 is not repeated from, so
    ''' a cycle of relations ends.
    ''' </summary>
    Private Sub get_関連対照表(ByRef N選箱() As Integer, ByRef nobox As Integer)
        Dim i As Integer
        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    If .i関係タイプ = ic_対照表 And Not bexist_選(N選箱, .i箱情報(2).Nobox) Then
                        If .i箱情報(0).Nobox = nobox Then
                            add_選(N選箱, .i箱情報(2).Nobox)
                            get_関連対照表(N選箱, .i箱情報(2).Nobox)
                        ElseIf .i箱情報(1).Nobox = nobox Then
                            add_選(N選箱, .i箱情報(2).Nobox)
                            get_関連対照表(N選箱, .i箱情報(2).Nobox)

                        End If
                    End If
                End If
            End With

            '自分が継承元なら ある場合は再帰する

        Next
    End Sub
    ''' <summary>
    ''' Returns True when relation i関係 is valid, its end 2 is N_選箱A(1), and its end 0 or 1 is
    ''' N_選箱A(2), with ic先後 set to that end. End 0 is checked first, so it is reported when both
    ''' ends match. On False ic先後 is left unchanged.
    ''' </summary>
    Private Function bget_接続元箱(ByVal i関係 As Integer, ByRef ic先後 As Integer) As Boolean
        Dim ret_boo As Boolean

        ret_boo = False

        With S_関係(i関係)
            If .b有効 Then
                If .i箱情報(2).Nobox = N_選箱A(1) Then
                    If .i箱情報(0).Nobox = N_選箱A(2) Then
                        ic先後 = 0
                        ret_boo = True
                    ElseIf .i箱情報(1).Nobox = N_選箱A(2) Then
                        ic先後 = 1
                        ret_boo = True
                    End If
                End If
            End If
        End With

        bget_接続元箱 = ret_boo
    End Function
    Private Sub Pm_直線Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim b As Boolean
        ' reset_直線 reports through b whether it made a change, and a history entry is pushed only
        ' then.
        reset_直線(L_選関係, L_選箱, L_選線, b)
        PopUp_右false()
        If b Then i処理_PUSH(True)
    End Sub

    Private Sub Pm_結線再Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Unlike the straight-line action, this one and the one below always push a history entry.
        reset_結線再計算(L_選関係, L_選箱)
        PopUp_右false()
        i処理_PUSH(True)

    End Sub
    '関係の選択中　かつ　箱選択中
    '選択した関係の特定辺の結線を再計算する
    '線選択中
    '　選択中の線の特定辺の結線を再計算する

    Private Sub Pm_極結線再Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        reset_極め結線(L_選関係, L_選箱)
        PopUp_右false()
        i処理_PUSH(True)

    End Sub

    ''' <summary>
    ''' Both popup helpers only detach the form's ContextMenuStrip; nearly every handler here calls
    ''' PopUp_右false on exit.
    ''' </summary>
    Private Sub PopUp_箱右false()
        Me.ContextMenuStrip = Nothing
    End Sub
    Private Sub PopUp_右false()

        Me.ContextMenuStrip = Nothing
    End Sub

End Class
