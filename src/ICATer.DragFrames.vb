' Draws the temporary feedback shown while the user works on the diagram in Picture箱: highlighted
' attribute rows with Ctrl-triggered tooltips, dashed outlines of selected boxes being dragged,
' and previews for resizing a box or dragging a relation line. Moving boxes snap to other boxes'
' edges or edge centres. Most routines read either the first selected box S_箱(N_選箱A(1)) or the
' whole selection N_選箱A(1..N_選箱A(0)) and take the drag delta from m_drg始点 to m_drg終点. Resize and
' line routines leave their clamped offsets in shared fields (id_変X, id_変Y, id_変幅, id_変高, id_変H,
' id_変V) for other code to apply. Pens and brushes are created for each call and disposed at its
' end.
Partial Public Class ICATer
    Inherits Form

    '--------------------------------
    '--------------------------------
    '

    '

    Private Sub Draw_属性()
        ' Highlights row i_属 of the first selected box. On the right side the row is shifted right
        ' by the divider offset .iV and read from R_細属性; otherwise it starts at the box's left
        ' edge and comes from L_細属性.
        Dim id変 As Integer, cn As String, Cc As String = ""
        Dim point_ As Point
        With S_箱(N_選箱A(1))

            If i_属性区分 = 2 Then   'i_属性区分:  1:左横、2:右横、3：帳票ブロック
                id変 = .iV
                cn = S_属性(.R_細属性(i_属).No属性).c属性名
                Cc = cget_項目備考(.R_細属性(i_属))
            Else
                id変 = 0
                cn = S_属性(.L_細属性(i_属).No属性).c属性名
                Cc = cget_項目備考(.L_細属性(i_属))
            End If
            ' Rows are 16 units tall and start below the header height .ih, so with lP(1)=100,
            ' ih=22 and i_属=2 the row top is 100+22+32=154; the drawn width comes from the
            ' measured text, not from the width argument.
            Draw_反転属性(.lP(0) + id変, .lP(1) + .ih + i_属 * 16, .i幅高(0) - .iV, 16, cn)


            ' The tooltip appears only while Ctrl is held and cget_項目備考 found at least one
            ' non-empty section; an empty string suppresses it.
            If Cc <> "" And bkey_Ctl Then
                point_ = Picture箱.PointToClient(Cursor.Position)
                ' Shifts the tooltip 50 units below the cursor so it does not cover the
                ' highlighted row.
                point_.Y = point_.Y + 50
                ToolTip属性.Show(Cc, Me, point_, 600000) '600秒表示
            End If
        End With
    End Sub
    Private Sub Draw_tip箱()
        Dim point_ As Point
        With S_箱(N_選箱A(1))

            ' Same tooltip rule as Draw_属性 but for the box's own remark; clear_モード runs only when
            ' the tooltip was actually shown.
            If .c備考 <> "" And bkey_Ctl Then
                point_ = Picture箱.PointToClient(Cursor.Position)
                point_.Y = point_.Y + 50
                ToolTip属性.Show(.c備考, Me, point_, 600000) '600秒表示
                clear_モード()

            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the tooltip text in a fixed order (remark, formula, lock, precondition), each as a
    ''' header line, its text and c_改行, skipping empty parts; returns an empty string when all four
    ''' are empty.
    ''' </summary>
    Private Function cget_項目備考(w細属性 As S細属性) As String
        Dim work As String = ""
        If S_属性(w細属性.No属性).c備考 <> "" Then
            work = work & "<備考>" & vbCrLf & S_属性(w細属性.No属性).c備考 & c_改行
        End If
        If w細属性.c計算式 <> "" Then
            work = work & "<計算式>" & vbCrLf & w細属性.c計算式 & c_改行
        End If
        If w細属性.cロック <> "" Then
            work = work & "<ロック>" & vbCrLf & w細属性.cロック & c_改行
        End If
        If w細属性.c前提 <> "" Then
            work = work & "<前提>" & vbCrLf & w細属性.c前提 & c_改行
        End If
        Return work
    End Function
    ''' <summary>
    ''' The Graphics from CreateGraphics is used only to measure cn, so the highlight is exactly as
    ''' wide as the text; the actual painting goes through the Pg_ helpers, and the Graphics, pen
    ''' and brush are all disposed afterwards.
    ''' </summary>
    Private Sub Draw_反転属性(lx As Long, ly As Long, ih As Integer, iv As Integer, cn As String)       '反転枠
        Dim iwidth As Integer, pen As Pen, brush As SolidBrush
        With Picture箱.CreateGraphics
            iwidth = .MeasureString(cn, Font_Box).Width

            pen = New Pen(Color.AliceBlue, 1)         '枠色
            pen.DashStyle = Drawing2D.DashStyle.Dash
            brush = New SolidBrush(Color.DarkSlateBlue)
            ' Fill first, then the dashed AliceBlue border, then the text, so the text stays on
            ' top of the dark background.
            Pg_FillRectangle(brush, lx, ly, iwidth, iv)
            Pg_DrawRectangle(pen, lx, ly, iwidth, iv)
            Pg_DrawString(cn, Font_Box, Brush_反転, lx, ly)
            pen.Dispose()
            brush.Dispose()
            .Dispose()
        End With

    End Sub
    ''' <summary>
    ''' Edge snapping is tried first and centre snapping only if no edge matched. With Ctrl or Shift
    ''' held, Lget_移動量 recomputes both offsets from the raw drag points, replacing any snap, and
    ''' every selected box is then outlined at the resulting offset.
    ''' </summary>
    Private Sub Draw_移動枠()
        Dim i As Integer, id移動X As Integer, Id移動Y As Integer, b As Boolean
        Draw_基準線(m_drg始点.X, m_drg始点.Y, m_drg終点.X, m_drg終点.Y, id移動X, Id移動Y, b)
        If Not b Then
            Draw_基準中心線(m_drg始点.X, m_drg始点.Y, m_drg終点.X, m_drg終点.Y, id移動X, Id移動Y, b)
        End If
        If bkey_Ctl = True Or bkey_Sft = True Then
            Lget_移動量(m_drg始点.X, m_drg始点.Y, m_drg終点.X, m_drg終点.Y, id移動X, Id移動Y)
        End If

        ' N_選箱A(0) is the number of selected boxes and entries 1 to that count are their box
        ' numbers.
        For i = 1 To N_選箱A(0)
            With S_箱(N_選箱A(i))
                Draw_点線枠(.lP(0) + id移動X, .lP(1) + Id移動Y, .i幅高(0), .i幅高(1))
            End With
        Next i
    End Sub
    ''' <summary>
    ''' Snaps the selection's top-left corner (minimum X and Y over the selection) to the left or
    ''' top edge of an unselected box. bDraw reports whether either axis snapped, and id変X/id変Y
    ''' return the raw converted delta when nothing matched.
    ''' </summary>
    Private Sub Draw_基準線(iPsX As Long, iPsY As Long, iPeX As Long, iPeY As Long, ByRef id変X As Long, ByRef id変Y As Long, ByRef bDraw As Boolean)
        Dim i As Integer, J As Integer, b As Boolean
        Dim l始点(1) As Long, lMin(1) As Long, lMax(1) As Long
        Dim n箱(1) As Integer
        Dim iZI(1) As Integer
        Dim i変X As Integer = Lget_W2Z(4)
        Dim id変(1) As Long
        ' l始点 receives the selection minimum; lMin receives the midpoint, because the second
        ' argument of get_Min座標複箱 is the mid value.
        get_Min座標複箱(l始点, lMin, lMax)
        id変(0) = Lget_W2Z(iPeX - iPsX)
        id変(1) = Lget_W2Z(iPeY - iPsY)
        id変X = id変(0)
        id変Y = id変(1)
        bDraw = False
        ' With Alt held or nothing selected, the raw delta is returned and no guide is drawn.
        If bkey_Alt Or N_選箱A(0) = 0 Then Exit Sub
        If n_箱 > 0 Then
            For i = 0 To 1
                n箱(i) = 0
                ' Integer.MaxValue as the starting distance lets the first matching box on each
                ' axis win.
                iZI(i) = Integer.MaxValue
            Next i
            For J = 1 To n_箱
                '  .numが 0でない場合：有効箱番 0(削除), 9999(項目移動中)
                If bchk_表示範囲箱(J) Then
                    With S_箱(J)
                        b = True
                        ' Boxes that are part of the selection are skipped so they can't snap to
                        ' themselves.
                        For i = 1 To N_選箱A(0)
                            If J = N_選箱A(i) Then
                                b = False
                                Exit For
                            End If
                        Next i
                        If b Then
                            For i = 0 To 1
                                ' Axis i matches when the box's coordinate lies strictly within
                                ' the tolerance of the moved selection edge. For example, with a
                                ' tolerance of 4, minimum X 100 and drag 47, a box at X 150
                                ' matches (143<150<151). Among matches, the box nearest on the
                                ' other axis wins, and on a tie the lower box number wins because
                                ' the comparison is strict.
                                If l始点(i) + id変(i) - i変X < .lP(i) And .lP(i) < l始点(i) + id変(i) + i変X Then
                                    If Math.Abs(l始点(1 - i) - .lP(1 - i)) < iZI(i) Then
                                        iZI(i) = Math.Abs(l始点(1 - i) - .lP(1 - i))
                                        n箱(i) = J
                                    End If
                                End If
                            Next i
                        End If
                    End With
                End If

            Next J
            If n箱(0) > 0 Then
                With S_箱(n箱(0))
                    ' Draws a DashDotDot guide (DashStyle value 4) from the matched box's corner
                    ' to the moved selection.
                    Draw_点線(.lP(0), .lP(1), .lP(0), l始点(1) + id変(1), 4)
                End With
                ' The offset becomes exactly the distance between the edges, so in the example 47
                ' becomes 50.
                id変X = S_箱(n箱(0)).lP(0) - l始点(0)
                bDraw = True
            End If
            If n箱(1) > 0 Then
                With S_箱(n箱(1))
                    Draw_点線(.lP(0), .lP(1), l始点(0) + id変(0), .lP(1), 4)
                End With

                id変Y = S_箱(n箱(1)).lP(1) - l始点(1)
                bDraw = True
            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' Works like Draw_基準線, but compares the selection's midpoint (lMin) with the centre of each
    ''' unselected box's side from Lget_箱辺中心. On a match the offset puts the selection midpoint on
    ''' that centre line.
    ''' </summary>
    Private Sub Draw_基準中心線(iPsX As Long, iPsY As Long, iPeX As Long, iPeY As Long, ByRef id変X As Long, ByRef id変Y As Long, ByRef bDraw As Boolean)
        Dim i As Integer, J As Integer, b As Boolean
        Dim l始点(1) As Long, lMin(1) As Long, lMax(1) As Long
        Dim n箱(1) As Integer
        Dim iZI(1) As Integer
        Dim i変X As Integer = Lget_W2Z(4)
        Dim id変(1) As Long
        get_Min座標複箱(l始点, lMin, lMax)
        id変(0) = Lget_W2Z(iPeX - iPsX)
        id変(1) = Lget_W2Z(iPeY - iPsY)
        id変X = id変(0)
        id変Y = id変(1)
        bDraw = False
        If bkey_Alt Or N_選箱A(0) = 0 Then Exit Sub
        If n_箱 > 0 Then
            For i = 0 To 1
                n箱(i) = 0
                iZI(i) = Integer.MaxValue
            Next i
            For J = 1 To n_箱
                '  .numが 0でない場合：有効箱番 0(削除), 9999(項目移動中)
                If bchk_表示範囲箱(J) Then
                    With S_箱(J)
                        b = True
                        For i = 1 To N_選箱A(0)
                            If J = N_選箱A(i) Then
                                b = False
                                Exit For
                            End If
                        Next i
                        If b Then
                            For i = 0 To 1
                                ' The nearest-box tie-break still measures from the selection
                                ' midpoint to the other box's corner lP, not to its centre.
                                If lMin(i) + id変(i) - i変X < Lget_箱辺中心(J, i) And Lget_箱辺中心(J, i) < lMin(i) + id変(i) + i変X Then
                                    If Math.Abs(lMin(1 - i) - .lP(1 - i)) < iZI(i) Then
                                        iZI(i) = Math.Abs(lMin(1 - i) - .lP(1 - i))
                                        n箱(i) = J
                                    End If
                                End If
                            Next i
                        End If
                    End With
                End If

            Next J
            If n箱(0) > 0 Then
                With S_箱(n箱(0))
                    Draw_点線(Lget_箱辺中心(n箱(0), 0), .lP(1), Lget_箱辺中心(n箱(0), 0), lMin(1) + id変(1), 4)
                End With
                ' For example, a match with centre X 250 and selection midpoint 180 sets id変X to
                ' 70.
                id変X = Lget_箱辺中心(n箱(0), 0) - lMin(0)
                bDraw = True
            End If
            If n箱(1) > 0 Then
                With S_箱(n箱(1))
                    Draw_点線(.lP(0), Lget_箱辺中心(n箱(1), 1), lMin(0) + id変(0), Lget_箱辺中心(n箱(1), 1), 4)
                End With

                id変Y = Lget_箱辺中心(n箱(1), 1) - lMin(1)
                bDraw = True
            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' Int floors the half size, so a box at X 100 with width 101 has centre 150.
    ''' </summary>
    Private Function Lget_箱辺中心(nobox As Integer, iXY As Integer) As Long

        With S_箱(nobox)
            Lget_箱辺中心 = .lP(iXY) + Int(.i幅高(iXY) / 2)
        End With
    End Function
    ''' <summary>
    ''' For each axis, gives the smallest lP and largest lP+size over all selected boxes, plus their
    ''' average. With nothing selected, min and max are 0 and so is the midpoint.
    ''' </summary>
    Private Sub get_Min座標複箱(ByRef lminAX() As Long, ByRef lMidAX() As Long, ByRef lmaxAX() As Long)
        Dim i As Integer, J As Integer
        If N_選箱A(0) > 0 Then
            For i = 0 To 1
                lminAX(i) = Long.MaxValue
                lmaxAX(i) = Long.MinValue
            Next i
            For J = 1 To N_選箱A(0)
                For i = 0 To 1
                    lminAX(i) = Math.Min(lminAX(i), S_箱(N_選箱A(J)).lP(i))
                    lmaxAX(i) = Math.Max(lmaxAX(i), S_箱(N_選箱A(J)).lP(i) + S_箱(N_選箱A(J)).i幅高(i))
                Next i
            Next J
        Else
            For i = 0 To 1
                lminAX(i) = 0
                lmaxAX(i) = 0
            Next i
        End If
        For i = 0 To 1
            ' The Double quotient is stored in a Long using VB's round-half-to-even, so min 100
            ' and max 301 give 200.
            lMidAX(i) = (lminAX(i) + lmaxAX(i)) / 2
        Next i

    End Sub
    ''' <summary>
    ''' Previews a resize of the first selected box according to the handle in ID_選辺: 5 moves the
    ''' header line, 6 the vertical divider, 0 the width, 3 the height and 10 both; any other value
    ''' only clears the preview. All offsets are reset first, so values from an earlier drag never
    ''' leak into this one.
    ''' </summary>
    Private Sub Draw_変形枠()
        Dim i2(1) As Integer
        ' Refresh wipes the previous frame's dashed preview before the new one is drawn.
        Picture箱.Refresh()
        id_変X = 0 : id_変Y = 0 : id_変幅 = 0 : id_変高 = 0 : id_変H = 0 : id_変V = 0
        If ID_選辺 = 5 Then
            id_変H = Lget_W2Z(m_drg終点.Y - m_drg始点.Y)
            ' Keeps header height ih+id_変H between 22 and the box height; for example ih 30
            ' dragged by -20 is clamped to -8, giving 22.
            If 22 > S_箱(N_選箱A(1)).ih + id_変H Then
                id_変H = -(S_箱(N_選箱A(1)).ih - 22)
            ElseIf S_箱(N_選箱A(1)).ih + id_変H > S_箱(N_選箱A(1)).i幅高(1) Then
                id_変H = S_箱(N_選箱A(1)).i幅高(1) - S_箱(N_選箱A(1)).ih
            End If
            Draw_点線(S_箱(N_選箱A(1)).lP(0), S_箱(N_選箱A(1)).lP(1) + S_箱(N_選箱A(1)).ih + id_変H,
                      S_箱(N_選箱A(1)).lP(0) + S_箱(N_選箱A(1)).i幅高(0), S_箱(N_選箱A(1)).lP(1) + S_箱(N_選箱A(1)).ih + id_変H)
        ElseIf ID_選辺 = 6 Then
            id_変V = Lget_W2Z(m_drg終点.X - m_drg始点.X)
            ' Keeps the divider at least 4 units inside both the left and right edges.
            If 4 > S_箱(N_選箱A(1)).iV + id_変V Then
                id_変V = -(S_箱(N_選箱A(1)).iV - 4)
            ElseIf S_箱(N_選箱A(1)).iV + id_変V > S_箱(N_選箱A(1)).i幅高(0) - 4 Then
                id_変V = S_箱(N_選箱A(1)).i幅高(0) - S_箱(N_選箱A(1)).iV - 4
            End If
            Draw_点線(S_箱(N_選箱A(1)).lP(0) + S_箱(N_選箱A(1)).iV + id_変V, S_箱(N_選箱A(1)).lP(1) + S_箱(N_選箱A(1)).ih,
                      S_箱(N_選箱A(1)).lP(0) + S_箱(N_選箱A(1)).iV + id_変V, S_箱(N_選箱A(1)).lP(1) + S_箱(N_選箱A(1)).i幅高(1))
        Else
            Select Case ID_選辺
                Case 0, 3, 10
                    ' get_i辺MAX supplies per-axis lower limits in i2, which chk_変幅 and chk_変高
                    ' enforce after the drag is snapped with Lget_GRID.
                    get_i辺MAX(N_選箱A(1), i2)
                    If ID_選辺 = 0 Then
                        id_変幅 = Lget_GRID(Lget_W2Z(m_drg終点.X - m_drg始点.X))
                        chk_変幅(i2(0))
                    ElseIf ID_選辺 = 3 Then
                        id_変高 = Lget_GRID(Lget_W2Z(m_drg終点.Y - m_drg始点.Y))
                        chk_変高(i2(1))
                    ElseIf ID_選辺 = 10 Then
                        id_変幅 = Lget_GRID(Lget_W2Z(m_drg終点.X - m_drg始点.X))
                        chk_変幅(i2(0))
                        id_変高 = Lget_GRID(Lget_W2Z(m_drg終点.Y - m_drg始点.Y))
                        chk_変高(i2(1))
                    End If
                    ' id_変X and id_変Y are still 0 here, so only the size changes and the top-left
                    ' corner stays fixed.
                    Draw_点線枠(S_箱(N_選箱A(1)).lP(0) + id_変X, S_箱(N_選箱A(1)).lP(1) + id_変Y, S_箱(N_選箱A(1)).i幅高(0) + id_変幅, S_箱(N_選箱A(1)).i幅高(1) + id_変高)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Stops the new width from going below i辺MX or below 50. The last step applies when the box is
    ''' not b中心 and the divider iV would end up within 4 units of the new right edge; it then pulls
    ''' the divider back. For example, width 200, iV 180 and id_変幅 -60 give id_変V -44, so the
    ''' divider sits at 136.
    ''' </summary>
    Private Sub chk_変幅(i辺MX As Integer)
        If id_変幅 < i辺MX - S_箱(N_選箱A(1)).i幅高(0) Then
            id_変幅 = i辺MX - S_箱(N_選箱A(1)).i幅高(0)
        End If
        If id_変幅 < 50 - S_箱(N_選箱A(1)).i幅高(0) Then
            id_変幅 = 50 - S_箱(N_選箱A(1)).i幅高(0)
        End If
        '2021.5.9 メモ　中心で中心でない場合
        If S_箱(N_選箱A(1)).iV > S_箱(N_選箱A(1)).i幅高(0) + id_変幅 - 4 And (Not S_箱(N_選箱A(1)).b中心) Then ' iv:left
            id_変V = S_箱(N_選箱A(1)).i幅高(0) - S_箱(N_選箱A(1)).iV + id_変幅 - 4
        End If
    End Sub
    ''' <summary>
    ''' Stops the new height from going below i辺MX or below 24.
    ''' </summary>
    Private Sub chk_変高(i辺MX As Integer)
        If id_変高 < i辺MX - S_箱(N_選箱A(1)).i幅高(1) Then
            id_変高 = i辺MX - S_箱(N_選箱A(1)).i幅高(1)
        End If
        If id_変高 < 24 - S_箱(N_選箱A(1)).i幅高(1) Then
            id_変高 = 24 - S_箱(N_選箱A(1)).i幅高(1)
        End If

    End Sub
    ''' <summary>
    ''' Previews dragging segment L_選線 of the selected line S_選Node. A segment whose Y span exceeds
    ''' its X span moves only in X, and any other segment moves only in Y. The reference point xx/XY
    ''' is end node 0 for low segment numbers and node 14 otherwise.
    ''' </summary>
    Private Sub Draw_変形線()
        Dim xs As Long, ys As Long, xe As Long, ye As Long
        Dim xx As Long, XY As Long
        Dim xXx As Long, xXY As Long, xXe As Long, xYe As Long
        Dim bX As Boolean, bY As Boolean, bY2 As Boolean
        Dim i次node As Integer, ipoint As Long
        get_線分(S_選Node, xs, ys, xe, ye, L_選線)
        exchg(xs, xe, bX)
        exchg(ys, ye, bY)
        id_変X = 0 : id_変Y = 0
        If (xe - xs) < (ye - ys) Then     'Y方向線
            id_変X = Lget_W2Z(m_drg終点.X - m_drg始点.X)

        Else
            id_変Y = Lget_W2Z(m_drg終点.Y - m_drg始点.Y)

        End If

        If L_選線 < 7 Then
            get_線座標(S_選Node, xx, XY, 0)
        Else
            get_線座標(S_選Node, xx, XY, 14)
        End If

        ' Inner segments 2 and 12 are the legs beside an end. They are held at least 20 units away
        ' from the attached box side given by .i辺; the side 2 branch measures from the box's left
        ' edge lP(0). Other inner segments move freely.
        If 1 < L_選線 And L_選線 < 14 Then    '足線
            If L_選線 = 2 Or L_選線 = 12 Then      '足線
                With S_関係(L_選関係).i箱情報(L_選箱)
                    Select Case .i辺
                        Case 0
                            If xx + 20 > xs + id_変X Then
                                id_変X = xx + 20 - xs
                            End If
                        Case 2
                            If xx - 20 < xs + id_変X Then
                                id_変X = S_箱(.Nobox).lP(0) - 20 - xs
                            End If

                        Case 1
                            If XY - 20 < ys + id_変Y Then
                                id_変Y = XY - 20 - ys
                            End If

                        Case 3
                            If XY + 20 > ys + id_変Y Then
                                id_変Y = XY + 20 - ys
                            End If
                    End Select
                End With        '足線 端末
            Else

            End If      '足線 端末

        Else                                    '一段線
            ' For the end segment of box slot 3, dragging past the ends of the leg's current
            ' segment (.inode) by more than 4 units moves the leg's attachment onto the next node
            ' via mv_線足, unless bchk_線移動NG forbids it, in which case the offset is clamped to that
            ' end. Overshoots of 4 units or less are simply clamped.
            If L_選箱 = 3 Then
                With S_関係(L_選関係).i箱情報(L_選箱)
                    get_線分(S_関係(L_選関係).Node, xXx, xXY, xXe, xYe, .inode)
                    exchg(xXx, xXe, bX)
                    exchg(xXY, xYe, bY2)
                    Select Case .i辺
                        Case 0, 2
                            If XY + id_変Y + 4 < xXY Then    '枠外に移動
                                i次node = iget_次ノード(S_関係(L_選関係).Node, .inode, bY2, ipoint)
                                If bchk_線移動NG(.inode, i次node) Then
                                    id_変Y = xXY - XY
                                Else
                                    ' When the leg moves past the start, the offset is set to -.i長
                                    ' so the preview sits at the start of the same side.
                                    id_変Y = -.i長     '同じ辺の外へ
                                    mv_線足(S_関係(L_選関係), i次node, 1, ipoint)
                                    reset_ノード02足隣辺移動(L_選関係, L_選箱)
                                End If

                            ElseIf XY + id_変Y < xXY Then    '始点を含む
                                id_変Y = xXY - XY
                            ElseIf XY + id_変Y - 4 > xYe Then    '終点越え
                                i次node = iget_次ノード(S_関係(L_選関係).Node, .inode, Not bY2, ipoint)
                                If bchk_線移動NG(.inode, i次node) Then
                                    id_変Y = xYe - XY
                                Else
                                    mv_線足(S_関係(L_選関係), i次node, 3, ipoint)
                                    reset_ノード02足隣辺移動(L_選関係, L_選箱)
                                End If

                            ElseIf XY + id_変Y > xYe Then    '終点越え
                                id_変Y = xYe - XY
                            Else    '終点を含む

                            End If
                        Case 1, 3      '
                            If xx + id_変X + 4 < xXx Then    '枠外に移動
                                i次node = iget_次ノード(S_関係(L_選関係).Node, .inode, bX, ipoint)
                                If bchk_線移動NG(.inode, i次node) Then
                                    id_変X = xXx - xx
                                Else
                                    mv_線足(S_関係(L_選関係), i次node, 2, ipoint)
                                    reset_ノード02足隣辺移動(L_選関係, L_選箱)
                                End If

                            ElseIf xx + id_変X < xXx Then    '始点を含む
                                id_変X = xXx - xx
                            ElseIf xx + id_変X - 4 > xXe Then    '終点越え
                                i次node = iget_次ノード(S_関係(L_選関係).Node, .inode, Not bX, ipoint)
                                If bchk_線移動NG(.inode, i次node) Then
                                    id_変X = xXe - xx
                                Else
                                    mv_線足(S_関係(L_選関係), i次node, 0, ipoint)
                                    reset_ノード02足隣辺移動(L_選関係, L_選箱)
                                End If

                            ElseIf xx + id_変X > xXe Then    '終点越え
                                id_変X = xXe - xx
                            Else    '終点を含む

                            End If
                    End Select  '一段線 端末
                End With
            Else            '一段線
                ' End segments of other box slots slide along the box side, and Draw_変形線箱足 clamps
                ' them or moves them onto a neighbouring side.
                Draw_変形線箱足(L_選関係, L_選箱)
            End If '終段部でない

        End If '足（多段）線でない（一段線）

        ' The preview uses the default Dash style, in contrast to the DashDotDot snap guides.
        Draw_点線(xs + id_変X, ys + id_変Y, xe + id_変X, ye + id_変Y)
    End Sub

    ''' <summary>
    ''' For a dependent (e_従属) relation whose box 0 is the box being edited, every valid dependent
    ''' relation branching from that box is changed too, so the branches stay together; in any other
    ''' case only the given relation changes.
    ''' </summary>
    Private Sub Draw_変形線箱足knrl(L選関係 As Integer, L選箱 As Integer, iv幅高 As Integer, ipXY As Integer, ic辺 As Integer)
        Dim nobox As Integer
        nobox = S_関係(L選関係).i箱情報(L選箱).Nobox
        If S_関係(L選関係).i関係タイプ = E関係.e_従属 And S_関係(L選関係).i箱情報(0).Nobox = nobox Then       '分岐
            Dim i分岐 As Integer
            For i分岐 = 0 To n_関係
                With S_関係(i分岐)
                    If .b有効 Then
                        If .i箱情報(0).Nobox = nobox And .b有効 And .i関係タイプ = E関係.e_従属 Then
                            Draw_変形線箱足krl(i分岐, L選箱, iv幅高, ipXY, ic辺)
                        End If
                    End If
                End With
            Next i分岐
        Else
            Draw_変形線箱足krl(L選関係, L選箱, iv幅高, ipXY, ic辺)
        End If
    End Sub

    ''' <summary>
    ''' .i長 must be computed from the old side before .i辺 is overwritten, since i_足方向 reads the
    ''' current side; the new length is that factor times the box's width or height along ipXY.
    ''' </summary>
    Private Sub Draw_変形線箱足krl(L選関係 As Integer, L選箱 As Integer, iv幅高 As Integer, ipXY As Integer, ic辺 As Integer)
        ' 2022.6.28 変形枠線　変形
        With S_関係(L選関係).i箱情報(L選箱)
            .i長 = i_足方向(.i辺, iv幅高) * S_箱(.Nobox).i幅高(ipXY)
            .i辺 = ic辺
            reset_ノード02足隣辺移動(L選関係, L選箱)
        End With
    End Sub
    ''' <summary>
    ''' Clamps a leg end sliding along a box side to the range 0 to the side's length. Going more
    ''' than 4 units past the top moves the leg to side 1, and past the bottom to side 3. For sides
    ''' 1 and 3, going past the left moves it to side 2 and past the right to side 0. The 4-unit
    ''' band lets a slight overshoot stay on the current side.
    ''' </summary>
    Private Sub Draw_変形線箱足(L選関係 As Integer, L選箱 As Integer)
        With S_関係(L選関係).i箱情報(L選箱)
            Select Case .i辺
                Case 0, 2
                    If .i長 + id_変Y < -4 Then
                        id_変Y = -.i長
                        Draw_変形線箱足knrl(L選関係, L選箱, 2, 0, 1)

                    ElseIf .i長 + id_変Y < 0 Then       '枠内変形
                        id_変Y = -.i長
                    ElseIf S_箱(.Nobox).i幅高(1) + 4 < .i長 + id_変Y Then
                        id_変Y = S_箱(.Nobox).i幅高(1) - .i長
                        Draw_変形線箱足knrl(L選関係, L選箱, 2, 0, 3)

                    ElseIf S_箱(.Nobox).i幅高(1) < .i長 + id_変Y Then       '枠内変形
                        id_変Y = S_箱(.Nobox).i幅高(1) - .i長
                    Else        '枠内

                    End If
                Case 1, 3
                    If .i長 + id_変X < -4 Then
                        id_変X = -.i長
                        Draw_変形線箱足knrl(L選関係, L選箱, 3, 1, 2)
                    ElseIf .i長 + id_変X < 0 Then
                        id_変X = -.i長
                    ElseIf S_箱(.Nobox).i幅高(0) + 4 < .i長 + id_変X Then
                        id_変X = S_箱(.Nobox).i幅高(0) - .i長
                        Draw_変形線箱足knrl(L選関係, L選箱, 3, 1, 0)
                    ElseIf S_箱(.Nobox).i幅高(0) < .i長 + id_変X Then
                        id_変X = S_箱(.Nobox).i幅高(0) - .i長
                    Else        '枠内
                    End If
            End Select
        End With        '足線 端末
    End Sub
    ''' <summary>
    ''' Reports whether node ixs lies in line with the nearest used nodes before and after it,
    ''' searching in direction ih within the node range 0 to 14. ibd and ind return the neighbours
    ''' found. If a search finds nothing, the loop leaves its index one step past the bound and that
    ''' neighbour's coordinates stay 0. A node marked in_未使 gives False.
    ''' </summary>
    Private Function bchk_直線(node() As Sノード, ixs As Integer, ih As Integer, ByRef ibd As Integer, ByRef ind As Integer, Optional b逆 As Boolean = True) As Boolean
        bchk_直線 = False
        Dim ixe As Integer, iJ As Integer
        Dim w1 As Long, w2 As Long, qxs As Long, qys As Long, w3 As Long, w4 As Long
        If node(ixs).i点区分 <> in_未使 Then     '足連続の箱が指定のとき
            get_線座標(node, qxs, qys, ixs)
            If ih = 1 Then      'ipは後続の方向
                iJ = 0 : ixe = 14
            Else                '先行
                iJ = 14 : ixe = 0
            End If
            For ibd = ixs - ih To iJ Step -ih

                If node(ibd).i点区分 <> in_未使 Then
                    get_線座標(node, w1, w2, ibd)
                    Exit For
                End If
            Next

            For ind = ixs + ih To ixe Step ih

                If node(ind).i点区分 <> in_未使 Then
                    get_線座標(node, w3, w4, ind)
                    Exit For
                End If
            Next

            Dim id1 As Integer = iget_方向(w1, w2, qxs, qys)
            Dim id2 As Integer = iget_方向(qxs, qys, w3, w4)

            ' Same direction, or a coincident point (-1), counts as straight; with b逆 the
            ' directions also count as straight when i_足方向 maps both to the same value.
            If id1 = id2 Then
                Return True
            ElseIf id1 = -1 Or id2 = -1 Then        '同座標 
                Return True
            ElseIf b逆 Then
                If i_足方向(id1, 4) = i_足方向(id2, 4) Then
                    Return True
                End If
            End If
        End If
        Return bchk_直線
    End Function
    Private Sub Draw_点線(ix As Integer, iy As Integer, ix1 As Integer, iy1 As Integer, Optional iDashStyle As Integer = 1)
        Dim pen As Pen
        pen = New Pen(Color.Black, 1)
        ' The Integer is used as a DashStyle value: the default 1 is Dash and 4 is DashDotDot.
        pen.DashStyle = iDashStyle
        Pg_DrawLine(pen, ix, iy, ix1, iy1)
        pen.Dispose()
    End Sub
    Private Sub Draw_点線枠(ix As Long, iy As Long, iw As Integer, ih As Integer)

        Dim pen As Pen
        pen = New Pen(Color.Black, 1)
        pen.DashStyle = Drawing2D.DashStyle.Dash
        Pg_DrawRectangle(pen, ix, iy, iw, ih)
        pen.Dispose()
    End Sub
    ''' <summary>
    ''' Which slot is updated depends on whether the first selected box is box 0 or box 1 of the
    ''' relation; if it is box 1, slot 0 is set to Nobox and box 1 is added.
    ''' </summary>
    Private Sub get_繋ぎ換え箱(Nobox As Integer)
        If S_関係(L_選関係).i箱情報(0).Nobox = N_選箱A(1) Then
            add_箱(Nobox)

        ElseIf S_関係(L_選関係).i箱情報(1).Nobox = N_選箱A(1) Then
            set_箱(Nobox, 0)
            add_箱(S_関係(L_選関係).i箱情報(1).Nobox)
        End If

        Nobox = S_関係(L_選関係).i箱情報(2).Nobox
        MsgBox("工事中です　繋ぎ変え")

    End Sub

End Class
