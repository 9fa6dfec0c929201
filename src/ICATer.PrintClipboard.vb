' Prints and previews the diagram, and turns the selected boxes, attributes, relations and memos
' into a newline-separated text buffer for copy and paste, and back again. do_印刷 and do_プレビュー
' share one sequence: in PDF mode they shrink the page map to one page and scale it to fit, they
' save the page map around the print run, and then they restore the scale and range. Encoding
' writes each section as a tag, a count and the fields of each item. Decoding reads the same
' fields in the same order while a shared ByRef position ip moves forward, so the two sides must
' match field for field.
Option Explicit On
Imports System.Drawing.Printing
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

#Region "印刷関連変数"
#End Region

#Region "コピー・ペースト関連"
#End Region

    Private Sub Menu印刷プレビュー_Click(sender As Object, e As EventArgs) Handles Menu印刷プレビュー.Click
        ' The print range is computed before the dialog opens, so the dialog and the later preview
        ' both see the current extent.
        get_印刷範囲()
        Dim iRet As Integer = Form印刷.ShowDialog(Me, S_印刷.iPsz, S_印刷.Pfacter)
        Select Case iRet
            ' Both OK and Yes lead to the preview; any other dialog result closes without
            ' printing.
            Case vbOK
                iRet = 0
                Call do_プレビュー()

            Case vbYes
                Call do_プレビュー()

        End Select

    End Sub
    ''' <summary>
    ''' Used only in PDF mode: puts the whole drawing on the single page (0,0) and sets the scale
    ''' factor so the longer side of the drawing fits that page.
    ''' </summary>
    Private Sub chk_PDF印刷()
        If b_PDF印刷 Then
            map_列 = 0
            map_行 = 0
            b_map印刷(0, 0) = True
            ' Moves the lower bound down to a whole multiple of the page size. For example, with a
            ' page size of 1000 and a minimum of 2350, Int(2.35)*1000 gives 2000.
            L_mi範囲(0) = Int(L_mi範囲(0) / iget_iサイズ(0)) * iget_iサイズ(0)
            L_mi範囲(1) = Int(L_mi範囲(1) / iget_iサイズ(1)) * iget_iサイズ(1)
            ' The wider of the two extents decides the scale, so the other direction fits as well.
            ' The added i_サイズ(0,…) term widens the divisor beyond the raw extent.
            If L_mx範囲(0) - L_mi範囲(0) > L_mx範囲(1) - L_mi範囲(1) Then
                S_印刷.Pfacter = i_サイズ(1, 0, 0) / (L_mx範囲(0) - L_mi範囲(0) + i_サイズ(0, 0, 0))
            Else
                S_印刷.Pfacter = i_サイズ(1, 1, 1) / (L_mx範囲(1) - L_mi範囲(1) + i_サイズ(0, 1, 1))
            End If

        End If
    End Sub
    ''' <summary>
    ''' Undoes chk_PDF印刷. The factor comes back from the percentage setting (150 becomes 1.5), and
    ''' the print range is computed again with that factor.
    ''' </summary>
    Private Sub re_PDF印刷復元()
        If b_PDF印刷 Then
            S_印刷.Pfacter = S_印刷.i印刷倍率 / 100
            get_印刷範囲()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the PDF scaling runs first, the map is saved just before Print and
    ''' restored right after, and the normal scale is restored last.
    ''' </summary>
    Private Sub do_印刷()
        chk_PDF印刷()
        push_map()
        Print画板.Print()
        pop_map()
        re_PDF印刷復元()
    End Sub
    ''' <summary>
    ''' Copies the current page-selection map into b_map保存, sized to the current map_行 by map_列.
    ''' </summary>
    Private Sub push_map()
        Dim i As Integer, j As Integer
        ReDim b_map保存(map_行, map_列)
        For i = 0 To map_行
            For j = 0 To map_列
                b_map保存(i, j) = b_map印刷(i, j)
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Restores the map saved by push_map. map_行 and map_列 must not change between push and pop, or
    ''' the indexes would not match the saved array.
    ''' </summary>
    Private Sub pop_map()
        Dim i As Integer, j As Integer
        For i = 0 To map_行
            For j = 0 To map_列
                b_map印刷(i, j) = b_map保存(i, j)
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Same sequence as do_印刷, but it shows the preview dialog in place of sending the job to the
    ''' printer.
    ''' </summary>
    Private Sub do_プレビュー()
        chk_PDF印刷()
        push_map()
        Preview画板.ShowDialog()
        pop_map()
        re_PDF印刷復元()
    End Sub

    Private Sub 印刷設定ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 印刷設定ToolStripMenuItem.Click
        PageSetup画板.ShowDialog()
        ' Maps the chosen paper to the size index: A4 is 0, A3 is 1, A2 is 2. Any other paper
        ' shows a message and leaves iPsz as it was.
        If Print画板.DefaultPageSettings.PaperSize.Kind = Printing.PaperKind.A4 Then
            S_印刷.iPsz = 0
        ElseIf Print画板.DefaultPageSettings.PaperSize.Kind = Printing.PaperKind.A3 Then
            S_印刷.iPsz = 1
        ElseIf Print画板.DefaultPageSettings.PaperSize.Kind = Printing.PaperKind.A2 Then
            S_印刷.iPsz = 2
        Else
            MsgBox("A0")
        End If
        ' Landscape is stored as orientation 0 and portrait as 1. The picture is then redrawn with
        ' the new settings.
        If Print画板.DefaultPageSettings.Landscape Then
            S_印刷.i方向 = 0
        Else
            S_印刷.i方向 = 1
        End If
        Picture箱.Refresh()
    End Sub
    ''' <summary>
    ''' Gives the page size in dimension i (0 or 1) for the current paper and orientation, divided
    ''' by the scale factor. For example, 2000 at factor 0.8 gives 2500. The Double result is
    ''' rounded into an Integer.
    ''' </summary>
    Public Function iget_iサイズ(i As Integer) As Integer
        Return i_サイズ(S_印刷.iPsz, S_印刷.i方向, i) / S_印刷.Pfacter
    End Function
    ''' <summary>
    ''' Converts an absolute X coordinate to one relative to the print origin L_印刷X; l_P印刷Y does the
    ''' same for Y.
    ''' </summary>
    Private Function l_P印刷X(ip As Long) As Long
        Return ip - L_印刷X
    End Function
    Private Function l_P印刷Y(ip As Long) As Long
        Return ip - L_印刷Y
    End Function
    Private Sub Menuミニマップ_Click(sender As Object, e As EventArgs)
        Formミニマップ.Show()
    End Sub
    Private Sub ICATer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The form stays open when bchk_保存 returns False.
        If bchk_保存() Then
        Else
            e.Cancel = True
        End If
    End Sub
