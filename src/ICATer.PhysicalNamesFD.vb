' Imports physical-design settings from a parsed CSV grid into the in-memory box and attribute
' tables, and writes the chosen boxes out as an FD text file. Three loaders (per-box detail
' attributes, shared attributes and box names) find their columns by matching header row ir_org+1
' against known header constants in columns 0 to 20. They then walk the data rows from ir_org+2
' and push each row through a reset_ helper that reports 0 or 1 through a ByRef argument; failures
' add to the shared nエラー件数 counter, and a loader stops once that counter exceeds 5. Popup handlers
' change the implementation flag and physical name of the boxes listed in N_選箱A, whose element 0
' holds the count, and FD output builds one buffer in three type-group passes, writing each box as
' create_FD_1箱基盤 followed by create_FD_1箱端末. The FD writers and lookup functions each gate on
' bchk_物理非実装 before touching a box.
Partial Public Class ICATer
    Inherits Form

#Region "データ"
    '===  Dataを格納
#End Region

#Region "物理名設定"

#End Region

#Region "関係データ"
    '===  Dataを格納

    Private Const j_clik名 As Integer = 25
#End Region

#Region "物理設定"
    ''' <summary>
    ''' Loads per-box detail attribute settings: physical name, data format, unique index and the
    ''' null mark. csv_data is indexed (column, row), so the header scan reads row ir_org+1 and the
    ''' data rows start at ir_org+2.
    ''' </summary>
    Private Sub set_物理_個別(ir_org As Integer, nRec As Integer, csv_data(,) As String)
        Dim ir_sta As Integer = 0
        Dim ir_Bxid As Integer
        Dim ir_Atid As Integer
        Dim ir_Dmid As Integer
        Dim ir_Uiid As Integer
        Dim ir_Nuid As Integer
        Dim ir_物id As Integer

        ' Each recognised header adds a different power of two to ir_sta, so a header row holding
        ' all six, each once, totals 1+2+4+8+16+32 = 63. csv_data needs at least 21 columns or
        ' this scan goes out of range.
        For ibase As Integer = 0 To 20
            Select Case csv_data(ibase, ir_org + 1)
                Case c_Atr_物
                    ir_物id = ibase
                    ir_sta = ir_sta + 1
                Case c_ドメイン名
                    ir_Dmid = ibase
                    ir_sta = ir_sta + 2
                Case c_Box_No
                    ir_Bxid = ibase
                    ir_sta = ir_sta + 4
                Case c_Atr_No
                    ir_Atid = ibase
                    ir_sta = ir_sta + 8
                Case c_Unidx
                    ir_Uiid = ibase
                    ir_sta = ir_sta + 16
                Case c_Nnull
                    ir_Nuid = ibase
                    ir_sta = ir_sta + 32
            End Select
        Next
        ' Example: a file without the Nnull column gives 31. The routine shows a message, counts
        ' one error and loads nothing.
        If ir_sta <> 63 Then
            MsgBox("File 形式を確認できません 個別Hdr" & vbCrLf + "　Modebiバージョンを確認して下さい")
            nエラー件数 += 1
            Exit Sub
        End If

        ' The rows of one box must be contiguous. delbxid is the previous row's box, ir_top is the
        ' first row of that box's run, and cntrec is the row's position inside the run.
        Dim delbxid As Integer '前の行の箱No
        Dim cntrec As Integer
        Dim ir_top As Integer '箱の先頭行

        delbxid = -1 '前行のboxId
        ir_top = ir_org + 2
        For irec As Integer = ir_org + 2 To nRec - 1 ' データ
            ' The box number cell is converted implicitly from String to Integer, so a non-numeric
            ' cell raises an exception here.
            Dim new_bxid As Integer = csv_data(ir_Bxid, irec)
            Dim irc As Boolean = True
            ' A continuation row of the same box. Its physical name is checked before it is
            ' applied.
            If delbxid = new_bxid Then
                '複数行に含まれる
                ''--- 物理名で確認してから
                If bck基本項目(csv_data(ir_物id, irec)) = True Then
                    ' A row that bck基本項目 accepts is not applied. cntrec still advances below, so
                    ' the later rows keep their positions.
                    irc = False
                Else
                    If csv_data(ir_物id, irec) <> "" Then
                        ' Looks for the same physical name in the earlier rows of this box's run.
                        ' Blank names are not checked. A duplicate is reported and skipped, but it
                        ' still takes up a position.
                        For ij As Integer = ir_top To irec - 1
                            If csv_data(ir_物id, irec) = csv_data(ir_物id, ij) Then
                                MsgBox("同一物理名エラーです" & vbCrLf &
                                             csv_data(ir_Bxid, irec) & " " & irec & " " & csv_data(ir_物id, irec))
                                nエラー件数 += 1
                                irc = False
                                Exit For
                            End If
                        Next
                    End If
                End If

                cntrec += 1
            Else
                ' The first row of a new box takes position 0. This first row is never put through
                ' the bck基本項目 or duplicate checks.
                delbxid = new_bxid
                ir_top = irec
                cntrec = 0
            End If

            If irc = True Then
                Dim new_atid As Integer = csv_data(ir_Atid, irec)
                Dim new_uix As Integer
                ' A blank unique-index cell means no index (0). Any other value is converted
                ' implicitly and must be numeric.
                If csv_data(ir_Uiid, irec) = "" Then
                    new_uix = 0
                Else
                    new_uix = csv_data(ir_Uiid, irec)
                End If
                Dim ierr As Integer
                ' cntrec is the position across the box's left list followed by its right list,
                ' and reset_物理細属性 resolves it to a slot.
                reset_物理細属性(new_bxid, cntrec, new_atid, csv_data(ir_物id, irec), csv_data(ir_Dmid, irec), new_uix,
                                 csv_data(ir_Nuid, irec), ierr)
                If ierr = 1 Then
                    MsgBox(nエラー件数 & " TMDと入力データエラーです" & vbCrLf &
                                 csv_data(ir_物id, irec) & " " & new_bxid & " " & irec & " " & new_atid)
                    nエラー件数 += 1
                End If
            End If
            ' nエラー件数 is shared and is not reset here, so errors left from an earlier loader bring
            ' this stop closer. It triggers when the count reaches 6.
            If nエラー件数 > 5 Then
                MsgBox("エラー件数が　" & nエラー件数 & " 処理を中止します" & vbCrLf &
                       " データを確認してください")
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the shared attribute settings: size, decimal places, domain and name, keyed by
    ''' attribute number.
    ''' </summary>
    Private Sub set_物理_共通(ir_org As Integer, nRec As Integer, csv_data(,) As String)
        Dim ir_Atid As Integer
        Dim ir_名id As Integer
        Dim ir_サイズ As Integer
        Dim ir_少数 As Integer
        Dim ir_ドメ As Integer

        ' Starting at 1 means the five headers (2, 4, 8, 16, 32) must all be present, each once,
        ' to reach 63. Example: without the decimal-places header the total is 59 and the load is
        ' refused.
        Dim ir_sta As Integer = 1

        For ibase As Integer = 0 To 20
            Select Case csv_data(ibase, ir_org + 1)
                Case c_サイズ
                    ir_サイズ = ibase
                    ir_sta = ir_sta + 2
                Case c_少数桁
                    ir_少数 = ibase
                    ir_sta = ir_sta + 4
                Case c_Atr_No
                    ir_Atid = ibase
                    ir_sta = ir_sta + 8
                Case c_Atr_NM
                    ir_名id = ibase
                    ir_sta = ir_sta + 16
                Case c_ドメイン
                    ir_ドメ = ibase
                    ir_sta = ir_sta + 32
            End Select
        Next
        If ir_sta <> 63 Then
            MsgBox("File 形式を確認できません 共通Hdr" & vbCrLf + "　Modebiバージョンを確認して下さい")
            nエラー件数 += 1
            Exit Sub
        End If

        For irec As Integer = ir_org + 2 To nRec - 1 ' データ
            Dim new_atid As Integer = csv_data(ir_Atid, irec)
            Dim irr As Integer

            ' The size, decimal and domain cells are converted implicitly to Integer at the call.
            ' A blank or non-numeric cell therefore raises an exception here, outside reset_物理属性's
            ' own error handler.
            reset_物理属性(new_atid, csv_data(ir_サイズ, irec), csv_data(ir_少数, irec), csv_data(ir_ドメ, irec),
                           csv_data(ir_名id, irec), irr)

            If irr = 1 Then
                MsgBox(nエラー件数 & " TMDと入力データエラーです" & vbCrLf &
                       " " & irec & " " & new_atid)
                nエラー件数 += 1
            End If

            If nエラー件数 > 5 Then
                MsgBox("エラー件数が　" & nエラー件数 & " 処理を中止します" & vbCrLf &
                       " データを確認してください")
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the physical table name of each box.
    ''' </summary>
    Private Sub set_物理_Box(ir_org As Integer, nRec As Integer, csv_data(,) As String)
        ' Starting at 10 and adding 1 and 4 gives 15 only when both headers appear, each once.
        Dim ir_sta As Integer = 10
        Dim ir_Bxid As Integer
        Dim ir_物id As Integer

        For ibase As Integer = 0 To 20
            Select Case csv_data(ibase, ir_org + 1)
                Case c_Box_物
                    ir_物id = ibase
                    ir_sta = ir_sta + 1
                Case c_Box_No
                    ir_Bxid = ibase
                    ir_sta = ir_sta + 4
            End Select
        Next
        If ir_sta <> 15 Then
            MsgBox("File 形式を確認できません 箱Hdr" & vbCrLf + "　Modebiバージョンを確認して下さい")
            nエラー件数 += 1
            Exit Sub
        End If

        For irec As Integer = ir_org + 2 To nRec - 1 ' データ
            Dim new_Boxid As Integer = csv_data(ir_Bxid, irec)
            Dim irr As Integer

            ' Every data row is applied on its own, with no grouping or duplicate check.
            reset_物理Box(new_Boxid, csv_data(ir_物id, irec), irr)
            If irr = 1 Then
                MsgBox(nエラー件数 & " TMDと入力データエラーです" & vbCrLf &
                       csv_data(ir_物id, irec) & " " & new_Boxid & " " & irec)
                nエラー件数 += 1
            End If
            If nエラー件数 > 5 Then
                MsgBox("エラー件数が　" & nエラー件数 & " 処理を中止します" & vbCrLf &
                       " データを確認してください")
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maps the position no onto the box's attribute slots. Positions below nL use L_細属性(no), and
    ''' the next nR positions use R_細属性(no - nL). Example: with nL=3 and nR=2, no=4 goes to R_細属性(1)
    ''' and no=5 gives nrt=1. A runtime error, such as an unknown box number, also ends in nrt=1.
    ''' </summary>
    Private Sub reset_物理細属性(nobox As Integer, no As Integer, IDatr As Integer,
                                 c物理 As String, cデータ形式 As String, iUIndex As Integer, cNotNull As String, ByRef nrt As Integer)
        'nrt=0 ok
        On Error GoTo L_err
        nrt = 0
        If no < S_箱(nobox).nL Then
            ' The array element is passed ByRef, so the changes made by reset_物理細属性krl are written
            ' into the box's own slot.
            reset_物理細属性krl(nobox, IDatr, c物理, cデータ形式, iUIndex, cNotNull, S_箱(nobox).L_細属性(no), nrt)
        Else
            If no - S_箱(nobox).nL < S_箱(nobox).nR Then
                reset_物理細属性krl(nobox, IDatr, c物理, cデータ形式, iUIndex, cNotNull,
                                S_箱(nobox).R_細属性(no - S_箱(nobox).nL), nrt)
            Else
                nrt = 1
            End If
        End If
        Exit Sub
L_err:
        nrt = 1
    End Sub
    ''' <summary>
    ''' Applies the values only when the slot holds the expected attribute number. A mismatch means
    ''' the CSV row order does not match the model, and the slot is left unchanged with nrt=1.
    ''' </summary>
    Private Sub reset_物理細属性krl(nobox As Integer, IDatr As Integer,
                                    c物理 As String, cデータ形式 As String, iUIndex As Integer, cNotNull As String, ByRef W細属性 As S細属性, ByRef nrt As Integer)
        'nrt=0 ok
        If W細属性.No属性 = IDatr Then
            W細属性.c物理名称 = c物理
            W細属性.iUix = iUIndex
            ' Only "×" clears bNotNull; any other text, including blank, sets it. set_FD_atr later
            ' writes "NOT NULL" for a cleared bNotNull.
            If cNotNull = "×" Then
                W細属性.bNotNull = False
            Else
                W細属性.bNotNull = True
            End If
            nrt = 0
        Else
            ' 差異警告
            nrt = 1
        End If
    End Sub

    ''' <summary>
    ''' Stores size, decimal places and domain for an attribute whose b有効 is set; an attribute
    ''' without it gives nrt=1. The name is overwritten only when b_DBG is on and the name differs.
    ''' </summary>
    Private Sub reset_物理属性(IDatr As Integer, iサイズ As Integer, i少数桁 As Integer, iドメイン As Integer, cname As String, ByRef nrt As Integer)
        On Error GoTo L_err
        nrt = 0
        If S_属性(IDatr).b有効 Then
            S_属性(IDatr).iサイズ = iサイズ
            S_属性(IDatr).i少数桁 = i少数桁
            S_属性(IDatr).idドメイン = iドメイン
            If b_DBG = True And S_属性(IDatr).c属性名 <> cname Then
                S_属性(IDatr).c属性名 = cname
            End If
        Else
            nrt = 1
        End If
        Exit Sub
L_err:
        nrt = 1
    End Sub

    ''' <summary>
    ''' Sets the box's physical table name c表箱名 when the box is valid. Otherwise, or on a runtime
    ''' error, it gives nrt=1.
    ''' </summary>
    Private Sub reset_物理Box(nobox As Integer, c物理 As String, ByRef nrt As Integer)
        'nrt=0 ok
        On Error GoTo L_err
        nrt = 0
        If S_箱(nobox).b有効 Then
            S_箱(nobox).c表箱名 = c物理
        Else
            nrt = 1
        End If
        Exit Sub
L_err:
        nrt = 1
    End Sub

#End Region


#Region "*「CSV？」File名で呼ばれる------"
    ''' <summary>
    ''' Returns the text from ip up to the next cdlm and moves ip past the delimiter, so repeated
    ''' calls walk through a line. Example: cbuf "ab,cd", cdlm "," and ip 0 give IndexOf 2 and itk
    ''' 2, return "ab" and leave ip at 3.
    ''' </summary>
    Public Function get_CSVF_1Uint(cbuf As String, cdlm As String, ByRef ip As Integer) As String
        ' 戻りは　取り出した文字列
        Dim itk As Integer = cbuf.IndexOf(cdlm, ip) - ip
        Dim ctrk As String
        If itk > 0 Then
            ctrk = cbuf.Substring(ip, itk)
        ElseIf itk = 0 Then
            ctrk = ""
        Else
            ' When no delimiter remains, IndexOf gives -1, so itk is negative and the rest of the
            ' string is returned. Example: ip 3 in "ab,cd" returns "cd" and moves ip to 7, past
            ' the end.
            If ip < cbuf.Length Then
                ctrk = cbuf.Substring(ip)
                itk = cbuf.Length - ip + 1
            Else
                ctrk = ""
                itk = 0
            End If
        End If
        ip = ip + itk + 1
        ' For the c_改行 delimiter, ip moves one more position to skip a second character after the
        ' delimiter.
        If cdlm = c_改行 Then
            ip = ip + 1
        End If
        Return ctrk
    End Function


