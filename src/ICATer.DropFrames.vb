Partial Public Class ICATer

    ''' <summary>
    ''' Rubber band of the new boxes, and of the memos when pasting, at the place the click drops
    ''' them.
    ''' </summary>
    Private Sub Draw_新生枠()
        Dim i As Integer, id(1) As Long
        get_新生移動量(id)
        For i = 0 To n_新箱
            With S_新箱(i)
                If .b有効 Then Draw_点線枠(.lP(0) + id(0), .lP(1) + id(1), .i幅高(0), .i幅高(1))
            End With
        Next i
        ' Only a paste brings memos; in the other modes S_新メモ still holds the last paste.
        If i_Comモード = j_ペース Then
            For i = 0 To n_新メモ - 1
                With S_新メモ(i)
                    If .b有効 Then Draw_点線枠(.lP(0) + id(0), .lP(1) + id(1), .i幅高(0), .i幅高(1))
                End With
            Next i
        End If
    End Sub

    ''' <summary>
    ''' The offset that brings the corner L_mi of the new items to the cursor, snapped to the grid.
    ''' L_mi is 0 for a new box, so its corner follows the cursor as in Create_Box; a paste with
    ''' Shift has L_mi at the cursor, so the parts keep their coordinates.
    ''' </summary>
    Private Sub get_新生移動量(ByRef id() As Long)
        id(0) = Lget_GRID(LgetX_W2Z(m_drg終点) - L_mi(0))
        id(1) = Lget_GRID(LgetY_W2Z(m_drg終点) - L_mi(1))
    End Sub

    ''' <summary>
    ''' Where the click of mode 7 puts the memo: create_メモ sets its corner at the cursor and its
    ''' size to the measured text.
    ''' </summary>
    Private Sub Draw_作成メモ枠()
        Dim wh(1) As Integer
        Call get_文字size(Formメモ.c_メモ, Formメモ.i_Font, wh)
        Draw_点線枠(LgetX_W2Z(m_drg終点), LgetY_W2Z(m_drg終点), wh(0), wh(1))
    End Sub

    ''' <summary>
    ''' Dashed frames round the selected memos, shifted by the offset; Draw_メモ影 draws the same
    ''' frames during Paint.
    ''' </summary>
    Private Sub Draw_メモ枠(Optional ByVal id移動X As Long = 0, Optional ByVal id移動Y As Long = 0)
        Dim i As Integer
        For i = 1 To N_選メA(0)
            With S_メモ(N_選メA(i))
                Draw_点線枠(.lP(0) + id移動X, .lP(1) + id移動Y, .i幅高(0), .i幅高(1))
            End With
        Next i
    End Sub

    Private Sub Draw_移動メモ枠()
        Dim id移動X As Long, id移動Y As Long
        ' The offset Drop_メモ applies on the click.
        Lget_移動量(m_drg始点.X, m_drg始点.Y, m_drg終点.X, m_drg終点.Y, id移動X, id移動Y)
        Draw_メモ枠(id移動X, id移動Y)
    End Sub

    ''' <summary>
    ''' The screen twin of Re印刷_項目名: the same labels in model coordinates, each in the font
    ''' fget_項目名Font gives it; with bit 8 of ICATer_SYSTEM a NULL-able item (bNotNull) in Brush_NULL可.
    ''' </summary>
    Private Sub ReDraw_項目名(ByVal sBox As S箱, ByVal f As Drawing.Font, ByVal b As Drawing.SolidBrush, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim iL As Integer
        With sBox
            For iL = 0 To .nL - 1
                Paint_DrawString(e, cget_項目名(.L_細属性(iL), False), fget_項目名Font(.L_細属性(iL), f), If((ICATer_SYSTEM And ICATer_NULL色表示) <> 0 And .L_細属性(iL).bNotNull, Brush_NULL可, b), _
                     .lP(0) + 4, .lP(1) + .ih + 4 + (16 * iL))
            Next iL
            For iL = 0 To .nR - 1
                Paint_DrawString(e, cget_項目名(.R_細属性(iL), True), fget_項目名Font(.R_細属性(iL), f), If((ICATer_SYSTEM And ICATer_NULL色表示) <> 0 And .R_細属性(iL).bNotNull, Brush_NULL可, b), _
                     .lP(0) + 4 + .iV, .lP(1) + .ih + 4 + (16 * iL))
            Next iL
        End With
    End Sub

    ''' <summary>
    ''' The label of an item of the left list, or of the right list when bR: "*" when iUix > 0, the
    ''' attribute name, "(R)" or "+(R)" on the left and "(D)" or "(C)" on the right, then "(N)".
    ''' </summary>
    Private Function cget_項目名(ByVal w細属性 As S細属性, ByVal bR As Boolean) As String
        Dim ckey As String = "", c記号 As String = ""
        With w細属性
            If (.iUix > 0) Then ckey = "*"
            If bR Then
                If (.i拡張属性 = ic_導出) Then
                    c記号 = "(D)"
                ElseIf (.i拡張属性 = ic_複写) Then
                    c記号 = "(C)"
                End If
            ElseIf (.i属性区分 = ic_IR) Then
                c記号 = "(R)"
                If (.i強制Flg = ic_強制) Then c記号 = "+(R)"
            End If
            If (.bNotNull) Then c記号 = c記号 + "(N)"
            Return ckey + S_属性(.No属性).c属性名 + c記号
        End With
    End Function

    ''' <summary>
    ''' Gives each box of S_新箱 a slot in S_箱 at the place Draw_新生枠 showed, and returns the slots
    ''' in Npset. S_新箱 keeps the placed positions, because create_足位置 reads them to choose the
    ''' sides of a new intermediate box.
    ''' </summary>
    Private Sub Drop_新箱(ByRef Npset() As Integer)
        Dim i As Integer, k As Integer, id(1) As Long
        get_新生移動量(id)
        ReDim Npset(n_新箱)
        For i = 0 To n_新箱
            For k = 0 To 1
                S_新箱(i).lP(k) += id(k)
            Next k
            Npset(i) = get_箱No()
            copy_箱(S_新箱(i), S_箱(Npset(i)))
        Next i
    End Sub

    ''' <summary>
    ''' Drops the item picked in mode 24 on the row under the cursor (after the last row when below
    ''' it). In its own list it is moved; into the other list or another box it is inserted there as
    ''' an identifier (left) or attribute (right) and removed from where it was.
    ''' </summary>
    Private Sub Drop_属性()
        Dim L_NO As Integer, L_loc As Integer, jx As Integer, j区分 As Integer = -1
        Dim w細属性 As S細属性
        Call get_箱(L_NO, L_loc)
        If L_NO > 0 Then jx = iget_属(L_NO, j区分)
        ' Outside the item rows of every box nothing is dropped.
        If j区分 < 0 Then
            Call clear_モード()
            Exit Sub
        End If
        With S_箱(N_選箱A(1))
            If L_NO = N_選箱A(1) And (j区分 = 2) = (i_属性区分 = 2) Then
                If i_属性区分 = 2 Then
                    Call move_細属性(.R_細属性, .nR, i_属, jx)
                Else
                    Call move_細属性(.L_細属性, .nL, i_属, jx)
                End If
            Else
                If i_属性区分 = 2 Then
                    w細属性 = .R_細属性(i_属)
                Else
                    w細属性 = .L_細属性(i_属)
                End If
                If j区分 = 2 Then
                    w細属性.i属性区分 = ic_AT
                    Call ins_細属性(S_箱(L_NO).R_細属性, S_箱(L_NO).nR, jx, w細属性)
                Else
                    ' An attribute becomes an identifier of a type 0 or 1 box only if it is one of
                    ' no such box yet.
                    If i_属性区分 = 2 And (S_箱(L_NO).iタイプ = ic_リソース Or S_箱(L_NO).iタイプ = ic_イベント) Then
                        If Not bchk_IDダブり(w細属性.No属性) Then
                            MsgBox(S_属性(w細属性.No属性).c属性名 + " は既にIDです")
                            Call clear_モード()
                            Exit Sub
                        End If
                    End If
                    w細属性.i属性区分 = ic_ID
                    Call ins_細属性(S_箱(L_NO).L_細属性, S_箱(L_NO).nL, jx, w細属性)
                End If
                If i_属性区分 = 2 Then
                    Call delete_細属性(.R_細属性, .nR, i_属, S_箱(N_選箱A(1)))
                Else
                    Call delete_細属性(.L_細属性, .nL, i_属, S_箱(N_選箱A(1)))
                End If
            End If
        End With
        i_属 = -1
        Call i処理_PUSH(True)
    End Sub

    ''' <summary>
    ''' Places the parts cmd_貼り付け decoded, shifted as Draw_新生枠 showed them. A pasted attribute
    ''' takes the valid attribute of the same name if there is one, and the pasted boxes and memos
    ''' become the selection.
    ''' </summary>
    Private Sub Drop_ペースト()
        Dim i As Integer, k As Integer, ns As Integer, id(1) As Long
        Dim Noboxa(n_新箱 + 1) As Integer
        get_新生移動量(id)
        For i = 0 To n_新属性 - 1
            If S_新属性(i).b有効 Then
                Call get_属性(S_新属性(i).c属性名, ID_新属性(i).idNew)
                If ID_新属性(i).idNew = -1 Then
                    ID_新属性(i).idNew = iget_属性No()
                    S_属性(ID_新属性(i).idNew) = S_新属性(i)
                End If
            End If
        Next i
        ' As in duplicate_Boxes, N_選箱A holds the old box numbers while copy_関係 maps them to the
        ' new ones in Noboxa, and is then switched to the new ones.
        Call clear_箱()
        Call clear_メモ()
        For i = 0 To n_新箱
            If S_新箱(i).b有効 Then
                ns = get_箱No()
                copy_箱(S_新箱(i), S_箱(ns))
                For k = 0 To 1
                    S_箱(ns).lP(k) += id(k)
                Next k
                Call reset_新細属性(S_箱(ns).nL, S_箱(ns).L_細属性)
                Call reset_新細属性(S_箱(ns).nR, S_箱(ns).R_細属性)
                Call add_選(N_選箱A, ID_新箱(i).idOld)
                Noboxa(N_選箱A(0)) = ns
            End If
        Next i
        For i = 0 To n_新関係 - 1
            If S_新関係(i).b有効 Then copy_関係(S_新関係(i), Noboxa)
        Next i
        For i = 1 To N_選箱A(0)
            N_選箱A(i) = Noboxa(i)
        Next i
        For i = 0 To n_新メモ - 1
            If S_新メモ(i).b有効 Then
                ns = get_メモNo()
                copy_メモ(S_新メモ(i), S_メモ(ns))
                For k = 0 To 1
                    S_メモ(ns).lP(k) += id(k)
                Next k
                Call add_選(N_選メA, ns)
            End If
        Next i
        If N_選箱A(0) > 0 Or N_選メA(0) > 0 Then
            i_Comモード = j_複選択
            i_属 = -1
        End If
        Call i処理_PUSH(True)
    End Sub

    ''' <summary>
    ''' Points the items of a pasted box from the attribute numbers of the copy to the ones
    ''' Drop_ペースト found or made.
    ''' </summary>
    Private Sub reset_新細属性(ByVal n As Integer, ByRef w細属性() As S細属性)
        Dim i As Integer, k As Integer
        For i = 0 To n - 1
            For k = 0 To n_新属性 - 1
                If S_新属性(k).b有効 And ID_新属性(k).idOld = w細属性(i).No属性 Then
                    w細属性(i).No属性 = ID_新属性(k).idNew
                    Exit For
                End If
            Next k
        Next i
    End Sub

End Class