#Region "コピー・ペースト"
    ''' <summary>
    ''' Appends one field followed by the line separator. An empty value writes only the separator,
    ''' so the field count stays the same.
    ''' </summary>
    Private Sub clp_ec_add_buf(ByRef ibuf As Sbuf, cb As String)
        If cb = "" Then
            add_buf_csv(ibuf, c_改行)
        Else
            add_buf_csv(ibuf, ec_制御文字(cb) & c_改行)
        End If
    End Sub
    ''' <summary>
    ''' Replaces commas and line breaks with substitute markers, so a single field can never split
    ''' into several records. dc_制御文字 reverses this.
    ''' </summary>
    Private Function ec_制御文字(cdt As String) As String
        Dim retv As String = cdt.Replace(",", c_COMMA変換)
        Return retv.Replace(c_改行, c_改行変換)
    End Function
    Private Function dc_制御文字(cdt As String) As String
        Dim retv As String = cdt.Replace(c_COMMA変換, ",")
        Return retv.Replace(c_改行変換, c_改行)
    End Function
    Private Function clp_dc_buf(cbuf As String, ByRef ip As Integer) As String
        ' Reads the field that starts at ip, up to the next separator. get_CSVF_1Uint moves ip
        ' forward through the ByRef argument, and empty fields skip the decoding step.
        Dim retv As String = get_CSVF_1Uint(cbuf, c_改行, ip)
        If retv <> "" Then
            retv = dc_制御文字(retv)
        End If
        Return retv
    End Function

