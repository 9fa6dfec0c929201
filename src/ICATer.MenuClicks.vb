' Connects the form's menu items to editing, file, print and display commands, and implements the
' clipboard, layout and display-toggle commands directly. Most commands read the shared selection
' in N_選箱A, where element 0 holds the count and elements 1..count hold indices into S_箱, and they
' check the current mode i_Comモード. Copy writes a version marker, a timestamp and the box,
' attribute, relation and memo sections to the clipboard as code page 932 text. Paste checks that
' header and decodes the sections into the S_新 buffers. Commands that change layout usually finish
' with i処理_PUSH(True), which records one undo step for the whole batch.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

#Region "クリップボード管理"
#End Region

#Region "Systemset"
#End Region

#Region "定数・共有部品"
#End Region

#Region "箱管理部品"
#End Region

#Region "属性管理部品"
    '共有属性管理部品はS_属性を使用する
#End Region

#Region "関係管理部品"

    'リンク配列
#End Region

#Region "複写用部品"
#End Region

#Region "作図用View原点管理"

#End Region

#Region "数値等"
    ''' <summary>
    ''' Mode value that cmd_貼り付け stores in i_Comモード once the clipboard sections are decoded into the
    ''' new-item buffers.
    ''' </summary>
    Const j_ペース As Integer = 28
#End Region

#Region "モーダス・パラメータ"

#End Region
#Region "選択処理作業領域"

#End Region

#Region "csv形式でNodeを出力"
    'add22.12.16
    Private Sub zzcsv_ノード(ByRef Node() As Sノード, ByRef csvbuf As Sbuf) '22.12.16
        Dim Nod As Integer	'操作対象ノード

        Dim idX As Long
        Dim idY As Long

        ' The header row is written once, before any node rows, so each later row lines up under
        ' these column names.
        add_buf_csv(csvbuf, "Node,点区分,lP(X),lP(Y),X,Y,算法,Nobox,b新箱,," + c_改行)
        With csvbuf
            ' The range is fixed at nodes 0 to 14, so the Node array passed in must have at least
            ' 15 elements.
            For Nod = 0 To 14
                ' Every row starts with the node number and its 点区分, even for unused nodes, so the
                ' row index stays readable in the CSV.
                add_buf_csv(csvbuf, CStr(Nod) + ",")	'22.12.28
                add_buf_csv(csvbuf, CStr(Node(Nod).i点区分) + ",")
                ' Unused nodes stop after the 点区分 column, so their rows are shorter than the
                ' header.
                If Node(Nod).i点区分 <> in_未使 Then
                    ' get_線座標 fills idX and idY for this node, and those values become the X and Y
                    ' columns next to the raw lP values.
                    get_線座標(Node, idX, idY, Nod)
                    add_buf_csv(csvbuf, CStr(Node(Nod).lP(0)) + ",")
                    add_buf_csv(csvbuf, CStr(Node(Nod).lP(1)) + ",")
                    add_buf_csv(csvbuf, CStr(idX) + ",")
                    add_buf_csv(csvbuf, CStr(idY) + ",")
                    add_buf_csv(csvbuf, CStr(Node(Nod).i算法) + ",")
                    add_buf_csv(csvbuf, CStr(Node(Nod).Nobox) + ",")
                    add_buf_csv(csvbuf, CStr(Node(Nod).b新箱) + ",")
                End If
                ' Each node's row ends with a line break, whether it is used or not.
                add_buf_csv(csvbuf, c_改行)
            Next Nod
        End With

    End Sub
#End Region

#Region "debug_print属性"
    'デバッグプリント属性
    Private Sub zzdbgprint_属性(ByVal cd As String, ByVal Nobox As Integer, ByVal i属 As Integer, ByVal i属性区分 As Integer)

        With S_箱(Nobox)
            ' The passed attribute position and type are printed beside the form-wide i_属 and
            ' i_属性区分, so a mismatch between the two shows up in one line.
            Debug.Print(cd + CStr(Nobox) & " i属 = " & CStr(i属) & " i属性区分 = " & CStr(i属性区分) & " i_属性区分 = " & CStr(i_属性区分) & " i_属 = " & CStr(i_属) & " nR = " & CStr(.nR) & " nL = " & CStr(.nL))
            Dim i As Integer
            Debug.Print("   nL = " & CStr(.nL))
            ' A count of zero gives no list lines, only the count header.
            For i = 0 To .nL - 1
                Debug.Print("   " & CStr(i) & " " & CStr(.L_細属性(i).No属性))
            Next i
            Debug.Print("   nR = " & CStr(.nR))
            For i = 0 To .nR - 1
                Debug.Print("   " & CStr(i) & " " & CStr(.R_細属性(i).No属性))
            Next i
        End With
    End Sub
