' Reads and writes the program's binary document format: counted lists of relations, memos, print
' settings and system settings, plus a header with version, length and a fixed marker pattern.
' Every reader takes an Sbuf and a ByRef position ip that it advances, so the calls must follow
' the writer's exact field order. File readers replace the lists, and the clip readers append
' after existing entries and discard settings. The same class also resets editor state, sets up
' printing and prints one page per PrintPage call. It also returns scaled box and point
' coordinates for printing code.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form
#Region "ファイル入出力／保存系"
    '//////////////////////////////////////////////////
    '                  データ入出力系サブルーチン（共通）
    '//////////////////////////////////////////////////
    Private Sub reset_箱属性(ByVal ixs As Integer, ByVal ixe As Integer, ByVal ix As Integer, ByVal jx As Integer)
        '属性有効チェック復旧により、削除要素を有効化する
        Dim I As Integer

        ' Only boxes in ixs..ixe that are still valid are scanned, and both the left and right
        ' detail lists are renumbered.
        For I = ixs To ixe
            If S_箱(I).b有効 = True Then
                Call reset_箱細属性(ix, jx, S_箱(I).nL, S_箱(I).L_細属性)
                Call reset_箱細属性(ix, jx, S_箱(I).nR, S_箱(I).R_細属性)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rewrites every detail entry whose attribute number is jx to ix; with n of 0 or less the
    ''' array is never touched.
    ''' </summary>
    Private Sub reset_箱細属性(ByVal ix As Integer, ByVal jx As Integer, ByVal n As Integer, ByRef i細属性() As S細属性)

        Dim I As Integer

        If n > 0 Then
            For I = 0 To (n - 1)
                If i細属性(I).No属性 = jx Then
                    i細属性(I).No属性 = ix
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Replaces the relation list with the records stored in the buffer. The stored count is the
    ''' last index, so -1 means no relations.
    ''' </summary>
    Private Sub fget_関係(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim iW As Integer

        n_関係 = get_buf_i(ibuf, ip, 4)
        ' Each record starts with at least one flag byte, so n+1 records cannot fit in fewer
        ' remaining bytes; this rejects an impossible count before any allocation.
        Call chk_buf_rest(ibuf, ip, CLng(n_関係) + 1)
        If n_関係 >= MAX_関係 Then
            ' ReDim without Preserve discards the old entries, and 20 spare slots are left for
            ' later additions.
            MAX_関係 = n_関係 + 20
            ReDim S_関係(MAX_関係)
        End If

        If n_関係 > -1 Then
            For iW = 0 To n_関係
                fget_1関係(ibuf, ip, iVer, iRev, iW)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Appends clipboard relations after the current ones. The read loop fills slots n_add関係+1
    ''' through the new n_関係, so it expects n_add関係 to hold the last index in use before the paste.
    ''' </summary>
    Private Sub clipget_関係(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)

        Dim I As Integer
        Dim n_clip関係 As Integer

        n_clip関係 = get_buf_i(ibuf, ip, 4)
        Call chk_buf_rest(ibuf, ip, CLng(n_clip関係) + 1)
        n_関係 = n_関係 + n_clip関係 + 1
        If n_関係 >= MAX_関係 Then
            MAX_関係 = n_関係 + 20
            ' Preserve keeps the relations already loaded while the array grows.
            ReDim Preserve S_関係(MAX_関係)
        End If

        If n_clip関係 > -1 Then
            For I = n_add関係 + 1 To n_関係
                fget_1関係(ibuf, ip, iVer, iRev, I)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Record layout: valid flag; if valid, four box links of seven integers each, the relation
    ''' type, two node arrays, then two colours when the format code is 2 or more.
    ''' </summary>
    Private Sub fget_1関係(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer, ByVal i As Integer)
        Dim ix As Integer
        Dim n未使nd As Integer
        Dim iNode As Integer

        ' Format code is version*100+revision, so version 0 revision 0 gives 0. Those files store
        ' fewer nodes, and each link's count gets 2 added.
        If ((iVer * 100 + iRev) = 0) Then
            iNode = 10
            n未使nd = 2
        Else
            iNode = 14
            n未使nd = 0
        End If
        S_関係(i).b有効 = get_buf_b(ibuf, ip)
        If S_関係(i).b有効 = True Then
            ' Arrays are sized before reading, so every later index 0..3 and 0..14 exists. An
            ' invalid record consumes only its flag byte.
            ReDim S_関係(i).i箱情報(3)
            ReDim S_関係(i).Node(14)
            ReDim S_関係(i).sNode(14)

            For ix = 0 To 3
                S_関係(i).i箱情報(ix).Nobox = get_buf_i(ibuf, ip, 4)
                S_関係(i).i箱情報(ix).i辺 = get_buf_i(ibuf, ip, 4)
                S_関係(i).i箱情報(ix).i長 = get_buf_i(ibuf, ip, 4)
                S_関係(i).i箱情報(ix).inode = get_buf_i(ibuf, ip, 4)
                S_関係(i).i箱情報(ix).iLMN = get_buf_i(ibuf, ip, 4)
                S_関係(i).i箱情報(ix).iUMN = get_buf_i(ibuf, ip, 4)
                S_関係(i).i箱情報(ix).n未使nd = get_buf_i(ibuf, ip, 4) + n未使nd
            Next ix
            S_関係(i).i関係タイプ = get_buf_i(ibuf, ip, 4)
            Call fget_Node(ibuf, ip, S_関係(i).Node, iNode, iVer, iRev)
            Call fget_Node(ibuf, ip, S_関係(i).sNode, iNode, iVer, iRev)

            If ((iVer * 100 + iRev) >= 2) Then
                S_関係(i).L色 = get_buf_i(ibuf, ip, 4)
                S_関係(i).Ls色 = get_buf_i(ibuf, ip, 4)
            Else
                ' Files older than code 2 have no colour fields, so both colours take the default.
                S_関係(i).L色 = c_L色初期値
                S_関係(i).Ls色 = c_L色初期値
            End If
        End If

    End Sub

    ''' <summary>
    ''' All 15 nodes get their two-element lP array, including ones not read. Indexes 2, 3, 11 and
    ''' 12 are read only when nNode is 14; otherwise they stay empty and consume no bytes.
    ''' </summary>
    Private Sub fget_Node(ByRef ibuf As Sbuf, ByRef ip As Integer, ByRef node() As Sノード, ByVal nNode As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim ix As Integer

        For ix = 0 To 14
            ReDim node(ix).lP(1)
            Select Case ix
                Case 2, 3, 11, 12
                    If nNode = 14 Then
                        Call fget_1Node(ibuf, ip, node(ix), iVer, iRev)
                    End If
                Case Else
                    Call fget_1Node(ibuf, ip, node(ix), iVer, iRev)
            End Select
        Next ix
    End Sub

    ''' <summary>
    ''' From format code 3, the kind comes first, and an in_未使 node stores nothing else. Older files
    ''' always store position, method, kind, box number and new-box flag in that order.
    ''' </summary>
    Private Sub fget_1Node(ByRef ibuf As Sbuf, ByRef ip As Integer, ByRef node As Sノード, ByVal iVer As Integer, ByVal iRev As Integer)

        If ((iVer * 100 + iRev) >= 3) Then
            node.i点区分 = get_buf_i(ibuf, ip, 4)
            If node.i点区分 <> in_未使 Then
                node.lP(0) = get_buf_i(ibuf, ip, 8)
                node.lP(1) = get_buf_i(ibuf, ip, 8)
                node.i算法 = get_buf_i(ibuf, ip, 4)
                node.Nobox = get_buf_i(ibuf, ip, 4)
                node.b新箱 = get_buf_b(ibuf, ip)
            End If
        Else
            node.lP(0) = get_buf_i(ibuf, ip, 8)
            node.lP(1) = get_buf_i(ibuf, ip, 8)
            node.i算法 = get_buf_i(ibuf, ip, 4)
            node.i点区分 = get_buf_i(ibuf, ip, 4)
            node.Nobox = get_buf_i(ibuf, ip, 4)
            node.b新箱 = get_buf_b(ibuf, ip)
        End If

    End Sub

    ''' <summary>
    ''' Pasted relations still carry box numbers from the clipboard. Each one above 0 is shifted by
    ''' n_add箱 (box 3 with n_add箱 10 becomes 13) so it points at the pasted copy; 0 or less means no
    ''' box and is left alone.
    ''' </summary>
    Private Sub clip関係_re箱num()
        Dim I As Integer

        Dim wix As Integer

        If n_関係 > n_add関係 Then
            For I = n_add関係 + 1 To n_関係
                If S_関係(I).b有効 = True Then
                    For wix = 0 To 3
                        If S_関係(I).i箱情報(wix).Nobox > 0 Then
                            S_関係(I).i箱情報(wix).Nobox += n_add箱
                        End If
                    Next
                    For wix = 0 To 14
                        If S_関係(I).Node(wix).Nobox > 0 Then
                            S_関係(I).Node(wix).Nobox += n_add箱
                        End If
                        If S_関係(I).sNode(wix).Nobox > 0 Then
                            S_関係(I).sNode(wix).Nobox += n_add箱
                        End If
                    Next
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Same counted-list pattern as the relations, with only 2 spare slots on growth.
    ''' </summary>
    Private Sub fget_メモ(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim iW As Integer

        n_メモ = get_buf_i(ibuf, ip, 4)
        Call chk_buf_rest(ibuf, ip, CLng(n_メモ) + 1)
        If n_メモ >= MAX_メモ Then
            MAX_メモ = n_メモ + 2
            ReDim S_メモ(MAX_メモ)
        End If

        If n_メモ > -1 Then
            For iW = 0 To n_メモ
                fget_1メモ(ibuf, ip, iVer, iRev, iW)
            Next
        End If

    End Sub

    Private Sub clipget_メモ(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)

        Dim I As Integer
        Dim n_clipメモ As Integer

        n_clipメモ = get_buf_i(ibuf, ip, 4)
        Call chk_buf_rest(ibuf, ip, CLng(n_clipメモ) + 1)
        ' The old last index is saved here so that the loop writes only into the new slots.
        n_addメモ = n_メモ
        n_メモ = n_メモ + n_clipメモ + 1
        If n_メモ >= MAX_メモ Then
            MAX_メモ = n_メモ + 2
            ReDim Preserve S_メモ(MAX_メモ)
        End If

        If n_clipメモ > -1 Then
            For I = n_addメモ + 1 To n_メモ
                fget_1メモ(ibuf, ip, iVer, iRev, I)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Field order: flag, x, y, text, width, height, colour, font name, bold, italic, size. The
    ''' four bold/italic combinations map onto FontStyle flags.
    ''' </summary>
    Private Sub fget_1メモ(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer, ByVal i As Integer)
        Dim cname As String
        Dim bBold As Boolean
        Dim bItalic As Boolean
        Dim isize As Integer

        S_メモ(i).b有効 = get_buf_b(ibuf, ip)
        If S_メモ(i).b有効 = True Then
            ReDim S_メモ(i).lP(1)
            ReDim S_メモ(i).i幅高(1)
            S_メモ(i).lP(0) = get_buf_i(ibuf, ip, 8)
            S_メモ(i).lP(1) = get_buf_i(ibuf, ip, 8)
            S_メモ(i).cメモ = get_buf_s(ibuf, ip)
            S_メモ(i).i幅高(0) = get_buf_i(ibuf, ip, 4)
            S_メモ(i).i幅高(1) = get_buf_i(ibuf, ip, 4)
            ' The stored colour integer is converted by iget_Color before use.
            S_メモ(i).i色 = iget_Color(get_buf_i(ibuf, ip, 4))
            cname = get_buf_s(ibuf, ip)
            bBold = get_buf_b(ibuf, ip)
            bItalic = get_buf_b(ibuf, ip)
            isize = get_buf_i(ibuf, ip, 4)
            If bBold = True And bItalic = True Then
                S_メモ(i).iFont = New System.Drawing.Font(cname, isize, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
            ElseIf bBold = True Then
                S_メモ(i).iFont = New System.Drawing.Font(cname, isize, System.Drawing.FontStyle.Bold)
            ElseIf bItalic = True Then
                S_メモ(i).iFont = New System.Drawing.Font(cname, isize, System.Drawing.FontStyle.Italic)
            Else
                S_メモ(i).iFont = New System.Drawing.Font(cname, isize)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores paper size, orientation and scale percent. Pfacter is the percent as a factor, so 150
    ''' gives 1.5.
    ''' </summary>
    Private Sub fget_印刷(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)

        S_印刷.iPsz = get_buf_i(ibuf, ip, 4)
        S_印刷.i方向 = get_buf_i(ibuf, ip, 4)
        S_印刷.i印刷倍率 = get_buf_i(ibuf, ip, 4)
        S_印刷.b白黒 = False
        ' Scale is used only from format code 9; older files read the field but force 100.
        If ((iVer * 100 + iRev) >= 9) Then
        Else
            S_印刷.i印刷倍率 = 100
        End If
        S_印刷.Pfacter = S_印刷.i印刷倍率 / 100

    End Sub

    ''' <summary>
    ''' Reads the three print fields only to move ip past them; clipboard content leaves the current
    ''' print setup unchanged.
    ''' </summary>
    Private Sub clipget_印刷(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)

        Dim ix_PSZ As Integer
        Dim ix_i方向 As Integer
        Dim ix_r倍率 As Integer

        ix_PSZ = get_buf_i(ibuf, ip, 4)
        ix_i方向 = get_buf_i(ibuf, ip, 4)
        ix_r倍率 = get_buf_i(ibuf, ip, 4)

    End Sub

    ''' <summary>
    ''' Reads the version text and system flag bits, picks the box colour table from the box-colour
    ''' bit, and reads the canvas size when the format code is 4 or more.
    ''' </summary>
    Private Sub fget_設定(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)
        Dim I As Integer

        Dim n_未使用 As Integer

        cICATer_Ver = get_buf_s(ibuf, ip)
        ICATer_SYSTEM = get_buf_i(ibuf, ip, 4)
        'اوو SYSTEMによる箱色チェック
        If (ICATer_SYSTEM And ICATer_箱色表示) Then
            ' Clone gives the editor its own copy, so changes to i_色 do not alter the source
            ' table.
            i_色 = i_色_白黒.Clone()
            ToolStripMenuItem箱色.Text = "箱色表示切替 (現在：TM標準配色)"
        Else
            i_色 = i_色_標準.Clone()
            ToolStripMenuItem箱色.Text = "箱色表示切替 (現在：MODEBIver1互換)"
        End If


        If ((iVer * 100 + iRev) >= 4) Then
            MAX_図X = get_buf_i(ibuf, ip, 8)
            MAX_図Y = get_buf_i(ibuf, ip, 8)
            ' The bound is 11 here and 15 below, so 12 or 16 four-byte fields are skipped. VB
            ' evaluates a For bound once, so reusing n_未使用 inside the loop does not change the
            ' count.
            n_未使用 = 11
        Else
            n_未使用 = 15
        End If
        For I = 0 To n_未使用
            n_未使用 = get_buf_i(ibuf, ip, 4)
        Next
    End Sub
    ''' <summary>
    ''' Walks the same layout as fget_設定 and discards every value, keeping the current settings when
    ''' pasting.
    ''' </summary>
    Private Sub clipget_設定(ByRef ibuf As Sbuf, ByRef ip As Integer, ByVal iVer As Integer, ByVal iRev As Integer)

        'ｸﾘｯﾌﾟﾎﾞｰﾄには不要
        Dim I As Integer

        Dim n_未使用 As Integer
        Dim cn_Ver As String
        Dim l_未使用 As Long

        cn_Ver = get_buf_s(ibuf, ip)
        l_未使用 = get_buf_i(ibuf, ip, 4)
        If ((iVer * 100 + iRev) >= 4) Then
            l_未使用 = get_buf_i(ibuf, ip, 8)
            l_未使用 = get_buf_i(ibuf, ip, 8)
            n_未使用 = 11
        Else
            n_未使用 = 15
        End If
        For I = 0 To n_未使用
            l_未使用 = get_buf_i(ibuf, ip, 4)
        Next
    End Sub
    ''' <summary>
    ''' Finishes a buffer after the body is written. It sets the version slots, appends the end
    ''' marker, then writes the total byte count as ten decimal digits, so the stored length
    ''' includes the marker.
    ''' </summary>
    Private Sub Cre_file_hdr(ByRef ibuf As Sbuf)
        Dim ix As Integer
        Dim icD As Integer

        ibuf.buf(ix_ver) = File_Format_Ver
        ibuf.buf(ix_rev) = File_Format_rev
        Call add_buf_i(ibuf, io_終了, 4)
        icD = ibuf.nbyt
        ' Digits go from the last slot backwards: nbyt 1234 puts 4 in ix_len(9), 3 in 8, 2 in 7, 1
        ' in 6 and 0 in the rest.
        For ix = 9 To 0 Step -1
            ibuf.buf(ix_len(ix)) = (icD - Int(icD / 10) * 10)
            icD = Int(icD / 10)
        Next ix
        For ix = 0 To 7
            ' Marker bytes follow a formula that iget_file_hdr recomputes on reading.
            ibuf.buf(ix_rand(ix)) = ix * ic_強制 - ix
        Next ix
    End Sub
#End Region
#Region "それそれ"
    ''' <summary>
    ''' Results: 0 when the array has fewer than 20 bytes, -1 when the format code is above 14, -2
    ''' when a marker byte differs, otherwise the stored length rebuilt from its ten digits.
    ''' </summary>
    Private Function iget_file_hdr(ByVal ibuf() As Byte, ByVal nbyt As Integer) As Integer
        Dim ix As Integer
        Dim iTemp As Integer

        iTemp = 0
        If UBound(ibuf) < 19 Then
            iTemp = 0
        ElseIf (ibuf(ix_ver) * 100 + ibuf(ix_rev)) > 14 Then
            iTemp = -1
        Else
            For ix = 0 To 7
                If ibuf(ix_rand(ix)) <> (ix * ic_強制 - ix) Then
                    iget_file_hdr = -2
                    Exit Function
                End If
            Next ix
            For ix = 0 To 9
                ' Reads digits in the opposite order to Cre_file_hdr, so 0,0,0,0,0,0,1,2,3,4
                ' rebuilds 1234.
                iTemp = iTemp * 10 + ibuf(ix_len(ix))
            Next
        End If

        iget_file_hdr = iTemp

    End Function
    '//////////////////////////////////////////////////
    '    ファイル送受信系のローレベルサブルーチン群（共通）
    '//////////////////////////////////////////////////
    Private Sub add_buf_s(ByRef ibuf As Sbuf, ByVal cb As String)
        ' Writes a length-prefixed Shift_JIS (code page 932) string. An empty string writes length
        ' 0, which get_buf_s reads back as "".
        Dim ibuf_s() As Byte       ' 変換前(Shift JISに変換する文字列)
        Dim nByte As Integer

        If cb = "" Then
            add_buf_i(ibuf, 0, 4)
        Else
            ibuf_s = System.Text.Encoding.GetEncoding(932).GetBytes(cb)
            ' The prefix counts bytes, not characters; "あ" is 2 bytes in Shift_JIS.
            nByte = UBound(ibuf_s) + 1
            add_buf_i(ibuf, nByte, 4)
            Call byte_結合(ibuf, ibuf_s, nByte)
        End If

    End Sub
    ''' <summary>
    ''' Shift_JIS byte length, so "aあ" gives 3.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Makes room first, then copies ibyt bytes from jbuf and advances nbyt past them.
    ''' </summary>
    Private Sub byte_結合(ByRef ibuf As Sbuf, ByVal jbuf() As Byte, ByVal ibyt As Integer)
        Dim ix As Integer

        Call chk_buf(ibuf, ibyt)
        For ix = 0 To ibyt - 1
            ibuf.buf(ibuf.nbyt) = jbuf(ix)
            ibuf.nbyt += 1
        Next

    End Sub
    ''' <summary>
    ''' Unlike add_buf_s, no length prefix is written and an empty string adds nothing, so the text
    ''' can only be read back as raw bytes.
    ''' </summary>
    Private Sub add_buf_csv(ByRef ibuf As Sbuf, ByVal cb As String)
        Dim ibuf_s() As Byte       ' 変換前(Shift JISに変換する文字列)
        Dim nByte As Integer

        If cb = "" Then
        Else
            ibuf_s = System.Text.Encoding.GetEncoding(932).GetBytes(cb)
            nByte = UBound(ibuf_s) + 1
            byte_結合(ibuf, ibuf_s, nByte)
        End If

    End Sub

    ''' <summary>
    ''' Each integer takes ibyt+1 bytes: a sign byte (1 for negative, 0 otherwise) followed by ibyt
    ''' bytes of magnitude.
    ''' </summary>
    Private Sub add_buf_i(ByRef ibuf As Sbuf, ByVal idt As Integer, ByVal ibyt As Integer)
        Dim ix As Integer

        Call chk_buf(ibuf, ibyt)
        If idt < 0 Then
            ibuf.buf(ibuf.nbyt) = 1
            idt = -idt
        Else
            ibuf.buf(ibuf.nbyt) = 0
        End If
        ibuf.nbyt += 1
        For ix = ibyt - 1 To 0 Step -1
            ' Slots are filled from the last byte back to the first, each from iget_byt; get_buf_i
            ' reads them back most significant first.
            ibuf.buf(ibuf.nbyt + ix) = iget_byt(idt)
        Next ix
        ibuf.nbyt += ibyt


    End Sub

    ''' <summary>
    ''' The encoding is inverted: True is stored as 0 and False as 1, matching get_buf_b.
    ''' </summary>
    Private Sub add_buf_b(ByRef ibuf As Sbuf, ByVal bdt As Boolean)
        Call chk_buf(ibuf, 1)

        If bdt = True Then
            ibuf.buf(ibuf.nbyt) = 0
        Else
            ibuf.buf(ibuf.nbyt) = 1
        End If

        ibuf.nbyt += 1

    End Sub

    ''' <summary>
    ''' The length is checked against the remaining bytes before copying, so a bad prefix throws
    ''' instead of reading past the end.
    ''' </summary>
    Private Function get_buf_s(ByVal ibuf As Sbuf, ByRef ip As Integer) As String
        Dim iWrk() As Byte
        Dim ix As Integer


        Dim ibyt As Integer
        ibyt = get_buf_i(ibuf, ip, 4)
        Call chk_buf_rest(ibuf, ip, ibyt)
        If ibyt > 0 Then
            ReDim iWrk(ibyt - 1)
            For ix = 0 To ibyt - 1
                iWrk(ix) = ibuf.buf(ip)
                ip = ip + 1
            Next
            get_buf_s = System.Text.Encoding.GetEncoding(932).GetString(iWrk)
        Else
            get_buf_s = ""
        End If

    End Function

    ''' <summary>
    ''' Reads a sign byte then ibyt bytes as base 256. For example, 1,0,0,1,4 with ibyt 4 gives 260,
    ''' negated to -260. Any sign byte other than 1 counts as positive.
    ''' </summary>
    Private Function get_buf_i(ByVal ibuf As Sbuf, ByRef ip As Integer, ByVal ibyt As Integer) As Integer
        Dim ix As Integer
        Dim iW As Integer
        Dim iSgn As Integer

        iW = 0
        iSgn = ibuf.buf(ip)
        ip = ip + 1
        For ix = 1 To ibyt
            iW = iW * 256 + ibuf.buf(ip)
            ip = ip + 1
        Next ix
        If iSgn = 1 Then
            iW = -iW
        End If
        get_buf_i = iW
    End Function

    ''' <summary>
    ''' A 0 byte means True, matching add_buf_b; ip always advances one byte.
    ''' </summary>
    Private Function get_buf_b(ByRef ibuf As Sbuf, ByRef ip As Integer) As Boolean
        If ibuf.buf(ip) = 0 Then
            get_buf_b = True
        Else
            get_buf_b = False
        End If
        ip = ip + 1

    End Function

    ''' <summary>
    ''' The bound is done in Long, so count+1 from a large stored count cannot overflow before the
    ''' comparison.
    ''' </summary>
    Private Sub chk_buf_rest(ByVal ibuf As Sbuf, ByVal ip As Integer, ByVal ibyt As Long)
        '読込位置以降の残りバイト数を超える件数・長さは読めない
        If ip < 0 OrElse ibyt > CLng(UBound(ibuf.buf)) - ip + 1 Then
            Throw New IndexOutOfRangeException()
        End If
    End Sub

    '//////////////////////////////////////////////////
    'バッファ確保／容量チェック
    '//////////////////////////////////////////////////
    Public Sub init_buf(ByRef ibuf As Sbuf)
        'ファイル送受信系のローレベルサブルーチン群（共通）

        ibuf.nbyt = 0
        ' Capacity is counted in bytes; the array's upper bound is mxb, and nbyt starts at 0.
        ibuf.mxb = 1024
        ReDim ibuf.buf(ibuf.mxb)

    End Sub

    Private Sub chk_buf(ByRef ibuf As Sbuf, ByVal ibyt As Integer)
        ' The increase is at least ibyt, since Int(ibyt+1024-1/1024) is ibyt+1023 or more, and
        ' Preserve keeps what was written.
        If (ibuf.nbyt + ibyt) > ibuf.mxb Then
            ibuf.mxb = ibuf.mxb + 1024 * Int(ibyt + 1024 - 0.0009765625)
            ReDim Preserve ibuf.buf(ibuf.mxb)
        End If
    End Sub

    '//////////////////////////////////////////////////
    '                  ファイル制御サブルーチン
    '//////////////////////////////////////////////////
    Private Function get_ファイル名(ByVal cmsg As String, ByVal csfx As String, Optional ByVal bNew As Boolean = False, Optional ByVal cnmdf As String = "") As String
        ' bNew chooses a save dialog, where the file need not exist; otherwise an open dialog
        ' requires an existing file. A csfx of "abc" gives the filter *.abc.
        Dim ibox As FileDialog

        If bNew = True Then
            ibox = New SaveFileDialog()
        Else
            ibox = New OpenFileDialog()
        End If
        ibox.Filter = "ファイル(*." + csfx + ")|*." + csfx
        ibox.FilterIndex = 1
        ibox.Title = cmsg
        ibox.RestoreDirectory = True
        ibox.CheckFileExists = bNew = False
        ibox.CheckPathExists = True
        If cnmdf <> "" Then
            ibox.FileName = cnmdf
        End If

        ' Cancel or closing the dialog returns "", which callers can test.
        If (ibox.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            get_ファイル名 = ibox.FileName
        Else
            get_ファイル名 = ""
        End If
    End Function

#End Region
    ''' <summary>
    ''' Puts the editor back to a new empty document: 100% zoom, title, default display bits, colour
    ''' table, print defaults, empty lists and the two date attributes.
    ''' </summary>
    Private Sub ICATer_初期化()
        ifacter = 100
        facter = ifacter / 100

        bWクリック = False
        cMetext = get_タイトル()
        Call ReDraw_タイトル()

        'اوو ファイル読込時 SYSTEM保持への変更
        ICATer_SYSTEM = 0

        '初期表示状態
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物理表示
        ' Starting from 0, each Xor turns on the display bit for its feature.
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_メモ表示
        ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_箱色表示
        'اوو ファイル読込時 SYSTEMによる箱色チェック
        If (ICATer_SYSTEM And ICATer_箱色表示) Then
            i_色 = i_色_白黒.Clone()
            ToolStripMenuItem箱色.Text = "箱色表示切替 (現在：TM標準配色)"
        Else
            i_色 = i_色_標準.Clone()
            ToolStripMenuItem箱色.Text = "箱色表示切替 (現在：MODEBIver1互換)"
        End If

        Call set_表示状態()

        MAX_処理 = 0

        '状態フラグ初期化－終わり
        c_filename = ""
        bkey_Ctl = False
        bkey_Sft = False
        bkey_Alt = False
        i_保存 = -1
        i_Comモード = j_フリー

        ' Print defaults are set before set_印刷設定 so the page setup is built from them.
        S_印刷.iPsz = 1
        S_印刷.i方向 = 0
        S_印刷.i印刷倍率 = 100
        S_印刷.Pfacter = S_印刷.i印刷倍率 / 100

        pen_fd.DashStyle = Drawing2D.DashStyle.DashDotDot
        pen_紙.Width = 1
        pen_紙.DashStyle = Drawing2D.DashStyle.DashDotDot

        ' Counters are reset before the box and memo lists are cleared, and before set_開始終了日
        ' registers its attributes.
        Call ICATer_n初期化()
        Call clear_箱()
        Call clear_メモ()

        Call set_印刷設定()

        Call set_開始終了日(c_開日)
        Call set_開始終了日(c_終日)
    End Sub
    ''' <summary>
    ''' Only the menu captions follow the flag bits here; drawing is not triggered.
    ''' </summary>
    Private Sub set_表示状態()
        If ICATer_SYSTEM And ICATer_強調表示 Then
            ToolStripMenuItem実装強調表示.Text = "実装強調表示 ON          Shift+X"
        Else
            ToolStripMenuItem実装強調表示.Text = "実装強調表示 OFF         Shift+X"
        End If
        If ICATer_SYSTEM And ICATer_NULL色表示 Then
            ToolStripMenuItemNULL可項目強調表示.Text = "NULL項目強調表示 ON      Shift+N"
        Else
            ToolStripMenuItemNULL可項目強調表示.Text = "NULL項目強調表示 OFF     Shift+N"
        End If
        If ICATer_SYSTEM And ICATer_メモ表示 Then
            ToolStripMenuItemメモ表示非表示.Text = "メモ表示 ON                          Shift+M"
        Else
            ToolStripMenuItemメモ表示非表示.Text = "メモ表示 OFF                         Shift+M"
        End If
    End Sub
    ''' <summary>
    ''' set_属性 returns the new attribute's index in ix, which then gets the domain entry and size 0.
    ''' </summary>
    Private Sub set_開始終了日(ByVal c開終 As String)
        Dim ix As Integer

        Call set_属性(c開終, ix, 32)
        S_属性(ix).idドメイン = iDD_Sドメイン記号(0, 6)
        S_属性(ix).iサイズ = 0

    End Sub
    Private Sub ICATer_n初期化()

        ' Boxes start at 0 because printing counts them 1..n_箱. Attributes, relations and memos
        ' use -1 for empty because their loops run 0..n.
        n_箱 = 0
        n_新箱 = -1
        n_削除箱 = 0

        n_属性 = -1
        n_削属性 = 0

        n_属性 = -1
        n_削属性 = 0

        n_関係 = -1
        n_削関係 = 0

        n_メモ = -1
        'اوو 選択系の初期化を追加、　2019/09/30
        n_選箱 = 0

        'اوو 枠表示時に異常終了する不具合の修正、　2019/09/30
        map_行旧 = -1
        ' -1 means no earlier grid cell, so the first frame draw has nothing old to erase.
        map_列旧 = -1
    End Sub

    ''' <summary>
    ''' Sets the undo position, its maximum and the input-buffer pointer to -1, then clears all 50
    ''' i_ix slots to -1.
    ''' </summary>
    Private Sub Ibuf_初期化()
        Dim ix As Integer

        'コマンド順処理・Undo管理系

        '処理内容格納ポインタは－１から始まる（０開始を避ける）
        i_処理 = -1
        MAX_処理 = -1
        '用手入力バッファのポインタも－１から
        IX_buf = -1

        For ix = 0 To 49
            i_ix(ix) = -1
        Next ix


    End Sub
    '//////////////////////////////////////////////////
    '//////////////////////////////////////////////////
    Public Function bget_pr_箱(ByVal n As Integer, ByVal fact As Single, ByRef lpx As Long, ByRef lpy As Long, ByRef iw As Integer, ByRef ih As Integer) As Boolean
        ' The result is the box's valid flag; for an invalid box the four outputs are left
        ' unchanged.
        bget_pr_箱 = S_箱(n).b有効
        If S_箱(n).b有効 Then
            ' Position and size are scaled by fact, so x 200 with fact 0.5 gives 100.
            lpx = S_箱(n).lP(0) * fact
            lpy = S_箱(n).lP(1) * fact
            iw = S_箱(n).i幅高(0) * fact
            ih = S_箱(n).i幅高(1) * fact
        End If
    End Function
    ''' <summary>
    ''' Collects the scaled points of relation n into lpx/lpy, with i returning the last index used.
    ''' </summary>
    Public Function bget_pr_Pt(ByVal n As Integer, ByVal fact As Single, ByRef lpx() As Long, ByRef lpy() As Long, ByRef i As Integer, ByVal b As Boolean) As Boolean
        Dim ix As Integer
        bget_pr_Pt = S_関係(n).b有効

        If S_関係(n).b有効 Then

            ' With b True, sNode is used and only 対照表 or 対応表 relations qualify; others return
            ' False with no points.
            If b = True Then
                '表示フラグによる表示および罫線による絞込
                If S_関係(n).i関係タイプ = ic_対照表 Or
                                S_関係(n).i関係タイプ = ic_対応表 Then
                Else
                    bget_pr_Pt = False
                    Exit Function
                End If
            End If
            ' i at -1 and one-element arrays mean that i stays -1 afterwards when no node has a
            ' point.
            i = -1

            ReDim lpx(0)
            ReDim lpy(0)


            For ix = 0 To 14
                If b = True Then
                    Call bget_pr_Ptsub(ix, S_関係(n).sNode, fact, lpx, lpy, i)

                Else
                    Call bget_pr_Ptsub(ix, S_関係(n).Node, fact, lpx, lpy, i)

                End If
            Next ix

        End If
    End Function


    ''' <summary>
    ''' get_線座標 gives the node's coordinates. Only nodes with a nonzero kind are appended, each
    ''' growing both arrays by one with Preserve.
    ''' </summary>
    Public Sub bget_pr_Ptsub(ByVal j As Integer, ByVal node() As Sノード, ByVal fact As Single, ByRef lpx() As Long, ByRef lpy() As Long, ByRef i As Integer)
        Dim lx, ly As Long
        Call get_線座標(node, lx, ly, j)
        If node(j).i点区分 Then
            '箱座標を基準とした点座標の登録（相対座標）

            i = i + 1
            'اوو 配列時の添え字で変数iの追加が必須

            'اوو 配列再定義にて配列内容を保持する為に修正、2019/09/10
            ReDim Preserve lpx(i)
            ReDim Preserve lpy(i)
            lpx(i) = lx * fact
            lpy(i) = ly * fact

        End If

    End Sub

#Region "ここから、テンポラリ（のつもり）領域"
    'のクリック処理とは、関係
    '//////////////////////////////////////////////////
    '初期設定
    '//////////////////////////////////////////////////
    Private Sub Text名称入力_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text名称入力.KeyPress
        ' Only Enter has an effect, committing the entry through upd_属性; the other listed keys do
        ' nothing here and e.Handled is never set.
        Select Case e.KeyChar
            Case "0"c To "9"c              '0～9
            Case "k"c
            Case "m"c
            Case "j"c
            Case "o"c
            Case "n"c
            Case ChrW(13)             'Enterキー

                Call upd_属性()

            Case ChrW(8)                      'BACKSPACE

            Case "."c

        End Select

    End Sub

    ''' <summary>
    ''' Leaving the box commits the entry too, so an edit is not lost without Enter.
    ''' </summary>
    Private Sub Text名称入力_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text名称入力.LostFocus
        Call upd_属性()

    End Sub
#End Region

#Region "印刷イベント"

    ''' <summary>
    ''' iPsz 0, 1 and 2 choose A4, A3 and A2. Other values leave psItem at 0, PaperKind.Custom.
    ''' </summary>
    Private Sub set_印刷設定()
        Dim psItem As Printing.PaperKind
        Dim psExitst As Boolean

        psExitst = False


        If S_印刷.iPsz = 0 Then
            psItem = Printing.PaperKind.A4
        ElseIf S_印刷.iPsz = 1 Then
            psItem = Printing.PaperKind.A3
        ElseIf S_印刷.iPsz = 2 Then
            psItem = Printing.PaperKind.A2
        End If
        Dim psSetting As System.Drawing.Printing.PaperSize
        ' The first matching paper size from the printer is used; without a match the default page
        ' size stays as it was.
        For Each psSetting In Print画板.PrinterSettings.PaperSizes

            If psSetting.Kind = psItem Then
                Print画板.DefaultPageSettings.PaperSize = psSetting
                Exit For
            End If
        Next

        ' Orientation 0 means landscape, and any other value means portrait.
        If S_印刷.i方向 = 0 Then
            Print画板.DefaultPageSettings.Landscape = True
        Else
            Print画板.DefaultPageSettings.Landscape = False
        End If
        Call set_印刷用紙()


    End Sub
    ''' <summary>
    ''' Pages per axis are the canvas size divided by the page size for that axis.
    ''' </summary>
    Private Sub set_印刷用紙()
        MAX_用紙横 = MAX_図X / iget_iサイズ(0)
        MAX_用紙縦 = MAX_図Y / iget_iサイズ(1)

    End Sub

    ''' <summary>
    ''' Prints one page per call. It takes the first flagged cell of b_map印刷 in row order, clears
    ''' it, and sets the page origin from its row and column.
    ''' </summary>
    Private Sub Print画板_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Print画板.PrintPage

        Dim ix, JX, i_cnt As Integer

        Dim iX印刷, jY印刷 As Integer
        Dim mpSolid, BrushBlack As System.Drawing.SolidBrush
        Dim myfont As New System.Drawing.Font("Arial", 11, System.Drawing.FontStyle.Bold)
        BrushBlack = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(128, System.Drawing.Color.Black))


        i_cnt = 0
        'ۯ印刷キュー走査
        For iX印刷 = 0 To map_行

            For jY印刷 = 0 To map_列
                If b_map印刷(iX印刷, jY印刷) = True Then
                    '印刷キューあり
                    If i_cnt = 0 Then
                        '１枚目
                        L_印刷X = jY印刷 * iget_iサイズ(0)
                        L_印刷Y = iX印刷 * iget_iサイズ(1)
                        b_map印刷(iX印刷, jY印刷) = False
                        ix = iX印刷 + 1
                        JX = jY印刷 + 1
                    End If
                    i_cnt = i_cnt + 1
                    ' Counting stops at two; a second flagged cell is enough to know that another
                    ' page follows.
                    If i_cnt = 2 Then
                        'ۯ面印刷（2枚ずつにする）
                        Exit For
                    End If
                End If
            Next jY印刷
            If i_cnt = 2 Then
                'ۯ面印刷（2枚ずつにする）
                Exit For
            End If
        Next iX印刷

        e.Graphics.ResetTransform()

        e.Graphics.ScaleTransform(S_印刷.Pfacter, S_印刷.Pfacter)

        ' The label is 1-based, "row-column": row 0, column 2 prints "1-3". It is drawn before ix
        ' is reused by the loops below.
        e.Graphics.DrawString(ix & "-" & JX, myfont, BrushBlack, 5,
            iget_iサイズ(1) - 25)


        ' HasMorePages makes the print system call again for the next flagged cell.
        If i_cnt = 2 Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
        ' Boxes print before relations and memos, so lines and memos appear on top.
        If n_箱 > 0 Then

            For ix = 1 To n_箱
                If S_箱(ix).b有効 Then
                    Call Re印刷_Box(ix, e)
                    If S_箱(ix).bSpset Then
                        Call Re印刷_区分(ix, e)
                    End If
                End If
            Next
        End If
        If n_関係 > -1 Then

            For ix = 0 To n_関係
                Call Re印刷_Line(S_関係(ix), e)
            Next
        End If
        If n_メモ > -1 Then

            For ix = 0 To n_メモ
                Call Re印刷_メモ(S_メモ(ix), e)
            Next
        End If

        mpSolid = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 255))
        mpSolid.Dispose()
        BrushBlack.Dispose()
        myfont.Dispose()

    End Sub


#End Region

#Region "ここからも、再設計したい領域（印刷、ファイル読込み、メモ、点座標）"
    'これも、クリック処理ともID関係はない
    'ファイル入出力系が面倒すぎる。

    '//////////////////////////////////////////////////
    ' 印刷制御
    '//////////////////////////////////////////////////
    Private Sub Menu印刷_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu印刷.Click
        Dim irc As Integer

        'エンティティサイズ選択機能ー１
        'ICATer.VBへ移動
        Call get_印刷範囲()

        ' get_印刷範囲 runs first so the dialog sees the current print range. vbOK prints after the
        ' printer dialog, vbYes previews, and any other result does nothing.
        irc = Form印刷.ShowDialog(Me, S_印刷.iPsz, S_印刷.Pfacter)

        Select Case irc

            Case vbOK
                irc = 0
                '印刷
                If Dialog画板.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Call do_印刷()
                End If
            Case vbYes
                'プレビュー
                Call do_プレビュー()
            Case Else
                'やめる
        End Select

    End Sub
#End Region

End Class
