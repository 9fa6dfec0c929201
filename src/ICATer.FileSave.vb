' Saves the diagram (boxes, attributes, relations, memos, print and general settings) as a byte
' buffer of tagged sections, writes it to disk, reads it back, pastes a file onto the open diagram
' and keeps undo/redo snapshots. ibuf_保存 fills the buffer after a 20-byte header, and each fput_
' routine writes a 4-byte tag, usually a count, then the items; the fget_ and clipget_ readers
' must take the same fields in the same order, choosing older layouts by iVer*100+iRev. The fget_
' readers overwrite the global counts, while a paste first records them in n_add* and appends
' after them, then renumbers references and merges attributes that share a name. Undo levels are
' whole buffers in the ring S_buf, reached through i_ix, and every push raises the unsaved-change
' counter i_保存 that the save prompt checks.
Option Explicit On

Imports MODEBI2.Class共通



Partial Public Class ICATer
    Inherits Form

    ''' <summary>
    ''' Program version shown in the title and written as a string into the settings section of
    ''' every saved buffer.
    ''' </summary>
    Const ICATer_Ver As String = "2.230104"


    ''' <summary>
    ''' Appends a file's contents to the open diagram instead of replacing it. nrt comes back as -1
    ''' for a file newer than this program, -2 for any other header failure and 0 on success; on
    ''' failure it returns before any count or array is touched.
    ''' </summary>
    Private Sub ibuf_LOAD_clip(ByRef buf As Sbuf, ByRef nrt As Integer)
        Dim iLen As Integer, iVer As Integer, iRev As Integer
        ' Parsing starts past the 20 header bytes that ibuf_保存 reserves with nbyt = 20.
        Dim i As Integer = 20

        ' ファイルのチェック

        iLen = iget_file_hdr(buf.buf, buf.nbyt)
        ' iget_file_hdr gives the usable length of the buffer, or -1 when the file's version is
        ' too new, or zero or less when the header is bad.
        If iLen = -1 Then
            MsgBox("ファイルのバージョンが新しいです　exeのバージョンアップをして下さい >" + c_filename)
            nrt = -1 : Exit Sub
        ElseIf iLen <= 0 Then
            MsgBox("エラー処理を中断します" + c_filename)
            nrt = -2 : Exit Sub
        End If
        nrt = 0

        iVer = buf.buf(ix_ver)
        iRev = buf.buf(ix_rev)   ' add 2.XX

        ' The counts before the paste mark where appended items begin. The clipget_ routines,
        ' clip属性_reset and File_Read_clip all use n_add* to tell old items from pasted ones.
        n_add箱 = n_箱 : n_add属性 = n_属性
        n_add関係 = n_関係 : n_addメモ = n_メモ

        Do While i < iLen
            ' Each section starts with a 4-byte tag that says which reader consumes the following
            ' bytes, and the reader advances i past its section.
            Select Case get_buf_i(buf, i, 4)
                Case io_箱
                    clipget_箱(buf, i, iVer, iRev)
                Case io_属性
                    clipget_属性(buf, i, iVer, iRev)
                Case io_関係
                    clipget_関係(buf, i, iVer, iRev)
                Case io_メモ
                    clipget_メモ(buf, i, iVer, iRev)
                Case io_印刷
                    clipget_印刷(buf, i, iVer, iRev)
                    ' A pasted print section takes effect at once, not just in the stored fields.
                    set_印刷設定()
                Case io_設定
                    clipget_設定(buf, i, iVer, iRev)
                Case io_終了
                    i = iLen
                ' Sections carry no byte length, so an unknown tag cannot be skipped and the rest
                ' of the buffer is dropped.
                Case Else
                    i = iLen
            End Select
        Loop
        ' Renumbering runs only after every section is read, because the pasted relations and
        ' boxes must both be in place first.
        clip関係_re箱num()
        clip属性_reset()
    End Sub

    Private Sub chg_タイトル(ByVal buf As Sbuf)
        ' The title joins the program name and version, the file name, the file format's version
        ' and revision from the header bytes, and cICATer_Ver, which holds the last save time
        ' after a save.
        cMetext = get_タイトル() + " - " + c_filename + " - " & buf.buf(ix_ver) & "." & buf.buf(ix_rev) & " - " + cICATer_Ver
        ReDraw_タイトル()
    End Sub

    Private Sub ReDraw_タイトル()
        Dim c As String
        If bkey_Ctl Then c = " ・Ctrl・" Else c = ""
        ' The ifacter value is shown as a percentage, and " ・Ctrl・" is added while bkey_Ctl is
        ' set.
        Text = cMetext + "  【" & ifacter & "%】" & c
    End Sub

    Private Function get_タイトル() As String
        Return cMyname + " " & ICATer_Ver
    End Function

    Private Sub File_読み込み()
        Dim cfilename As String
        ' Opening goes ahead only when bchk_保存 allows it, so a cancelled prompt or a failed save
        ' keeps the current diagram.
        If bchk_保存() Then
            cfilename = get_ファイル名("開くファイルを選択してください", "itd", False, "")
            If cfilename <> "" Then TMD_Load(cfilename)
        End If
    End Sub

    Private Sub File_Read(ByVal cfilename As String)
        Dim buf As Sbuf
        Read_ファイル(cfilename, buf.buf, buf.nbyt)
        ' c_filename is set before loading, because the title and later saves depend on it.
        c_filename = cfilename
        ibuf_LOAD(buf)
        ' Relation types left undetermined in the file are resolved here from the loaded boxes.
        reset_関係タイプ()
        ' ibuf_LOAD clears c_filename when it rejects the header, which may be too short to show.
        If c_filename <> "" Then chg_タイトル(buf)
    End Sub

    ''' <summary>
    ''' Only valid relations of type e_不定 change. Each gets a type computed from the types of the
    ''' boxes at its ends 0 and 1. All other types, including the explicitly listed ones, stay as
    ''' stored.
    ''' </summary>
    Private Sub reset_関係タイプ()
        Dim irel As Integer
        For irel = 0 To n_関係
            If S_関係(irel).b有効 Then
                Select Case S_関係(irel).i関係タイプ
                    Case E関係.e_選択
                    Case E関係.e_接続
                    Case E関係.e_不定
                        S_関係(irel).i関係タイプ = iget_関係タイプ _
                            (S_箱(S_関係(irel).i箱情報(0).Nobox).iタイプ, S_箱(S_関係(irel).i箱情報(1).Nobox).iタイプ)
                    Case E関係.e_選択数は無
                    Case Else
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recomputes the display flags bSbset and bSpset from the relations after each undo snapshot.
    ''' </summary>
    Private Sub reset_諸々()
        Dim i As Integer

        ' Boxes are numbered from 1, so slot 0 is never cleared.
        For i = 1 To n_箱
            If S_箱(i).b有効 Then S_箱(i).bSbset = False ' 図形表示エラー対策
        Next

        With Me
            Dim irel As Integer
            For irel = 0 To n_関係
                If S_関係(irel).b有効 Then
                    ' For a dependent relation, end 0 is the parent and end 1 the child. Both
                    ' flags are set unless the parent box is of type ic_SBセット. A bSpset set
                    ' earlier is never cleared here.
                    Select Case S_関係(irel).i関係タイプ
                        Case E関係.e_従属
                            If S_箱(S_関係(irel).i箱情報(0).Nobox).iタイプ = ic_SBセット Then
                            Else
                                S_箱(S_関係(irel).i箱情報(0).Nobox).bSpset = True ' 図形表示エラー対策
                                S_箱(S_関係(irel).i箱情報(1).Nobox).bSbset = True
                            End If
                    End Select
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Only on nrt = 0 does it take an undo snapshot that already holds the pasted data, and then
    ''' select every valid pasted box and memo.
    ''' </summary>
    Private Sub File_Read_clip(ByVal cfilename As String)
        Dim buf As Sbuf, nrt As Integer
        Read_ファイル(cfilename, buf.buf, buf.nbyt)
        Call ibuf_LOAD_clip(buf, nrt)
        If nrt = 0 Then
            i処理_PUSH()
            clear_箱()
            ' The ranges start after the pre-paste counts. For example, with 5 boxes before and 3
            ' pasted, boxes 6 to 8 are selected.
            For i = n_add箱 + 1 To n_箱
                If S_箱(i).b有効 Then add_選(N_選箱A, i)
            Next
            For i = n_addメモ + 1 To n_メモ
                If S_メモ(i).b有効 Then add_選(N_選メA, i)
            Next
            ' Element 0 of each selection list holds its count, so multi-selection mode starts
            ' only when something valid was pasted.
            If N_選箱A(0) > 0 Or N_選メA(0) > 0 Then
                i_Comモード = j_複選択
                i_属 = -1
                Picture箱.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False on Cancel, and on Yes when nothing was saved. No goes on without saving; Yes
    ''' saves first.
    ''' </summary>
    Private Function bchk_保存() As Boolean
        Dim iYN As Integer, b保存 As Boolean
        b保存 = True
        ' i_保存 counts changes since the last save. i処理_PUSH raises it and a successful file_保存
        ' sets it to 0.
        If i_保存 > 0 Then
            iYN = MsgBox("データを保存しますか？", MsgBoxStyle.YesNoCancel)
            If iYN = MsgBoxResult.Yes Then
                File_保存Click()
                ' File_保存Click leaves i_保存 above 0 when no file name was given or the write
                ' failed.
                b保存 = (i_保存 = 0)
            ElseIf iYN = MsgBoxResult.Cancel Then
                b保存 = False
            End If
        End If
        Return b保存
    End Function
    Private Sub Menu保存_Click(sender As Object, e As EventArgs) Handles Menu保存.Click
        Call File_保存Click()
    End Sub

    Private Sub File_保存Click()
        ' The name dialog appears only for a diagram that has never been named. An empty answer
        ' skips saving.
        If c_filename = "" Then c_filename = get_ファイル名("ファイル名を入力してください", "itd", True, "")
        If c_filename <> "" Then file_保存()
    End Sub

    Private Sub Menu名前付保存_Click(sender As Object, e As EventArgs) Handles Menu名前付保存.Click
        Call File_名前付保存()
    End Sub

    Private Sub File_名前付保存()
        ' The user is always asked for a name, even when c_filename is already set.
        c_filename = get_ファイル名("ファイル名を入力してください", "itd", True, "")
        If c_filename <> "" Then file_保存()
    End Sub

    ''' <summary>
    ''' Pushes the current state as a new undo level. The snapshot is taken after a change, so level
    ''' i_処理 always holds the state now on screen.
    ''' </summary>
    Private Sub i処理_PUSH(Optional ByVal b表示 As Boolean = True)
        Dim i As Integer
        ' When the history is full, the level stays at the top and the i_ix entries shift down
        ' one, dropping the oldest.
        If i_処理 = MAX_buf Then
            For i = 0 To 49 : i_ix(i) = i_ix(i + 1) : Next
        Else
            ' Setting MAX_処理 to the new level throws away any redo levels above it.
            i_処理 += 1 : MAX_処理 = i_処理
        End If
        IX_buf += 1
        ' IX_buf walks S_buf as a ring of MAX_buf+1 buffers, so after a wrap the oldest snapshot
        ' buffer is reused.
        If IX_buf > MAX_buf Then IX_buf = 0
        i_ix(i_処理) = IX_buf
        ibuf_保存(S_buf(i_ix(i_処理)))

        ' Any mode except box selection or multi-selection falls back to free mode after a change.
        Select Case i_Comモード
            Case j_複選択, j_箱選択
            Case Else
                i_Comモード = j_フリー
        End Select

        i_保存 += 1
        Call reset_諸々()
        If b表示 Then Picture箱.Refresh()
    End Sub

    ''' <summary>
    ''' Undo loads the level below. Level 0 is the floor, so nothing happens there, and i_保存 is not
    ''' lowered.
    ''' </summary>
    Private Sub i処理_POP()
        If i_処理 > 0 Then
            i_処理 -= 1 : IX_buf -= 1
            ' IX_buf wraps the ring in reverse to stay paired with the level, so the next push
            ' writes after it.
            If IX_buf = -1 And i_処理 > -1 Then IX_buf = MAX_buf
            ibuf_LOAD(S_buf(i_ix(i_処理)))
            Picture箱.Refresh()
        Else
        End If
    End Sub

    Private Sub i処理_POP_ReDo()
        ' Redo works only while redo levels remain, meaning an undo happened and no push has come
        ' since.
        If 0 <= i_処理 And i_処理 < MAX_処理 Then
            i_処理 += 1 : IX_buf += 1
            If IX_buf > MAX_buf Then IX_buf = 0
            ibuf_LOAD(S_buf(i_ix(i_処理)))
            Picture箱.Refresh()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Serialises the whole diagram. The first 20 bytes are reserved and Cre_file_hdr fills them in
    ''' last, once the sections are written.
    ''' </summary>
    Private Sub ibuf_保存(ByRef buf As Sbuf)
        init_buf(buf)
        buf.nbyt = 20
        fput_箱(buf)
        fput_属性(buf)
        fput_関係(buf)
        fput_メモ(buf)
        fput_印刷(buf)
        fput_設定(buf)
        Cre_file_hdr(buf)
    End Sub

    Private Sub file_保存()
        Dim buf As Sbuf, nerr As Integer
        ' The time is taken before writing and goes into the title only if the write succeeds.
        Dim time As DateTime = DateTime.Now()

        ibuf_保存(buf)
        Write_ファイル(c_filename, buf.buf, buf.nbyt, nerr)
        ' Write_ファイル has shown why the write failed; the work stays unsaved.
        If nerr <> 0 Then Exit Sub
        ' Clearing i_保存 marks the diagram as saved for bchk_保存.
        i_保存 = 0
        cICATer_Ver = "2.230104 前回保存時刻＝" + time.ToString("yyMMdd HH:mm:ss")
        chg_タイトル(buf)
        ' The completion message with the byte count appears only when the ICATer_保存ダロ bit is set
        ' in ICATer_env.
        If (ICATer_env And ICATer_保存ダロ) <> 0 Then
            MsgBox("書込み完了しました　" & buf.nbyt)
        End If
    End Sub


    ''' <summary>
    ''' Boxes use slots 1 to n_箱, so n_箱 is both the count and the last index. The section is left
    ''' out when there are none.
    ''' </summary>
    Private Sub fput_箱(ByRef ibuf As Sbuf)
        Dim i As Integer
        If n_箱 > 0 Then
            add_buf_i(ibuf, io_箱, 4)
            add_buf_i(ibuf, n_箱, 4)
            ' Invalid boxes are still written, as a single flag, so box numbers stay stable for
            ' relations that point at them through Nobox.
            For i = 1 To n_箱 : add_buf_箱(ibuf, S_箱(i), 0) : Next
        End If
    End Sub

    ''' <summary>
    ''' The field order here must match fget_1箱 exactly, including the later fields that fget_1箱
    ''' reads only for newer revisions.
    ''' </summary>
    Private Sub add_buf_箱(ByRef ibuf As Sbuf, ByVal Sbox As S箱, ByVal ioff箱 As Integer)
        add_buf_b(ibuf, Sbox.b有効)
        If Sbox.b有効 Then
            add_buf_s(ibuf, Sbox.cBox名)
            add_buf_s(ibuf, Sbox.c表箱名)
            add_buf_i(ibuf, Sbox.iタイプ, 4)
            add_buf_i(ibuf, Sbox.lP(0), 8)
            add_buf_i(ibuf, Sbox.lP(1), 8)
            add_buf_i(ibuf, Sbox.i幅高(0), 4)
            add_buf_i(ibuf, Sbox.i幅高(1), 4)
            add_buf_i(ibuf, Sbox.ih, 4)
            add_buf_i(ibuf, Sbox.iV, 4)
            add_buf_b(ibuf, Sbox.b実装区分)
            add_buf_b(ibuf, Sbox.bSpset)
            add_buf_b(ibuf, Sbox.b同違区分)
            add_buf_b(ibuf, Sbox.b上下区分)
            add_buf_b(ibuf, Sbox.b中心)
            fput_箱細属性(ibuf, Sbox.nL, Sbox.L_細属性)
            fput_箱細属性(ibuf, Sbox.nR, Sbox.R_細属性)
            add_buf_s(ibuf, Sbox.c区分根拠)
            add_buf_i(ibuf, Sbox.eタイプ, 4)
            add_buf_s(ibuf, Sbox.c備考)   ' add 2.70
            add_buf_i(ibuf, Sbox.iサイズ, 4)
            add_buf_s(ibuf, Sbox.cFDオプション)
        End If
    End Sub

    ''' <summary>
    ''' Writes the count, then n entries (0 to n-1). fget_箱細属性 reads them back in the same order.
    ''' </summary>
    Private Sub fput_箱細属性(ByRef ibuf As Sbuf, ByVal n As Integer, ByVal i細属性() As S細属性)
        add_buf_i(ibuf, n, 4)
        For i = 0 To n - 1
            add_buf_i(ibuf, i細属性(i).No属性, 4)
            add_buf_s(ibuf, i細属性(i).c物理名称) : add_buf_i(ibuf, i細属性(i).i属性区分, 4) : add_buf_i(ibuf, i細属性(i).iUix, 4)
            add_buf_i(ibuf, i細属性(i).i拡張属性, 4) : add_buf_i(ibuf, i細属性(i).i強制Flg, 4)
            add_buf_b(ibuf, i細属性(i).bReuse)

            add_buf_s(ibuf, i細属性(i).cデータ形式)
            add_buf_s(ibuf, i細属性(i).c前提) : add_buf_s(ibuf, i細属性(i).cロック) : add_buf_s(ibuf, i細属性(i).c計算式)
            add_buf_b(ibuf, i細属性(i).bNotNull)
        Next
    End Sub

    ''' <summary>
    ''' n_属性 is the last index of a 0-based array, so -1 means no attributes and the section is left
    ''' out. Readers loop from 0 to the stored value.
    ''' </summary>
    Private Sub fput_属性(ByRef ibuf As Sbuf)
        Dim i As Integer

        If n_属性 > -1 Then
            add_buf_i(ibuf, io_属性, 4)
            add_buf_i(ibuf, n_属性, 4)

            For i = 0 To n_属性 : add_buf_属性(ibuf, S_属性(i)) : Next
        End If
    End Sub

    Private Sub add_buf_属性(ByRef ibuf As Sbuf, ByVal Satrib As S属性)
        add_buf_b(ibuf, Satrib.b有効)
        If Satrib.b有効 Then
            add_buf_s(ibuf, Satrib.c属性名)
            add_buf_i(ibuf, Satrib.i属性区分, 4)
            add_buf_i(ibuf, Satrib.idドメイン, 4)
            add_buf_s(ibuf, Satrib.c備考)
            add_buf_i(ibuf, Satrib.iサイズ, 4)
            add_buf_i(ibuf, Satrib.i少数桁, 4)
        End If
    End Sub

    Private Sub fput_関係(ByRef ibuf As Sbuf)
        Dim i As Integer
        If n_関係 > -1 Then
            add_buf_i(ibuf, io_関係, 4)
            add_buf_i(ibuf, n_関係, 4)
            For i = 0 To n_関係 : add_buf_関係(ibuf, S_関係(i)) : Next
        End If
    End Sub

    ''' <summary>
    ''' Each relation stores four box endpoints of seven 4-byte fields each, then its type, two node
    ''' arrays and two colours.
    ''' </summary>
    Private Sub add_buf_関係(ByRef ibuf As Sbuf, ByVal SRel As S関係)
        Dim i As Integer
        add_buf_b(ibuf, SRel.b有効)
        If SRel.b有効 Then
            For i = 0 To 3
                add_buf_i(ibuf, SRel.i箱情報(i).Nobox, 4)
                add_buf_i(ibuf, SRel.i箱情報(i).i辺, 4)
                add_buf_i(ibuf, SRel.i箱情報(i).i長, 4)
                add_buf_i(ibuf, SRel.i箱情報(i).inode, 4)
                add_buf_i(ibuf, SRel.i箱情報(i).iLMN, 4)
                add_buf_i(ibuf, SRel.i箱情報(i).iUMN, 4)
                add_buf_i(ibuf, SRel.i箱情報(i).n未使nd, 4)
            Next
            add_buf_i(ibuf, SRel.i関係タイプ, 4)
            fput_Node(ibuf, SRel.Node)
            fput_Node(ibuf, SRel.sNode)
            add_buf_i(ibuf, SRel.L色, 4)
            add_buf_i(ibuf, SRel.Ls色, 4)
        End If
    End Sub

    ''' <summary>
    ''' The node array always has 15 slots. A slot marked in_未使 writes only its kind, so any reader
    ''' must use the same test to stay aligned.
    ''' </summary>
    Private Sub fput_Node(ByRef ibuf As Sbuf, ByVal node() As Sノード)
        Dim i As Integer
        For i = 0 To 14
            add_buf_i(ibuf, node(i).i点区分, 4)

            If node(i).i点区分 <> in_未使 Then
                add_buf_i(ibuf, node(i).lP(0), 8)
                add_buf_i(ibuf, node(i).lP(1), 8)
                add_buf_i(ibuf, node(i).i算法, 4)
                add_buf_i(ibuf, node(i).Nobox, 4)
                add_buf_b(ibuf, node(i).b新箱)
            End If
        Next
    End Sub

    Private Sub fput_メモ(ByRef ibuf As Sbuf)
        Dim i As Integer
        ' As with attributes, n_メモ is a last index, and -1 means no memo section.
        If n_メモ > -1 Then
            add_buf_i(ibuf, io_メモ, 4)
            add_buf_i(ibuf, n_メモ, 4)
            For i = 0 To n_メモ
                add_buf_b(ibuf, S_メモ(i).b有効)
                If S_メモ(i).b有効 Then
                    add_buf_i(ibuf, S_メモ(i).lP(0), 8)
                    add_buf_i(ibuf, S_メモ(i).lP(1), 8)
                    add_buf_s(ibuf, S_メモ(i).cメモ)
                    add_buf_i(ibuf, S_メモ(i).i幅高(0), 4)
                    add_buf_i(ibuf, S_メモ(i).i幅高(1), 4)
                    ' The colour is stored as the integer that iget_色 returns, not as the colour
                    ' value itself.
                    add_buf_i(ibuf, iget_色(S_メモ(i).i色), 4)
                    add_buf_s(ibuf, S_メモ(i).iFont.Name) : add_buf_b(ibuf, S_メモ(i).iFont.Bold) : add_buf_b(ibuf, S_メモ(i).iFont.Italic)
                    add_buf_i(ibuf, S_メモ(i).iFont.Size, 4)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The print section is always written and has no count: a tag and three 4-byte values.
    ''' </summary>
    Private Sub fput_印刷(ByRef ibuf As Sbuf)
        add_buf_i(ibuf, io_印刷, 4)
        add_buf_i(ibuf, S_印刷.iPsz, 4)
        add_buf_i(ibuf, S_印刷.i方向, 4)
        add_buf_i(ibuf, S_印刷.i印刷倍率, 4)
    End Sub

    Private Sub fput_設定(ByRef ibuf As Sbuf)
        add_buf_i(ibuf, io_設定, 4)
        add_buf_s(ibuf, ICATer_Ver)
        add_buf_i(ibuf, ICATer_SYSTEM, 4)
        ' The drawing limits MAX_図X and MAX_図Y are stored as 8-byte values.
        add_buf_i(ibuf, MAX_図X, 8) : add_buf_i(ibuf, MAX_図Y, 8)
        For i = 0 To 11 : add_buf_i(ibuf, ICATer_Ver, 4) : Next
    End Sub

    ''' <summary>
    ''' Reads a 4-byte count and clamps it to the bytes left after it. Each item takes at least one
    ''' byte, so a larger count must be damaged. For example, with nbyt 1000 and ip 990 after the
    ''' read, a count of 5000 becomes 10. Negative counts pass through, so -1 still means an empty
    ''' section.
    ''' </summary>
    Private Function iget_件数(ByRef ibuf As Sbuf, ByRef ip As Integer) As Integer
        Dim n As Integer = get_buf_i(ibuf, ip, 4)
        Dim n残 As Long = CLng(ibuf.nbyt) - CLng(ip)
        If n残 < 0 Then n残 = 0
        If n > n残 Then n = CInt(n残)
        Return n
    End Function

    Private Sub fget_箱(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim i As Integer
        n_箱 = iget_件数(ibuf, ip)
        ' Growing the array leaves 20 spare slots. No Preserve is needed because a full load
        ' overwrites every slot it uses.
        If MAX_箱 <= n_箱 Then
            MAX_箱 = n_箱 + 20
            ReDim S_箱(MAX_箱)
        End If
        For i = 1 To n_箱 : fget_1箱(ibuf, ip, iVer, iRev, i) : Next
    End Sub

    Private Sub clipget_箱(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim i, n As Integer

        n = iget_件数(ibuf, ip)
        ' Pasted boxes go in slots n_add箱+1 to n_箱. Preserve keeps the existing boxes.
        n_箱 += n
        If MAX_箱 <= n_箱 Then
            MAX_箱 = n_箱 + 20
            ReDim Preserve S_箱(MAX_箱)
        End If
        For i = n_add箱 + 1 To n_箱 : fget_1箱(ibuf, ip, iVer, iRev, i) : Next
    End Sub

    Private Sub fget_1箱(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer, ByVal i As Integer)
        S_箱(i).b有効 = get_buf_b(ibuf, ip)
        ' Each slot gets fresh two-element arrays before reading, so even an invalid slot has both
        ' lP and i幅高.
        ReDim S_箱(i).lP(1), S_箱(i).i幅高(1)
        If S_箱(i).b有効 Then
            S_箱(i).cBox名 = get_buf_s(ibuf, ip) : S_箱(i).c表箱名 = get_buf_s(ibuf, ip)
            S_箱(i).iタイプ = get_buf_i(ibuf, ip, 4) : S_箱(i).lP(0) = get_buf_i(ibuf, ip, 8) : S_箱(i).lP(1) = get_buf_i(ibuf, ip, 8)
            S_箱(i).i幅高(0) = get_buf_i(ibuf, ip, 4) : S_箱(i).i幅高(1) = get_buf_i(ibuf, ip, 4)
            S_箱(i).ih = get_buf_i(ibuf, ip, 4) : S_箱(i).iV = get_buf_i(ibuf, ip, 4)
            S_箱(i).b実装区分 = get_buf_b(ibuf, ip) : S_箱(i).bSpset = get_buf_b(ibuf, ip)
            S_箱(i).b同違区分 = get_buf_b(ibuf, ip)
            S_箱(i).b上下区分 = get_buf_b(ibuf, ip)
            S_箱(i).b中心 = get_buf_b(ibuf, ip)
            fget_箱細属性(ibuf, ip, S_箱(i).nL, S_箱(i).L_細属性, iVer, iRev)
            fget_箱細属性(ibuf, ip, S_箱(i).nR, S_箱(i).R_細属性, iVer, iRev)
            ' Any iVer of 1 or more gives at least 100, so only iVer 0 files use the older
            ' layouts. For example, rev 8 reads c区分根拠 and eタイプ, copies cBox名 into an empty c表箱名
            ' and defaults the fields added at rev 13.
            If iVer * 100 + iRev >= 2 Then S_箱(i).c区分根拠 = get_buf_s(ibuf, ip) Else S_箱(i).c区分根拠 = ""
            If iVer * 100 + iRev >= 5 Then S_箱(i).eタイプ = get_buf_i(ibuf, ip, 4) Else S_箱(i).eタイプ = iget_箱タイプ(i)
            If iVer * 100 + iRev < 10 Then
                If S_箱(i).c表箱名 = "" Then S_箱(i).c表箱名 = S_箱(i).cBox名
            End If
            If iVer * 100 + iRev >= 13 Then
                S_箱(i).c備考 = get_buf_s(ibuf, ip)     ' add 2.70
                S_箱(i).iサイズ = get_buf_i(ibuf, ip, 4)  ' add 2.70
                S_箱(i).cFDオプション = get_buf_s(ibuf, ip) ' add 2.70
            Else
                S_箱(i).c備考 = "" : S_箱(i).iサイズ = 0
                S_箱(i).cFDオプション = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills a box's left or right sub-attribute list. ReDim gives n+1 elements, but only 0 to n-1
    ''' are read. For a count of zero or less it returns before ReDim, so the array passed in is
    ''' left unchanged.
    ''' </summary>
    Private Sub fget_箱細属性(ByRef ibuf As Sbuf, ByRef ip As Integer, ByRef n As Integer,
                              ByRef i細属性() As S細属性, ByVal iVer As Integer, ByVal iRev As Integer)
        n = iget_件数(ibuf, ip)
        If n <= 0 Then Exit Sub
        ReDim i細属性(n)
        For i = 0 To n - 1
            i細属性(i).No属性 = get_buf_i(ibuf, ip, 4)
            i細属性(i).c物理名称 = get_buf_s(ibuf, ip) : i細属性(i).i属性区分 = get_buf_i(ibuf, ip, 4)
            i細属性(i).iUix = get_buf_i(ibuf, ip, 4)
            i細属性(i).i拡張属性 = get_buf_i(ibuf, ip, 4) : i細属性(i).i強制Flg = get_buf_i(ibuf, ip, 4)
            i細属性(i).bReuse = get_buf_b(ibuf, ip)
            ' The four strings are blanked first, so files before rev 2, which lack them, still
            ' get defined values.
            i細属性(i).cデータ形式 = "" : i細属性(i).c前提 = "" : i細属性(i).cロック = "" : i細属性(i).c計算式 = ""
            If iVer * 100 + iRev >= 2 Then
                i細属性(i).cデータ形式 = get_buf_s(ibuf, ip)
                i細属性(i).c前提 = get_buf_s(ibuf, ip) : i細属性(i).cロック = get_buf_s(ibuf, ip) : i細属性(i).c計算式 = get_buf_s(ibuf, ip)
            End If
            If iVer * 100 + iRev < 10 Then
                If i細属性(i).cデータ形式 = "" Then i細属性(i).cデータ形式 = cget_DFデータ形式()
            End If
            ' Before rev 11 bNotNull is not read and keeps the False default from the fresh ReDim.
            If iVer * 100 + iRev >= 11 Then i細属性(i).bNotNull = get_buf_b(ibuf, ip)
        Next
    End Sub

    ''' <summary>
    ''' Default data format for old files: the first entry of cDD_形式.
    ''' </summary>
    Private Function cget_DFデータ形式() As String
        cget_DFデータ形式 = cDD_形式(0)
    End Function

    Private Sub fget_属性(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim i As Integer
        ' Count and last index are the same value here. For example, a stored 4 means attributes 0
        ' to 4, and -1 leaves the array empty.
        n_属性 = iget_件数(ibuf, ip)
        If MAX_属性 <= n_属性 Then
            MAX_属性 = n_属性 + 10
            ReDim S_属性(MAX_属性)
        End If
        ' n_削属性 counts invalid attributes met while reading. fget_1属性 adds to it.
        n_削属性 = 0
        If n_属性 > -1 Then
            For i = 0 To n_属性 : fget_1属性(ibuf, ip, iVer, iRev, i) : Next
        End If
    End Sub

    Private Sub clipget_属性(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim i, n属性 As Integer
        n属性 = iget_件数(ibuf, ip)
        ' The stored value is a last index, hence +1. For example, 5 existing (n_属性 4) plus a
        ' stored 2 (3 items) gives 7, so slots 5 to 7 receive the pasted attributes.
        n_属性 = n_属性 + n属性 + 1

        If MAX_属性 <= n_属性 Then
            MAX_属性 = n_属性 + 10
            ReDim Preserve S_属性(MAX_属性)
        End If
        ' After a paste, n_削属性 counts only the invalid attributes among the pasted ones.
        n_削属性 = 0
        If n属性 > -1 Then
            For i = n_add属性 + 1 To n_属性 : fget_1属性(ibuf, ip, iVer, iRev, i) : Next
        End If
    End Sub

    Private Sub fget_1属性(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer, ByVal i As Integer)
        S_属性(i).b有効 = get_buf_b(ibuf, ip)
        If S_属性(i).b有効 Then
            S_属性(i).c属性名 = get_buf_s(ibuf, ip)
            S_属性(i).i属性区分 = get_buf_i(ibuf, ip, 4) : S_属性(i).idドメイン = get_buf_i(ibuf, ip, 4)
            S_属性(i).c備考 = ""
            S_属性(i).iサイズ = 0 : S_属性(i).i少数桁 = 0
            ' Revision 7 added the remark and revision 8 added size and decimal places; older
            ' files keep the blanks set above.
            If iVer * 100 + iRev >= 7 Then S_属性(i).c備考 = get_buf_s(ibuf, ip)
            If iVer * 100 + iRev >= 8 Then
                S_属性(i).iサイズ = get_buf_i(ibuf, ip, 4)
                S_属性(i).i少数桁 = get_buf_i(ibuf, ip, 4)
            End If
        Else
            n_削属性 += 1
        End If
    End Sub

    ''' <summary>
    ''' Returns the first domain symbol from iDD_Sドメイン記号 when attribute no属性 has domain 0, and
    ''' otherwise returns the idドメイン passed in.
    ''' </summary>
    Private Function iget_dfltドメイン(ByVal idドメイン As Integer, ByVal no属性 As Integer) As Integer
        If S_属性(no属性).idドメイン = 0 Then
            Return iDD_Sドメイン記号(0, 0)
        Else
            Return idドメイン
        End If
    End Function


    Private Sub clip属性_reset()
        Dim i, k, j, f As Integer
        ' Nothing to do when the paste brought no attributes.
        If n_属性 <= n_add属性 Then Exit Sub
        ' The pasted boxes point at attributes by their position k in the pasted file, which counts
        ' invalid items too. They are first moved to the slots the attributes took, the last
        ' first, so that no item already moved is met again.
        For k = n_属性 - n_add属性 - 1 To 0 Step -1
            Call reset_箱属性(n_add箱 + 1, n_箱, n_add属性 + 1 + k, k)
        Next
        ' A pasted attribute whose name matches a valid existing one (slots 0 to n_add属性) has its
        ' box references moved to that attribute, and the pasted copy is then marked invalid. With
        ' no match, f stays j.
        For j = n_add属性 + 1 To n_属性
            f = j
            If S_属性(j).b有効 = False Then Continue For
            For i = 0 To n_add属性
                If S_属性(i).b有効 = False Then Continue For
                If S_属性(i).c属性名 = S_属性(j).c属性名 Then f = i : Exit For
            Next
            Call reset_箱属性(n_add箱 + 1, n_箱, f, j)
            If f <> j Then S_属性(j).b有効 = False
        Next
    End Sub
End Class
