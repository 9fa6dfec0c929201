' Builds and maintains the relation records in S_関係 that join two boxes of S_箱 through legs and a
' routed chain of nodes. A relation is made by taking a free index, copying multiplicity values
' from fm_関係付, choosing a relation type from the two box types, then placing each leg on a box
' side with a length (create_足位置), building the legs (create_足) and rebuilding the nodes
' (reset_ノード01基本), in that order. Subordinate (e_従属) relations let several child boxes share one
' leg on a parent box: the first such relation found for the parent supplies the side and length
' that later children copy. Other routines straighten a connection when the boxes overlap along
' one axis, attach a third box to an existing line, and shift end nodes when a box changes size.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.FileIO

Partial Public Class ICATer
    Inherits System.Windows.Forms.Form


#Region "宣言"
    ''' <summary>
    ''' Equals 1/√2 (the cosine of 45 degrees). Direction components from get_Vec are compared
    ''' against it to decide whether the second box lies mainly right, left, up or down of the
    ''' first.
    ''' </summary>
    Private Const d_45 As Double = 0.70710678118655
#End Region


    '----------------------------------------
    '★線ノード(足が形成された場合、更新ON)
    '----------------------------------------

    Private Function bchk_近点直線関係(ByVal i関係 As Integer, ByVal i距離 As Integer) As Boolean
        ' Starts False. Either the horizontal check or the vertical check below can set it, so one
        ' call may straighten the relation along one axis, both, or neither.
        bchk_近点直線関係 = False
        Dim d交差X, d交差Y As Double
        Dim i位相X1, i位相X2 As Integer
        Dim i位相Y1, i位相Y2 As Integer
        With S_関係(i関係)
            ' Centre of each box is lP plus half of i幅高. Only the signs of the two components are
            ' used here; a component of exactly 0 skips that axis entirely.
            get_Vec(S_箱(.i箱情報(0).Nobox).lP(0) + S_箱(.i箱情報(0).Nobox).i幅高(0) / 2, S_箱(.i箱情報(0).Nobox).lP(1) + S_箱(.i箱情報(0).Nobox).i幅高(1) / 2, S_箱(.i箱情報(1).Nobox).lP(0) + S_箱(.i箱情報(1).Nobox).i幅高(0) / 2, S_箱(.i箱情報(1).Nobox).lP(1) + S_箱(.i箱情報(1).Nobox).i幅高(1) / 2, d交差X, d交差Y)
            ' Positive X: the gap is measured from the far end of box 0's X extent to the start of
            ' box 1's. Box 0 gets its leg on side 0 and box 1 on side 2, with offsets from the
            ' overlap of their Y extents.
            If 0 < d交差X Then
                '右辺－左辺
                If get_位相(S_箱(.i箱情報(0).Nobox).lP(1), (S_箱(.i箱情報(0).Nobox).i幅高(1)), i位相X1, S_箱(.i箱情報(1).Nobox).lP(1), (S_箱(.i箱情報(1).Nobox).i幅高(1)), i位相X2) Then
                    ' The gap must be smaller than i距離. Example: box 0 at x=0 with width 100, box
                    ' 1 at x=150 gives a gap of 150-(0+100)=50, so i距離=60 passes and i距離=40 does
                    ' not. Overlapping boxes give a negative gap and always pass.
                    If i距離 > S_箱(.i箱情報(1).Nobox).lP(0) - (S_箱(.i箱情報(0).Nobox).lP(0) + S_箱(.i箱情報(0).Nobox).i幅高(0)) Then
                        ' Rejects the straight leg when another box sits on the row at box 0's Y
                        ' plus the offset i位相X1, between the two left edges. The last argument 1
                        ' selects this horizontal sweep.
                        If Not bchk_位相間箱(S_箱(.i箱情報(0).Nobox).lP(0), S_箱(.i箱情報(1).Nobox).lP(0), S_箱(.i箱情報(0).Nobox).lP(1) + i位相X1, 1) Then
                            ' The offsets returned by get_位相 become the leg lengths, so both legs
                            ' meet the same straight row.
                            set_足辺長(.i箱情報(0), 0, i位相X1)
                            set_足辺長(.i箱情報(1), 2, i位相X2)
                            bchk_近点直線関係 = True
                        End If
                    End If
                End If
            ElseIf d交差X < 0 Then
                '左辺－右辺
                If get_位相(S_箱(.i箱情報(0).Nobox).lP(1), (S_箱(.i箱情報(0).Nobox).i幅高(1)), i位相X1, S_箱(.i箱情報(1).Nobox).lP(1), (S_箱(.i箱情報(1).Nobox).i幅高(1)), i位相X2) Then
                    ' Mirror case for negative X: the gap runs from the end of box 1's X extent to
                    ' box 0's left edge, and the sides 0 and 2 are swapped between the boxes.
                    If i距離 > S_箱(.i箱情報(0).Nobox).lP(0) - (S_箱(.i箱情報(1).Nobox).lP(0) + S_箱(.i箱情報(1).Nobox).i幅高(0)) Then
                        ' The X range passed starts at box 1's left edge here, mirroring the
                        ' branch above.
                        If Not bchk_位相間箱(S_箱(.i箱情報(1).Nobox).lP(0), S_箱(.i箱情報(0).Nobox).lP(0), S_箱(.i箱情報(0).Nobox).lP(1) + i位相X1, 1) Then
                            set_足辺長(.i箱情報(0), 2, i位相X1)
                            set_足辺長(.i箱情報(1), 0, i位相X2)
                            bchk_近点直線関係 = True
                        End If
                    End If
                End If
            End If

            ' Vertical check. It uses the overlap of the X extents and sides 1 and 3. For negative
            ' Y, the gap runs from the end of box 0's Y extent to the start of box 1's.
            If d交差Y < 0 Then
                '下辺－上辺
                If get_位相(S_箱(.i箱情報(0).Nobox).lP(0), (S_箱(.i箱情報(0).Nobox).i幅高(0)), i位相Y1, S_箱(.i箱情報(1).Nobox).lP(0), (S_箱(.i箱情報(1).Nobox).i幅高(0)), i位相Y2) Then
                    If i距離 > S_箱(.i箱情報(1).Nobox).lP(1) - (S_箱(.i箱情報(0).Nobox).lP(1) + S_箱(.i箱情報(0).Nobox).i幅高(1)) Then
                        If Not bchk_位相間箱(S_箱(.i箱情報(0).Nobox).lP(1), S_箱(.i箱情報(1).Nobox).lP(1), S_箱(.i箱情報(0).Nobox).lP(0) + i位相Y1, 0) Then
                            set_足辺長(.i箱情報(0), 1, i位相Y1)
                            set_足辺長(.i箱情報(1), 3, i位相Y2)
                            bchk_近点直線関係 = True
                        End If
                    End If
                End If
            ElseIf 0 < d交差Y Then
                '上辺－下辺
                If get_位相(S_箱(.i箱情報(0).Nobox).lP(0), (S_箱(.i箱情報(0).Nobox).i幅高(0)), i位相Y1, S_箱(.i箱情報(1).Nobox).lP(0), (S_箱(.i箱情報(1).Nobox).i幅高(0)), i位相Y2) Then
                    ' Mirror case: the gap runs from the end of box 1's Y extent to box 0's start,
                    ' and sides 3 and 1 are assigned to box 0 and box 1.
                    If i距離 > S_箱(.i箱情報(0).Nobox).lP(1) - (S_箱(.i箱情報(1).Nobox).lP(1) + S_箱(.i箱情報(1).Nobox).i幅高(1)) Then
                        If Not bchk_位相間箱(S_箱(.i箱情報(0).Nobox).lP(1), S_箱(.i箱情報(1).Nobox).lP(1), S_箱(.i箱情報(0).Nobox).lP(0) + i位相Y1, 0) Then
                            set_足辺長(.i箱情報(0), 3, i位相Y1)
                            set_足辺長(.i箱情報(1), 1, i位相Y2)
                            bchk_近点直線関係 = True
                        End If
                    End If
                End If
            End If

            ' Legs and nodes are rebuilt once, after both axes have had their chance, so every
            ' side set above is in place before create_足 reads it.
            If bchk_近点直線関係 Then
                '足(上下左右)作成
                create_足(S_関係(i関係), 0)
                'ノード作成
                reset_ノード01基本(S_関係(i関係), .Node, 0)
            End If
        End With
    End Function
    ''' <summary>
    ''' Re-derives the whole geometry of relation i関係 from the current box positions. The order
    ''' matters: leg positions first, then legs built from them, then the nodes built from the legs.
    ''' </summary>
    Private Sub reset_関係(ByVal NoBox1 As Integer, ByVal NoBox2 As Integer, ByVal i関係 As Integer)
        Dim iページ As Integer
        '足位置の決定、ノード、足番号(未使用/使用)の決定
        create_足位置(NoBox1, NoBox2, i関係, False, iページ)
        '足(上下左右)の作成
        create_足(S_関係(i関係), 0)
        'ノード作成
        reset_ノード01基本(S_関係(i関係), S_関係(i関係).Node, 0)

        ' iページ above 1 means iget_2Pページ2 found the two box positions on more than one page. In
        ' that case a line is chosen and 極めノード are built on top of the basic nodes.
        If iページ > 1 Then
            get_足選線(i関係, 0)
            '極めノード(足・線によるシルク方形ラインのノードモード)の作成
            reset_極めノード(S_関係(i関係), S_関係(i関係).Node, 0)
        End If
    End Sub
    ''' <summary>
    ''' i関係 is ByRef, so the caller receives the new index. The type must be set before reset_関係,
    ''' because create_足位置 branches on i関係タイプ.
    ''' </summary>
    Private Sub create_関係(ByVal NoBox1 As Integer, ByVal NoBox2 As Integer, ByRef i関係 As Integer)
        '関係No取得
        i関係 = get_関係No()
        '関係初期化
        get_in関係(i関係)
        '関係 関係タイプ決定
        S_関係(i関係).i関係タイプ = iget_関係タイプ(S_箱(NoBox1).iタイプ, S_箱(NoBox2).iタイプ)
        '関係 詳細(ノード, 連結線)作成
        reset_関係(NoBox1, NoBox2, i関係)
    End Sub
    '----------------------------------------
    '             ★ 足の位置決定 ★
    '----------------------------------------
    Private Sub create_足位置(ByVal NoBox1 As Integer, _
                              ByVal NoBox2 As Integer, _
                              ByVal i関係 As Integer, _
                              ByVal bサブセット As Boolean, _
                              ByRef iページ As Integer)
        '                                辺0(上辺)
        '                                   ||
        '                                辺3--辺1(左辺--右辺)
        '                                   ||
        '                                辺2(下辺)
        Dim i各ページ先頭位置x(1), i各ページ先頭位置y(1) As Integer
        Dim i辺P1X(1) As Integer
        Dim d新箱関係 As Double
        '対象２図形中心点-Vector
        Dim d中心Vx, d中心Vy As Double
        Dim d代理Vx, d代理Vy As Double
        ' Its sign chooses which box moves its leg when the two boxes do not overlap. It stays 0
        ' except for 対照表/対応表 relations while a new box exists.
        Dim d交差Y As Double
        Dim iふみ辺, iふみ辺2 As Integer
        With S_関係(i関係)
            '対象２図形中心点
            get_Vec(S_箱(NoBox1).lP(0) + S_箱(NoBox1).i幅高(0) / 2, S_箱(NoBox1).lP(1) + S_箱(NoBox1).i幅高(1) / 2, S_箱(NoBox2).lP(0) + S_箱(NoBox2).i幅高(0) / 2, S_箱(NoBox2).lP(1) + S_箱(NoBox2).i幅高(1) / 2, d中心Vx, d中心Vy)
            ' The page count goes back to the caller through the ByRef iページ. It also decides below
            ' whether side selection is skipped.
            iページ = iget_2Pページ2(S_箱(NoBox1).lP(0), S_箱(NoBox1).lP(1), S_箱(NoBox2).lP(0), S_箱(NoBox2).lP(1), i各ページ先頭位置x, i各ページ先頭位置y, i辺P1X)

            Select Case .i関係タイプ

                ' For these two types, when a new box exists, a second vector W runs from NoBox1's
                ' centre to the new box's centre.
                Case ic_対照表, ic_対応表    '①②-3(２箱集合))

                    If n_新箱 > -1 Then
                        get_Vec(S_箱(NoBox1).lP(0) + S_箱(NoBox1).i幅高(0) / 2, S_箱(NoBox1).lP(1) + S_箱(NoBox1).i幅高(1) / 2, S_新箱(n_新箱).lP(0) + S_新箱(n_新箱).i幅高(0) / 2, S_新箱(n_新箱).lP(1) + S_新箱(n_新箱).i幅高(1) / 2, d代理Vx, d代理Vy)
                        d新箱関係 = d中心Vx * d代理Vx + d中心Vy * d代理Vy
                        ' Signed 2D cross product Vy*Wx - Vx*Wy. It tells on which side of the
                        ' NoBox1→NoBox2 direction the new box lies. Example: V=(1,0) and W=(0,1)
                        ' give 0*0 - 1*1 = -1.
                        d交差Y = d中心Vy * d代理Vx + -d中心Vx * d代理Vy
                    Else
                        ' No new box: both values are 0, so every fallback below takes its Else
                        ' arm.
                        d新箱関係 = 0
                        d交差Y = 0
                    End If


                Case Else
                    d新箱関係 = 0
                    d交差Y = 0

            End Select


            '足Number...①②-14,-15　足の位置
            .i箱情報(0).Nobox = NoBox1
            .i箱情報(1).Nobox = NoBox2
            .b有効 = True
            ' Both line colours start as mid grey, RGB(128,128,128).
            .L色 = RGB(128, 128, 128)
            .Ls色 = RGB(128, 128, 128)
            '---- 線ノード作成 ----
            create_ノード(.Node)
            '未使用足番号 設定
            .i箱情報(0).n未使nd = 5
            .i箱情報(1).n未使nd = 6

            ' Cross-page relation: each leg goes on the side of its box nearest a page boundary,
            ' and the direction logic below is skipped entirely.
            If iページ > 1 Then
                Dim i辺 As Integer

                iget_ページ境界近辺(NoBox1, i辺)
                set_足位置(.i箱情報(0), i辺)
                iget_ページ境界近辺(NoBox2, i辺)
                set_足位置(.i箱情報(1), i辺)
                Exit Sub
            End If
            ' Tests run in order right, left, up, then the final Else. Example: V=(0.9,0.3) goes
            ' right and V=(0.5,0.8) goes up. V=(0.7,0.7) exceeds 0.7071 on neither axis and falls
            ' to the final Else with sides 1 and 3.
            If d_45 < d中心Vx Then
                '右(１－４)
                set_足位置(.i箱情報(0), 0)
                set_足位置(.i箱情報(1), 2)
                '幅(X方向)より\\上下から,横から接続されている場合の位相確定
                If get_位相(S_箱(NoBox1).lP(1), (S_箱(NoBox1).i幅高(1)), iふみ辺, S_箱(NoBox2).lP(1), (S_箱(NoBox2).i幅高(1)), iふみ辺2) Then
                    .i箱情報(0).i長 = iふみ辺
                    .i箱情報(1).i長 = iふみ辺2

                ElseIf Not bサブセット Then
                    If 0 < d中心Vy Then
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(1), 1)
                        Else
                            set_足位置(.i箱情報(0), 3)
                        End If
                    Else
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(0), 1)
                        Else
                            set_足位置(.i箱情報(1), 3)
                        End If
                    End If

                End If

            ElseIf d中心Vx < -d_45 Then
                '左(３－２)
                set_足位置(.i箱情報(0), 2)
                set_足位置(.i箱情報(1), 0)
                '幅(X方向)より\\上下から,横から接続されている場合の位相確定
                If get_位相(S_箱(NoBox1).lP(1), (S_箱(NoBox1).i幅高(1)), iふみ辺, S_箱(NoBox2).lP(1), (S_箱(NoBox2).i幅高(1)), iふみ辺2) Then
                    .i箱情報(0).i長 = iふみ辺
                    .i箱情報(1).i長 = iふみ辺2
                ElseIf Not bサブセット Then
                    If 0 < d中心Vy Then
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(0), 3)
                        Else
                            set_足位置(.i箱情報(1), 1)
                        End If
                    Else
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(1), 3)
                        Else
                            set_足位置(.i箱情報(0), 1)
                        End If
                    End If

                End If

            ElseIf d中心Vy > d_45 Then
                '上(３－１)
                set_足位置(.i箱情報(0), 3)
                set_足位置(.i箱情報(1), 1)
                '幅(Y方向)より\\左右から,上下から接続されている場合の位相確定
                If get_位相(S_箱(NoBox1).lP(0), (S_箱(NoBox1).i幅高(0)), iふみ辺, S_箱(NoBox2).lP(0), (S_箱(NoBox2).i幅高(0)), iふみ辺2) Then
                    .i箱情報(0).i長 = iふみ辺
                    .i箱情報(1).i長 = iふみ辺2
                ElseIf Not bサブセット Then
                    If 0 < d中心Vx Then
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(0), 0)
                        Else
                            set_足位置(.i箱情報(1), 2)
                        End If
                    Else
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(1), 0)
                        Else
                            set_足位置(.i箱情報(0), 2)
                        End If
                    End If

                End If

            Else
                '下(１－２)
                set_足位置(.i箱情報(0), 1)
                set_足位置(.i箱情報(1), 3)
                If get_位相(S_箱(NoBox1).lP(0), (S_箱(NoBox1).i幅高(0)), iふみ辺, S_箱(NoBox2).lP(0), (S_箱(NoBox2).i幅高(0)), iふみ辺2) Then
                    .i箱情報(0).i長 = iふみ辺
                    .i箱情報(1).i長 = iふみ辺2
                ElseIf Not bサブセット Then
                    If 0 < d中心Vx Then
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(1), 2)
                        Else
                            set_足位置(.i箱情報(0), 0)
                        End If
                    Else
                        If 0 < d交差Y Then
                            set_足位置(.i箱情報(0), 2)
                        Else
                            set_足位置(.i箱情報(1), 0)
                        End If
                    End If
                End If
            End If
        End With
    End Sub
    '----------------------------------------
    '             ★ サブセット箱 ★
    '       ----------  SKB       ----------
    '       | SKB1   |            | SKB2   |
    '       | NoBox1 |            |        |
    '       |        |            |        |
    '       ----------  SKB       ----------
    '       | SKB2   |
    '       |        |
    '       |        |
    '       ----------
    '----------------------------------------
    Private Sub add_サブセット(ByVal NoBox1 As Integer, ByVal NoBox2 As Integer)
        ' i親箱関係 is -1 when NoBox1 is not yet the parent of any subordinate relation.
        Dim i関係, iページ, i親箱関係 As Integer
        '親箱関係有りの時、、、１箱＆その足
        get_スーパセット(NoBox1, i親箱関係)
        '関係No取得ーー＞個数
        i関係 = get_関係No()
        With S_関係(i関係)
            .i関係タイプ = E関係.e_従属
            .i箱情報(0).Nobox = NoBox1
            .i箱情報(1).Nobox = NoBox2
            .b有効 = True
            '---- ノード作成 ----
            create_ノード(.Node)
            '未使用足番号 設定
            .i箱情報(0).n未使nd = 5
            .i箱情報(1).n未使nd = 6
            ' A parent relation exists: box 0 reuses its leg side and length, so every child
            ' leaves the parent at the same point. The child's leg goes on the opposite side (0↔2,
            ' 1↔3).
            If i親箱関係 > -1 Then
                .i箱情報(0).i辺 = S_関係(i親箱関係).i箱情報(0).i辺
                .i箱情報(0).i長 = S_関係(i親箱関係).i箱情報(0).i長
                Select Case .i箱情報(0).i辺
                    Case 0
                        .i箱情報(1).i辺 = 2
                        ' Sides 0 and 2 take half of the child box's i幅高(1), and sides 1 and 3
                        ' take half of i幅高(0). Example: a child height of 60 gives i長 30.
                        .i箱情報(1).i長 = S_箱(NoBox2).i幅高(1) / 2
                    Case 2
                        .i箱情報(1).i辺 = 0
                        .i箱情報(1).i長 = S_箱(NoBox2).i幅高(1) / 2
                    Case 1
                        .i箱情報(1).i辺 = 3
                        .i箱情報(1).i長 = S_箱(NoBox2).i幅高(0) / 2
                    Case 3
                        .i箱情報(1).i辺 = 1
                        .i箱情報(1).i長 = S_箱(NoBox2).i幅高(0) / 2
                End Select
            Else
                ' First child of this parent: full side placement in subset mode, so no leg is
                ' moved to a perpendicular side.
                create_足位置(NoBox1, NoBox2, i関係, True, iページ)
            End If
        End With

        'ノード作成
        reset_ノード01基本(S_関係(i関係), S_関係(i関係).Node, 0)

    End Sub
    '----------------------------------------
    '             ★サブセット箱★
    '       ----------
    '       | SKB1   |
    '       | NoBox1 |
    '       |        |
    '       ----------  SKB       ----------
    '       | SKB2   |            | SKB3   |
    '       |        |            |        |
    '       |        |            |        |
    '       ----------            ----------
    '    SKB2とSKB3が足/線で接続されている
    '----------------------------------------
    Private Function bchk_サブセット(ByVal NoBox1 As Integer, ByRef NoBoxA() As Integer, ByRef ic辺先 As Integer, ByRef ic辺後 As Integer) As Boolean
        Dim k箱, i再選択, k型 As Integer
        Dim i位相X, i位相Y As Integer

        ' Reference type that every selected box must share. A concept-type box (ic_概念) takes the
        ' type of the first selected box instead.
        k型 = S_箱(NoBox1).iタイプ
        '新箱タイプ=14、新箱接続タイプは選択箱と同じ
        If k型 = ic_概念 Then k型 = S_箱(N_選箱A(1)).iタイプ
        ' N_選箱A(0) holds the count and entries 1..count hold box numbers. Sorting happens only
        ' when more than one box is selected; otherwise i再選択 is 0.
        If N_選箱A(0) > 1 Then
            '選択リストの箱値が順次大となるよう選択No設定
            sort_箱座標順(i再選択)
        Else
            i再選択 = 0
        End If

        '選択された2箱(Box1(大),Box2((i再選択))に対して位相を求める
        i位相X = iget_位相(S_箱(NoBox1).lP(0), S_箱(NoBox1).lP(0) + S_箱(NoBox1).i幅高(0), S_箱(N_選箱A(1)).lP(0), S_箱(N_選箱A(N_選箱A(0))).lP(0) + S_箱(N_選箱A(N_選箱A(0))).i幅高(0))
        i位相Y = iget_位相(S_箱(NoBox1).lP(1), S_箱(NoBox1).lP(1) + S_箱(NoBox1).i幅高(1), S_箱(N_選箱A(1)).lP(1), S_箱(N_選箱A(N_選箱A(0))).lP(1) + S_箱(N_選箱A(N_選箱A(0))).i幅高(1))

        '位相より足位置を決める 
        get_サブセット足(NoBox1, i位相X, i位相Y, i再選択, ic辺先, ic辺後)

        bchk_サブセット = False
        ' Sized to the count and filled in list order. On a type mismatch the function returns
        ' False with the array only partly filled.
        ReDim NoBoxA(N_選箱A(0) - 1)
        '箱数曖昧ループ
        For k箱 = 1 To N_選箱A(0)
            ' A concept-type NoBox1 accepts any mix of box types.
            If S_箱(NoBox1).iタイプ <> ic_概念 Then
                'Box1の型とBox2(after再ソート)の型が違っていたら終了
                If k型 <> S_箱(N_選箱A(k箱)).iタイプ Then Exit Function
            End If
            NoBoxA(k箱 - 1) = N_選箱A(k箱)
        Next

        bchk_サブセット = True

    End Function
    ''' <summary>
    ''' k型 here receives i再選択 from bchk_サブセット, not a box type. It switches between the two default
    ''' side pairs.
    ''' </summary>
    Private Sub get_サブセット足(ByVal NoBox1 As Integer, ByVal i位相X As Integer, ByVal i位相Y As Integer, ByVal k型 As Integer, ByRef ic辺先 As Integer, ByRef ic辺後 As Integer)
        ' Defaults apply when neither phase is -1 or 1: (1,2) for k型=1, otherwise (3,1).
        If k型 = 1 Then
            ic辺先 = 1
            ic辺後 = 2
        Else
            ic辺先 = 3
            ic辺後 = 1
        End If
        ' X decides first and exits. Y is consulted only when i位相X is neither -1 nor 1. Example:
        ' X=-1, Y=1, k型=0 gives ic辺先=2, ic辺後=1.
        Select Case i位相X
            Case -1
                ic辺先 = 2
                If k型 = 1 Then
                    ic辺後 = 0
                Else
                    If i位相Y = -1 Then ic辺後 = 3 Else ic辺後 = 1
                End If
                Exit Sub
            Case 1
                ic辺先 = 0
                If k型 = 1 Then
                    ic辺後 = 2
                Else
                    If i位相Y = -1 Then ic辺後 = 3 Else ic辺後 = 1
                End If
                Exit Sub
        End Select
        ' Inside each Y case the inner test on i位相Y is already settled: it yields 3 under Case -1
        ' and 1 under Case 1. Example: X=0, Y=-1, k型=0 gives (1,3).
        Select Case i位相Y
            Case -1
                ic辺先 = 1
                If k型 = 1 Then
                    ic辺後 = 2
                Else
                    If i位相Y = -1 Then ic辺後 = 3 Else ic辺後 = 1
                End If
            Case 1
                ic辺先 = 3
                If k型 = 1 Then
                    ic辺後 = 2
                Else
                    If i位相Y = -1 Then ic辺後 = 3 Else ic辺後 = 1
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Creates one subordinate relation per box in NoBoxA, all sharing a single leg on NoBox1.
    ''' </summary>
    Private Sub create_サブセット(ByVal NoBox1 As Integer, ByVal NoBoxA() As Integer, ByVal ic辺先 As Integer, ByVal ic辺後 As Integer)
        Dim NoBox2, k箱, i関係, 親箱関係 As Integer
        '親箱関係有りの時、、、１箱＆その足
        get_スーパセット(NoBox1, 親箱関係)
        For k箱 = 0 To UBound(NoBoxA)
            NoBox2 = NoBoxA(k箱)
            '関係No取得ーー＞個数
            i関係 = get_関係No()

            With S_関係(i関係)
                '--------------
                .i関係タイプ = E関係.e_従属
                .i箱情報(0).Nobox = NoBox1
                .i箱情報(1).Nobox = NoBox2
                .b有効 = True
                .L色 = c_L色初期値
                .Ls色 = c_L色初期値
                '---- ノード作成 ----
                create_ノード(.Node)
                '未使用足番号 設定
                .i箱情報(0).n未使nd = 5
                .i箱情報(1).n未使nd = 6
                ' An existing parent relation supplies box 0's side and length for every child.
                If 親箱関係 > -1 Then
                    .i箱情報(0).i辺 = S_関係(親箱関係).i箱情報(0).i辺
                    .i箱情報(0).i長 = S_関係(親箱関係).i箱情報(0).i長
                Else
                    ' With no parent, the first child's leg is placed from ic辺先. That relation
                    ' then becomes the reference that later children in this loop copy.
                    set_足位置(.i箱情報(0), ic辺先)
                    親箱関係 = i関係
                End If
                set_足位置(.i箱情報(1), ic辺後)
                'ここでノード01を登録している
                set_ノードMode(.Node(0), 1, 7, NoBox1, False)
                set_ノードMode(.Node(14), 3, 7, NoBox2, False)
                create_足(S_関係(i関係), 0)
                'ノード作成
                reset_ノード01基本(S_関係(i関係), S_関係(i関係).Node, 0)
            End With
        Next
    End Sub

    '----------------------------------------
    '   ★ 曖昧な辺(i辺)において最大長探索 ★
    '----------------------------------------
    Private Sub get_i辺MAX(ByVal Nobox As Integer, ByRef i辺MX() As Integer)
        ' Result: i辺MX(0) is the longest leg on sides other than 0/2, and i辺MX(1) the longest on
        ' sides 0/2. Both are 0 when the box has no legs. The caller's array needs at least two
        ' elements.
        Dim i関 As Integer
        i辺MX(0) = 0
        i辺MX(1) = 0
        ' n_関係 is the highest index in use, so the loop is inclusive.
        For i関 = 0 To n_関係
            With S_関係(i関)
                If .b有効 Then
                    ' Only the first slot (0, then 1, then 2) that holds the box is counted for
                    ' each relation; slot 3 is never checked.
                    If .i箱情報(0).Nobox = Nobox Then
                        '足長最大取得（辺（0.2),辺（1,3）別）
                        chk_i辺MAX(.i箱情報(0), i辺MX)
                    ElseIf .i箱情報(1).Nobox = Nobox Then
                        '足長最大取得（辺（0.2),辺（1,3）別）
                        chk_i辺MAX(.i箱情報(1), i辺MX)
                    ElseIf .i箱情報(2).Nobox = Nobox Then
                        '足長最大取得（辺（0.2),辺（1,3）別）
                        chk_i辺MAX(.i箱情報(2), i辺MX)
                    End If
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Example: legs on side 0 with i長 40 and on side 3 with i長 25 give i辺MX = {25, 40}.
    ''' </summary>
    Private Sub chk_i辺MAX(ByVal i箱情報 As S箱情報, ByRef i辺MX() As Integer)
        Select Case i箱情報.i辺
            Case 0, 2
                i辺MX(1) = Math.Max(i箱情報.i長, i辺MX(1))
            Case Else
                i辺MX(0) = Math.Max(i箱情報.i長, i辺MX(0))
        End Select

    End Sub

    ''' <summary>
    ''' Returns the lowest-index valid subordinate relation in which Nobox is the parent (slot 0),
    ''' or -1.
    ''' </summary>
    Private Sub get_スーパセット(ByVal Nobox As Integer, ByRef iSP As Integer)
        Dim i関 As Integer
        iSP = -1
        For i関 = 0 To n_関係
            With S_関係(i関)
                If .b有効 Then
                    If .i箱情報(0).Nobox = Nobox And .i関係タイプ = E関係.e_従属 Then
                        iSP = i関
                        Exit For
                    End If
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Same scan as get_スーパセット, but matches Nobox as the child (slot 1).
    ''' </summary>
    Private Sub chk_スーパセット(ByVal Nobox As Integer, ByRef iSP As Integer)
        Dim i関 As Integer
        iSP = -1
        For i関 = 0 To n_関係
            With S_関係(i関)
                If .b有効 Then
                    If .i箱情報(1).Nobox = Nobox And .i関係タイプ = E関係.e_従属 Then
                        iSP = i関
                        Exit For
                    End If
                End If
            End With
        Next

    End Sub
    ''' <summary>
    ''' Propagates the parent leg of relation i関係 to every other valid subordinate relation with
    ''' parent NoBox1. It then rebuilds nodes for all of them, i関係 included.
    ''' </summary>
    Private Sub reset_サブセット(ByVal i関係 As Integer, ByVal NoBox1 As Integer)
        Dim i関 As Integer

        For i関 = 0 To n_関係
            With S_関係(i関)
                If .b有効 Then
                    If .i関係タイプ = E関係.e_従属 And .i箱情報(0).Nobox = NoBox1 Then
                        If i関係 <> i関 Then
                            '---------------------------------------------------------
                            .i箱情報(0).i辺 = S_関係(i関係).i箱情報(0).i辺
                            .i箱情報(0).i長 = S_関係(i関係).i箱情報(0).i長
                            '---------------------------------------------------------
                        End If
                        'ノード作成
                        reset_ノード01基本(S_関係(i関), S_関係(i関).Node, 0)
                    End If
                End If
            End With
        Next

    End Sub
    '---------------------------------------------------------------------------------
    '             ★ 曖昧な辺(i辺)において直線足/線 作成 ★   小リスト0(箱)+小リスト1(線)
    '---------------------------------------------------------------------------------
    Private Sub reset_直線(ByVal i関係 As Integer, ByVal L選箱 As Integer, ByVal L選線 As Integer, ByRef bok As Boolean)
        ' Endpoints of the selected line segment, filled by get_線分.
        Dim L選線X1, L選線X2, L選線Y1, L選線Y2 As Long
        Dim d関係X As Double
        Dim d関係Y As Double
        Dim L選箱No1, L選箱No2 As Integer
        Dim i箱条 As Integer
        Dim i位相X1, i位相X2 As Integer
        Dim i位相Y1, i位相Y2 As Integer

        ' bok reports success to the caller. It stays False when no straight leg pair fits.
        bok = False
        ' Values 0 and 1 mean a box was selected. Any other value means a line was selected and is
        ' handled by reset_線直線足.
        Select Case L選箱
            Case 0, 1
                get_線分(S_関係(i関係).Node, L選線X1, L選線Y1, L選線X2, L選線Y2, L選線)
                L選箱No1 = S_関係(i関係).i箱情報(0).Nobox
                L選箱No2 = S_関係(i関係).i箱情報(1).Nobox
                get_Vec(S_箱(L選箱No1).lP(0) + S_箱(L選箱No1).i幅高(0) / 2, S_箱(L選箱No1).lP(1) + S_箱(L選箱No1).i幅高(1) / 2, S_箱(L選箱No2).lP(0) + S_箱(L選箱No2).i幅高(0) / 2, S_箱(L選箱No2).lP(1) + S_箱(L選箱No2).i幅高(1) / 2, d関係X, d関係Y)
                ' The same 45-degree dominance test as create_足位置, applied to the centre vector of
                ' the relation's two boxes.
                If d関係X > d_45 Then
                    '大きい箱が左にある時
                    If L選線X1 <> L選線X2 Then
                        i箱条 = 0
                        chk_直線足(S_関係(i関係).i箱情報(0), 0, L選線Y1, i位相X1)
                        If i位相X1 >= 0 Then
                            chk_直線足(S_関係(i関係).i箱情報(1), 2, L選線Y1, i位相X2)
                            If i位相X2 >= 0 Then
                                ' Even when both legs fit, a box lying on that row between the two
                                ' boxes cancels the change.
                                If Not bchk_位相間箱(S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(0), S_箱(S_関係(i関係).i箱情報(1).Nobox).lP(0), S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(1) + i位相X1, 1) Then
                                    set_足辺長(S_関係(i関係).i箱情報(0), 0, i位相X1)
                                    set_足辺長(S_関係(i関係).i箱情報(1), 2, i位相X2)
                                    bok = True
                                End If
                            End If
                        End If

                    End If
                ElseIf d関係X < -d_45 Then
                    '大きい箱が右にある時
                    If L選線X1 <> L選線X2 Then
                        i箱条 = 1
                        chk_直線足(S_関係(i関係).i箱情報(0), 2, L選線Y1, i位相X1)
                        If i位相X1 >= 0 Then
                            chk_直線足(S_関係(i関係).i箱情報(1), 0, L選線Y1, i位相X2)
                            If i位相X2 >= 0 Then
                                If Not bchk_位相間箱(S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(0), S_箱(S_関係(i関係).i箱情報(1).Nobox).lP(0), S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(1) + i位相X1, 1) Then
                                    set_足辺長(S_関係(i関係).i箱情報(0), 2, i位相X1)
                                    set_足辺長(S_関係(i関係).i箱情報(1), 0, i位相X2)
                                    bok = True
                                End If
                            End If
                        End If
                    End If
                ElseIf d関係Y > d_45 Then
                    '大きい箱が上にある時
                    If L選線Y1 <> L選線Y2 Then
                        ' Vertical case: the segment's ends must differ in Y, and the legs are
                        ' tried at the segment's X1.
                        i箱条 = 2
                        chk_直線足(S_関係(i関係).i箱情報(0), 3, L選線X1, i位相Y1)
                        If i位相Y1 >= 0 Then
                            chk_直線足(S_関係(i関係).i箱情報(1), 1, L選線X1, i位相Y2)
                            If i位相Y2 >= 0 Then
                                If Not bchk_位相間箱(S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(1), S_箱(S_関係(i関係).i箱情報(1).Nobox).lP(1), S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(0) + i位相Y1, 0) Then
                                    set_足辺長(S_関係(i関係).i箱情報(0), 3, i位相Y1)
                                    set_足辺長(S_関係(i関係).i箱情報(1), 1, i位相Y2)
                                    bok = True
                                End If
                            End If
                        End If

                    End If
                Else
                    If L選線Y1 <> L選線Y2 Then
                        i箱条 = 3
                        chk_直線足(S_関係(i関係).i箱情報(0), 1, L選線X1, i位相Y1)
                        If i位相Y1 >= 0 Then
                            chk_直線足(S_関係(i関係).i箱情報(1), 3, L選線X1, i位相Y2)
                            If i位相Y2 >= 0 Then
                                If Not bchk_位相間箱(S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(1), S_箱(S_関係(i関係).i箱情報(1).Nobox).lP(1), S_箱(S_関係(i関係).i箱情報(0).Nobox).lP(0) + i位相Y1, 0) Then
                                    set_足辺長(S_関係(i関係).i箱情報(0), 1, i位相Y1)
                                    set_足辺長(S_関係(i関係).i箱情報(1), 3, i位相Y2)
                                    bok = True
                                End If
                            End If
                        End If
                    End If

                End If
                ' On success both leg sets (0 and 1) are rebuilt before the nodes.
                If bok Then
                    '足(上下左右)作成
                    create_足(S_関係(i関係), 0)
                    create_足(S_関係(i関係), 1)

                    'ノード作成
                    reset_ノード01基本(S_関係(i関係), S_関係(i関係).Node, 0)

                    ' The decision uses the type of the currently selected relation L_選関係, and
                    ' re-attaches the slot-2 box to the rebuilt line.
                    Select Case S_関係(L_選関係).i関係タイプ
                        Case ic_対照表, ic_対応表
                            create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
                    End Select
                End If
            Case Else  '選択線
                reset_線直線足(i関係, L選線, bok)
        End Select

    End Sub
    ''' <summary>
    ''' Attaches box NoBox1 to a segment of relation i関係's line. Slot 2 holds the box's leg and slot
    ''' 3 holds the leg on the line at node il. Its nodes go into sNode.
    ''' </summary>
    Private Sub create_新箱関係(ByVal i関係 As Integer, ByVal NoBox1 As Integer)
        Dim L選線No As Integer
        Dim lX1, LY1, lX2, LY2 As Long
        Dim i位相X As Integer
        Dim i位相Y As Integer
        Dim il As Integer
        Dim bok As Boolean = False                  'falseはゆらぎXをYに合わせる
        With S_関係(i関係)
            create_ノード(.sNode)
            .i箱情報(2).Nobox = NoBox1
            .i箱情報(2).n未使nd = 5
            ' Picks the node index il on the line where the new leg will attach; slot 3 records
            ' both that node and the node's box.
            get_新足位置(.Node, S_箱(NoBox1), il)
            .i箱情報(3).Nobox = .Node(il).Nobox
            .i箱情報(3).n未使nd = 6
            .i箱情報(3).inode = il
            ' The segment at il is horizontal when both Y values match; otherwise it is treated as
            ' vertical.
            get_連線分(.Node, lX1, LY1, lX2, LY2, il, L選線No)
            If LY2 = LY1 Then
                '直列-水平線
                exchg(lX1, lX2, bok)

                ' If the segment's X range overlaps the box's X extent, the overlap offsets become
                ' the box leg length and the position along the segment.
                If get_位相(lX1, lX2 - lX1, i位相X, S_箱(NoBox1).lP(0), S_箱(NoBox1).i幅高(0), i位相Y) Then
                    .i箱情報(2).i長 = i位相Y
                    set_線足長(.i箱情報(3), i位相X, lX2 - lX1, bok)
                    ' The box side depends on whether the line lies beyond the box's vertical
                    ' centre: 3 if so, otherwise 1.
                    If LY1 > S_箱(NoBox1).lP(1) + S_箱(NoBox1).i幅高(1) / 2 Then
                        .i箱情報(2).i辺 = 3 '辺が裏 
                    Else
                        .i箱情報(2).i辺 = 1
                    End If
                Else
                    '足位置桁の落し方で下右****てきとう****
                    If lX2 < S_箱(NoBox1).lP(0) Then
                        set_足位置(.i箱情報(2), 2)
                    Else
                        set_足位置(.i箱情報(2), 0)
                    End If
                    ' The line leg sits at the segment midpoint. Example: lX1=100, lX2=300 gives
                    ' an offset of 100.
                    set_線足長(.i箱情報(3), (lX2 - lX1) / 2, lX2 - lX1, bok)
                End If

                'サブセット(Overwrite可)登録
                If LY1 > S_箱(NoBox1).lP(1) + S_箱(NoBox1).i幅高(1) / 2 Then
                    create_線足(S_関係(i関係), il, 1)
                Else
                    create_線足(S_関係(i関係), il, 3)
                End If
            Else
                '直列-垂直線
                exchg(LY1, LY2, bok)
                If get_位相(LY1, LY2 - LY1, i位相X, S_箱(NoBox1).lP(1), S_箱(NoBox1).i幅高(1), i位相Y) Then
                    .i箱情報(2).i長 = i位相Y
                    set_線足長(.i箱情報(3), i位相X, LY2 - LY1, bok)
                    ' Vertical segment: the side is 0 when the line lies beyond the box's
                    ' horizontal centre, otherwise 2.
                    If lX1 > S_箱(NoBox1).lP(0) + S_箱(NoBox1).i幅高(0) / 2 Then
                        .i箱情報(2).i辺 = 0
                    Else
                        .i箱情報(2).i辺 = 2
                    End If
                Else
                    '足位置桁の落し方で右下****てきとう****
                    If LY2 < S_箱(NoBox1).lP(1) Then
                        set_足位置(.i箱情報(2), 1)
                    Else
                        set_足位置(.i箱情報(2), 3)
                    End If
                    set_線足長(.i箱情報(3), (LY2 - LY1) / 2, LY2 - LY1, bok)
                End If

                'サブセット(Overwrite可)登録
                If lX1 > S_箱(NoBox1).lP(0) + S_箱(NoBox1).i幅高(0) / 2 Then
                    create_線足(S_関係(i関係), il, 2)
                Else
                    create_線足(S_関係(i関係), il, 0)
                End If
            End If
            ' Rebuilds the secondary chain sNode in mode 2, leaving the main Node chain as built.
            reset_ノード01基本(S_関係(i関係), S_関係(i関係).sNode, 2)

        End With

    End Sub

    ''' <summary>
    ''' Copies the current 先 settings of fm_関係付 into slot 0 and the 後 settings into slot 1.
    ''' create_関係 calls it right after taking a new index.
    ''' </summary>
    Private Sub get_in関係(ByVal i関係 As Integer)
        '関係 set初期化
        S_関係(i関係).i箱情報(0).iUMN = fm_関係付.im_先
        S_関係(i関係).i箱情報(1).iUMN = fm_関係付.im_後
        S_関係(i関係).i箱情報(0).iLMN = fm_関係付.i0_先
        S_関係(i関係).i箱情報(1).iLMN = fm_関係付.i0_後
    End Sub

    Private Sub reset_ノード箱変形(ByRef Node() As Sノード, ByRef i箱情報() As S箱情報, ByVal i先後 As Integer, ByRef i辺 As Integer, ByVal id変幅 As Integer, ByVal id変高 As Integer)
        '                                辺0
        '                                辺3--辺1
        '                                辺2

        Dim i始点, i終点 As Integer
        Dim i方向, ic辺 As Integer
        ' Slots 0 and 2 move end nodes 0–1 and read the line direction at node 2. The other slots
        ' move nodes 13–14 and read node 13.
        If i先後 = 0 Or i先後 = 2 Then
            i方向 = iget_線方向(Node, 2)        '水平2、垂直1
            ' Corner node index. Example: n未使nd 5 gives 7.
            ic辺 = i箱情報(i先後).n未使nd + 2   '辺0,2は3--4、辺1,3は14--13
            i始点 = 0
            i終点 = 1
        Else
            i始点 = 13
            i終点 = 14
            i方向 = iget_線方向(Node, 13)       '水平2、垂直1
            ' Counted back from 14. Example: n未使nd 6 gives 14-(6+2)=6.
            ic辺 = 14 - (i箱情報(i先後).n未使nd + 2)
        End If
        '辺 -> 水平2 = 辺0,3 ,垂直1,=辺1,2に変換 
        If i方向 = 2 Then i方向 = 0 Else If i方向 = 1 Then i方向 = 3
        ' After the conversion, direction 2 becomes 0 and direction 1 becomes 3; other values are
        ' kept. When the result differs from i辺, the corner node is created if still unused and
        ' shifted with the box.
        If i方向 <> i辺 Then
            If Node(ic辺).i点区分 = in_未使 Then add_ノード(Node, i箱情報, i先後, ic辺)
            Node(ic辺).lP(0) += id変幅
            Node(ic辺).lP(1) += id変高
        End If
        ' The two end nodes are always shifted by the full width and height change, so the line
        ' stays attached to the resized box.
        For il As Integer = i始点 To i終点
            Node(il).lP(0) += id変幅
            Node(il).lP(1) += id変高
        Next
    End Sub

End Class
