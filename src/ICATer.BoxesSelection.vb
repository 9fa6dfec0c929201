' Draws and measures box entity names and attribute rows on the drawing board and on printed
' pages, and hit-tests the mouse against boxes, their edges and inner bands, relation lines and
' memos. The hits fill selection lists: Integer arrays whose element 0 holds the count and whose
' elements 1 to count hold box or memo numbers, kept free of duplicates by add_選. get_箱 returns a
' box and an edge code, set_箱モード turns that code into the edit mode kept in i_Comモード, and edt_箱名
' and upd_属性 open and then commit the floating name text box against the last selected box.
' Attributes are shared by name: create_属性 looks one up or takes a slot from iget_属性No, then
' appends a per-box detail entry with add_細属性.
Option Strict Off
Option Explicit On
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form
#Region "宣言"

    ''' <summary>
    ''' ic_導出 and ic_複写 are the i拡張属性 values create_属性 can choose in place of the default ic_一般.
    ''' </summary>
    Public Const ic_導出 As Integer = 33
    Public Const ic_複写 As Integer = 34
    Public Const ic_強制 As Integer = 35

#End Region
#Region "箱内容"

    ''' <summary>
    ''' Draws a box's name in its header band, shortened to fit the box width; the measuring
    ''' Graphics is created and disposed here because the paint Graphics in e is only used for the
    ''' drawing.
    ''' </summary>
    Private Sub ReDraw_Entity名(ByVal sBox As S箱, ByVal f As Drawing.Font, ByVal b As Drawing.SolidBrush, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim ph As Integer, pV As Integer
        Dim F2 As System.Drawing.Font
        Dim W写 As Graphics = Me.Picture箱.CreateGraphics()
        Dim cdt As String
        Dim i幅 As Integer

        ' A bit test on ICATer_SYSTEM chooses between the table name (c表箱名) and the box name
        ' (cBox名).
        If (ICATer_SYSTEM And ICATer_物理表示) Then
            cdt = sBox.c表箱名
        Else
            cdt = sBox.cBox名
        End If
        ' F2 is a new bold and underlined font only when the box has a remark, so it is disposed
        ' at the end only when it differs from f.
        F2 = fget_Box名Font(sBox, f)
        i幅 = W写.MeasureString(cdt, F2).Width()
        W写.Dispose()
        With sBox
            Dim i文字幅 As Integer
            i文字幅 = .i幅高(0)

            ' Cuts by character ratio. Example: box width 100, text width 200 px, 20 characters
            ' gives r = 0.5 and iL = 10 - 2 = 8, so 8 characters plus "... " are drawn; when iL is
            ' 0 or below, only ".." is drawn.
            If (i幅 > i文字幅) Then
                Dim r As Double, iL As Integer
                r = i文字幅 / i幅
                iL = Int(cdt.Length * r) - 2
                If (iL > 0) Then
                    cdt = cdt.Substring(0, iL) + "... "   ' Entity名の長さ調節
                Else
                    cdt = ".."
                End If
            End If

            ' The third argument of iget_文字列size receives the width, so ph holds the width of the
            ' shortened text, not its height.
            Call iget_文字列size(cdt, F2, ph, pV)
            ' Centers the text in the box width less 16 px, offset 4 px from the box corner.
            Paint_DrawString(e, cdt, F2, b, _
               .lP(0) + 4 + ((.i幅高(0) - ph - 16) / 2), _
               .lP(1) + 4) ' Entity名
            ' With bit 1 and b実装区分 the physical name is also drawn 20 px above the box.
            If (ICATer_SYSTEM And ICATer_物名表示 And .b実装区分) Then
                Paint_DrawString(e, .c表箱名, f, Brush_Box, _
                  .lP(0) + 4, _
                  .lP(1) - 16 - 4) ' Entity名(物理名称表示)
            End If
        End With
        If F2 IsNot f Then F2.Dispose()
    End Sub

    ''' <summary>
    ''' Print version of the name drawing: page coordinates come from l_P印刷X/l_P印刷Y, the given font
    ''' is used as is, and neither the name nor the centering gap is adjusted as it is on screen.
    ''' </summary>
    Private Sub Re印刷_Entity名(ByVal sBox As S箱, ByVal f As Drawing.Font, ByVal b As Drawing.SolidBrush, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ph As Integer, pV As Integer
        Call iget_文字列size(sBox.cBox名, f, ph, pV)
        With sBox
            e.Graphics.DrawString(.cBox名, f, b, _
               l_P印刷X(.lP(0)) + 4 + ((.i幅高(0) - ph) / 2), _
               l_P印刷Y(.lP(1)) + 4) ' Entity名
        End With
    End Sub

    ''' <summary>
    ''' Measures with a Graphics of the drawing board, so printed text is also sized in screen
    ''' units.
    ''' </summary>
    Private Sub iget_文字列size(ByVal ctext As String, ByVal f As System.Drawing.Font, ByRef i幅 As Integer, ByRef i高さ As Integer)
        Dim W写 As Graphics = Me.Picture箱.CreateGraphics()
        i高さ = W写.MeasureString(ctext, f).Height
        i幅 = W写.MeasureString(ctext, f).Width
        W写.Dispose()
    End Sub

    ''' <summary>
    ''' The caller owns the returned font only when it is not f, and must dispose it then.
    ''' </summary>
    Private Function fget_Box名Font(ByVal sBox As S箱, ByVal f As System.Drawing.Font) As System.Drawing.Font
        If (sBox.c備考 <> "") Then
            fget_Box名Font = New System.Drawing.Font(f, FontStyle.Bold Or FontStyle.Underline)
        Else
            fget_Box名Font = f
        End If
    End Function

    ''' <summary>
    ''' Underlines an attribute name when the shared attribute has a remark or this detail has a
    ''' formula, lock or premise; the same disposal rule as fget_Box名Font applies.
    ''' </summary>
    Private Function fget_項目名Font(ByVal w細属性 As S細属性, ByVal f As System.Drawing.Font) As System.Drawing.Font
        If (S_属性(w細属性.No属性).c備考 <> "" Or w細属性.c計算式 <> "" Or w細属性.cロック <> "" Or w細属性.c前提 <> "") Then
            fget_項目名Font = New System.Drawing.Font(f, FontStyle.Underline)
        Else
            fget_項目名Font = f
        End If
    End Function

    ''' <summary>
    ''' Left-side details are drawn at the box's left edge and right-side details at the inner
    ''' divider iV; both columns start below the header band ih, one row every 16 px, the same row
    ''' height iget_属 uses for hit tests.
    ''' </summary>
    Private Sub Re印刷_項目名(ByVal sBox As S箱, ByVal f As Drawing.Font, ByVal b As Drawing.SolidBrush, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim iL As Integer
        With sBox
            For iL = 0 To .nL - 1
                e.Graphics.DrawString(cget_項目名(.L_細属性(iL), False), f, b, _
                     l_P印刷X(.lP(0)) + 4, l_P印刷Y(.lP(1)) + .ih + 4 + (16 * iL))
            Next iL
            For iL = 0 To .nR - 1
                e.Graphics.DrawString(cget_項目名(.R_細属性(iL), True), f, b, _
                    l_P印刷X(.lP(0)) + 4 + .iV, l_P印刷Y(.lP(1)) + .ih + 4 + (16 * iL))
            Next iL
        End With
    End Sub

    ''' <summary>
    ''' Linear search of the box selection list, reading entries 1 to N_選箱A(0).
    ''' </summary>
    Private Function bchk_箱選択(ByVal Nobox As Integer) As Boolean
        Dim i As Integer, bRet As Boolean
        bRet = False
        For i = 1 To N_選箱A(0)
            If N_選箱A(i) = Nobox Then
                bRet = True
                Exit For
            End If
        Next i
        bchk_箱選択 = bRet
    End Function

    Private Function bchk_メモ選択(ByVal No As Integer) As Boolean
        Dim i As Integer, bRet As Boolean
        bRet = False
        For i = 1 To N_選メA(0)
            If N_選メA(i) = No Then
                bRet = True
                Exit For
            End If
        Next i
        bchk_メモ選択 = bRet
    End Function
    ''' <summary>
    ''' Returns True for a next node of 3 or less or of 14; otherwise it is False when inode is
    ''' below 11 or the next node is lower. Example: (5, 9) and (12, 11) give False, while (12, 13)
    ''' gives True.
    ''' </summary>
    Private Function bchk_線移動NG(ByVal inode As Integer, ByVal i次node As Integer) As Boolean
        If i次node <= 3 Or i次node = 14 Then
            bchk_線移動NG = True
        Else
            If inode < 11 Or i次node < inode Then
                bchk_線移動NG = False
            Else
                bchk_線移動NG = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Point-in-rectangle test with a margin of itol on every side; a negative itol shrinks the
    ''' rectangle, so with corners 100 and 200 an itol of 4 accepts 96 to 204 and an itol of -4
    ''' accepts 104 to 196.
    ''' </summary>
    Private Function bchk_P範囲(ByVal ix As Long, ByVal iy As Long, _
       ByVal i0x As Long, ByVal i0y As Long, ByVal i1x As Long, ByVal i1y As Long, _
       ByVal itol As Integer) As Boolean
        Dim btemp As Boolean

        ' The test below treats i0 as the low bound and i1 as the high bound on each axis, so
        ' exchg runs on both pairs before it.
        Call exchg(i0x, i1x, btemp)
        Call exchg(i0y, i1y, btemp)
        If i0x - itol <= ix And ix <= i1x + itol And i0y - itol <= iy And iy <= i1y + itol Then
            bchk_P範囲 = True
        Else
            bchk_P範囲 = False
        End If
    End Function

    ''' <summary>
    ''' Finds the box under the mouse and the part of it that was hit; Nobox is 0 when no box is
    ''' hit, and i辺 stays -1 when the hit is inside the box but not near an edge or divider.
    ''' </summary>
    Private Sub get_箱(ByRef Nobox As Integer, ByRef i辺 As Integer)
        Dim X As Long, y As Long, i As Integer
        Nobox = 0
        i辺 = -1
        X = Lget_X座標()
        y = Lget_Y座標()
        If (n_箱 > 0) Then
            ' Runs from the highest box number down and stops at the first hit, so where boxes
            ' overlap the higher number wins.
            For i = n_箱 To 1 Step -1
                With S_箱(i)
                    If (.b有効) Then
                        ' Hits count up to 4 px outside the box; the corner, edge and divider
                        ' tests below use the same 4 px band.
                        If bchk_P範囲(CInt(X), CInt(y), .lP(0), .lP(1), .lP(0) + .i幅高(0), .lP(1) + .i幅高(1), 4) Then
                            Nobox = i
                            If (.lP(0) - 4 <= .lP(0) And X <= .lP(0) + 4) Then
                                If (.lP(1) - 4 <= y And y <= .lP(1) + 4) Then
                                    i辺 = 7 ' LU
                                ElseIf (.lP(1) + .i幅高(1) - 4 <= y And y <= .lP(1) + .i幅高(1) + +4) Then
                                    i辺 = 8 ' LD
                                Else
                                    i辺 = 2 'L
                                End If
                            ElseIf (.lP(1) - 4 <= y And y <= .lP(1) + 4) Then
                                If (.lP(0) + .i幅高(0) - 4 <= X And X <= .lP(0) + .i幅高(0) + 4) Then
                                    i辺 = 9 ' RU
                                Else
                                    i辺 = 1 'u
                                End If
                            ElseIf (.lP(0) + .i幅高(0) - 4 <= X And X <= .lP(0) + .i幅高(0) + +4) Then
                                If (.lP(1) + .i幅高(1) - 4 <= y And y <= .lP(1) + .i幅高(1) + 4) Then
                                    i辺 = 10 ' RD
                                Else
                                    i辺 = 0 'R
                                End If
                            Else
                                ' Below the top and away from the side edges, the bottom edge
                                ' takes precedence, then the header divider ih, then the vertical
                                ' divider iV, which counts only below the header.
                                If (.lP(1) + .i幅高(1) - 4 <= y And y <= .lP(1) + .i幅高(1) + 4) Then
                                    i辺 = 3 'D
                                ElseIf (.lP(1) + .ih - 4 <= y And y <= .lP(1) + .ih + 4) Then
                                    i辺 = 5 'iH
                                ElseIf (.lP(0) + .iV - 4 <= X And X <= .lP(0) + .iV + 4 And .lP(1) + .ih <= y) Then
                                    i辺 = 6 'iV
                                End If
                            End If
                            Exit For
                        End If
                    End If
                End With
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Maps the drag end point to an attribute row of a box: it returns the row index and its
    ''' i属性区分, or -1 with i属性区分 set to 0 (left) or 2 (right) when the point lies below the last row
    ''' of that column.
    ''' </summary>
    Private Function iget_属(ByVal Nobox As Integer, ByRef i属性区分 As Integer) As Integer
        Dim iRet As Integer, iL As Integer, X As Long, y As Long
        iRet = -1
        i属性区分 = -1
        X = LgetX_W2Z(m_drg終点)
        y = LgetY_W2Z(m_drg終点)
        With S_箱(Nobox)
            If (bchk_P範囲(CInt(X), CInt(y), .lP(0), .lP(1) + .ih, .lP(0) + .i幅高(0), .lP(1) + .i幅高(1), 0)) Then
                ' Rows are 16 px tall from the bottom of the header band. Example: lP(1) = 100, ih
                ' = 20 and y = 155 give Int(35 / 16) = row 2.
                iL = Int((y - (.lP(1) + .ih)) / 16)
                If (0 <= iL) Then
                    ' Points at or left of the divider iV belong to the left list (L_細属性), all
                    ' others to the right list (R_細属性).
                    If (X <= .lP(0) + .iV) Then
                        If (iL < .nL) Then
                            iRet = iL
                            i属性区分 = .L_細属性(iL).i属性区分
                        Else
                            i属性区分 = 0
                        End If
                    Else
                        If (iL < .nR) Then
                            iRet = iL
                            i属性区分 = .R_細属性(iL).i属性区分
                        Else
                            i属性区分 = 2
                        End If
                    End If
                End If

            End If
        End With
        iget_属 = iRet
    End Function

    Private Function iget_箱名(ByVal Nobox As Integer) As Integer
        Dim X As Long, y As Long
        X = LgetX_W2Z(m_drg終点)
        y = LgetY_W2Z(m_drg終点)
        With S_箱(Nobox)
            ' Tests the header band shrunk by 4 px on each side, leaving the 4 px edge bands to
            ' the edge tests in get_箱; it returns 0 on a hit, -1 otherwise.
            If (bchk_P範囲(CInt(X), CInt(y), .lP(0), .lP(1), .lP(0) + .i幅高(0), .lP(1) + .ih, -4)) Then
                iget_箱名 = 0
            Else
                iget_箱名 = -1
            End If
        End With
    End Function
    ''' <summary>
    ''' Packs a color as R * 65536 + G * 256 + B; iget_Color unpacks the same layout.
    ''' </summary>
    Private Function iget_色(ByVal c色 As Color) As Integer
        iget_色 = c色.R * 65536 + c色.G * 256 + c色.B

    End Function
    Private Function iget_Color(ByVal i色 As Integer) As Color
        Dim R As Byte, G As Byte, B As Byte, A As Byte

        ' Each iget_byt call takes the lowest byte and shifts the rest down, so the bytes come out
        ' in B, G, R order.
        B = iget_byt(i色)
        G = iget_byt(i色)

        R = iget_byt(i色)
        A = iget_byt(i色)
        iget_Color = Color.FromArgb(R, G, B)
    End Function
    ''' <summary>
    ''' Modifies idt in place. Example: idt = 66051 (1 * 65536 + 2 * 256 + 3) returns 3 and leaves
    ''' 258, then 2 leaving 1, then 1.
    ''' </summary>
    Private Function iget_byt(ByRef idt As Integer) As Byte
        Dim rByt As Byte
        rByt = idt - Int(idt / 256) * 256
        idt = Int(idt / 256)
        iget_byt = rByt
    End Function


    ''' <summary>
    ''' True when any valid relation of the given type has this box in its first box slot (i箱情報(0));
    ''' relations are numbered 0 to n_関係 inclusive.
    ''' </summary>
    Public Function bexist_箱関係(ByVal nobox As Integer, ByVal i関係タイプ As Integer) As Boolean
        Dim i As Integer
        Dim bRet As Boolean
        bRet = False
        For i = 0 To n_関係
            With S_関係(i)
                If (.b有効) Then
                    If (.i箱情報(0).Nobox = nobox) Then
                        If (.i関係タイプ = i関係タイプ) Then
                            bRet = True
                            Exit For
                        End If
                    End If
                End If
            End With
        Next i
        bexist_箱関係 = bRet

    End Function

    Private Sub clear_箱()
        clear_選(N_選箱A)
    End Sub

    Private Sub clear_メモ()
        clear_選(N_選メA)
    End Sub
    ''' <summary>
    ''' Selects just this box and picks the edit mode from the hit code returned by get_箱.
    ''' </summary>
    Private Sub set_箱モード(ByVal Nobox As Integer, ByVal i辺 As Integer)

        Call set_箱(Nobox, i辺)
        Select Case i辺
            ' Right and bottom edges, both dividers and the lower-right corner start a resize; the
            ' top and left edges start a move.
            Case 0, 3, 5, 6, 10 ' 0:R,3:d,5:iH,6:IV,10:rd
                i_Comモード = j_箱変形 ' 箱大小モード
            Case 1, 2
                i_Comモード = j_clik箱 ' 箱動モード
            ' Every other code, including -1 and the corners 7, 8 and 9, is resolved by position:
            ' an attribute row first (this also sets i_属 and i_属性区分, which upd_属性 reads later),
            ' then the name band, and otherwise a move.
            Case Else
                i_属 = iget_属(Nobox, i_属性区分)
                If (i_属 > -1) Then
                    i_Comモード = j_clik項
                Else
                    If (iget_箱名(Nobox) = 0) Then
                        i_Comモード = j_clik名
                    Else
                        i_Comモード = j_clik箱 ' 箱動モード
                    End If
                End If
        End Select
    End Sub


    Private Sub set_箱(ByVal Nobox As Integer, ByVal i辺 As Integer)
        clear_箱()
        add_箱(Nobox)
        ' ID_選辺 keeps the edge code for the mode set by set_箱モード.
        ID_選辺 = i辺
    End Sub

    ''' <summary>
    ''' i幅高 must already have at least two elements; it receives the width in element 0 and the
    ''' height in element 1.
    ''' </summary>
    Private Sub get_文字size(ByVal cdt As String, ByVal cf As System.Drawing.Font, ByRef i幅高() As Integer)
        Dim W写 As Graphics = Me.Picture箱.CreateGraphics()
        i幅高(0) = W写.MeasureString(cdt, cf).Width
        i幅高(1) = W写.MeasureString(cdt, cf).Height
        W写.Dispose()
    End Sub

    ''' <summary>
    ''' Takes a slot from get_メモNo and copies the text, font and color last set in Formメモ, sizing
    ''' the memo from its measured text.
    ''' </summary>
    Private Sub create_メモ(ByVal pt As S絶対座標系)
        Dim NoメモNo As Integer
        NoメモNo = get_メモNo()
        With S_メモ(NoメモNo)
            .cメモ = Formメモ.c_メモ
            .iFont = Formメモ.i_Font
            .i色 = Formメモ.i_色
            .lP(0) = pt.X
            .lP(1) = pt.Y
            Call get_文字size(Formメモ.c_メモ, Formメモ.i_Font, .i幅高)
            .b有効 = True
        End With
    End Sub

    Private Sub set_メモ(ByVal No As Integer)
        clear_メモ()
        add_選(N_選メA, No)
    End Sub
    Private Sub add_箱(ByVal Nobox As Integer)
        add_選(N_選箱A, Nobox)
    End Sub
    ''' <summary>
    ''' Leaves an empty list: two elements with the count in element 0 set to 0.
    ''' </summary>
    Private Sub clear_選(ByRef i選() As Integer)
        ReDim i選(1)
        i選(0) = 0
    End Sub

    ''' <summary>
    ''' Replaces the list with a single entry.
    ''' </summary>
    Private Sub set_選(ByRef i選() As Integer, ByVal Ni As Integer)
        ReDim i選(1)
        i選(0) = 0
        add_選(i選, Ni)
    End Sub
    Private Function bexist_選(ByRef i選() As Integer, ByVal Ni As Integer) As Boolean
        Dim i As Integer, bRet As Boolean
        bRet = False
        For i = 1 To i選(0)
            If (i選(i) = Ni) Then
                bRet = True
                Exit For
            End If
        Next i
        bexist_選 = bRet
    End Function
    Private Sub add_選(ByRef i選() As Integer, ByVal Ni As Integer)
        If Not bexist_選(i選, Ni) Then
            add_無条件選(i選, Ni)
        End If
    End Sub
    ''' <summary>
    ''' Appends without checking for duplicates. Example: a count of 2 becomes 3, the array grows to
    ''' upper bound 3 and the value goes into element 3.
    ''' </summary>
    Private Sub add_無条件選(ByRef i選() As Integer, ByVal Ni As Integer)
        i選(0) += 1
        ReDim Preserve i選(i選(0))
        i選(i選(0)) = Ni
    End Sub
    ''' <summary>
    ''' Item selections are stored as columns (box, side, row index) with the count in (0, 0),
    ''' because ReDim Preserve can only resize the last dimension.
    ''' </summary>
    Private Sub clear_項(ByRef i選(,) As Integer)
        ReDim i選(2, 0)
        i選(0, 0) = 0
    End Sub
    ''' <summary>
    ''' Ignores a triple that is already listed, so every column stays unique.
    ''' </summary>
    Private Sub add_項(ByRef i選(,) As Integer, ByVal Ni As Integer, ByVal iLR As Integer, ByVal N As Integer)
        Dim i As Integer
        For i = 1 To i選(0, 0)
            If (i選(0, i) = Ni And i選(1, i) = iLR And i選(2, i) = N) Then
                Exit Sub
            End If
        Next i

        i選(0, 0) += 1
        ReDim Preserve i選(2, i選(0, 0))
        i選(0, i選(0, 0)) = Ni
        i選(1, i選(0, 0)) = iLR
        i選(2, i選(0, 0)) = N

    End Sub
    ''' <summary>
    ''' Removes one entry and closes the gap. Example: entries 3, 5, 7 with 5 removed shift 7 down
    ''' and leave a count of 2; removing the last entry only lowers the count, and an absent value
    ''' leaves the list unchanged.
    ''' </summary>
    Private Sub neg_選箱(ByRef i選() As Integer, ByVal Nobox As Integer)
        Dim i As Integer, LL As Integer
        LL = i選(0) + 1
        For i = 1 To i選(0)
            If i選(i) = Nobox Then
                LL = i
                Exit For
            End If
        Next i
        If LL < i選(0) Then
            For i = LL To i選(0) - 1
                i選(i) = i選(i + 1)
            Next i
        ElseIf LL > i選(0) Then
            Exit Sub
        End If
        i選(0) -= 1
    End Sub
    ''' <summary>
    ''' Sets the type of every selected box, then calls i処理_PUSH(True), as upd_属性 does after a
    ''' change.
    ''' </summary>
    Private Sub set_タイプ(ByVal ityp As Integer)
        Dim i As Integer
        For i = 1 To N_選箱A(0)
            S_箱(N_選箱A(i)).iタイプ = ityp
        Next i
        i処理_PUSH(True)
    End Sub

    ''' <summary>
    ''' Boxes are numbered from 1 to n_箱, while memos are numbered from 0 to n_メモ; in both cases the
    ''' mode changes to multi-select only when the list could have entries, but the selection is
    ''' always cleared first.
    ''' </summary>
    Private Sub get_箱ALL()
        Dim i As Integer
        clear_箱()
        If n_箱 > 0 Then
            For i = n_箱 To 1 Step -1
                With S_箱(i)
                    If (.b有効) Then
                        add_選(N_選箱A, i)
                    End If
                End With
            Next i
            i_Comモード = j_複選択
        End If
    End Sub
    Private Sub get_メモALL()
        Dim i As Integer
        clear_メモ()
        If n_メモ > -1 Then
            For i = n_メモ To 0 Step -1
                With S_メモ(i)
                    If (.b有効) Then
                        add_選(N_選メA, i)
                    End If
                End With
            Next i
            i_Comモード = j_複選択
        End If
    End Sub
    ''' <summary>
    ''' Selects every box and memo lying inside the rubber-band rectangle from the drag start to the
    ''' drag end, converted to model coordinates.
    ''' </summary>
    Private Sub get_範囲内図形()
        Dim i As Integer, p0 As Point, p1 As Point
        Dim X0 As Long, y0 As Long, X1 As Long, Y1 As Long
        Call Point補正(m_drg始点, m_drg終点, p0, p1)
        X0 = LgetX_W2Z(p0)
        y0 = LgetY_W2Z(p0)
        X1 = LgetX_W2Z(p1)
        Y1 = LgetY_W2Z(p1)
        clear_箱()
        If n_箱 > 0 Then
            For i = 1 To n_箱
                With S_箱(i)
                    If (.b有効) Then
                        ' An item is selected only when both its top-left and its bottom-right
                        ' corners lie in the rectangle with a 4 px margin, so items that only
                        ' partly overlap are left out.
                        If bchk_P範囲(.lP(0), .lP(1), CInt(X0), CInt(y0), CInt(X1), CInt(Y1), 4) And _
                            bchk_P範囲(.lP(0) + .i幅高(0), .lP(1) + .i幅高(1), _
                                    CInt(X0), CInt(y0), CInt(X1), CInt(Y1), 4) Then
                            add_選(N_選箱A, i)
                        End If
                    End If
                End With
            Next i
        End If
        clear_メモ()
        If n_メモ > -1 Then
            For i = n_メモ To 0 Step -1
                With S_メモ(i)
                    If (.b有効) Then
                        If bchk_P範囲(.lP(0), .lP(1), CInt(X0), CInt(y0), CInt(X1), CInt(Y1), 4) And _
                            bchk_P範囲(.lP(0) + .i幅高(0), .lP(1) + .i幅高(1), _
                                    CInt(X0), CInt(y0), CInt(X1), CInt(Y1), 4) Then
                            add_選(N_選メA, i)
                        End If
                    End If
                End With
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Finds the relation line under the mouse; i関係 and i順番 are -1 when none is hit.
    ''' </summary>
    Private Sub get_関係線(ByRef i関係 As Integer, ByRef i選箱 As Integer, ByRef i順番 As Integer, ByRef S選Node() As Sノード)
        Dim X As Long, y As Long, i As Integer

        X = Lget_X座標()
        y = Lget_Y座標()
        ' The currently selected relation is tried first, so it keeps the hit where lines overlap.
        If L_選関係 > -1 Then
            Call get_関係線krl(X, y, L_選関係, i選箱, i順番, S選Node)
            If i順番 > -1 Then
                i関係 = L_選関係
                Exit Sub
            End If
        End If
        i関係 = -1
        If n_関係 > -1 Then
            For i = n_関係 To 0 Step -1
                Call get_関係線krl(X, y, i, i選箱, i順番, S選Node)
                If i順番 > -1 Then
                    i関係 = i
                    Exit For
                End If
            Next i
        End If

    End Sub
    Private Sub get_関係線krl(ByVal lx As Long, ByVal ly As Long, ByVal i関係 As Integer, ByRef i選箱 As Integer, ByRef i順番 As Integer, ByRef S選Node() As Sノード)
        Dim iL As Integer
        Dim px As Long, py As Long, x1 As Long, y1 As Long

        i順番 = -1
        i選箱 = -1
        With S_関係(i関係)
            ' Relations drawn in the color &HFFFFFF are skipped.
            If (.b有効 And .L色 <> &HFFFFFF) Then
                ' Segment 14 from get_線分 is tested first and reported as order 14 on box side 1;
                ' its end point then becomes the start of the node walk below.
                Call get_線分(.Node, px, py, x1, y1, 14)
                If bchk_P範囲(CInt(lx), CInt(ly), px, py, x1, y1, l_factol()) Then
                    i順番 = 14
                    S選Node = .Node
                    i選箱 = 1
                    Exit Sub
                End If

                For iL = 0 To 13
                    Call get_線座標(.Node, x1, y1, iL)
                    Select Case .Node(iL).i点区分
                        ' Only nodes whose i点区分 is 2 or 3 end a tested segment, but every node
                        ' moves the start point forward.
                        Case 2, 3

                            If bchk_P範囲(CInt(lx), CInt(ly), px, py, x1, y1, l_factol()) Then
                                i順番 = iL
                                S選Node = .Node
                                ' Nodes 0 to 7 belong to box side 0 and nodes 8 to 13 to side 1;
                                ' the second node set below reports sides 2 and 3 in the same way.
                                If (iL <= 7) Then
                                    i選箱 = 0
                                Else
                                    i選箱 = 1
                                End If
                                Call chk_変形線(.Node, i順番)
                                Exit Sub
                            End If
                    End Select
                    px = x1
                    py = y1
                Next iL
                ' The second node set (sNode) is tested only when the relation has a third box.
                If .i箱情報(2).Nobox > 0 Then
                    Call get_線分(.sNode, px, py, x1, y1, 14)
                    If bchk_P範囲(CInt(lx), CInt(ly), px, py, x1, y1, l_factol()) Then
                        i順番 = 14
                        S選Node = .sNode
                        i選箱 = 3
                        Exit Sub
                    End If

                    For iL = 0 To 13
                        Call get_線座標(.sNode, x1, y1, iL)
                        Select Case .sNode(iL).i点区分
                            Case 2, 3

                                If bchk_P範囲(CInt(lx), CInt(ly), px, py, x1, y1, l_factol()) Then
                                    i順番 = iL
                                    S選Node = .sNode
                                    If (iL <= 7) Then
                                        i選箱 = 2
                                    Else
                                        i選箱 = 3
                                    End If
                                    Call chk_変形線(.sNode, i順番)
                                    Exit For
                                End If
                        End Select
                        px = x1
                        py = y1
                    Next iL
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' iメモ is -1 when no memo is hit.
    ''' </summary>
    Private Sub get_メモ(ByRef iメモ As Integer)
        Dim X As Long, y As Long, i As Integer

        iメモ = -1
        X = Lget_X座標()
        y = Lget_Y座標()
        If n_メモ > -1 Then
            ' The loop does not stop at a hit, so where memos overlap the lowest-numbered one is
            ' returned.
            For i = n_メモ To 0 Step -1
                With S_メモ(i)
                    If (.b有効) Then
                        If bchk_P範囲(CInt(X), CInt(y), .lP(0), .lP(1), .lP(0) + .i幅高(0), .lP(1) + .i幅高(1), 0) Then
                            iメモ = i
                        End If
                    End If
                End With
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Finds or creates the shared attribute named cname and appends a detail for it to 細属性, whose
    ''' count n is raised by one.
    ''' </summary>
    Public Sub create_属性(ByRef n As Integer, ByRef 細属性() As S細属性, ByVal cname As String, _
   ByVal i属性区分 As Integer, _
   ByVal i強制Flg As Integer, ByVal iUix As Integer, ByVal bReuse As Boolean, _
   ByRef i属性 As Integer, ByRef iタイプ As Integer, Optional ByVal Nochk As Boolean = False)
        Dim iret As Integer
        Dim i拡張属性 As Integer = ic_一般
        Call get_属性(cname, i属性)
        ' A new attribute gets a slot; set_属性 returns -1 for an empty name, and then no detail is
        ' added.
        If i属性 = -1 Then
            Call set_属性(cname, i属性, i属性区分)
        ElseIf (i属性区分 = ic_AT And bchk_Uesd(i属性)) Then
            If (iタイプ = ic_未分類) Then
                i拡張属性 = ic_複写
            Else
                ' With Nochk set, no dialog is shown and the detail stays ic_一般.
                If (Nochk = False) Then
                    iret = MsgBox(cname + " は登録済です" + vbCrLf + " 重複項目は『はい』  :(C)" + vbCrLf + _
                                            " 計算項目は『いいえ』:(D)" + vbCrLf + _
                                            " 一般項目は『キャンセル』", MsgBoxStyle.YesNoCancel)
                    If iret = MsgBoxResult.Yes Then
                        i拡張属性 = ic_複写
                    ElseIf iret = MsgBoxResult.No Then
                        i拡張属性 = ic_導出
                    End If
                End If
            End If
        End If
        If i属性 > -1 Then
            Call add_細属性(n, 細属性, i属性, cname, i属性区分, iUix, i拡張属性, i強制Flg, bReuse)
        End If
    End Sub

    Private Sub add_細属性(ByRef n As Integer, ByRef 細属性() As S細属性, _
           ByVal i属性 As Integer, ByVal cname As String, ByVal i属性区分 As Integer, ByVal iUix As Integer, ByVal i拡張属性 As Integer, ByVal i強制Flg As Integer, ByVal bReuse As Boolean)

        ' n is both the count and the next free index. Example: n = 3 grows the array to indexes 0
        ' to 3, fills index 3 and leaves n = 4.
        ReDim Preserve 細属性(n)
        With 細属性(n)
            .No属性 = i属性
            .c物理名称 = cname
            .cデータ形式 = cget_DFデータ形式()
            ' Premise, lock and formula start empty, so the name is underlined only when the
            ' shared attribute has a remark.
            .c前提 = ""
            .cロック = ""
            .c計算式 = ""
            .i属性区分 = i属性区分
            .iUix = iUix
            .i拡張属性 = i拡張属性
            .i強制Flg = i強制Flg
            .bReuse = bReuse
            .bNotNull = False
        End With
        n = n + 1
    End Sub

    ''' <summary>
    ''' Places the name text box over the box's header band, 4 px narrower than the box and 16 px
    ''' high; upd_属性 reads and hides it again.
    ''' </summary>
    Private Sub edt_箱名(ByVal Nobox As Integer)
        Me.Text名称入力.Enabled = True
        With S_箱(Nobox)
            Me.Text名称入力.Text = .cBox名
            Me.Text名称入力.Size = New Point(.i幅高(0) - 4, 16)
            ' Model coordinates are converted to the board's coordinates and moved by the board's place
            ' on the window, so the text box covers the name band.
            Me.Text名称入力.Location = New Point(Picture箱.Left + LgetX_Z2W(.lP(0) + 4), Picture箱.Top + LgetY_Z2W(.lP(1)))
            Me.Text名称入力.Visible = True
        End With
    End Sub
    Private Sub upd_属性()
        Dim bChge As Boolean
        bChge = False
        If i_Comモード = j_属性修 Then
            '   プロパティ名処理
            If i_属 > -1 Then
                ' Edits apply to the last entry of the box selection list.
                With S_箱(N_選箱A(N_選箱A(0)))
                    ' For right-side details (i属性区分 = 2) upd_細属性 is called without comparing
                    ' names; for left-side details only when the text differs from the shared
                    ' attribute's name.
                    If (i_属性区分 = 2) Then
                        Call upd_細属性(S_箱(N_選箱A(N_選箱A(0))), .R_細属性, .nR, i_属, Me.Text名称入力.Text, bChge)
                    Else
                        If (S_属性(.L_細属性(i_属).No属性).c属性名 <> Me.Text名称入力.Text) Then
                            Call upd_細属性(S_箱(N_選箱A(N_選箱A(0))), .L_細属性, .nL, i_属, Me.Text名称入力.Text, bChge)
                        End If
                    End If
                End With
            End If
        ElseIf i_Comモード = j_箱名修 Then
            '   箱名処理
            If S_箱(N_選箱A(N_選箱A(0))).cBox名 <> Me.Text名称入力.Text Then
                S_箱(N_選箱A(N_選箱A(0))).cBox名 = Me.Text名称入力.Text
                bChge = True
            End If
        End If
        ' After a change i処理_PUSH(True) is called and the mode stays as it was; with no change the
        ' mode returns to j_フリー. The text box is hidden in both cases.
        If bChge Then
            Call i処理_PUSH(True)
        Else
            i_Comモード = j_フリー
        End If
        Me.Text名称入力.Enabled = False
        Me.Text名称入力.Visible = False
    End Sub

    ''' <summary>
    ''' Exact, case-sensitive name match over the valid attributes; the lowest number wins and -1
    ''' means not found.
    ''' </summary>
    Private Sub get_属性(ByVal cname As String, ByRef i属性 As Integer)
        Dim i As Integer
        i属性 = -1
        If (n_属性 > -1) Then
            For i = 0 To n_属性
                If (S_属性(i).b有効) Then
                    If (S_属性(i).c属性名 = cname) Then
                        i属性 = i
                        Exit For
                    End If
                End If
            Next i
        End If
    End Sub
    Private Function iget_属性No() As Integer
        Dim i As Integer

        ' Reuses the first invalid slot before growing the list.
        If (n_属性 > -1) Then
            For i = 0 To n_属性
                If (S_属性(i).b有効 = False) Then
                    iget_属性No = i
                    Exit Function
                End If
            Next i
        End If

        ' Capacity grows by 10 at a time. Example: with MAX_属性 = 10 and n_属性 = 9, n_属性 becomes 10,
        ' which reaches the limit, so MAX_属性 becomes 20 and the array is resized to indexes 0 to
        ' 20.
        n_属性 += 1
        If (MAX_属性 <= n_属性) Then
            MAX_属性 += 10
            ReDim Preserve S_属性(MAX_属性)
        End If

        iget_属性No = n_属性
    End Function
    Private Sub set_属性(ByVal cname As String, ByRef i属性 As Integer, ByVal i属性区分 As Integer)
        If (cname = "") Then
            i属性 = -1
        Else
            ' New attributes start with size 20 and the domain iDD_Sドメイン記号(0, 0).
            i属性 = iget_属性No()
            With S_属性(i属性)
                .c属性名 = cname
                .c備考 = ""
                .i属性区分 = i属性区分
                .idドメイン = iDD_Sドメイン記号(0, 0)
                .iサイズ = 20
                .b有効 = True
            End With
        End If

    End Sub

    ''' <summary>
    ''' Looks up the valid attribute with No旧's name and passes both numbers to chg_属性NO when one is
    ''' found.
    ''' </summary>
    Private Sub mrg_属性NO(ByVal No旧 As Integer)
        Dim No As Integer
        Call get_属性(S_属性(No旧).c属性名, No)
        If No > -1 Then
            Call chg_属性NO(No旧, No)
        End If
    End Sub

#End Region
End Class