#End Region


#Region "------------------ ｐｏｐｕｐ------******************************"

    Private Sub Psm_非実装_Clicked(sender As Object, e As EventArgs)
        chg_実装非実装(False)
        PopUp_右false()
    End Sub

    Private Sub Psm_実装_Clicked(sender As Object, e As EventArgs)
        chg_実装非実装(True)
        PopUp_右false()
    End Sub

    ''' <summary>
    ''' Marks each selected box as not implemented. A physical name that differs from the logical
    ''' box name is cleared only after the user confirms. Declining keeps the name, but b実装区分 is
    ''' still cleared.
    ''' </summary>
    Private Sub Psm_物理非実装_Clicked(sender As Object, e As EventArgs)
        For ik As Integer = 1 To N_選箱A(0)
            With S_箱(N_選箱A(ik))
                If .c表箱名 <> .cBox名 And .c表箱名 <> "" Then
                    If MsgBox("物理名称『" & .c表箱名 & "』が削除されます" & vbCrLf & "よろしいですか？",
                          MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        .c表箱名 = ""
                    End If
                Else
                    .c表箱名 = ""
                End If
                .b実装区分 = False

            End With
        Next
        i処理_PUSH(True)
    End Sub

    ''' <summary>
    ''' Marks each selected box as implemented. A blank physical name defaults to the logical box
    ''' name.
    ''' </summary>
    Private Sub Psm_物理実装_Clicked(sender As Object, e As EventArgs)
        For ik As Integer = 1 To N_選箱A(0)
            With S_箱(N_選箱A(ik))
                If .c表箱名 = "" Then
                    .c表箱名 = .cBox名
                End If
                .b実装区分 = True
            End With
        Next
        i処理_PUSH(True)
    End Sub

    ''' <summary>
    ''' Decides whether a box takes part in physical output and lookups. Invalid boxes and
    ''' unclassified or undefined types are never included, and implemented boxes always are. A
    ''' non-implemented box counts only when it has a physical name and the ICATer_DDL_非実 bit is set
    ''' in ICATer_env.
    ''' </summary>
    Private Function bchk_物理非実装(nobox As Integer) As Boolean
        If S_箱(nobox).b有効 = True Then
            Select Case S_箱(nobox).iタイプ
                Case ic_未分類, ic_未定義
                    Return False
            End Select

            If S_箱(nobox).b実装区分 = True Then
                Return True
            Else
                If S_箱(nobox).c表箱名 = "" Then
                    Return False
                Else
                    If (ICATer_env And ICATer_DDL_非実) <> 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
        Else
            Return False

        End If

    End Function
#End Region

#Region "FD出力"

    ''' <summary>
    ''' Writes the FD file for the selection, or for all boxes when nothing is selected. Output
    ''' needs bchk_物理ALL to pass or the user to choose to go ahead anyway.
    ''' </summary>
    Private Sub Psm_FD出力_Clicked(sender As Object, e As EventArgs)
        'FD出力
        Dim Buf As Sbuf
        Dim cfn As String
        Dim bchk As Boolean
        Dim ct1 As DateTime = DateTime.Now
        '--- 物理設定のエラーは必ずTestする。
        If bchk_物理ALL() = True Then
            bchk = True
        Else
            If MsgBox("物理チェックエラーがありましたが" & vbCrLf & "FD出力を強行しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                bchk = True
            Else
                bchk = False
            End If
        End If
        Dim ierr As Integer
        If bchk = True Then
            'FD出力
            init_buf(Buf)
            create_FD_TABLE(Buf, ierr)
            ' create_FD_TABLE returns the number of boxes written in ierr, so the save dialog
            ' opens only when at least one box was written.
            If ierr > 0 Then
                ' The default name drops the last four characters of c_filename and adds "_FD"
                ' plus a ten-digit yyMMddHHmm stamp. Example: "abc.ext" becomes "abc_FD" followed
                ' by the stamp. c_filename must have at least four characters.
                cfn = get_ファイル名("開くファイルを選択してください", "fd",
                                True, c_filename.Substring(0, c_filename.Length - 4) & "_FD" & ct1.ToString("yyMMddHHmm"))
                If cfn <> "" Then
                    ' ファイル書き
                    Class共通.Write_ファイル(cfn, Buf.buf, Buf.nbyt, ierr)
                    If ierr = 0 Then
                        If MsgBox("FDを出力しました。" & vbCrLf & cfn & vbCrLf & vbCrLf & "関連付けされたアプリケーションでFDファイルを開きますか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                            ' Process.Start on a document path opens it with the application
                            ' associated with its extension.
                            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(cfn)
                        End If
                    End If
                End If
            End If

        End If
        PopUp_右false()
    End Sub

    ''' <summary>
    ''' Builds the FD text in three passes, k = 0, 1 and 2. Each pass writes its own comment header
    ''' naming c_FDタイプ(k), then the boxes of that pass's type group. nrt adds up the boxes written
    ''' over all passes.
    ''' </summary>
    Private Sub create_FD_TABLE(ByRef cbuf As Sbuf, ByRef nrt As Integer)
        'nrt  出力した箱の数  =0 FD箱なし
        nrt = 0
        Dim i_選() As Integer

        For k As Integer = 0 To 2
            add_buf_csv(cbuf, "'----------------------------------------------------------------------------------------" &
            vbCrLf)
            add_buf_csv(cbuf, "' 楽々Framework 3  連携FDファイル" & "    " & c_FDタイプ(k) & c_改行)
            add_buf_csv(cbuf, "'" & vbCrLf)
            add_buf_csv(cbuf, "' " & cMyname & " << MODEBI >>  Ver:2.230104     " & Now & " 作成" & " " & vbCrLf)
            add_buf_csv(cbuf, "' " & cget_itdFile(c_filename) & "    " & c_FDタイプ(k) & c_改行)
            add_buf_csv(cbuf, "'----------------------------------------------------------------------------------------" &
            vbCrLf & vbCrLf)

            ' With a selection, every selected box is offered in each pass, and create_FD_1箱セット
            ' keeps only those whose type belongs to the pass.
            If N_選箱A(0) > 0 Then
                clear_選(i_選)
                For il As Integer = 1 To N_選箱A(0)
                    If k = 0 Then
                        Select Case S_箱(N_選箱A(il)).iタイプ
                            Case ic_イベント, ic_HDR
                                add_選(i_選, N_選箱A(il))
                            Case Else
                        End Select
                    Else
                    End If

                    create_FD_1箱セット(cbuf, N_選箱A(il), k, nrt)
                Next
            Else    '項目が選択されていない時　----全部
                ' Without a selection, pass 0 takes the list from get_対照表ALL, pass 1 takes
                ' get_イベントALL, and pass 2 offers every box from 1 to n_箱.
                If n_箱 > 0 Then
                    If k = 0 Then
                        get_対照表ALL(i_選)
                        For il As Integer = 1 To i_選(0)
                            create_FD_1箱セット(cbuf, i_選(il), k, nrt)
                        Next
                    ElseIf k = 1 Then
                        get_イベントALL(i_選)
                        For il As Integer = 1 To i_選(0)
                            create_FD_1箱セット(cbuf, i_選(il), k, nrt)
                        Next
                    Else
                        For il As Integer = 1 To n_箱
                            create_FD_1箱セット(cbuf, il, k, nrt)
                        Next
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes a box only when its type belongs to the group of pass ityp. ic_再帰 is in the groups of
    ''' both pass 0 and pass 1, so a recursive box offered in both passes is written twice.
    ''' </summary>
    Private Sub create_FD_1箱セット(ByRef cbuf As Sbuf, nobox As Integer, ityp As Integer, ByRef nrt As Integer)
        With S_箱(nobox)
            If bchk_物理非実装(nobox) = True Then
                If ityp = 0 Then
                    Select Case S_箱(nobox).iタイプ
                        Case ic_再帰
                            create_FD_1箱基盤(cbuf, nobox)
                            create_FD_1箱端末(cbuf, nobox)
                            nrt += 1
                        Case ic_リソース, ic_対照表, ic_VER, ic_名称, ic_R_HDR, ic_R_DTL
                            create_FD_1箱基盤(cbuf, nobox)
                            create_FD_1箱端末(cbuf, nobox)
                            nrt += 1
                        Case Else
                    End Select
                ElseIf ityp = 1 Then

                    Select Case S_箱(nobox).iタイプ
                        Case ic_イベント, ic_対応表, ic_再帰, ic_HDR, ic_DTL, ic_VEE
                            create_FD_1箱基盤(cbuf, nobox)
                            create_FD_1箱端末(cbuf, nobox)
                            nrt += 1
                        Case Else
                    End Select
                Else
                    Select Case S_箱(nobox).iタイプ
                        Case ic_VE, ic_SPセット, ic_SBセット, ic_MO, ic_ターボ
                            create_FD_1箱基盤(cbuf, nobox)
                            create_FD_1箱端末(cbuf, nobox)
                            nrt += 1
                        Case Else
                    End Select
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the FD header and one line per attribute for a box, with the left list followed by
    ''' the right list. Attributes with a unique index come first, in order of iUix.
    ''' </summary>
    Public Sub create_FD_1箱基盤(ByRef cbuf As Sbuf, nobox As Integer)
        With S_箱(nobox)
            If bchk_物理非実装(nobox) = True Then
                Dim li As Integer = .nL + .nR - 1
                ' li is -1 when the box has no attributes. The FD header is then skipped, but
                ' create_FD_1箱端末 still writes the options and /END.
                If li > -1 Then
                    Dim Lall(li) As S細属性
                    Dim Sx(li) As Point

                    Call Copy_細属性a(.L_細属性, Lall, .nL, 0)
                    Call Copy_細属性a(.R_細属性, Lall, .nR, .nL)
                    For i As Integer = 0 To li
                        Sx(i).X = i
                        ' Sort key: iUix when it is positive, otherwise i + 2*li, which keeps
                        ' unindexed attributes in their original order. Example: with four
                        ' attributes (li=3) and only attribute 2 having iUix 1, the keys are 6, 7,
                        ' 1 and 9, giving the order 2, 0, 1, 3.
                        If Lall(i).iUix > 0 Then
                            Sx(i).Y = Lall(i).iUix
                        Else
                            Sx(i).Y = i + (2 * li)
                        End If
                    Next

                    Call sort_PointY(Sx, li)
                    add_buf_csv(cbuf, "FD" & c_改行 & "/FILE   = " & .c表箱名 & " , " & .cBox名 & " , " &
                                c_FD記号(.iタイプ) & c_改行)
                    add_buf_csv(cbuf, "/RECORD = " & .c表箱名 & c_改行)
                    add_buf_csv(cbuf, "'BoxID = " & nobox & "   " & c_表記号(.iタイプ) & c_改行)
                    add_buf_csv(cbuf, "'データ項目名------------,物理名--------------,形式------,NULL------,index,備考----------" &
                                vbCrLf)
                    For i As Integer = 0 To li
                        Call set_FD_atr(cbuf, Lall(Sx(i).X))
                    Next
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes one attribute line: the logical name padded to 25, the physical name padded to 20,
    ''' the type padded to 10, the null mark padded to 10, and PRI padded to 5.
    ''' </summary>
    Private Sub set_FD_atr(ByRef cbuf As Sbuf, w細属性 As S細属性)
        Dim ctyp As String
        add_buf_csv(cbuf, S_属性(w細属性.No属性).c属性名 & cget_空白(S_属性(w細属性.No属性).c属性名, 25))
        add_buf_csv(cbuf, "," & w細属性.c物理名称 & cget_空白(w細属性.c物理名称, 20))
        ctyp = cFD_DD記号(iget_DD形式(w細属性.cデータ形式))
        Select Case w細属性.cデータ形式
            ' Character types add size "." min(size, 100). Example: size 250 gives the prefix
            ' followed by "250.100". A size of 0 gives "1024".
            Case "NVARCHAR", "VARCHAR2"
                If S_属性(w細属性.No属性).iサイズ > 0 Then
                    ctyp = ctyp & CStr(S_属性(w細属性.No属性).iサイズ) & "." &
                            CStr(Math.Min(S_属性(w細属性.No属性).iサイズ, 100))
                Else
                    ctyp = ctyp & "1024"

                End If
            ' Example: size 8 with 2 decimals gives the prefix followed by "8.2", and size 8 with
            ' no decimals gives "8". A size of 0 gives "10".
            Case "NUMBER"
                If S_属性(w細属性.No属性).iサイズ > 0 Then
                    If S_属性(w細属性.No属性).i少数桁 > 0 Then
                        ctyp = ctyp & CStr(S_属性(w細属性.No属性).iサイズ) & "." & CStr(S_属性(w細属性.No属性).i少数桁)
                    Else
                        ctyp = ctyp & CStr(S_属性(w細属性.No属性).iサイズ)
                    End If
                Else
                    ctyp = ctyp & "10"
                End If
            Case "DATE" 'ドメインによる　日付 時間判定
                ' Domains 300 and 310 replace the whole type with "D" or "DT". Any other domain
                ' keeps the prefix from cFD_DD記号.
                Select Case S_属性(w細属性.No属性).idドメイン
                    Case 300        ' "D"
                        ctyp = "D"
                    Case 310      ' "DT"
                        ctyp = "DT"
                End Select
        End Select
        add_buf_csv(cbuf, "," & ctyp & cget_空白(ctyp, 10))
        ' bNotNull False is written as "NOT NULL". This matches the "×" mark read by
        ' reset_物理細属性krl.
        If w細属性.bNotNull = False Then
            ctyp = "NOT NULL"
        Else
            ctyp = ""
        End If
        add_buf_csv(cbuf, "," & ctyp & cget_空白(ctyp, 10))
        If w細属性.iUix > 0 Then
            ctyp = "PRI"
        Else
            ctyp = ""
        End If
        add_buf_csv(cbuf, "," & ctyp & cget_空白(ctyp, 5) & "," & vbCrLf)
    End Sub

    ''' <summary>
    ''' Exchange sort, ascending by Y. nat is the last index, not a count, so elements 0 to nat
    ''' inclusive take part. A value of 0 or less leaves the array unchanged.
    ''' </summary>
    Private Sub sort_PointY(ByRef ix() As Point, nat As Integer)
        Dim I As Integer
        Dim K As Integer
        Dim L As Point
        If nat > 0 Then
            For I = 0 To nat - 1
                For K = I + 1 To nat
                    If ix(I).Y > ix(K).Y Then
                        L = ix(I)
                        ix(I) = ix(K)
                        ix(K) = L
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends the box's cFDオプション text as it is, then closes the FD block with /END and blank
    ''' lines.
    ''' </summary>
    Private Sub create_FD_1箱端末(ByRef cbuf As Sbuf, nobox As Integer)
        If bchk_物理非実装(nobox) = True Then
            add_buf_csv(cbuf, S_箱(nobox).cFDオプション)
            add_buf_csv(cbuf, "/END" & vbCrLf & vbCrLf & vbCrLf)
        End If
    End Sub