#Region "clp_ec CBCP_"
    ''' <summary>
    ''' Writes tag "1", the count from N_選箱A(0), and then for each selected box its index followed
    ''' by its fields. Nothing is written when no box is selected.
    ''' </summary>
    Private Sub clp_ec_箱(ByRef ibuf As Sbuf)
        Dim i As Integer
        If N_選箱A(0) > 0 Then
            clp_ec_add_buf(ibuf, "1")
            clp_ec_add_buf(ibuf, N_選箱A(0))
            For i = 1 To N_選箱A(0)
                clp_ec_add_buf(ibuf, N_選箱A(i))
                clp_ec_1箱(ibuf, S_箱(N_選箱A(i)))
            Next i
        End If
    End Sub
    Private Sub clp_ec_1箱(ByRef ibuf As Sbuf, Sbox As S箱)
        ' The valid flag is always written; the other fields only for a valid box. clp_dc_1箱 reads
        ' the same fields in the same order.
        clp_ec_add_buf(ibuf, Sbox.b有効)
        If Sbox.b有効 Then
            clp_ec_add_buf(ibuf, Sbox.cBox名)
            clp_ec_add_buf(ibuf, Sbox.c表箱名)
            clp_ec_add_buf(ibuf, Sbox.iタイプ)
            clp_ec_add_buf(ibuf, Sbox.lP(0))
            clp_ec_add_buf(ibuf, Sbox.lP(1))
            clp_ec_add_buf(ibuf, Sbox.i幅高(0))
            clp_ec_add_buf(ibuf, Sbox.i幅高(1))
            clp_ec_add_buf(ibuf, Sbox.ih)
            clp_ec_add_buf(ibuf, Sbox.iV)
            clp_ec_add_buf(ibuf, Sbox.b実装区分)
            clp_ec_add_buf(ibuf, Sbox.bSpset)
            clp_ec_add_buf(ibuf, Sbox.b同違区分)
            clp_ec_add_buf(ibuf, Sbox.b上下区分)
            clp_ec_add_buf(ibuf, Sbox.b中心)
            clp_ec_add_buf(ibuf, Sbox.c区分根拠)
            clp_ec_add_buf(ibuf, Sbox.eタイプ)
            clp_ec_add_buf(ibuf, Sbox.c備考)
            clp_ec_add_buf(ibuf, Sbox.iサイズ)
            clp_ec_add_buf(ibuf, Sbox.cFDオプション)

            clp_ec_箱細属性(ibuf, Sbox.nL, Sbox.L_細属性)
            clp_ec_箱細属性(ibuf, Sbox.nR, Sbox.R_細属性)
        End If
    End Sub
    ''' <summary>
    ''' Writes the count n and then n records of twelve fields. It also adds each referenced
    ''' attribute number to N_選項A, so a later clp_ec_属性 call includes the attributes these boxes
    ''' use.
    ''' </summary>
    Private Sub clp_ec_箱細属性(ByRef ibuf As Sbuf, n As Integer, i細属性() As S細属性)
        Dim i As Integer
        clp_ec_add_buf(ibuf, n)
        For i = 0 To n - 1
            clp_ec_add_buf(ibuf, i細属性(i).No属性)
            clp_ec_add_buf(ibuf, i細属性(i).c物理名称)
            clp_ec_add_buf(ibuf, i細属性(i).i属性区分)
            clp_ec_add_buf(ibuf, i細属性(i).iUix)
            clp_ec_add_buf(ibuf, i細属性(i).i拡張属性)
            clp_ec_add_buf(ibuf, i細属性(i).i強制Flg)
            clp_ec_add_buf(ibuf, i細属性(i).bReuse)
            clp_ec_add_buf(ibuf, i細属性(i).cデータ形式)
            clp_ec_add_buf(ibuf, i細属性(i).c前提)
            clp_ec_add_buf(ibuf, i細属性(i).cロック)
            clp_ec_add_buf(ibuf, i細属性(i).c計算式)
            clp_ec_add_buf(ibuf, i細属性(i).bNotNull)
            add_選(N_選項A, i細属性(i).No属性)
        Next i
    End Sub
    ''' <summary>
    ''' Tag "2" section. Its item list comes from N_選項A, which includes anything clp_ec_箱細属性 added
    ''' to it.
    ''' </summary>
    Private Sub clp_ec_属性(ByRef ibuf As Sbuf)
        Dim i As Integer
        If N_選項A(0) > 0 Then
            clp_ec_add_buf(ibuf, "2")
            clp_ec_add_buf(ibuf, N_選項A(0))
            For i = 1 To N_選項A(0)
                clp_ec_add_buf(ibuf, N_選項A(i))
                clp_ec_1属性(ibuf, S_属性(N_選項A(i)))
            Next i
        End If
    End Sub
    Private Sub clp_ec_1属性(ByRef ibuf As Sbuf, Satrib As S属性)
        clp_ec_add_buf(ibuf, Satrib.b有効)
        If Satrib.b有効 Then
            clp_ec_add_buf(ibuf, Satrib.c属性名)
            clp_ec_add_buf(ibuf, Satrib.i属性区分)
            clp_ec_add_buf(ibuf, Satrib.idドメイン)
            clp_ec_add_buf(ibuf, Satrib.c備考)
            clp_ec_add_buf(ibuf, Satrib.iサイズ)
            clp_ec_add_buf(ibuf, Satrib.i少数桁)
        End If
    End Sub
    ''' <summary>
    ''' Tag "3" section; each relation is written with its index first, as boxes and attributes are.
    ''' </summary>
    Private Sub clp_ec_関係(ByRef ibuf As Sbuf)
        Dim i As Integer
        If N_選関A(0) > 0 Then
            clp_ec_add_buf(ibuf, "3")
            clp_ec_add_buf(ibuf, N_選関A(0))
            For i = 1 To N_選関A(0)
                clp_ec_add_buf(ibuf, N_選関A(i))
                clp_ec_1関係(ibuf, S_関係(N_選関A(i)))
            Next i
        End If
    End Sub
    Private Sub clp_ec_1関係(ByRef ibuf As Sbuf, SRel As S関係)
        Dim i As Integer
        clp_ec_add_buf(ibuf, SRel.b有効)
        If SRel.b有効 Then
            ' There are always four box-info slots of seven fields each, to match the ReDim
            ' i箱情報(3) in clp_dc_1関係.
            For i = 0 To 3
                clp_ec_add_buf(ibuf, SRel.i箱情報(i).Nobox)
                clp_ec_add_buf(ibuf, SRel.i箱情報(i).i辺)
                clp_ec_add_buf(ibuf, SRel.i箱情報(i).i長)
                clp_ec_add_buf(ibuf, SRel.i箱情報(i).inode)
                clp_ec_add_buf(ibuf, SRel.i箱情報(i).iLMN)
                clp_ec_add_buf(ibuf, SRel.i箱情報(i).iUMN)
                clp_ec_add_buf(ibuf, SRel.i箱情報(i).n未使nd)
            Next i
            clp_ec_add_buf(ibuf, SRel.i関係タイプ)
            clp_ec_add_buf(ibuf, SRel.L色)
            clp_ec_add_buf(ibuf, SRel.Ls色)
            clp_ec_Node(ibuf, SRel.Node)
            clp_ec_Node(ibuf, SRel.sNode)
        End If
    End Sub
    Private Sub clp_ec_Node(ByRef ibuf As Sbuf, node() As Sノード)
        Dim i As Integer
        ' There are always fifteen nodes (0 to 14). Only the kind is written for an unused node,
        ' and the other five fields follow only when the kind is not in_未使.
        For i = 0 To 14
            clp_ec_add_buf(ibuf, node(i).i点区分)
            If node(i).i点区分 <> in_未使 Then
                clp_ec_add_buf(ibuf, node(i).lP(0))
                clp_ec_add_buf(ibuf, node(i).lP(1))
                clp_ec_add_buf(ibuf, node(i).i算法)
                clp_ec_add_buf(ibuf, node(i).Nobox)
                clp_ec_add_buf(ibuf, node(i).b新箱)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Tag "4" section. Unlike the other sections, no index is written before each memo, and the
    ''' colour is written through iget_色.
    ''' </summary>
    Private Sub clp_ec_メモ(ByRef ibuf As Sbuf)
        Dim i As Integer
        If N_選メA(0) > 0 Then
            clp_ec_add_buf(ibuf, "4")
            clp_ec_add_buf(ibuf, N_選メA(0))
            For i = 1 To N_選メA(0)
                clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).b有効)
                If S_メモ(N_選メA(i)).b有効 Then
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).lP(0))
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).lP(1))
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).cメモ)
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).i幅高(0))
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).i幅高(1))
                    clp_ec_add_buf(ibuf, iget_色(S_メモ(N_選メA(i)).i色))
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).iFont.Name)
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).iFont.Bold)
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).iFont.Italic)
                    clp_ec_add_buf(ibuf, S_メモ(N_選メA(i)).iFont.Size)
                End If
            Next i
        End If
    End Sub