#End Region

    Private Sub ToolStripMenuItem開く_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem開く.Click
        ' Each menu handler from here on passes its sender and e unchanged to an existing handler,
        ' so the menu and the older controls run the same code.
        Psm_読み込みClicked(sender, e)
    End Sub
    Private Sub ToolStripMenuItem再読込_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem再読込.Click
        Psm_再読込Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem新規作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem新規作成.Click
        Psm_新規作成Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem上書き保存_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem上書き保存.Click
        Psm_保存Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem名前を付けて保存_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem名前を付けて保存.Click
        Psm_名付保存Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItemアトリビュート一覧出力_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemアトリビュート一覧出力.Click
        Psm_AListCSV_Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem箱一覧出力_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱一覧出力.Click
        Psm_EListCSV_Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItemDDL出力_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemDDL出力.Click
        Psm_DDLCSV_Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem楽々連携FD出力_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem楽々連携FD出力.Click
        Psm_FD出力_Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem物理リスト一括読込_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem物理リスト一括読込.Click
        Psm_Get_PhysicalListCSV_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemファイル統合_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemファイル統合.Click
        Psm_F統合Clicked(sender, e)
    End Sub

    ''' <summary>
    ''' One handler serves two menu items, so the creation menu and the append menu run the same
    ''' memo command.
    ''' </summary>
    Private Sub ToolStripMenuItemメモ作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemメモ作成.Click, Menuメモ追記.Click
        Psm_メモClicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem箱作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱作成.Click, Menu箱作成.Click
        Psm_箱作成Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem関係接続_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem関係接続.Click, Menu関係.Click
        Psm_関係接続Clicked(sender, e)
    End Sub

    Private Sub ToolStripMenuItem検索_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem検索.Click
        Psm_検索Clicked(sender, e)
    End Sub



    Private Sub ToolStripMenuItem実装強調表示_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem実装強調表示.Click
        Psm_強調表示_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem箱物理名表示_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱物理名表示.Click
        Psm_物名表示_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem物理名表示_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem物理名表示.Click
        Psm_物理表示_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemメモ表示非表示_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemメモ表示非表示.Click
        Psm_メモ表示_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemNULL可項目強調表示_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemNULL可項目強調表示.Click
        Psm_NULL色表示_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem箱色_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱色.Click
        Psm_箱色表示_Click(sender, e)
    End Sub

    'Menuミニマップ
    Private Sub ToolStripMenuItemミニマップ_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemミニマップ.Click
        Menuミニマップ_Click(sender, e)
    End Sub


    Private Sub ToolStripMenuItem物理チェック_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem物理チェック.Click
        Psm_物理チェック_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem画板サイズ変更_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem画板サイズ変更.Click
        Psm_画板拡大_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemR無条件継承OnOff_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemR無条件継承OnOff.Click
        Psm_kR継承_Click(sender, e)
    End Sub

    '印刷メインメニュー
    Private Sub 印刷ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem印刷.Click
        Menu印刷_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem印刷プレビュー_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem印刷プレビュー.Click
        Menu印刷プレビュー_Click(sender, e)
    End Sub
    Private Sub ToolStripMenuItem印刷設定_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem印刷設定.Click
        印刷設定ToolStripMenuItem_Click(sender, e)
    End Sub
    '元に戻す
    Private Sub ToolStripMenuItem元に戻す_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem元に戻す.Click
        cmd_元に戻す()
    End Sub
    Private Sub ToolStripMenuItemやり直し_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemやり直し.Click
        cmd_やり直し()
    End Sub

    Private Sub ToolStripMenuItem切り取り_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem切り取り.Click
        cmd_切り取り()
    End Sub
    Private Sub ToolStripMenuItemコピー_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemコピー.Click
        cmd_コピー()
    End Sub
    Private Sub ToolStripMenuItem貼り付け_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem貼り付け.Click
        cmd_貼り付け()
    End Sub
    Private Sub ToolStripMenuItem削除_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem削除.Click
        cmd_削除()
    End Sub
    Private Sub ToolStripMenuItem箱複製_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱複製.Click
        cmd_複製()
    End Sub
    Private Sub ToolStripMenuItem箱複製ターボ化_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱複製ターボ化.Click
        cmd_複製ターボ化()
    End Sub
    Private Sub ToolStripMenuItem箱名クリップボード保存_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱名クリップボード保存.Click
        cmd_箱名クリップボード保存()
    End Sub
    Private Sub ToolStripMenuItemアトリビュートクリップボード保存_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemアトリビュートクリップボード保存.Click
        cmd_アトリビュートクリップボード保存()
    End Sub
    Private Sub ToolStripMenuItemクリップボードから箱名一括設定_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemクリップボードから箱名一括設定.Click
        cmd_クリップボードから箱名一括設定()
    End Sub
    Private Sub ToolStripMenuItemすべて選択_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemすべて選択.Click
        cmd_すべて選択()
    End Sub

    Private Sub ToolStripMenuItemT線中心固定_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemT線中心固定.Click
        cmd_T線中心固定()
    End Sub

    Private Sub ToolStripMenuItemズーム拡大_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemズーム拡大.Click
        cmd_ズーム拡大()
    End Sub
    Private Sub ToolStripMenuItemズーム縮小_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemズーム縮小.Click
        cmd_ズーム縮小()
    End Sub
    Private Sub ToolStripMenuItemヘルプ_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemヘルプ表示.Click

    End Sub
    Private Sub ToolStripMenuItemバージョン情報_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemバージョン情報.Click
        ' The dialog body is whatever get_タイトル returns.
        MsgBox(get_タイトル(), MsgBoxStyle.Information, "バージョン情報")
    End Sub

    Private Sub ToolStripMenuItem物理表示切替_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem物理表示切替.Click
        cmd_物理表示切替()
    End Sub

    Private Sub cmd_すべて選択()
        ' Boxes are selected first and then memos, and a single Refresh redraws both selections.
        get_箱ALL()
        get_メモALL()

        Picture箱.Refresh()
    End Sub

    Private Sub cmd_箱名クリップボード保存()
        Dim clipbuf As Sbuf
        Dim Nobox As Integer
        Dim cBuf As String
        Dim b As Boolean = False

        ' Sorting puts the selected boxes into coordinate order, so the names reach the clipboard
        ' in drawing order. The variable passed in is then reused as the loop counter.
        sort_箱座標順(Nobox)

        ' Nothing is written when the selection is empty. The clipboard keeps its old contents in
        ' that case.
        If N_選箱A(0) > 0 Then
            ' Only the three box-selection modes build text. In any other mode b stays False and
            ' the clipboard is not touched.
            Select Case i_Comモード
                Case j_複選択, j_箱選択, j_clik箱
                    b = True
                    init_buf(clipbuf)
                    For Nobox = 1 To N_選箱A(0)
                        add_buf_csv(clipbuf, S_箱(N_選箱A(Nobox)).cBox名 + c_改行)
                    Next Nobox
            End Select

            If b Then
                Clipboard.Clear()
                ' Only the first nbyt bytes are decoded, so the buffer must hold code page 932
                ' bytes up to that length.
                cBuf = System.Text.Encoding.GetEncoding(932).GetString(clipbuf.buf, 0, clipbuf.nbyt)
                My.Computer.Clipboard.SetText(cBuf)
            End If
        End If

    End Sub
    Private Sub cmd_アトリビュートクリップボード保存()
        Dim clipbuf As Sbuf
        Dim cBuf As String
        Dim Nobox As Integer
        Dim i As Integer
        Dim b As Boolean = False
        ' For each selected box, the output is the box name, then the display name if it differs,
        ' then every left attribute and then every right attribute. A blank line separates boxes.
        ' For example, box Order with one left attribute Code whose physical name is CD gives the
        ' lines Order, Code, CD and an empty line.
        If N_選箱A(0) > 0 Then
            Select Case i_Comモード
                Case j_複選択, j_箱選択, j_clik箱
                    b = True
                    init_buf(clipbuf)
                    For Nobox = 1 To N_選箱A(0)
                        add_buf_csv(clipbuf, S_箱(N_選箱A(Nobox)).cBox名 + c_改行)
                        If S_箱(N_選箱A(Nobox)).cBox名 <> S_箱(N_選箱A(Nobox)).c表箱名 Then
                            add_buf_csv(clipbuf, S_箱(N_選箱A(Nobox)).c表箱名 + c_改行)
                        End If

                        '左アトリビュートを出力する
                        For i = 0 To S_箱(N_選箱A(Nobox)).nL - 1
                            add_buf_csv(clipbuf, S_属性(S_箱(N_選箱A(Nobox)).L_細属性(i).No属性).c属性名 + c_改行)
                            ' The physical name gets its own line only when it differs from the
                            ' shared attribute name, so identical names are not written twice.
                            If S_属性(S_箱(N_選箱A(Nobox)).L_細属性(i).No属性).c属性名 <> S_箱(N_選箱A(Nobox)).L_細属性(i).c物理名称 Then
                                add_buf_csv(clipbuf, S_箱(N_選箱A(Nobox)).L_細属性(i).c物理名称 + c_改行)
                            End If
                        Next i
                        '右アトリビュートを出力する
                        For i = 0 To S_箱(N_選箱A(Nobox)).nR - 1
                            add_buf_csv(clipbuf, S_属性(S_箱(N_選箱A(Nobox)).R_細属性(i).No属性).c属性名 + c_改行)
                            If S_属性(S_箱(N_選箱A(Nobox)).R_細属性(i).No属性).c属性名 <> S_箱(N_選箱A(Nobox)).R_細属性(i).c物理名称 Then
                                add_buf_csv(clipbuf, S_箱(N_選箱A(Nobox)).R_細属性(i).c物理名称 + c_改行)
                            End If
                        Next i
                        add_buf_csv(clipbuf, c_改行)

                    Next Nobox

                Case j_clik項
                    ' As in cmd_コピー, nothing is written while no attribute is focused.
                    If i_属 < 0 Then Exit Select
                    init_buf(clipbuf)

                    ' Single-attribute mode always uses the first selected box. i_属性区分 = 2 picks
                    ' the right list, and any other value picks the left list.
                    With S_箱(N_選箱A(1))
                        If i_属性区分 = 2 Then
                            add_buf_csv(clipbuf, S_属性(.R_細属性(i_属).No属性).c属性名 + c_改行)
                            ' The line after the attribute name is the text from cget_項目備考 for the
                            ' same attribute entry.
                            add_buf_csv(clipbuf, cget_項目備考(.R_細属性(i_属)) + c_改行)
                        Else
                            add_buf_csv(clipbuf, S_属性(.L_細属性(i_属).No属性).c属性名 + c_改行)
                            add_buf_csv(clipbuf, cget_項目備考(.L_細属性(i_属)) + c_改行)
                        End If
                    End With

                    b = True

            End Select

            ' Clear is called before SetText, so a failed build never leaves stale text behind.
            If b Then
                Clipboard.Clear()
                cBuf = System.Text.Encoding.GetEncoding(932).GetString(clipbuf.buf, 0, clipbuf.nbyt)
                My.Computer.Clipboard.SetText(cBuf)
            End If
        End If
    End Sub

    Private Sub cmd_削除()
        delete_図形()
    End Sub
    Private Sub cmd_コピー()
        Dim clipbuf As Sbuf
        Dim cBuf As String
        Dim Ctime As Date = Date.Now
        Dim b As Boolean = False
        Dim k As Integer
        Dim i As Integer

        ' k starts at 1 so that the dependency loop below runs at least once.
        k = 1
        b = False

        ' When an attribute is focused, only its name is copied, and the box and relation sections
        ' are skipped entirely.
        If i_Comモード = j_clik項 And i_属 > -1 Then 	'属性のクリップボード保存
            b = True
            init_buf(clipbuf)

            If i_属性区分 = 2 Then
                add_buf_csv(clipbuf, S_属性(S_箱(N_選箱A(1)).R_細属性(i_属).No属性).c属性名 + c_改行)
            Else
                add_buf_csv(clipbuf, S_属性(S_箱(N_選箱A(1)).L_細属性(i_属).No属性).c属性名 + c_改行)
            End If

        Else
            '依存元までコピーする。
            If N_選箱A(0) > 0 Then
                ' Each pass re-marks the relations against the current selection and applies
                ' neg_選箱 to box 2 of every relation keyed 4, 5 or 6. The loop ends only after a
                ' pass finds no relation with those keys, so set_関係Key and neg_選箱 must stop
                ' producing them.
                Do While (k > 0)
                    k = 0
                    set_関係Key(N_選箱A)
                    For i = 0 To n_関係
                        Select Case S_関係(i).key
                            Case 4, 5, 6
                            Case Else
                                Continue For
                        End Select
                        neg_選箱(N_選箱A, S_関係(i).i箱情報(2).Nobox)
                        k = k + 1
                    Next i
                Loop
            End If

            ' The relation selection is rebuilt from scratch. It takes relations keyed 7 and
            ' relations keyed 3, except the 対照表 and 対応表 types. Each of these is added exactly
            ' once.
            clear_選(N_選関A)
            If N_選箱A(0) > 0 Then
                set_関係Key(N_選箱A)
                For i = 0 To n_関係
                    Select Case S_関係(i).key
                        Case 3
                            Select Case S_関係(i).i関係タイプ
                                Case ic_対照表, ic_対応表
                                    Continue For
                            End Select
                            add_選(N_選関A, i)
                            Continue For
                        Case 7
                        Case Else
                            Continue For
                    End Select
                    add_選(N_選関A, i)
                Next i
            End If

            ' Memo-only selections also reach this point, but text is built only in the four box
            ' modes listed.
            If N_選箱A(0) > 0 Or N_選メA(0) > 0 Then	'詳細内容をCLPBにセット
                clear_選(N_選項A)
                Select Case i_Comモード
                    Case j_複選択, j_箱選択, j_AA修正, j_clik箱
                        b = True
                        init_buf(clipbuf)
                        ' The version marker and the timestamp must come first, because cmd_貼り付け
                        ' reads and checks them before anything else. The sections then follow in
                        ' the order boxes, attributes, relations, memos.
                        clp_ec_add_buf(clipbuf, cLipborde_Ver)
                        clp_ec_add_buf(clipbuf, Ctime.ToString("yyyy/MM/dd HH:mm:ss"))
                        clp_ec_箱(clipbuf)
                        clp_ec_属性(clipbuf)
                        clp_ec_関係(clipbuf)
                        clp_ec_メモ(clipbuf)
                End Select
            End If
        End If		'属性のクリップボード保存

        If b Then
            Clipboard.Clear()
            ' This overload decodes the whole buffer array rather than only nbyt bytes.
            cBuf = System.Text.Encoding.GetEncoding(932).GetString( _
              clipbuf.buf)
            My.Computer.Clipboard.SetText(cBuf)
        End If
    End Sub
    Private Sub cmd_貼り付け()
        Dim cBuf As String
        Dim iGet As Integer
        Dim iLen As Integer
        Dim Ctime As Date
        Dim cpast_Time As TimeSpan
        Dim c As String
        ' Pasting is accepted only within five minutes of copying. For example, data copied at
        ' 10:00:00 is rejected at 10:05:01.
        cpast_Time = New System.TimeSpan(0, 0, 5, 0)	'許容貼り付け値

        ' Non-text clipboard content stops here with a message, before any parsing.
        If Clipboard.ContainsText() = True Then
            c = Clipboard.GetText()
        Else
            MsgBox("クリップボード　不明です")
            Exit Sub
        End If
        iGet = 0
        iLen = Len(c)
        ' clp_dc_buf returns the next token and advances iGet. The first token must equal
        ' cLipborde_Ver, or the data is treated as a foreign format.
        If clp_dc_buf(c, iGet) = cLipborde_Ver Then
            ' The timestamp token is converted to Date implicitly, which Option Strict Off allows.
            Ctime = clp_dc_buf(c, iGet)
            If Ctime + cpast_Time < Now Then
                MsgBox("クリップボード　にデータがありませんでした")
                Exit Sub
            End If
            ' The new-item buffers are reset before decoding. The box count starts at -1, and the
            ' others start at 0.
            set_新箱(-1)
            set_新属性(0)
            set_新関係(0)
            set_新メモ(0)
            Select Case i_Comモード
                Case Else
                    ' Each pass reads a section tag and hands off to that section's decoder, which
                    ' moves iGet forward. Both the end tag and any unknown tag stop the loop by
                    ' jumping iGet to the end.
                    While (iGet < iLen)
                        cBuf = clp_dc_buf(c, iGet)
                        Select Case cBuf
                            Case io_箱	'箱情報
                                clp_dc_箱(c, iGet)
                            Case io_属性	'属性情報
                                clp_dc_属性(c, iGet)
                            Case io_関係	'関係情報
                                clp_dc_関係(c, iGet)
                            Case io_メモ	'メモ情報
                                clp_dc_メモ(c, iGet)
                            Case io_終了	'終了
                                iGet = iLen
                            Case Else
                                iGet = iLen
                        End Select
                    End While
            End Select	'各モード
            ' The extent of the decoded new boxes, relations and memos is computed into L_mi and
            ' L_mx.
            get_図形範囲2(n_新箱, S_新箱, -1, S_新関係, n_新メモ, S_新メモ, L_mi, L_mx)
            i_Comモード = j_ペース
            Exit Sub
        Else
            MsgBox("クリップボード形式が違います")
            Exit Sub
        End If

    End Sub

    Private Sub cmd_複製()
        duplicate_Boxes()
    End Sub

    Private Sub cmd_検索()
        Dim Formscherch As Form検索
        ' The search form is shown modelessly with this form as owner, so the drawing stays usable
        ' while it is open.
        Formscherch = New Form検索
        Formscherch.Owner = Me
        Formscherch.Show()
    End Sub
    Private Sub cmd_非実装()
        chg_実装非実装(False)
    End Sub

    Private Sub cmd_実装()
        chg_実装非実装(True)
    End Sub

    Private Sub cmd_複製ターボ化()
        duplicate_BoxesAsTurbo()
    End Sub

    Private Sub cmd_T線中心固定()
        toggle_T中心固定()
    End Sub

    Private Sub cmd_クリップボードから箱名一括設定()
        Dim i方向 As Integer
        ' The selection is sorted into coordinate order before reset_一括箱名 runs.
        sort_箱座標順(i方向)
        reset_一括箱名()
    End Sub
    Private Sub cmd_切り取り()

        Select Case i_Comモード
            ' Cut works only in box modes. Copy runs before delete so that the clipboard is filled
            ' while the selection still exists. In attribute mode nothing happens.
            Case j_複選択, j_箱選択, j_AA修正, j_clik箱
                cmd_コピー()
                delete_図形()
        End Select
    End Sub

    Private Sub cmd_箱一括最適化()
        箱一括最適化(False)
    End Sub
    Private Sub cmd_箱一括最適化整列()
        箱一括最適化(True)
    End Sub
    Private Sub cmd_やり直し()
        i処理_POP_ReDo()
    End Sub

    Private Sub cmd_元に戻す()
        i処理_POP()
    End Sub
    Private Sub cmd_再帰作成()
        i_Comモード = i_RC作成
        ' The new box is named after the first selected box plus a suffix, so at least one box
        ' must be selected.
        create_新箱(S_箱(N_選箱A(1)).cBox名 + ".再帰表", ic_再帰, S_箱(N_選箱A(1)).eタイプ, False)
        PopUp_右false()
    End Sub
    Private Sub cmd_サブセット作成()
        Dim i実行回転 As Integer
        Dim i先元 As Integer
        Dim i先入力 As Integer
        Dim cクリップA() As String
        Dim cBoxA() As String
        Dim c名入力 As String
        Dim i箱数クリップ As Integer
        i箱数クリップ = 0
        cget_クリップボード(cクリップA)
        ' This is the number of clipboard lines available as names for the new subset boxes.
        i箱数クリップ = cクリップA.Length


        With S_箱(N_選箱A(1))
            set_区分候補(S_箱(N_選箱A(1)), i先元, cBoxA, c名入力)
            If Formサブセット.ShowDialog(Me, c名入力, i先元, cBoxA, False, False, 3) = Windows.Forms.DialogResult.OK Then
                i_Comモード = i_SS作成
                n_新箱 = -1
                ' The dialog's isb_先 decides direction. Values 0 and 2 set i先入力 to 0 and i先元 to 1,
                ' and every other value swaps them.
                Select Case Formサブセット.isb_先
                    Case 0, 2
                        i先入力 = 0
                        i先元 = 1
                    Case Else
                        i先入力 = 1
                        i先元 = 0
                End Select
                For i実行回転 = 1 To Formサブセット.isb_箱数
                    ' Clipboard lines are used in order only if the dialog allows it and enough
                    ' lines exist. For example, with 3 boxes requested and 2 lines, the third box
                    ' gets an empty name.
                    If i箱数クリップ >= i実行回転 And Formサブセット.bsb_クリップ Then
                        c名入力 = cクリップA(i実行回転 - 1)
                    Else
                        c名入力 = ""
                    End If

                    add_サブセット新箱(N_選箱A(1), i先入力, i先元, Formサブセット.bsb_同違, Formサブセット.isb_上下, c名入力)

                Next i実行回転
                If Formサブセット.isb_上下 = 2 Then
                    S_箱(N_選箱A(1)).b実装区分 = False '可変箱が表示される。
                End If
            End If
        End With
        PopUp_右false()
    End Sub
    Private Sub cmd_MA作成()
        ' Event-family types get a DTL detail box, and resource-family types get an R_DTL box. Any
        ' other type leaves the mode unchanged and creates nothing.
        Select Case S_箱(N_選箱A(1)).iタイプ
            Case ic_イベント, ic_HDR, ic_DTL, ic_VEE
                i_Comモード = i_HD作成
                create_新箱(S_箱(N_選箱A(1)).cBox名 + ".Dtl", ic_DTL, ic_イベント, False)

                PopUp_右false()
            Case ic_リソース, ic_R_HDR, ic_R_DTL
                i_Comモード = i_R_HD作成
                create_新箱(S_箱(N_選箱A(1)).cBox名 + ".Dtl", ic_R_DTL, ic_リソース, False)
                PopUp_右false()

            Case Else
        End Select
    End Sub
    Private Sub cmd_MO作成()
        i_Comモード = i_MO作成
        create_新箱(S_箱(N_選箱A(1)).cBox名 + ".MO", ic_MO, ic_イベント, False)

        PopUp_右false()
    End Sub
    Private Sub cmd_クラス作成()
        i_Comモード = i_VE作成
        create_新箱(S_箱(N_選箱A(1)).cBox名 + ".クラス", ic_VE, ic_イベント, False)
        PopUp_右false()
    End Sub
    Private Sub cmd_物理表示切替()
        ' Two flag bits cycle through four states. Neither flag set leads to both set, then to
        ' 物理表示 only, then to 物名表示 only, and then back to neither. The conditions rely on Option
        ' Strict Off treating a nonzero And result as True.
        If (ICATer_SYSTEM And ICATer_物理表示) Then
            If (ICATer_SYSTEM And ICATer_物名表示) Then
                ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
            Else
                ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
                ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物理表示
            End If
        ElseIf (ICATer_SYSTEM And ICATer_物名表示) Then
            ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
        Else
            ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物理表示
            ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
        End If
        Picture箱.Refresh()
    End Sub
    Private Sub cmd_ズーム拡大()
        ' The guard checks the current ifacter before the change of 5 is requested, so enlarging
        ' stops once ifacter reaches 200 or more.
        If ifacter < 200 Then
            chg_表示変更倍率(5)
        End If
    End Sub
    Private Sub cmd_ズーム縮小()
        ' Shrinking is requested only while ifacter is above 5.
        If ifacter > 5 Then
            chg_表示変更倍率(-5)
        End If
    End Sub
    Private Sub cmd_最適化()

    End Sub
    Private Sub cmd_最適化整列()

    End Sub

    Private Sub cmd_最大幅合わせ()
        reset_箱サイズ(0)
    End Sub
    Private Sub cmd_最大高さ合わせ()
        reset_箱サイズ(1)
    End Sub
    Private Sub cmd_最小化()
        Dim k As Integer
        For k = 1 To N_選箱A(0)
            ' Boxes whose height is already 24 are skipped. For the others, the height change
            ' passed to reset_変形箱 is iget_箱max高 minus the current height. For example, a height of
            ' 100 with a value of 60 gives -40.
            If S_箱(N_選箱A(k)).i幅高(1) <> 24 Then
                reset_変形箱(N_選箱A(k), 0, 0, 0, iget_箱max高(N_選箱A(k)) - S_箱(N_選箱A(k)).i幅高(1), 0, 0)
            End If
        Next k
        ' One undo step is pushed after the loop, even if every box was skipped.
        i処理_PUSH(True)
    End Sub
    Private Sub cmd_箱名最大化()
        Dim k As Integer
        For k = 1 To N_選箱A(0)
            If S_箱(N_選箱A(k)).i幅高(1) <> 24 Then
                ' 箱名最大化
                S_箱(N_選箱A(k)).ih = S_箱(N_選箱A(k)).i幅高(1)
            End If
        Next k
        i処理_PUSH(True)

    End Sub
    Private Sub cmd_箱名最小化()
        Dim k As Integer
        For k = 1 To N_選箱A(0)
            If S_箱(N_選箱A(k)).i幅高(1) <> 24 Then
                ' 箱名最小化
                S_箱(N_選箱A(k)).ih = 22

            End If
        Next k
        i処理_PUSH(True)
    End Sub
    Private Sub cmd_極整列左()
        ' Width and height are both normalised before alignment. Equal spacing then prompts for a
        ' pitch and records the undo step.
        reset_箱サイズ(0)
        reset_箱サイズ(1)
        縦横整列(0)
        cmd_等間隔()
    End Sub
    Private Sub cmd_極整列上()
        reset_箱サイズ(0)
        reset_箱サイズ(1)
        縦横整列(1)
        cmd_等間隔()
    End Sub
    Private Sub cmd_左揃え()
        縦横整列(0)
    End Sub
    Private Sub cmd_上揃え()
        縦横整列(1)
    End Sub
    Private Sub cmd_等間隔()
        Dim k As Integer
        Dim i方向 As Integer
        Dim cBuf As String
        Dim id等間隔 As Integer