#End Region

#Region "参照系"
    ''' <summary>
    ''' Finds the first physical name in the box that ends with ckeyT and is strictly longer than
    ''' it. The right list is searched before the left list, and the name is returned through catr.
    ''' Example: with ckeyT "_ID", "CUST_ID" matches but "_ID" alone does not. catr is blank when
    ''' nothing is found.
    ''' </summary>
    Public Function bget_null_key(ByRef catr As String, nobox As Integer, ckeyT As String) As Boolean
        Dim ix As Integer
        Dim bost As Boolean = False
        catr = ""
        If bchk_物理非実装(nobox) = True Then
            With S_箱(nobox)
                For ix = 0 To .nR - 1
                    If .R_細属性(ix).c物理名称.Length > ckeyT.Length Then
                        If .R_細属性(ix).c物理名称.Substring(.R_細属性(ix).c物理名称.Length - ckeyT.Length) = ckeyT Then
                            bost = True
                            catr = .R_細属性(ix).c物理名称
                            ' A match in the right list jumps past the left-list search.
                            GoTo L_exit
                        End If
                    End If
                Next
                For ix = 0 To .nL - 1
                    If .L_細属性(ix).c物理名称.Length > ckeyT.Length Then
                        If .L_細属性(ix).c物理名称.Substring(.L_細属性(ix).c物理名称.Length - ckeyT.Length) = ckeyT Then
                            bost = True
                            catr = .L_細属性(ix).c物理名称
                            Exit For
                        End If
                    End If
                Next
            End With
        End If
