' Draws a diagram of boxes joined by relation lines, with cardinality marks and dependency labels.
' Each part has a screen version (ReDraw_*, drawing through Paint_* helpers into PaintEventArgs)
' and a print version (Re印刷_*, drawing into PrintPageEventArgs with positions mapped by l_P印刷X and
' l_P印刷Y). A relation's route is an array of 15 Sノード slots, 0 to 14. get_線座標 turns one slot into
' coordinates, and the walkers join every slot whose i点区分 is non-zero. Slot 0 is the start end and
' slot 14 the far end, which anchor marks, circles and labels. The reset_* and get_連線分基盤 routines
' edit or query that same slot array in place; pens, brushes and fonts are shared form fields, and
' pen_色線 is recoloured per relation.
Imports System.Drawing.Drawing2D
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bit mask ANDed with ICATer_SYSTEM; when it is set, ReDraw_Line_Krl writes the slot index
    ''' beside every point of kind 2.
    ''' </summary>
    Private Const ICATer_Node表示 As Integer = &H40000000

#Region "線種,FONT,COLOR"

#End Region

    Public Const ic_後続 As Integer = 31

    ''' <summary>
    ''' Labels box nobox with its c区分根拠 text next to the start of the first valid e_従属 relation that
    ''' begins at this box, then draws the break mark there; if no relation matches, nothing is
    ''' drawn.
    ''' </summary>
    Private Sub ReDraw_区分(ByVal nobox As Integer, e As PaintEventArgs)
        ' This Graphics only measures text width for the left-side case and is disposed after the
        ' loop.
        Dim G As Graphics = Picture箱.CreateGraphics

        Dim i As Integer
        Dim ics As Integer
        Dim ysx As Integer
        Dim otx As Long
        Dim oty As Long
        ' n_関係 is an inclusive upper bound, so slot n_関係 itself is scanned.
        For i = 0 To n_関係
            If S_関係(i).b有効 Then
                If S_関係(i).i関係タイプ = E関係.e_従属 And S_関係(i).i箱情報(0).Nobox = nobox Then
                    ' Side 1 puts the text 20 px above the point, and side 2 right-aligns it to
                    ' the left of the point. For example, a width of 30 gives ics = -34, so
                    ' drawing at otx - 32 ends the text 2 px short of the point. Any other side
                    ' puts it 4 px right and 4 px below.
                    Select Case S_関係(i).i箱情報(0).i辺
                        Case 1
                            ics = 4
                            ysx = -20
                        Case 2
                            ics = CInt(-G.MeasureString(S_箱(nobox).c区分根拠, Font_区分).Width - 4.0!)
                            ysx = 4
                        Case Else
                            ics = 4
                            ysx = 4
                    End Select
                    ' otx and oty start at 0, so a slot 0 using relative algorithm 4 is offset
                    ' from the origin.
                    get_線座標(S_関係(i).Node, otx, oty, 0)
                    ' The extra +2 applies on screen only; the print version omits it.
                    Paint_DrawString(e, S_箱(nobox).c区分根拠, Font_区分, Brush_区分, otx + ics + 2, oty + ysx)
                    ReDraw_切断記号(S_箱(nobox).b同違区分, otx, oty, S_関係(i).i箱情報(0).i辺, e)
                    ' Only the first matching relation is labelled, even if several begin at this
                    ' box.
                    Exit For
                End If
            End If
        Next
        G.Dispose()
    End Sub
    ''' <summary>
    ''' Print twin of ReDraw_区分: uses the print font and brush, and maps the final position through
    ''' l_P印刷X and l_P印刷Y rather than drawing through Paint_DrawString.
    ''' </summary>
    Private Sub Re印刷_区分(ByVal nobox As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim G As Graphics = Picture箱.CreateGraphics

        Dim i As Integer
        Dim ics As Integer
        Dim ysx As Integer
        Dim otx As Long
        Dim oty As Long
        For i = 0 To n_関係
            If S_関係(i).b有効 Then
                If S_関係(i).i関係タイプ = E関係.e_従属 And S_関係(i).i箱情報(0).Nobox = nobox Then
                    Select Case S_関係(i).i箱情報(0).i辺
                        Case 1
                            ics = 4
                            ysx = -20
                        Case 2
                            ' Width is measured on the picture box's Graphics, not the printer's,
                            ' so the offset is in screen units before mapping.
                            ics = -G.MeasureString(S_箱(nobox).c区分根拠, Font_印刷区分).Width - 4.0!
                            ysx = 4
                        Case Else
                            ics = 4
                            ysx = 4
                    End Select

                    get_線座標(S_関係(i).Node, otx, oty, 0)
                    e.Graphics.DrawString(S_箱(nobox).c区分根拠, Font_印刷区分, Brush_印刷区分, l_P印刷X(otx + ics), l_P印刷Y(oty + ysx))
                    Re印刷_切断記号(S_箱(nobox).b同違区分, otx, oty, S_関係(i).i箱情報(0).i辺, e)
                    Exit For
                End If
            End If
        Next
        G.Dispose()
    End Sub
    ''' <summary>
    ''' Prints one valid box: filled and outlined rectangle, optional header dividers with item
    ''' names, entity name, type symbol, and a diagonal cross for unimplemented boxes. Pens, brushes
    ''' and fonts are chosen first by monochrome, colour and emphasis settings.
    ''' </summary>
    Private Sub Re印刷_Box(ByVal NoBox As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim bBrush As SolidBrush
        Dim krPen As Pen
        Dim sPen As Pen
        Dim sFont As Font
        Dim fFont As Font
        Dim brush対応表 As SolidBrush
        Dim hBrush As SolidBrush


        Dim G As Graphics = Picture箱.CreateGraphics
        With S_箱(NoBox)

            If .b有効 Then
                ' Monochrome uses only shared brushes and pens; fFont and brush対応表 stay unset,
                ' which is consistent because brush対応表 is read only when not monochrome.
                If S_印刷.b白黒 Then
                    bBrush = Brush_白黒
                    sPen = pen_非実装白黒
                    krPen = pen_非実装白黒
                    sFont = Font_Box
                    hBrush = Brush_Box白黒
                Else
                    ' Colour fill comes from row iタイプ of i_色 (three components). This brush is
                    ' created here and owned by this call, so it is disposed at the end.
                    bBrush = New SolidBrush(Drawing.Color.FromArgb(i_色(.iタイプ, 0), i_色(.iタイプ, 1), i_色(.iタイプ, 2)))
                    sPen = pen_線
                    sFont = Font_Box
                    fFont = Font_Box名
                    brush対応表 = Brush_対応表
                    If ICATer_SYSTEM And ICATer_箱色表示 Then
                        hBrush = Brush_Box白黒
                    Else
                        hBrush = Brush_Box
                    End If

                    ' krPen is set only for unimplemented boxes, the only case that draws the
                    ' cross with it. Its choice depends on whether c表箱名 is set.
                    If .b実装区分 = False Then
                        If .c表箱名 = "" Then
                            krPen = pen_物理非実装
                        Else
                            krPen = pen_非実装
                        End If
                        ' With the emphasis flag on, unimplemented boxes are drawn muted. The
                        ' owned brush is disposed before it is replaced so only one brush is alive
                        ' to dispose later.
                        If ICATer_SYSTEM And ICATer_強調表示 Then
                            bBrush.Dispose()
                            If ICATer_SYSTEM And ICATer_箱色表示 Then
                                bBrush = New SolidBrush(Drawing.Color.LightGray)
                                sPen = pen_非実装白黒
                                krPen = pen_非実装白黒
                                sFont = Font_Box
                                fFont = Font_Box名
                                hBrush = Brush_Box白黒
                                brush対応表 = Brush_対応表
                            Else
                                bBrush = New SolidBrush(Drawing.Color.Ivory)
                                sPen = pen_非強調線
                                krPen = pen_非強調線
                                sFont = Font_非強調
                                fFont = Font_非強調
                                hBrush = Brush_非強調
                                brush対応表 = Brush_非強調
                            End If
                        End If

                    End If

                End If

                ' Only the top-left corner is mapped; width, height and the ih/iV offsets are
                ' added unscaled.
                e.Graphics.FillRectangle(bBrush, l_P印刷X(.lP(0)), l_P印刷Y(.lP(1)), .i幅高(0), .i幅高(1))
                e.Graphics.DrawRectangle(sPen, l_P印刷X(.lP(0)), l_P印刷Y(.lP(1)), .i幅高(0), .i幅高(1))
                ' When the header height ih is less than the box height, a horizontal rule is
                ' drawn at ih and a vertical rule at iV below it, and the item names are printed.
                If .ih < .i幅高(1) Then
                    e.Graphics.DrawLine(sPen, l_P印刷X(.lP(0)), l_P印刷Y(.lP(1)) + .ih, l_P印刷X(.lP(0)) + .i幅高(0), l_P印刷Y(.lP(1)) + .ih)
                    e.Graphics.DrawLine(sPen, l_P印刷X(.lP(0)) + .iV, l_P印刷Y(.lP(1)) + .ih, l_P印刷X(.lP(0)) + .iV, l_P印刷Y(.lP(1)) + .i幅高(1))
                    ' Correspondence-table boxes (ic_対応表) use brush対応表 in colour mode; all others
                    ' use hBrush.
                    If .iタイプ = ic_対応表 And S_印刷.b白黒 = False Then
                        Re印刷_項目名(S_箱(NoBox), sFont, brush対応表, e)
                    Else
                        Re印刷_項目名(S_箱(NoBox), sFont, hBrush, e)
                    End If

                End If
                If .iタイプ = ic_対応表 And S_印刷.b白黒 = False Then
                    Re印刷_Entity名(S_箱(NoBox), Font_印刷Box名, brush対応表, e)
                Else
                    Re印刷_Entity名(S_箱(NoBox), Font_印刷Box名, hBrush, e)
                End If
                If S_箱(NoBox).bSbset = False Then
                    ' The type symbol is right-aligned by estimating 14 px per character plus a 4
                    ' px margin. For example, a 2-character symbol in a 120 px box starts at left
                    ' + 120 - 28 - 4 = left + 88.
                    e.Graphics.DrawString(c_表記号(.iタイプ), sFont, hBrush, l_P印刷X(.lP(0)) + .i幅高(0) - 14 * Len(c_表記号(.iタイプ)) - 4, l_P印刷Y(.lP(1)) + 4)
                End If

                ' Unimplemented boxes are crossed corner to corner with krPen.
                If .b実装区分 = False Then

                    e.Graphics.DrawLine(krPen, l_P印刷X(.lP(0)), l_P印刷Y(.lP(1)), l_P印刷X(.lP(0)) + .i幅高(0), l_P印刷Y(.lP(1)) + .i幅高(1))
                    e.Graphics.DrawLine(krPen, l_P印刷X(.lP(0)) + .i幅高(0), l_P印刷Y(.lP(1)), l_P印刷X(.lP(0)), l_P印刷Y(.lP(1)) + .i幅高(1))
                End If
                ' Only colour mode owns bBrush; in monochrome it is the shared Brush_白黒 and must
                ' not be disposed.
                If S_印刷.b白黒 = False Then bBrush.Dispose()
            End If
        End With
        G.Dispose()

    End Sub
    ''' <summary>
    ''' Prints one relation: main route, second route and end circle for table and recursive types,
    ''' then cardinality marks. It mutates the shared pen_色線's colour and width.
    ''' </summary>
    Private Sub Re印刷_Line(w関係 As S関係, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        If w関係.b有効 Then
            ' Relations whose L色 is &HFFFFFF are not printed at all, including their cardinality.
            If w関係.L色 <> &HFFFFFF Then
                If S_印刷.b白黒 Then
                    pen_色線.Color = Drawing.Color.Black
                Else
                    pen_色線.Color = iget_Color(w関係.L色)
                End If
                ' Width is set here, but Re印刷_Line_Krl also forces it to 1 through Reset_色線.
                pen_色線.Width = 1.0!
                Re印刷_Line_Krl(pen_色線, w関係.Node, e)

                Select Case w関係.i関係タイプ
                    Case ic_対照表, ic_対応表, ic_再帰
                        ' In monochrome the pen keeps the black set above for the second route.
                        If S_印刷.b白黒 = False Then
                            pen_色線.Color = iget_Color(w関係.Ls色)
                        End If
                        Re印刷_Line_Krl(pen_色線, w関係.sNode, e)
                        Re印刷_円(w関係.sNode, e)
                    Case Else

                End Select
                Re印刷_cardinality(w関係, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both branches set width 1.0, so any pen passed in leaves with width 1 whatever its colour.
    ''' The pen object itself is changed, so shared pens keep this width.
    ''' </summary>
    Private Sub Reset_色線(ByRef pen色線 As Pen)
        With pen色線
            Select Case .Color
                Case Drawing.Color.FromArgb(255, 0, 0, 128), Drawing.Color.FromArgb(255, 0, 0, 0)
                    pen色線.Width = 1.0!
                Case Else
                    pen色線.Width = 1.0!
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Draws a route as a polyline over slots 0 to 14. Points of kind 2 or 3 get a segment from the
    ''' previous non-zero point; other non-zero kinds only move the start of the next segment.
    ''' </summary>
    Private Sub ReDraw_Line_Krl(ByVal pen線 As Pen, ByVal Node() As Sノード, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim i As Integer
        Dim otx As Long
        Dim oty As Long
        Dim ntx As Long
        Dim nty As Long

        Call Reset_色線(pen線)
        i = 0
        Do
            ' ntx and nty still hold the previous point, which is what algorithm 4 in get_線座標 is
            ' offset from.
            Call get_線座標(Node, ntx, nty, i)
            Select Case Node(i).i点区分
                Case 0
                Case 2, 3

                    ' otx and oty begin at 0, so a first drawn point of kind 2 or 3 with no
                    ' earlier point connects from the origin.
                    Paint_DrawLine(e, pen線, otx, oty, ntx, nty)
                    If ICATer_SYSTEM And ICATer_Node表示 And (Node(i).i点区分 = 2) Then
                        Paint_DrawString(e, i, Font_DBG, Brush_DBG, ntx + 4, nty + 4)
                    End If
            End Select
            If Node(i).i点区分 Then
                otx = ntx
                oty = nty
            End If
            i = i + 1
        Loop Until i > 14
    End Sub
    ''' <summary>
    ''' Same walk as ReDraw_Line_Krl, but it keeps the caller's pen width and never writes slot
    ''' labels.
    ''' </summary>
    Private Sub ReDraw_影Line_Krl(ByVal pen線 As Pen, ByVal Node() As Sノード, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim i As Integer
        Dim otx As Long
        Dim oty As Long
        Dim ntx As Long
        Dim nty As Long

        i = 0
        Do
            Call get_線座標(Node, ntx, nty, i)
            Select Case Node(i).i点区分
                Case 0
                Case 2, 3

                    Paint_DrawLine(e, pen線, otx, oty, ntx, nty)
            End Select
            If Node(i).i点区分 Then
                otx = ntx
                oty = nty
            End If
            i = i + 1
        Loop Until i > 14
    End Sub
    ''' <summary>
    ''' Print twin of ReDraw_Line_Krl; both ends of each segment are mapped to printer coordinates.
    ''' </summary>
    Private Sub Re印刷_Line_Krl(ByVal pen線 As Pen, ByVal Node() As Sノード, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim otx As Long
        Dim oty As Long
        Dim ntx As Long
        Dim nty As Long

        Call Reset_色線(pen線)
        i = 0
        Do
            Call get_線座標(Node, ntx, nty, i)
            Select Case Node(i).i点区分
                Case 0
                Case 2, 3
                    e.Graphics.DrawLine(pen線, l_P印刷X(otx), l_P印刷Y(oty), l_P印刷X(ntx), l_P印刷Y(nty))
            End Select
            If Node(i).i点区分 Then
                otx = ntx
                oty = nty
            End If
            i = i + 1
        Loop Until i > 14
    End Sub
    ''' <summary>
    ''' Draws a 6 px circle centred on the far end, slot 14.
    ''' </summary>
    Private Sub ReDraw_円(ByVal pen_色線 As Pen, ByVal Node() As Sノード, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim otx As Long
        Dim oty As Long

        Call get_線座標(Node, otx, oty, 14)
        Paint_DrawEllipse(e, pen_色線, otx - 3, oty - 3, 6, 6)
    End Sub
    ''' <summary>
    ''' Print twin of ReDraw_円; it always uses pen_L色初期値 rather than the relation's colour.
    ''' </summary>
    Private Sub Re印刷_円(ByVal Node() As Sノード, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim otx As Long
        Dim oty As Long

        Call get_線座標(Node, otx, oty, 14)
        e.Graphics.DrawEllipse(pen_L色初期値, l_P印刷X(otx) - 3, l_P印刷Y(oty) - 3, 6, 6)
    End Sub

    ''' <summary>
    ''' Draws end marks for both ends of an ordinary relation with pen_L色初期値. Recursive relations
    ''' are passed to ReDraw_再帰線, while SP-set and dependency relations get no marks.
    ''' </summary>
    Private Sub ReDraw_cardinality(ByVal pen線 As Pen, ByVal w関係 As S関係, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim otx As Long
        Dim oty As Long
        With w関係
            Select Case .i関係タイプ
                Case ic_再帰
                    Call ReDraw_再帰線(w関係, e)
                    Exit Sub
                Case ic_SPセット, E関係.e_従属
                    Exit Sub
                Case Else

            End Select

            Call get_線座標(.Node, otx, oty, 0)
            ' iUMN 1 draws a single cross bar, 9 draws a fork, and any other value draws neither.
            If .i箱情報(0).iUMN = 1 Then
                Call ReDraw_cardinality1(pen_L色初期値, otx, oty, .i箱情報(0).i辺 _
                                         , e)
            ElseIf .i箱情報(0).iUMN = 9 Then
                Call ReDraw_cardinalitym(pen_L色初期値, otx, oty, .i箱情報(0).i辺 _
                                         , e)
            End If
            ' iLMN 0 adds a 6 px circle centred 12 px out along columns 0 and 1 of the side's
            ' i_足方向 row.
            If .i箱情報(0).iLMN = 0 Then
                Paint_DrawEllipse(e, pen_L色初期値, otx - 3 + 12 * i_足方向(.i箱情報(0).i辺, 0),
                                  oty - 3 + 12 * i_足方向(.i箱情報(0).i辺, 1), 6, 6)
            End If

            ' otx and oty still hold slot 0's point here, so a slot 14 using algorithm 4 is offset
            ' from the start end.
            Call get_線座標(.Node, otx, oty, 14)
            If .i箱情報(1).iUMN = 1 Then
                ReDraw_cardinality1(pen_L色初期値, otx, oty, .i箱情報(1).i辺 _
                                    , e)
            ElseIf .i箱情報(1).iUMN = 9 Then
                ReDraw_cardinalitym(pen_L色初期値, otx, oty, .i箱情報(1).i辺 _
                                    , e)
            End If
            If .i箱情報(1).iLMN = 0 Then
                Paint_DrawEllipse(e, pen_L色初期値, otx - 3 + 12 * i_足方向(.i箱情報(1).i辺, 0),
                                  oty - 3 + 12 * i_足方向(.i箱情報(1).i辺, 1), 6, 6)
            End If

        End With
    End Sub
    ''' <summary>
    ''' Print twin of ReDraw_cardinality with the same type filtering and end rules, and mapped
    ''' coordinates.
    ''' </summary>
    Private Sub Re印刷_cardinality(ByVal w関係 As S関係, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim otx As Long
        Dim oty As Long
        With w関係
            Select Case .i関係タイプ
                Case ic_再帰
                    Call Re印刷_再帰線(w関係, e)
                    Exit Sub
                Case ic_SPセット, E関係.e_従属
                    Exit Sub
                Case Else

            End Select
            Call get_線座標(.Node, otx, oty, 0)
            If .i箱情報(0).iUMN = 1 Then
                Call Re印刷_cardinality1(otx, oty, .i箱情報(0).i辺, e)
            ElseIf .i箱情報(0).iUMN = 9 Then
                Call Re印刷_cardinalitym(otx, oty, .i箱情報(0).i辺, e)
            End If

            If .i箱情報(0).iLMN = 0 Then
                e.Graphics.DrawEllipse(pen_L色初期値, l_P印刷X(otx) - 3 + 12 * i_足方向(.i箱情報(0).i辺, 0), l_P印刷Y(oty) - 3 + 12 * i_足方向(.i箱情報(0).i辺, 1), 6, 6)
            End If

            Call get_線座標(.Node, otx, oty, 14)
            If .i箱情報(1).iUMN = 1 Then

                Call Re印刷_cardinality1(otx, oty, .i箱情報(1).i辺, e)
            ElseIf .i箱情報(1).iUMN = 9 Then

                Call Re印刷_cardinalitym(otx, oty, .i箱情報(1).i辺, e)
            End If

            If .i箱情報(1).iLMN = 0 Then
                e.Graphics.DrawEllipse(pen_L色初期値,
                                       l_P印刷X(otx) - 3 + 12 * i_足方向(.i箱情報(1).i辺, 0),
                                       l_P印刷Y(oty) - 3 + 12 * i_足方向(.i箱情報(1).i辺, 1), 6, 6)
            End If

        End With
    End Sub
    ''' <summary>
    ''' Marks a recursive relation by copying its first segment shifted 12 px along columns 4 and 5
    ''' of the start side's i_足方向 row, then joining the segment's far point to the shifted copy's
    ''' far point.
    ''' </summary>
    Private Sub ReDraw_再帰線(ByVal w関係 As S関係, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim ox As Long
        Dim oy As Long
        Dim nx As Long
        Dim ny As Long
        With w関係
            Call get_線分(.Node, ox, oy, nx, ny, 0)
            Paint_DrawLine(e, pen_L色初期値, ox + 12 * i_足方向(.i箱情報(0).i辺, 4),
                           oy + 12 * i_足方向(.i箱情報(0).i辺, 5),
                           nx + 12 * i_足方向(.i箱情報(0).i辺, 4),
                           ny + 12 * i_足方向(.i箱情報(0).i辺, 5))
            Paint_DrawLine(e, pen_L色初期値,
                           nx, ny,
                           nx + 12 * i_足方向(.i箱情報(0).i辺, 4),
                           ny + 12 * i_足方向(.i箱情報(0).i辺, 5))
        End With
    End Sub
    ''' <summary>
    ''' Print twin of ReDraw_再帰線; the 12 px shift is added after mapping, so it stays 12 printer
    ''' units.
    ''' </summary>
    Private Sub Re印刷_再帰線(ByVal w関係 As S関係, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ox As Long
        Dim oy As Long
        Dim nx As Long
        Dim ny As Long
        With w関係
            Call get_線分(.Node, ox, oy, nx, ny, 0)
            e.Graphics.DrawLine(pen_L色初期値,
                                l_P印刷X(ox) + 12 * i_足方向(.i箱情報(0).i辺, 4),
                                l_P印刷Y(oy) + 12 * i_足方向(.i箱情報(0).i辺, 5),
                                l_P印刷X(nx) + 12 * i_足方向(.i箱情報(0).i辺, 4),
                                l_P印刷Y(ny) + 12 * i_足方向(.i箱情報(0).i辺, 5))
            e.Graphics.DrawLine(pen_L色初期値,
                                l_P印刷X(nx),
                                l_P印刷Y(ny),
                                l_P印刷X(nx) + 12 * i_足方向(.i箱情報(0).i辺, 4),
                                l_P印刷Y(ny) + 12 * i_足方向(.i箱情報(0).i辺, 5))
        End With
    End Sub


    ''' <summary>
    ''' Bar centred 12 px out from the end along columns 0 and 1, extending 6 px either way along
    ''' columns 4 and 5. For the point (100,50) it is centred at (100 + 12a, 50 + 12b), where a and
    ''' b are that row's columns 0 and 1.
    ''' </summary>
    Private Sub ReDraw_cardinality1(ByVal pen線 As Pen, ByVal l0X As Long, ByVal l0Y As Long, ByVal i辺 As Integer, e As PaintEventArgs)
        Paint_DrawLine(e, pen_L色初期値, l0X + 12 * i_足方向(i辺, 0) - 6 * i_足方向(i辺, 4),
                       l0Y + 12 * i_足方向(i辺, 1) - 6 * i_足方向(i辺, 5),
                       l0X + 12 * i_足方向(i辺, 0) + 6 * i_足方向(i辺, 4),
                       l0Y + 12 * i_足方向(i辺, 1) + 6 * i_足方向(i辺, 5))
    End Sub
    Private Sub Re印刷_cardinality1(ByVal l0X As Long, ByVal l0Y As Long, ByVal i辺 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawLine(pen_L色初期値,
                            l_P印刷X(l0X) + 12 * i_足方向(i辺, 0) - 6 * i_足方向(i辺, 4),
                            l_P印刷Y(l0Y) + 12 * i_足方向(i辺, 1) - 6 * i_足方向(i辺, 5),
                            l_P印刷X(l0X) + 12 * i_足方向(i辺, 0) + 6 * i_足方向(i辺, 4),
                            l_P印刷Y(l0Y) + 12 * i_足方向(i辺, 1) + 6 * i_足方向(i辺, 5))
    End Sub
    ''' <summary>
    ''' Fork: two lines meet at the point 12 px out along columns 0 and 1; their other ends lie 6 px
    ''' either side of the end point along columns 4 and 5.
    ''' </summary>
    Private Sub ReDraw_cardinalitym(ByVal pen線 As Pen, ByVal l0X As Long, ByVal l0Y As Long, ByVal i辺 As Integer, e As PaintEventArgs)
        Paint_DrawLine(e, pen_L色初期値,
                       l0X - 6 * i_足方向(i辺, 4),
                       l0Y - 6 * i_足方向(i辺, 5),
                       l0X + 12 * i_足方向(i辺, 0),
                       l0Y + 12 * i_足方向(i辺, 1))
        Paint_DrawLine(e, pen_L色初期値,
                       l0X + 12 * i_足方向(i辺, 0),
                       l0Y + 12 * i_足方向(i辺, 1),
                       l0X + 6 * i_足方向(i辺, 4),
                       l0Y + 6 * i_足方向(i辺, 5))
    End Sub
    ''' <summary>
    ''' Print twin of ReDraw_cardinalitym; offsets are added after mapping.
    ''' </summary>
    Private Sub Re印刷_cardinalitym(ByVal l0X As Long, ByVal l0Y As Long, ByVal i辺 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawLine(pen_L色初期値,
                            l_P印刷X(l0X) - 6 * i_足方向(i辺, 4),
                            l_P印刷Y(l0Y) - 6 * i_足方向(i辺, 5),
                            l_P印刷X(l0X) + 12 * i_足方向(i辺, 0),
                            l_P印刷Y(l0Y) + 12 * i_足方向(i辺, 1))
        e.Graphics.DrawLine(pen_L色初期値,
                            l_P印刷X(l0X) + 12 * i_足方向(i辺, 0),
                            l_P印刷Y(l0Y) + 12 * i_足方向(i辺, 1),
                            l_P印刷X(l0X) + 6 * i_足方向(i辺, 4),
                            l_P印刷Y(l0Y) + 6 * i_足方向(i辺, 5))
    End Sub
    ''' <summary>
    ''' Break mark 12 px from the point, away from the box side given by i辺. Coordinates are ByVal,
    ''' so the shift does not reach the caller.
    ''' </summary>
    Private Sub ReDraw_切断記号(ByVal b同違区分 As Boolean, ByVal l0X As Long, ByVal l0Y As Long, ByVal i辺 As Integer, e As PaintEventArgs)
        ' Sides shift 0 to +x, 1 to -y, 2 to -x and 3 to +y; any other value leaves the point
        ' unshifted.
        Select Case i辺
            Case 0
                l0X = l0X + 12
            Case 1
                l0Y = l0Y - 12
            Case 2
                l0X = l0X - 12
            Case 3
                l0Y = l0Y + 12

        End Select
        ' When b同違区分 is set, a pair of 12 px parallel lines is drawn: horizontal at ±3 when column
        ' 4 of the side's row is 1, otherwise vertical.
        If b同違区分 Then
            If i_足方向(i辺, 4) = 1 Then
                Paint_DrawLine(e, pen_L色初期値, l0X - 6, l0Y - 3, l0X + 6, l0Y - 3)
                Paint_DrawLine(e, pen_L色初期値, l0X + 6, l0Y + 3, l0X - 6, l0Y + 3)
            Else
                ' The vertical pair sits at x - 6 and x + 0, so it is not centred on the point as
                ' the horizontal pair is.
                Paint_DrawLine(e, pen_L色初期値, l0X - 6, l0Y - 6, l0X - 6, l0Y + 6)
                Paint_DrawLine(e, pen_L色初期値, l0X + 0, l0Y - 6, l0X + 0, l0Y + 6)
            End If
        Else
            ' Otherwise a 12 by 12 diagonal cross is drawn.
            Paint_DrawLine(e, pen_L色初期値, l0X - 6, l0Y - 6, l0X + 6, l0Y + 6)
            Paint_DrawLine(e, pen_L色初期値, l0X + 6, l0Y - 6, l0X - 6, l0Y + 6)
        End If


    End Sub
    ''' <summary>
    ''' Print twin of ReDraw_切断記号; the ±6 and ±3 offsets are applied after mapping.
    ''' </summary>
    Private Sub Re印刷_切断記号(ByVal b同違区分 As Boolean, ByVal l0X As Long, ByVal l0Y As Long, ByVal i辺 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Select Case i辺
            Case 0
                l0X = l0X + 12
            Case 1
                l0Y = l0Y - 12
            Case 2
                l0X = l0X - 12
            Case 3
                l0Y = l0Y + 12

        End Select
        If b同違区分 Then
            If i_足方向(i辺, 4) = 1 Then
                e.Graphics.DrawLine(pen_L色初期値, l_P印刷X(l0X) - 6, l_P印刷Y(l0Y) - 3, l_P印刷X(l0X) + 6, l_P印刷Y(l0Y) - 3)
                e.Graphics.DrawLine(pen_L色初期値, l_P印刷X(l0X) + 6, l_P印刷Y(l0Y) + 3, l_P印刷X(l0X) - 6, l_P印刷Y(l0Y) + 3)
            Else
                e.Graphics.DrawLine(pen_L色初期値, l_P印刷X(l0X) - 6, l_P印刷Y(l0Y) - 6, l_P印刷X(l0X) - 6, l_P印刷Y(l0Y) + 6)
                e.Graphics.DrawLine(pen_L色初期値, l_P印刷X(l0X) + 0, l_P印刷Y(l0Y) - 6, l_P印刷X(l0X) + 0, l_P印刷Y(l0Y) + 6)
            End If
        Else
            e.Graphics.DrawLine(pen_L色初期値, l_P印刷X(l0X) - 6, l_P印刷Y(l0Y) - 6, l_P印刷X(l0X) + 6, l_P印刷Y(l0Y) + 6)
            e.Graphics.DrawLine(pen_L色初期値, l_P印刷X(l0X) + 6, l_P印刷Y(l0Y) - 6, l_P印刷X(l0X) - 6, l_P印刷Y(l0Y) + 6)
        End If


    End Sub

    ''' <summary>
    ''' Wrapper over get_連線分基盤 that returns only the end slot index (inx) of the segment around
    ''' inode.
    ''' </summary>
    Private Sub get_連線分(ByVal node() As Sノード,
                     ByRef l0X As Long, ByRef l0Y As Long,
                     ByRef l1X As Long, ByRef l1Y As Long,
                     ByVal inode As Integer, ByRef inx As Integer)
        Dim ins As Integer

        Call get_連線分基盤(node,
                     l0X, l0Y,
                     l1X, l1Y,
                     inode, ins, inx)
    End Sub

    ''' <summary>
    ''' Finds the segment around slot inode. The start is the last non-zero slot before inode; the
    ''' end is the first later point with different coordinates. For example, with points in slots
    ''' 0, 3 and 5 all distinct, inode 5 gives start 3 and end 5, and inode 0 gives start 0 and end
    ''' 3.
    ''' </summary>
    Private Sub get_連線分基盤(ByVal node() As Sノード,
                     ByRef l0X As Long, ByRef l0Y As Long,
                     ByRef l1X As Long, ByRef l1Y As Long,
                     ByVal inode As Integer,
                     ByRef ins As Integer, ByRef ine As Integer)

        Dim i As Integer
        Dim n As Integer = 0

        ' -1 means not found. If no end is found, ine stays -1 and l1 holds the last point read.
        ins = -1
        ine = -1
        i = 0
        Do
            Select Case node(i).i点区分
                Case 0
                Case Else
                    ' l1X and l1Y carry the previous point, which algorithm 4 builds on.
                    Call get_線座標(node, l1X, l1Y, i)
                    If i < inode Then
                        n = 1
                        l0X = l1X
                        l0Y = l1Y
                        ins = i
                    Else
                        n += 1
                        ' n reaches 2 only when a start already exists, so this point is the
                        ' candidate end.
                        If n = 2 Then
                            ' A point equal to the start is skipped as zero length and the search
                            ' continues.
                            If l0X = l1X And l0Y = l1Y Then
                                n = 1
                            Else
                                ine = i
                                Exit Do
                            End If
                        Else
                            ' When no slot before inode was non-zero, the first one at or after
                            ' inode becomes the start.
                            l0X = l1X
                            l0Y = l1Y
                            ins = i
                        End If
                    End If
            End Select
            i = i + 1
        Loop Until i > 14
    End Sub
    ''' <summary>
    ''' Returns only the coordinates of the segment around inode, discarding both slot indices.
    ''' </summary>
    Private Sub get_線分(ByVal node() As Sノード,
                         ByRef l0X As Long, ByRef l0Y As Long,
                         ByRef l1X As Long, ByRef l1Y As Long,
                         ByVal inode As Integer)
        Dim inx As Integer

        Call get_連線分(node, l0X, l0Y, l1X, l1Y,
                        inode, inx)

    End Sub

    ''' <summary>
    ''' Tidies the route, then counts in_未使 slots in 0–6 into the ic先 box info and in 14's half,
    ''' 7–14, into the ic後 box info.
    ''' </summary>
    Private Sub reset_node(ByRef i関係 As S関係, ByRef Node() As Sノード, ByVal ic先 As Integer, ByVal ic後 As Integer)
        Call reset_Anode(Node)
        Call reset_未使用(Node, 0, 6, i関係.i箱情報(ic先).n未使nd)
        Call reset_未使用(Node, 7, 14, i関係.i箱情報(ic後).n未使nd)
    End Sub

    ''' <summary>
    ''' Cleans a route in place in two passes over slots 2 to 13, then 2 to 12. The first pass drops
    ''' repeated points; the second drops points that bchk_直線 flags. After each pass, used slots are
    ''' packed toward slot 7 from both sides.
    ''' </summary>
    Private Sub reset_Anode(ByRef Node() As Sノード)
        Dim i As Integer
        Dim ixs As Integer
        Dim ix0 As Integer = 1
        Dim onx As Integer
        Dim ox As Long
        Dim oy As Long
        Dim nx As Long
        Dim ny As Long

        ' The reference point starts at slot 1; ix0 tracks the slot of the last distinct point.
        Call get_線座標(Node, ox, oy, ix0)
        onx = 0
        i = 2
        Do
            Select Case Node(i).i点区分
                Case 0
                    onx = onx + 1
                Case Else
                    Call get_線座標(Node, nx, ny, i)
                    If ox = nx And oy = ny Then
                        ' At slot 13 the earlier duplicate (ix0) is dropped so slot 13 survives,
                        ' unless the reference is still slot 1, which ends the pass.
                        If i = 13 Then
                            If ix0 = 1 Then
                                Exit Do
                            Else
                                Node(ix0).i点区分 = in_未使
                            End If
                        ElseIf i = 7 Then
                            If ix0 = 1 Then
                                Node(i).i点区分 = in_未使
                            Else
                                Node(ix0).i点区分 = in_未使
                            End If
                        Else
                            Node(i).i点区分 = in_未使
                        End If
                        onx = onx + 1
                    Else
                        ox = nx
                        oy = ny
                        ix0 = i
                    End If
            End Select
            i = i + 1
        Loop Until i > 13
        ' Pack 7–12 downward toward 7, then 2–7 upward toward 7.
        Call reset_ノード整頓(Node, 7, 12, 1)
        Call reset_ノード整頓(Node, 7, 2, -1)

        onx = 0
        i = 2
        Do
            Select Case Node(i).i点区分
                Case 0
                    onx = onx + 1
                Case Else
                    If bchk_直線(Node, i, 1, ixs, ix0, True) Then
                        Node(i).i点区分 = in_未使
                        onx = onx + 1
                    End If
            End Select
            i = i + 1
        Loop Until i > 12
        ' onx counts both slots already zero and slots just cleared, so the second packing runs
        ' whenever any slot in 2–12 is empty. This time the lower range starts at 6.
        If onx > 0 Then
            Call reset_ノード整頓(Node, 7, 12, 1)
            Call reset_ノード整頓(Node, 6, 2, -1)
        End If
    End Sub

    ''' <summary>
    ''' Moves used slots toward i始点. Each in_未使 slot from i始点 up to, but not including, i終点 takes
    ''' the nearest following slot with a non-zero kind, which is then marked in_未使. For example, on
    ''' 7–12 with 7 unused and 9 set, slot 9's data moves to 7.
    ''' </summary>
    Private Sub reset_ノード整頓(ByRef Node() As Sノード, ByVal i始点 As Integer, ByVal i終点 As Integer, ByVal i増分 As Integer)
        Dim n1 As Integer
        Dim n2 As Integer

        For n1 = i始点 To i終点 - i増分 Step i増分
            If Node(n1).i点区分 = in_未使 Then
                For n2 = n1 + i増分 To i終点 Step i増分
                    If Node(n2).i点区分 Then
                        Call set_ノード(Node(n1), Node(n2).lP(0), Node(n2).lP(1), Node(n2).i点区分, Node(n2).i算法, Node(n2).Nobox, Node(n2).b新箱)
                        Node(n2).i点区分 = in_未使
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts in_未使 slots in ifs..ife inclusive into n, which starts at 0.
    ''' </summary>
    Private Sub reset_未使用(ByVal Node() As Sノード, ByVal ifs As Integer, ByVal ife As Integer, ByRef n As Integer)
        Dim i As Integer
        n = 0
        For i = ifs To ife
            If Node(i).i点区分 = in_未使 Then n = n + 1
        Next
    End Sub

    ''' <summary>
    ''' Moves a b新箱 flag forward from an in_未使 slot onto the next used slot in 2–13, recording that
    ''' slot in i箱情報(3).inode.
    ''' </summary>
    Private Sub reset_足node(ByRef i関係 As S関係, ByRef Node() As Sノード)
        Dim onx As Integer
        Dim i As Integer
        onx = 0
        i = 2
        Do
            If Node(i).i点区分 = in_未使 Then
                If Node(i).b新箱 Then
                    onx = i
                    Node(i).b新箱 = False
                End If
            ElseIf onx > 0 Then
                Node(i).b新箱 = True
                i関係.i箱情報(3).inode = i
                onx = 0
            End If
            i = i + 1
        Loop Until i > 13
    End Sub
    ''' <summary>
    ''' Resolves one slot's coordinates. Algorithm 4 adds the offset to whatever lx and ly hold on
    ''' entry; 6 and 7 add it to box Nobox's corner; 5 is absolute. Zero-kind slots and other
    ''' algorithms leave lx and ly unchanged.
    ''' </summary>
    Private Sub get_線座標(ByVal Node() As Sノード, ByRef lx As Long, ByRef ly As Long, ByVal inode As Integer)
        If Node(inode).i点区分 Then
            If Node(inode).i算法 = 4 Then
                lx = lx + Node(inode).lP(0)
                ly = ly + Node(inode).lP(1)
            ElseIf Node(inode).i算法 = 6 Or Node(inode).i算法 = 7 Then
                lx = S_箱(Node(inode).Nobox).lP(0) + Node(inode).lP(0)
                ly = S_箱(Node(inode).Nobox).lP(1) + Node(inode).lP(1)
            ElseIf Node(inode).i算法 = 5 Then
                lx = Node(inode).lP(0)
                ly = Node(inode).lP(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Classifies the direction of the segment around inode using get_Vec's rs and rc against d_45,
    ''' returning 0, 2 or 3, with 1 as the fallback.
    ''' </summary>
    Private Function iget_線方向(ByVal Node() As Sノード, ByVal inode As Integer) As Integer
        Dim l0X As Long
        Dim l0Y As Long
        Dim l1X As Long
        Dim l1Y As Long

        Call get_線分(Node, l0X, l0Y, l1X, l1Y, inode)
        If l0X = l1X And l0Y = l1Y Then
        End If
        Dim rs, rc As Double
        Call get_Vec(l0X, l0Y, l1X, l1Y, rs, rc)
        If rs > d_45 Then
            Return 0
        ElseIf rs < -d_45 Then
            Return 2
        ElseIf rc > d_45 Then
            Return 3
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Axis direction from point 0 to point 1, with y growing downward on screen: 0 is +x, 2 is -x,
    ''' 3 is +y and 1 is -y. This is the same numbering 切断記号 shifts by. Identical or diagonal points
    ''' give -1.
    ''' </summary>
    Private Function iget_方向(ByVal l0X As Long, ByVal l0Y As Long, ByVal l1X As Long, ByVal l1Y As Long) As Integer
        If l0X = l1X Then
            If l0Y = l1Y Then
                Return -1
            ElseIf l0Y < l1Y Then
                Return 3
            Else
                Return 1
            End If
        ElseIf l0Y = l1Y Then
            If l0X < l1X Then
                Return 0
            Else
                Return 2
            End If
        Else
            Return -1
        End If
    End Function


End Class