getagains:
        ' The prompt offers 4 as its default pitch.
        cBuf = InputBox("ドット単位です　0　≦　入力値　≦　2000", "等間隔ピッチの入力", CStr(4))

        ' An empty reply, which includes Cancel, still pushes an undo step, so the alignment done
        ' by cmd_極整列左 or cmd_極整列上 is recorded.
        If cBuf = "" Then
            i処理_PUSH(True)
            Exit Sub
        End If


        ' Non-numeric input goes back to the prompt until the reply is numeric or empty.
        If IsNumeric(cBuf) Then
            id等間隔 = CInt(cBuf)
        Else
            GoTo getagains
        End If

        ' At least two boxes are needed. Each box from the second on is placed after the one
        ' before it in sorted order.
        If N_選箱A(0) > 1 Then
            ' After sorting, i方向 = 0 means a horizontal row, and any other value means a vertical
            ' column.
            sort_箱座標順(i方向)
            Dim b動作 As Boolean = False
            For k = 2 To N_選箱A(0)
                If i方向 = 0 Then
                    ' The shift places the box one pitch past the right edge of the previous box.
                    ' For example, a previous box at x=100 with width 80, pitch 4 and current
                    ' x=200 gives -16.
                    id_変X = S_箱(N_選箱A(k - 1)).lP(0) + S_箱(N_選箱A(k - 1)).i幅高(0) + id等間隔 - S_箱(N_選箱A(k)).lP(0)
                    id_変Y = 0

                Else
                    id_変X = 0
                    id_変Y = S_箱(N_選箱A(k - 1)).lP(1) + S_箱(N_選箱A(k - 1)).i幅高(1) + id等間隔 - S_箱(N_選箱A(k)).lP(1)
                End If
                ' One of the two shifts is always 0, so a nonzero sum means this box actually has
                ' to move. reset_I箱結線 then moves the box along with its lines.
                If id_変X + id_変Y Then
                    reset_I箱結線(N_選箱A(k), id_変X, id_変Y)
                    b動作 = True
                End If
            Next k
            ' An undo step is pushed only when at least one box moved.
            If b動作 Then
                i処理_PUSH(True)
            End If
        End If
    End Sub

    Private Sub cmd_結線色一括変更()
        Dim dlg As ColorDialog = New ColorDialog()
        Dim k As Integer

        dlg.AllowFullOpen = True
        dlg.SolidColorOnly = False
        dlg.AnyColor = False
        ' These sixteen entries preset the custom colour slots that the dialog shows.
        dlg.CustomColors = New Integer() {4095, 0, 153, 204, &H3300, _
          &H3333, &H3366, &H3399, &H33CC, &H6600, &H6633, _
          &H6666, &H6699, &H66CC, &H9900, &H9933}


        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Every valid relation gets the chosen colour for both L色 and Ls色, so no earlier
            ' per-relation colour survives.
            For k = 0 To n_関係
                With S_関係(k)
                    If .b有効 Then
                        .L色 = iget_色(dlg.Color)
                        .Ls色 = .L色
                    End If
                End With
            Next k
            i処理_PUSH(True)
        End If
        ' The dialog is disposed whether or not a colour was chosen.
        dlg.Dispose()
    End Sub

    Private Sub ToolStripMenuItem最適化_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem最適化.Click
        箱一括最適化(False)
    End Sub

    Private Sub ToolStripMenuItem最適化整列_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem最適化整列.Click
        箱一括最適化(True)
    End Sub

    Private Sub ToolStripMenuItem最大幅合わせ_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem最大幅合わせ.Click
        cmd_最大幅合わせ()
    End Sub
End Class