L_exit:
        Return bost

    End Function

    ''' <summary>
    ''' Collects the source boxes (i箱情報(0)) of valid relations whose target (i箱情報(1)) is nobox,
    ''' keeping only event, HDR, DTL and VEE sources. This is done only when nobox itself is one of
    ''' those types.
    ''' </summary>
    Public Function bget_先行イベント(ByRef noprebox() As Integer, nobox As Integer) As Boolean
        '--- 対象箱へ入力の先行Boxを引く


        Dim ix As Integer
        Dim cntprebox As Integer
        Dim bost As Boolean = False

        cntprebox = 0
        ' ReDim to index -1 leaves an empty array, so callers get a zero-length list whenever the
        ' result is False.
        ReDim noprebox(cntprebox - 1)
        If bchk_物理非実装(nobox) = True Then
            Select Case S_箱(nobox).iタイプ
                Case ic_イベント, ic_HDR, ic_DTL, ic_VEE
                Case Else
                    Return bost
            End Select

            ' The loop runs from 0 to n_関係 inclusive. A source linked by several relations is
            ' listed once for each relation.
            For ix = 0 To n_関係
                If S_関係(ix).b有効 = True Then
                    If S_関係(ix).i箱情報(1).Nobox = nobox Then
                        Select Case S_箱(S_関係(ix).i箱情報(0).Nobox).iタイプ
                            Case ic_イベント, ic_HDR, ic_DTL, ic_VEE
                            Case Else
                                Continue For

                        End Select
                        bost = True
                        ReDim Preserve noprebox(cntprebox)
                        noprebox(cntprebox) = S_関係(ix).i箱情報(0).Nobox
                        cntprebox += 1
                    End If
                End If
            Next
        End If
        Return bost
    End Function

    ''' <summary>
    ''' The mirror of bget_先行イベント: collects the target boxes (i箱情報(1)) of valid relations whose
    ''' source is nobox, with the same type filter on both ends.
    ''' </summary>
    Public Function bget_イベントDTL(ByRef noprebox() As Integer, nobox As Integer) As Boolean
        '--- 対象箱へ入力の先行　->終行Boxを引く
        Dim ix As Integer
        Dim cntprebox As Integer
        Dim bost As Boolean = False

        cntprebox = 0
        ReDim noprebox(cntprebox - 1)
        If bchk_物理非実装(nobox) = True Then
            Select Case S_箱(nobox).iタイプ
                Case ic_イベント, ic_HDR, ic_DTL, ic_VEE
                Case Else
                    Return bost
            End Select

            For ix = 0 To n_関係
                If S_関係(ix).b有効 = True Then
                    If S_関係(ix).i箱情報(0).Nobox = nobox Then
                        Select Case S_箱(S_関係(ix).i箱情報(1).Nobox).iタイプ
                            Case ic_イベント, ic_HDR, ic_DTL, ic_VEE
                            Case Else
                                Continue For
                        End Select
                        bost = True
                        ReDim Preserve noprebox(cntprebox)
                        noprebox(cntprebox) = S_関係(ix).i箱情報(1).Nobox
                        cntprebox += 1
                    End If
                End If
            Next
        End If
        Return bost
    End Function

    ''' <summary>
    ''' An existing entry for Ni is removed through neg_選箱 before the unconditional add, so that
    ''' add_無条件選 never receives a list that already holds Ni.
    ''' </summary>
    Private Sub add_FD選(ByRef i選() As Integer, Ni As Integer)
        If bexist_選(i選, Ni) = True Then
            neg_選箱(i選, Ni)
        End If
        add_無条件選(i選, Ni)

    End Sub


#End Region


End Class