#End Region

#Region "clp_dc CBCP_"
    Private Sub clp_dc_箱(cbuf As String, ByRef ip As Integer)
        Dim i As Integer
        ' The count read from the buffer is reduced by one before set_新箱, and the loop then runs
        ' up to n_新箱 inclusive. For each box, the old index from the buffer goes into
        ' ID_新箱(i).idOld.
        Call set_新箱(clp_dc_buf(cbuf, ip) - 1)
        For i = 0 To n_新箱
            ID_新箱(i).idOld = clp_dc_buf(cbuf, ip)
            clp_dc_1箱(cbuf, ip, i)
        Next i
    End Sub
    Private Sub clp_dc_1箱(cbuf As String, ByRef ip As Integer, i As Integer)
        With S_新箱(i)
            .b有効 = clp_dc_buf(cbuf, ip)
            ' The position and size arrays get two slots even for invalid boxes, so later code can
            ' index them.
            ReDim .lP(1)
            ReDim .i幅高(1)
            If .b有効 Then
                .cBox名 = clp_dc_buf(cbuf, ip)
                .c表箱名 = clp_dc_buf(cbuf, ip)
                .iタイプ = clp_dc_buf(cbuf, ip)
                .lP(0) = clp_dc_buf(cbuf, ip)
                .lP(1) = clp_dc_buf(cbuf, ip)
                .i幅高(0) = clp_dc_buf(cbuf, ip)
                .i幅高(1) = clp_dc_buf(cbuf, ip)
                .ih = clp_dc_buf(cbuf, ip)
                .iV = clp_dc_buf(cbuf, ip)
                .b実装区分 = clp_dc_buf(cbuf, ip)
                .bSpset = clp_dc_buf(cbuf, ip)
                .b同違区分 = clp_dc_buf(cbuf, ip)
                .b上下区分 = clp_dc_buf(cbuf, ip)
                .b中心 = clp_dc_buf(cbuf, ip)
                .c区分根拠 = clp_dc_buf(cbuf, ip)
                .eタイプ = clp_dc_buf(cbuf, ip)
                .c備考 = clp_dc_buf(cbuf, ip)
                .iサイズ = clp_dc_buf(cbuf, ip)
                .cFDオプション = clp_dc_buf(cbuf, ip)

                clp_dc_箱細属性(cbuf, ip, .nL, .L_細属性)
                clp_dc_箱細属性(cbuf, ip, .nR, .R_細属性)
            End If
        End With
    End Sub
    Private Sub clp_dc_箱細属性(cbuf As String, ByRef ip As Integer, ByRef n As Integer, ByRef i細属性() As S細属性)
        Dim i As Integer
        n = clp_dc_buf(cbuf, ip)
        If n > 0 Then
            ' ReDim i細属性(n) gives n+1 slots. When the count is zero, the array is left as it was.
            ReDim i細属性(n)
            For i = 0 To n - 1
                i細属性(i).No属性 = clp_dc_buf(cbuf, ip)
                i細属性(i).c物理名称 = clp_dc_buf(cbuf, ip)
                i細属性(i).i属性区分 = clp_dc_buf(cbuf, ip)
                i細属性(i).iUix = clp_dc_buf(cbuf, ip)
                i細属性(i).i拡張属性 = clp_dc_buf(cbuf, ip)
                i細属性(i).i強制Flg = clp_dc_buf(cbuf, ip)
                i細属性(i).bReuse = clp_dc_buf(cbuf, ip)
                i細属性(i).cデータ形式 = clp_dc_buf(cbuf, ip)
                i細属性(i).c前提 = clp_dc_buf(cbuf, ip)
                i細属性(i).cロック = clp_dc_buf(cbuf, ip)
                i細属性(i).c計算式 = clp_dc_buf(cbuf, ip)
                i細属性(i).bNotNull = clp_dc_buf(cbuf, ip)
            Next i
        End If
    End Sub
    Private Sub clp_dc_属性(cbuf As String, ByRef ip As Integer)
        Dim i As Integer
        ' Unlike clp_dc_箱, the count is passed unchanged and the loop stops at n_新属性 - 1.
        Call set_新属性(clp_dc_buf(cbuf, ip))
        If n_新属性 > -1 Then
            For i = 0 To n_新属性 - 1
                ID_新属性(i).idOld = clp_dc_buf(cbuf, ip)
                clp_dc_1属性(cbuf, ip, i)
            Next i
        End If
    End Sub
    Private Sub clp_dc_1属性(cbuf As String, ByRef ip As Integer, i As Integer)
        With S_新属性(i)
            .b有効 = clp_dc_buf(cbuf, ip)
            If .b有効 Then
                .c属性名 = clp_dc_buf(cbuf, ip)
                .i属性区分 = clp_dc_buf(cbuf, ip)
                .idドメイン = clp_dc_buf(cbuf, ip)
                .c備考 = clp_dc_buf(cbuf, ip)
                .iサイズ = clp_dc_buf(cbuf, ip)
                .i少数桁 = clp_dc_buf(cbuf, ip)
            Else
                ' Invalid attributes are counted in n_削属性.
                n_削属性 += 1
            End If
        End With
    End Sub
    Private Sub clp_dc_関係(cbuf As String, ByRef ip As Integer)
        Dim i As Integer
        Call set_新関係(clp_dc_buf(cbuf, ip))
        If n_新関係 > -1 Then
            For i = 0 To n_新関係 - 1
                ID_新関係(i).idOld = clp_dc_buf(cbuf, ip)
                clp_dc_1関係(cbuf, ip, i)
            Next i
        End If
    End Sub
    Private Sub clp_dc_1関係(cbuf As String, ByRef ip As Integer, i As Integer)
        Dim ii As Integer
        With S_新関係(i)
            .b有効 = clp_dc_buf(cbuf, ip)
            If .b有効 Then
                ' The arrays are sized to the fixed counts the encoder writes: four box-info slots
                ' and fifteen nodes in each node list.
                ReDim .i箱情報(3), .Node(14), .sNode(14)
                For ii = 0 To 3
                    .i箱情報(ii).Nobox = clp_dc_buf(cbuf, ip)
                    .i箱情報(ii).i辺 = clp_dc_buf(cbuf, ip)
                    .i箱情報(ii).i長 = clp_dc_buf(cbuf, ip)
                    .i箱情報(ii).inode = clp_dc_buf(cbuf, ip)
                    .i箱情報(ii).iLMN = clp_dc_buf(cbuf, ip)
                    .i箱情報(ii).iUMN = clp_dc_buf(cbuf, ip)
                    .i箱情報(ii).n未使nd = clp_dc_buf(cbuf, ip)
                Next ii
                .i関係タイプ = clp_dc_buf(cbuf, ip)
                .L色 = clp_dc_buf(cbuf, ip)
                .Ls色 = clp_dc_buf(cbuf, ip)
                clp_dc_Node(cbuf, ip, .Node)
                clp_dc_Node(cbuf, ip, .sNode)
            End If
        End With
    End Sub
    Private Sub clp_dc_Node(cbuf As String, ByRef ip As Integer, ByRef node() As Sノード)
        Dim i As Integer
        For i = 0 To 14
            ' Each node's coordinate array is created before reading, because clp_dc_1Node assigns
            ' lP(0) and lP(1) directly.
            ReDim node(i).lP(1)
            clp_dc_1Node(cbuf, ip, node(i))
        Next i
    End Sub
    Private Sub clp_dc_1Node(cbuf As String, ByRef ip As Integer, ByRef node As Sノード)
        With node
            .i点区分 = clp_dc_buf(cbuf, ip)
            ' Mirrors clp_ec_Node: an unused node has only its kind in the buffer.
            If .i点区分 <> in_未使 Then
                .lP(0) = clp_dc_buf(cbuf, ip)
                .lP(1) = clp_dc_buf(cbuf, ip)
                .i算法 = clp_dc_buf(cbuf, ip)
                .Nobox = clp_dc_buf(cbuf, ip)
                .b新箱 = clp_dc_buf(cbuf, ip)
            End If
        End With
    End Sub

    Private Sub clp_dc_メモ(cbuf As String, ByRef ip As Integer)
        Dim i As Integer
        ' No old index is read here, because clp_ec_メモ writes none before each memo.
        Call set_新メモ(clp_dc_buf(cbuf, ip))
        If n_新メモ > -1 Then
            For i = 0 To n_新メモ - 1
                clp_dc_1メモ(cbuf, ip, i)
            Next i
        End If
    End Sub
#End Region

#End Region

End Class
