' Recomputes the connector route nodes stored in S_関係 when boxes move: small moves adjust existing
' points, and larger moves rebuild the route. Each entry holds a Node array indexed 0 to 14, plus
' an sNode array for the table types ic_対照表 and ic_対応表. Slots 2 to 12 may be marked in_未使, and
' each box counts its own in n未使nd. reset_I箱結線 first marks affected entries through set_関係Key,
' whose bit-sum key the dispatchers then read, so it must run before them. Deltas arrive as
' parameters or from the shared fields id_変X and id_変Y, and columns 4 and 5 of i_足方向 scale them
' onto X and Y.
Partial Public Class ICATer
    Inherits Form

    ''' <summary>
    ''' Dispatches over all entries by key. Key 3 shifts only the sNode path of table types, through
    ''' reset_ノード02箱移動 with side 3. Keys 5 and 6 go to reset_ノード03箱移動 for side 0 or 1. Every other
    ''' key is left alone here.
    ''' </summary>
    Private Sub reset_ノード01移動()
        For i関係 = 0 To n_関係
            Select Case S_関係(i関係).key
                Case 1
                Case 2
                Case 3
                    Select Case S_関係(i関係).i関係タイプ
                        Case ic_対照表, ic_対応表
                            ' The literal 0 fills the ByRef neighbour output, so the neighbour
                            ' index computed inside is discarded.
                            reset_ノード02箱移動(S_関係(i関係).sNode, S_関係(i関係).i箱情報, 3, 0, id_変X, id_変Y)
                        Case Else
                    End Select
                Case 4
                Case 5
                    reset_ノード03箱移動(S_関係(i関係), 0)
                Case 6
                    reset_ノード03箱移動(S_関係(i関係), 1)
                Case Else
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Counterpart called from reset_I箱結線 with explicit deltas. Keys 1 and 5 adjust the box-0 side,
    ''' keys 2 and 6 adjust the box-1 side, and key 4 rebuilds the box-2 relation. Key 3 is skipped
    ''' here.
    ''' </summary>
    Private Sub reset_極めノード01移動(ByVal id変X As Integer, ByVal id変Y As Integer)
        For i関係 = 0 To n_関係
            Select Case S_関係(i関係).key
                Case 1
                    reset_極めノード02移動(i関係, 0, id変X, id変Y)
                Case 2
                    reset_極めノード02移動(i関係, 1, id変X, id変Y)
                Case 4
                    create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
                Case 5
                    reset_極めノード02移動(i関係, 0, id変X, id変Y)
                Case 6
                    reset_極めノード02移動(i関係, 1, id変X, id変Y)
                Case Else
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Chooses by Manhattan distance. For example, dx = 3 and dy = -4 give 7, which takes the short
    ''' path only if 7 is below i_サイズ(0,0,1). Otherwise reset_極め結線 rebuilds the whole route. get_足選線
    ''' runs first for the chosen side.
    ''' </summary>
    Private Sub reset_極めノード02移動(ByVal i関係 As Integer, ByVal i選箱 As Integer, ByVal id変X As Integer, ByVal id変Y As Integer)
        get_足選線(i関係, i選箱)
        If System.Math.Abs(id変X) + System.Math.Abs(id変Y) < i_サイズ(0, 0, 1) Then
            reset_極めノード短距離移動(i関係, i選箱, id変X, id変Y)
        Else
            reset_極め結線(i関係, i選箱)
        End If
    End Sub
    Private Sub reset_極めノード短距離移動(ByVal i関係 As Integer, ByVal i選箱 As Integer, ByVal id変X As Integer, ByVal id変Y As Integer)
        Dim bok As Boolean
        Dim i先後 As Integer
        Dim i選ndA As Integer
        Dim i選ndB As Integer
        Dim id移動 As Integer
        Dim i辺方向4 As Integer
        Dim id辺方向4 As Integer
        Dim i方向 As Integer
        Dim nd各点(14) As Sノード
        Dim i選nd終端 As Integer
        Dim i開始 As Integer

        With S_関係(i関係)
            '影響なしの場合

            If .i関係タイプ = E関係.e_従属 Then
                ' Subordinate entries skip node editing and are rebuilt by reset_サブセット from box 0.
                reset_サブセット(i関係, .i箱情報(0).Nobox)
                Exit Sub
            End If
            ' set_ノード向き fills i先後 and id移動 for the chosen side. get_線座標ary then copies the route's
            ' points into nd各点 and reports an end index in i選nd終端, which selects one of the two
            ' branches below.
            set_ノード向き(i選箱, i先後, i選ndA, i選ndB, id移動)
            get_線座標ary(.Node, nd各点, i選nd終端, id移動)
            ' A straight-line retry runs before any bending; if it succeeds, nothing else is
            ' changed.
            reset_ノード直線トライ(bok)
            If bok = True Then Exit Sub
            'i関係タイプに関係なくi関係内全.箱に関し足隣の辺を移動する
            If i選nd終端 = 4 Then
                ' With end index 4 there is no bend node yet. A new node 7 is placed off Node(i先後)
                ' by the delta scaled through i_足方向, owned by the selected box, and one of that
                ' box's unused slots is consumed. bchk_オレ tests the first two points at their
                ' pre-move position (the delta is subtracted back) against point 2. A bend swaps
                ' which column scales X and which scales Y.
                If bchk_オレ(nd各点(0).lP(0) - id変X, nd各点(0).lP(1) - id変Y, nd各点(1).lP(0) - id変X, nd各点(1).lP(1) - id変Y _
                , nd各点(2).lP(0), nd各点(2).lP(1)) Then
                    i方向 = 5
                    i辺方向4 = 4
                Else
                    i方向 = 4
                    i辺方向4 = 5
                End If
                set_ノード(.Node(7), .Node(i先後).lP(0) - id変X * i_足方向(.i箱情報(i選箱).i辺, i方向) _
                , .Node(i先後).lP(1) - id変Y * i_足方向(.i箱情報(i選箱).i辺, i辺方向4), 2, 6, .i箱情報(i選箱).Nobox, False)
                .i箱情報(i選箱).n未使nd -= 1
            Else
                ' i開始 is the slot just past the box's unused run, mirrored for the end side. With
                ' n未使nd = 3 it is 5 for boxes 0 and 2, and 14 - 5 = 9 otherwise; with n未使nd = 5
                ' both give 7.
                If i選箱 = 0 Or i選箱 = 2 Then
                    i開始 = .i箱情報(i選箱).n未使nd + 2
                Else
                    i開始 = 14 - (.i箱情報(i選箱).n未使nd + 2)
                End If
                ' i選ndB ends as the last point still owned by the same box as point 0. When that
                ' run reaches index 2, point 2 moved too, so the bend test also subtracts the
                ' delta from it. id移動 and id辺方向4 are reused to hold that offset.
                i選ndB = i選nd終端 - 1
                For i先後 = 2 To i選nd終端 - 2
                    If nd各点(0).Nobox <> nd各点(i先後).Nobox Then
                        i選ndB = i先後 - 1
                        Exit For
                    End If
                Next i先後
                If i選ndB >= 2 Then
                    '隣辺の足方向が全く逆向きの場合
                    id移動 = id変X
                    id辺方向4 = id変Y
                Else
                    id移動 = 0
                    id辺方向4 = 0
                End If
                If bchk_オレ(nd各点(0).lP(0) - id変X, nd各点(0).lP(1) - id変Y, nd各点(1).lP(0) - id変X, nd各点(1).lP(1) - id変Y _
                , nd各点(2).lP(0) - id移動, nd各点(2).lP(1) - id辺方向4) Then
                    i方向 = 5
                    i辺方向4 = 4
                Else
                    i方向 = 4
                    i辺方向4 = 5
                End If
                ' Only slot i開始 receives the scaled delta. The loop then subtracts the raw delta
                ' from every used slot 2 to 12 owned by point 0's box.
                .Node(i開始).lP(0) += id変X * i_足方向(.i箱情報(i選箱).i辺, i方向)
                .Node(i開始).lP(1) += id変Y * i_足方向(.i箱情報(i選箱).i辺, i辺方向4)
                '.Node(1).Nobox 2は外箱だから基本的に移動ない
                For i先後 = 2 To 12
                    If nd各点(0).Nobox = .Node(i先後).Nobox And .Node(i先後).i点区分 <> in_未使 Then
                        .Node(i先後).lP(0) -= id変X
                        .Node(i先後).lP(1) -= id変Y
                    End If
                Next i先後
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns True only when segments 0→1 and 1→2 both have length and their iget_方向 directions
    ''' differ in column 4 of i_足方向. A zero-length segment or equal column-4 values give False. And
    ''' binds tighter than Or, so the first test reads as (p0 = p1) Or (p1 = p2).
    ''' </summary>
    Private Function bchk_オレ(ByVal l0X As Long, ByVal l0Y As Long, ByVal l1X As Long, ByVal l1Y As Long _
                               , ByVal l2X As Long, ByVal l2Y As Long) As Boolean
        If l0X = l1X And l0Y = l1Y Or l1X = l2X And l1Y = l2Y Then
            bchk_オレ = False
        ElseIf i_足方向(iget_方向(l0X, l0Y, l1X, l1Y), 4) = i_足方向(iget_方向(l1X, l1Y, l2X, l2Y), 4) Then
            bchk_オレ = False
        Else
            bchk_オレ = True
        End If
    End Function
    Private Sub reset_ノード直線トライ2(ByRef bok As Boolean)
        With S_関係(L_選関係)


            ' Succeeds when bchk_近点直線関係 accepts the selected entry L_選関係 with the fixed argument
            ' 300. The With block plays no part in the result.
            If bchk_近点直線関係(L_選関係, 300) Then
                bok = True
            Else
                bok = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Stops at the first success. The order is: the near-point check, reset_直線 on the selected
    ''' line L_選線, then on the farther end, then on the other end. For L_選線 = 3 the lines tried are
    ''' 3, 14, 0; for 10 they are 10, 0, 14.
    ''' </summary>
    Private Sub reset_ノード直線トライ(ByRef bok As Boolean)

        reset_ノード直線トライ2(bok)
        If bok = True Then Exit Sub

        Call reset_直線(L_選関係, L_選箱, L_選線, bok)
        If bok = True Then Exit Sub
        Dim i点 As Integer
        If L_選線 < 7 Then
            i点 = 14
        Else
            i点 = 0
        End If
        Call reset_直線(L_選関係, L_選箱, i点, bok)
        If bok = True Then Exit Sub

        ' i点 is 14 or 0 at this point, so this flips it to the opposite end.
        If i点 < 7 Then
            i点 = 14
        Else
            i点 = 0
        End If
        Call reset_直線(L_選関係, L_選箱, i点, bok)
    End Sub
    ''' <summary>
    ''' Builds each entry's key as a bit sum over the listed boxes: +1 when a box is box 0, +2 when
    ''' it is box 1, and +4 when it is box 2 (table types only). N選箱A(0) holds the count, and box
    ''' numbers start at index 1. Listing box 0 and box 2 of a table gives 5. A box listed twice
    ''' adds its bits twice.
    ''' </summary>
    Private Sub set_関係Key(ByVal N選箱A() As Integer)
        Dim i関係 As Integer
        Dim i選箱 As Integer
        For i関係 = 0 To n_関係
            S_関係(i関係).key = 0
        Next i関係
        For i選箱 = 1 To N選箱A(0)
            For i関係 = 0 To n_関係
                ' Invalid entries keep key 0 and fall to the Case Else branches of every
                ' dispatcher.
                If S_関係(i関係).b有効 = True Then

                    If N選箱A(i選箱) = S_関係(i関係).i箱情報(0).Nobox Then _
                        S_関係(i関係).key += 1
                    If N選箱A(i選箱) = S_関係(i関係).i箱情報(1).Nobox Then _
                        S_関係(i関係).key += 2
                    Select Case S_関係(i関係).i関係タイプ
                        Case ic_対照表, ic_対応表
                            If N選箱A(i選箱) = S_関係(i関係).i箱情報(2).Nobox Then _
                                S_関係(i関係).key += 4
                        Case Else
                    End Select
                End If
            Next i関係
        Next i選箱
    End Sub

    '仕様: i辺から時計回りの方向をi辺方向0~3 1ainti_足方向(i辺方向,0),i_足方向that is 反転 0 false 1 true
    '未使nd数の考慮までも
    '入力：関係内選nd箱のndary[]（外箱、足と線）、i先後 0 i辺0 1 i辺2
    '出力：選nd箱のndary[]（外箱、足と線）内なくなたnd,足方向
    Private Sub reset_ノード02箱移動(ByRef Node() As Sノード, ByRef i箱情報() As S箱情報, ByVal i先後 As Integer _
                                      , ByRef i隣点 As Integer, ByVal idX As Integer, ByVal idY As Integer)
        'i隣方向は追加したノードの方向 なければ遠点方向
        Dim i起点 As Integer
        Dim i終点 As Integer
        Dim i点 As Integer
        Dim i方向 As Integer
        Dim i辺端 As Integer
        Dim i遠辺方向 As Integer
        ' Counts nodes inserted during this call. A count of 1 or 2 decides below whether the
        ' direction is turned.
        Dim i追加点数 As Integer = 0
        Dim i新nd As Integer

        ' Side 0 or 2 works forward from segment 1; other sides work backward from segment 14. If
        ' node 7 is unused, a midpoint is inserted and the neighbour sits beside it (6 on the
        ' start side). Otherwise get_隣点 derives the neighbour, its direction and an optional next
        ' node from box 3's info. The shifted range runs from after the neighbour to 12, or from 2
        ' to before it, measured against end node 0 or 14.
        If i先後 = 0 Or i先後 = 2 Then
            i方向 = iget_線方向(Node, 1)
            i隣点 = i箱情報(i先後).n未使nd + 1
            If Node(7).i点区分 = in_未使 Then
                add_中点ノード(Node, i箱情報, 1, i先後)
                i新nd = 7
                i隣点 = i新nd - 1 'これは本当の隣点
                i追加点数 += 1
                i遠辺方向 = i方向
            Else
                get_隣点(Node, i箱情報(3), i遠辺方向, i先後, i隣点, i新nd)
            End If
            i起点 = i隣点 + 1
            i終点 = 12
            i辺端 = 0
        Else
            i方向 = iget_線方向(Node, 14)
            i隣点 = 14 - (i箱情報(i先後).n未使nd + 1)
            If Node(7).i点区分 = in_未使 Then
                add_中点ノード(Node, i箱情報, 13, i先後)
                i新nd = i隣点    'これは中点nd
                i隣点 += 1
                i追加点数 += 1
                i遠辺方向 = i方向
            Else
                get_隣点(Node, i箱情報(3), i遠辺方向, i先後, i隣点, i新nd)
            End If
            i起点 = 2
            i終点 = i隣点 - 1
            i辺端 = 14
        End If

        '追加point移動
        '移動した方向確認   nd(14 - (i箱情報(i先後).n未使nd + 1))
        If i新nd > 0 Then
            ' An i新nd of 0 means no separate next node was found. Any named node that is still
            ' unused is allocated with add_ノード before its coordinates change.
            If Node(i新nd).i点区分 = in_未使 Then
                add_ノード(Node, i箱情報, i先後, i新nd)
                i追加点数 += 1
            End If
        End If
        If Node(i隣点).i点区分 = in_未使 Then
            add_ノード(Node, i箱情報, i先後, i隣点)
            i追加点数 += 1
        End If
        ' iget_方向90度回転 turns i方向 a quarter step in two cases: two nodes were inserted and their
        ' column-4 values match, or one was inserted and they differ. The turned direction is read
        ' only when something was inserted.
        If i追加点数 = 2 And i_足方向(i方向, 4) = i_足方向(i遠辺方向, 4) Then
            i方向 = iget_方向90度回転(i方向)
        ElseIf i追加点数 = 1 And i_足方向(i方向, 4) <> i_足方向(i遠辺方向, 4) Then
            i方向 = iget_方向90度回転(i方向)
        End If
        ' Without insertion, the neighbour's move depends on ownership. If it belongs to the end
        ' node's box, it is pulled back using columns 5 and 4 of the far-edge direction; otherwise
        ' it is pushed forward using columns 4 and 5.
        If i追加点数 = 0 Then
            If Node(i辺端).Nobox = Node(i隣点).Nobox Then
                Node(i隣点).lP(0) -= idX * i_足方向(i遠辺方向, 5)
                Node(i隣点).lP(1) -= idY * i_足方向(i遠辺方向, 4)
            Else
                Node(i隣点).lP(0) += idX * i_足方向(i遠辺方向, 4)
                Node(i隣点).lP(1) += idY * i_足方向(i遠辺方向, 5)
            End If
        Else
            Node(i隣点).lP(0) -= idX * i_足方向(i方向, 4)
            Node(i隣点).lP(1) -= idY * i_足方向(i方向, 5)
        End If
        '隣点変更
        '指定nd範囲の移動
        For i点 = i起点 To i終点
            ' Every used node of the end node's box inside the range is then shifted by the raw
            ' delta.
            If Node(i辺端).Nobox = Node(i点).Nobox And Node(i点).i点区分 <> in_未使 Then
                Node(i点).lP(0) -= idX
                Node(i点).lP(1) -= idY
            End If
        Next i点
    End Sub
    '仕様：i先後移動辺の足隣の線を移動する
    '未使nd数の考慮までも
    '入力：関係内i先後の箱のndary[]（外箱、足と線）、Node
    '出力：i先後の箱のndary[]（外箱、足と線）内なくなたnd,足方向
    Private Sub reset_ノードsav_02箱移動(ByRef Node() As Sノード, ByRef i箱情報() As S箱情報, ByVal i先後 As Integer _
                                      , ByRef i隣点 As Integer)
        'i隣方向は追加したノードの方向 なければ遠点方向
        Dim i起点 As Integer
        Dim i終点 As Integer
        Dim i点 As Integer
        Dim i方向 As Integer
        Dim i辺端 As Integer
        ' Follows the same scheme as reset_ノード02箱移動, but without midpoint insertion or get_隣点. The
        ' neighbour is n未使nd + 2 on the start side and 14 - (n未使nd + 1) on the end side. Deltas
        ' come from the fields, and an unused node 7 turns the direction one step, as iget_方向90度回転
        ' does.
        If i先後 = 0 Or i先後 = 2 Then
            i隣点 = i箱情報(i先後).n未使nd + 2
            i起点 = i隣点 + 1
            i終点 = 12
            i方向 = iget_線方向(Node, i隣点)
            i辺端 = 0
        Else
            i隣点 = 14 - (i箱情報(i先後).n未使nd + 1)
            i起点 = 2
            i終点 = i隣点 - 1
            i方向 = iget_線方向(Node, 13)
            i辺端 = 14
        End If
        If Node(7).i点区分 = in_未使 Then
            Select Case i方向
                Case 0
                    i方向 = 1
                Case 1
                    i方向 = 2
                Case 2
                    i方向 = 3
                Case 3
                    i方向 = 0
            End Select
        End If
        If Node(i隣点).i点区分 = in_未使 Then
            add_ノード(Node, i箱情報, i先後, i隣点)
        End If
        If Node(i辺端).Nobox = Node(i隣点).Nobox Then
            Node(i隣点).lP(0) -= id_変X * i_足方向(i方向, 5)
            Node(i隣点).lP(1) -= id_変Y * i_足方向(i方向, 4)
        Else
            Node(i隣点).lP(0) += id_変X * i_足方向(i方向, 4)
            Node(i隣点).lP(1) += id_変Y * i_足方向(i方向, 5)
        End If
        For i点 = i起点 To i終点
            If Node(i辺端).Nobox = Node(i点).Nobox And Node(i点).i点区分 <> in_未使 Then
                Node(i点).lP(0) -= id_変X
                Node(i点).lP(1) -= id_変Y
            End If
        Next i点
    End Sub
    ''' <summary>
    ''' Subtracts the field deltas from every used sNode slot 2 to 14 owned by the box of side i先後.
    ''' </summary>
    Private Sub reset_ノード02箱移動chk(ByRef i関係 As S関係, ByVal i先後 As Integer, ByVal jp As Integer)

        For jp = 2 To 14
            If i関係.i箱情報(i先後).Nobox = i関係.sNode(jp).Nobox And i関係.sNode(jp).i点区分 <> in_未使 Then
                i関係.sNode(jp).lP(0) -= id_変X
                i関係.sNode(jp).lP(1) -= id_変Y
            End If
        Next jp

    End Sub
    Private Sub reset_ノード03箱移動(ByRef i関係 As S関係, ByVal i先後 As Integer)
        Dim i点 As Integer
        Dim i起点 As Integer
        Dim i終点 As Integer
        Dim ia As Integer
        Dim ib As Integer
        Dim iox0 As Long
        Dim ioy0 As Long
        Dim iox1 As Long
        Dim ioy1 As Long
        Dim i辺方向 As Integer
        Dim i辺端 As Integer
        Dim Nobox As Integer
        Dim i遠点AB As Integer
        Dim i開始 As Integer

        ' get_連線分基盤 reports a start slot i開始 and a far slot i遠点AB around box 3's node. The
        ' direction of that node's segment later picks the factors used to bend ib.
        get_連線分基盤(i関係.Node, iox0, ioy0, iox1, ioy1, i関係.i箱情報(3).inode, i開始, i遠点AB)
        i辺方向 = iget_線方向(i関係.Node, i関係.i箱情報(3).inode)

        If i先後 = 0 Then
            '範囲で選nd隣点四点のi先後移動分範囲を決定  i遠点0　はiRegonどちらかの方向に一番近いi遠点側

            If i開始 >= 7 Then
                ' Side 0 clamps the split around slot 7. With i開始 = 5 and i遠点AB = 9, it sets i遠点AB
                ' = 7, so box-1 nodes in 2..7 move with the delta, ib = 8 is bent, and 9..12 shift
                ' against end node 0.
                i遠点AB = i開始 + 1
            ElseIf i遠点AB <= 7 Then
                i開始 = i遠点AB - 1
            Else
                i遠点AB = 7
            End If
            i点 = 2
            ia = i遠点AB
            ib = i遠点AB + 1
            i起点 = i遠点AB + 2
            i終点 = 12
            i辺端 = 0

            Nobox = i関係.i箱情報(1).Nobox
        Else
            ' Side 1 mirrors this. The same inputs set i開始 = 7, so box-0 nodes 7..12 move, ib = 6
            ' is bent, and 2..5 shift against end node 14.
            If i開始 >= 7 Then
                i開始 = i開始 + 1
            ElseIf i遠点AB <= 7 Then
                i開始 = i遠点AB - 1
            Else
                i開始 = 7
            End If
            i点 = i開始
            ia = 12
            ib = i開始 - 1
            i起点 = 2
            i終点 = i開始 - 2
            i辺端 = 14
            Nobox = i関係.i箱情報(0).Nobox
        End If
        ' ib, i開始 and i遠点AB must be live before their coordinates are edited, so any unused one is
        ' allocated first.
        If i関係.Node(ib).i点区分 = in_未使 Then
            add_ノード(i関係.Node, i関係.i箱情報, i先後, ib)
        End If
        If i関係.Node(i開始).i点区分 = in_未使 Then
            add_ノード(i関係.Node, i関係.i箱情報, i先後, i開始)
        End If
        If i関係.Node(i遠点AB).i点区分 = in_未使 Then
            add_ノード(i関係.Node, i関係.i箱情報, i先後, i遠点AB)
        End If
        For i点 = i点 To ia
            If i関係.Node(i点).i点区分 <> in_未使 And Nobox = i関係.Node(i点).Nobox Then
                i関係.Node(i点).lP(0) += id_変X
                i関係.Node(i点).lP(1) += id_変Y
            End If
        Next i点
        If i関係.Node(i辺端).Nobox = i関係.Node(ib).Nobox Then

            i関係.Node(ib).lP(0) -= id_変X * i_足方向(i辺方向, 4)
            i関係.Node(ib).lP(1) -= id_変Y * i_足方向(i辺方向, 5)
        Else
            i関係.Node(ib).lP(0) += id_変X * i_足方向(i辺方向, 5)
            i関係.Node(ib).lP(1) += id_変Y * i_足方向(i辺方向, 4)
        End If
        For i点 = i起点 To i終点
            If i関係.Node(i辺端).Nobox = i関係.Node(i点).Nobox And i関係.Node(i点).i点区分 <> in_未使 Then
                i関係.Node(i点).lP(0) -= id_変X
                i関係.Node(i点).lP(1) -= id_変Y
            End If
        Next i点

        ' Box Nobox's used sNode slots get the same positive delta, keeping the box-2 path in step
        ' with the main path.
        For i点 = 2 To 14
            If Nobox = i関係.sNode(i点).Nobox And i関係.sNode(i点).i点区分 <> in_未使 Then
                i関係.sNode(i点).lP(0) += id_変X
                i関係.sNode(i点).lP(1) += id_変Y
            End If
        Next i点
    End Sub
    ''' <summary>
    ''' Steps from inode forward (bexc True) or backward, skipping unused slots. There is no bound
    ''' check, so a used slot must exist in that direction. Going forward, lnode is ix0 - ix1 + iy0
    ''' - iy1 of the found segment, which is its signed length when one axis is equal: from (10,5)
    ''' to (4,5) it is 6. Going backward, lnode is 0.
    ''' </summary>
    Private Function iget_次ノード(ByVal node() As Sノード, ByVal inode As Integer, ByVal bexc As Boolean, ByRef lnode As Long) As Integer
        Dim iret As Integer
        Dim ix As Integer
        Dim ix0 As Long
        Dim iy0 As Long
        Dim ix1 As Long
        Dim iy1 As Long
        If bexc = True Then
            ix = 1
        Else
            ix = -1
        End If
        iret = inode + ix
        Do While node(iret).i点区分 = in_未使
            iret += ix
        Loop
        If bexc = True Then
            get_線分(node, ix0, iy0, ix1, iy1, iret)
            lnode = ix0 - ix1 + iy0 - iy1
        Else
            lnode = 0

        End If
        iget_次ノード = iret
    End Function

    ''' <summary>
    ''' Same skip with any step size. ix must be nonzero, since 0 would revisit the same unused slot
    ''' forever.
    ''' </summary>
    Private Function iget_次ノードkrl(ByVal node() As Sノード, ByVal inode As Integer, ByVal ix As Integer) As Integer
        Dim iret As Integer
        iret = inode + ix
        Do While node(iret).i点区分 = in_未使

            iret += ix
        Loop
        Return iret
    End Function
    ''' <summary>
    ''' Cycles 0→1→2→3→0. Any other value returns 0, the Integer default for a function that ends
    ''' without Return.
    ''' </summary>
    Private Function iget_方向90度回転(ByVal i方向 As Integer) As Integer
        Select Case i方向
            Case 0
                Return 1
            Case 1
                Return 2
            Case 2
                Return 3
            Case 3
                Return 0
        End Select
    End Function

    Private Sub get_隣点(ByRef Node() As Sノード, ByVal i箱情報 As S箱情報, ByRef i方向 As Integer, ByVal i先後 As Integer _
                         , ByRef i隣点 As Integer, ByRef i次点 As Integer)
        '仕様：作成新線組箱の他者連結線の片方の隣nd
        '                      (方向,隣nd, 次点)
        '                                                                    隣ndすなわち裏の次点
        '                                                                    隣ndなしの場合隣nd
        'i方向,i隣nd,i次点　isln用法
        'i方向,i隣nd,0　　　側辺dとし使用（dicで獲得、遠辺追加nd時それを隣nd）
        'i方向,1,0　　　　　同上 nd=0の場合 遠点を隣ndとする

        If i箱情報.inode > 1 Then
            ' Side 0 with inode above 1: an unused neighbour moves one slot forward, and its
            ' segment gives the direction. If inode is the neighbour itself, the neighbour steps
            ' back two and the next node is the slot after it. If inode is the next used slot, the
            ' neighbour steps back one and next is 0. Otherwise next is that used slot.
            If i先後 = 0 Then
                If Node(i隣点).i点区分 = in_未使 Then
                    i隣点 += 1
                End If
                i方向 = iget_線方向(Node, i隣点) '足隣辺方向
                If i箱情報.inode = i隣点 Then
                    i隣点 = i隣点 - 2
                    i次点 = i隣点 + 1
                    Exit Sub
                End If
                Dim i次nd As Integer = iget_次ノードkrl(Node, i隣点, 1)
                If i箱情報.inode = i次nd Then
                    i隣点 = i隣点 - 1
                    i次点 = 0
                Else
                    i次点 = i次nd
                End If


            ElseIf i先後 = 1 Then

                ' Side 1 mirrors side 0 using segment 13's direction. inode 13 moves the neighbour
                ' up two. inode equal to the neighbour moves it up one, with next 0. Otherwise
                ' both the neighbour and next are found by stepping back over unused slots.
                If Node(i隣点).i点区分 = in_未使 Then
                    i隣点 -= 1
                End If
                i方向 = iget_線方向(Node, 13)

                If i箱情報.inode = 13 Then
                    i隣点 = i隣点 + 2
                    i次点 = i隣点 - 1
                    Exit Sub
                End If
                If i箱情報.inode = i隣点 Then
                    i隣点 = i隣点 + 1
                    i次点 = 0
                Else
                    If Node(i隣点).i点区分 = in_未使 Then
                        i隣点 = iget_次ノードkrl(Node, i隣点, -1)
                    End If
                    i次点 = iget_次ノードkrl(Node, i隣点, -1)
                End If

            Else

                ' Other sides, and any inode of 0 or 1, only repair an unused neighbour and its
                ' direction. In those cases i方向 otherwise keeps the caller's value, and next is
                ' set to 0.
                If Node(i隣点).i点区分 = in_未使 Then
                    If i先後 = 0 Or i先後 = 2 Then
                        i隣点 += 1
                        i方向 = iget_線方向(Node, i隣点)
                    Else
                        i隣点 -= 1
                        i方向 = iget_線方向(Node, 13)
                    End If
                End If
                i次点 = 0 '無意味だが一応
            End If
        Else
            If Node(i隣点).i点区分 = in_未使 Then
                If i先後 = 0 Or i先後 = 2 Then
                    i隣点 += 1
                    i方向 = iget_線方向(Node, i隣点)
                Else
                    i隣点 -= 1
                    i方向 = iget_線方向(Node, 13)
                End If
            End If
            i次点 = 0 '無意味だが一応
        End If
    End Sub
    ''' <summary>
    ''' Handles valid entries only. A failing main path is rebuilt from side 0, and table types then
    ''' rebuild box 2. When the main path passes, table types still rebuild box 2 if their sNode
    ''' path fails.
    ''' </summary>
    Private Sub reset_結線(ByVal i関係 As Integer)

        With S_関係(i関係)
            If .b有効 = True Then
                If bchk_結線(.Node) = False Then

                    reset_ノード01基本(S_関係(i関係), .Node, 0) '足、外枠の作成
                    Select Case S_関係(i関係).i関係タイプ
                        Case ic_対照表, ic_対応表
                            create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
                        Case Else
                    End Select
                Else


                    Select Case S_関係(i関係).i関係タイプ
                        Case ic_対照表, ic_対応表
                            If bchk_結線(.sNode) = False Then
                                create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
                            End If
                        Case Else
                    End Select
                End If

            End If

        End With

    End Sub
    ''' <summary>
    ''' Walks slots 0 to 14, remembering the last used point. A node whose i点区分 is 2 fails when it
    ''' coincides with that point or differs from it on both axes: after (10,20), (10,35) passes but
    ''' (15,35) fails. Nodes of type 3 are not tested.
    ''' </summary>
    Private Function bchk_結線(ByRef Node() As Sノード) As Boolean
        Dim iL0x As Long
        Dim iL0y As Long
        Dim i0x As Long
        Dim i0y As Long
        Dim bret As Boolean = False
        Dim i1nd As Integer = 0
        Do
            get_線座標(Node, i0x, i0y, i1nd)
            Select Case Node(i1nd).i点区分
                Case 2, 3
                    'True終点の場合
                    If Node(i1nd).i点区分 = 2 Then
                        If (iL0x = i0x AndAlso iL0y = i0y) OrElse (iL0x <> i0x AndAlso iL0y <> i0y) Then
                            Return bret
                        End If
                    End If

                Case Else
            End Select

            If Node(i1nd).i点区分 <> in_未使 Then
                iL0x = i0x
                iL0y = i0y
            End If
            i1nd += 1
        Loop While i1nd <= 14

        bret = True
        bchk_結線 = bret
    End Function
    ''' <summary>
    ''' Subordinate entries are rebuilt by reset_サブセット. Side 0 or 1 rebuilds the base nodes and runs
    ''' reset_node, then table types refresh box 2. Any other side only refreshes box 2.
    ''' </summary>
    Private Sub reset_結線再計算(ByRef i関係 As Integer, ByVal i先後 As Integer)

        If S_関係(i関係).i関係タイプ = E関係.e_従属 Then
            reset_サブセット(i関係, S_関係(i関係).i箱情報(0).Nobox)
            Exit Sub
        End If

        Select Case i先後
            Case 0, 1
                reset_ノード01基本(S_関係(i関係), S_関係(i関係).Node, i先後) '足、外枠の作成
                reset_node(S_関係(i関係), S_関係(i関係).Node, 0, 1)
                Select Case S_関係(i関係).i関係タイプ
                    Case ic_対照表, ic_対応表
                        create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
                    Case Else
                End Select
            Case Else
                create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
        End Select

    End Sub
    ''' <summary>
    ''' Moves a single box. The key is computed for that box alone, the box position is shifted, and
    ''' reset_極めノード01移動 adjusts or rebuilds routes. A second pass on the same keys then follows:
    ''' keys 1 and 2 get reset_node plus the box-2 rebuild for table types, key 3 gets only that
    ''' rebuild, key 4 gets another create_新箱関係, and keys 5 and 6 go to reset_ノード03箱移動.
    ''' </summary>
    Private Sub reset_I箱結線(ByVal nobox As Integer, ByVal id変X As Integer, ByVal id変Y As Integer)
        Dim np As Integer

        '関係keyの設定
        Dim nd(1) As Integer

        ' set_関係Key expects the count in element 0, so this list holds one box.
        nd(0) = 1
        nd(1) = nobox
        set_関係Key(nd)
        S_箱(nobox).lP(0) += id変X
        S_箱(nobox).lP(1) += id変Y

        reset_極めノード01移動(id変X, id変Y)
        For np = 0 To n_関係
            Select Case S_関係(np).key
                Case 1 'i線全体の半分以上移動 ndが4点
                    reset_node(S_関係(np), S_関係(np).Node, 0, 1)

                    Select Case S_関係(np).i関係タイプ
                        Case ic_対照表, ic_対応表
                            create_新箱関係(np, S_関係(np).i箱情報(2).Nobox)

                        Case Else
                    End Select
                Case 2
                    reset_node(S_関係(np), S_関係(np).Node, 0, 1)
                    Select Case S_関係(np).i関係タイプ
                        Case ic_対照表, ic_対応表
                            create_新箱関係(np, S_関係(np).i箱情報(2).Nobox)
                        Case Else
                    End Select
                Case 3
                    Select Case S_関係(np).i関係タイプ
                        Case ic_対照表, ic_対応表
                            create_新箱関係(np, S_関係(np).i箱情報(2).Nobox)
                        Case Else
                    End Select
                Case 4
                    create_新箱関係(np, S_関係(np).i箱情報(2).Nobox)
                Case 5
                    reset_ノード03箱移動(S_関係(np), 0)
                Case 6
                    reset_ノード03箱移動(S_関係(np), 1)
                Case Else

            End Select
        Next
    End Sub
    ''' <summary>
    ''' Works like reset_結線再計算, except that sides 0 and 1 go through reset_極めノード instead of the base
    ''' rebuild plus reset_node.
    ''' </summary>
    Private Sub reset_極め結線(ByRef i関係 As Integer, ByVal i先後 As Integer)

        If S_関係(i関係).i関係タイプ = E関係.e_従属 Then
            reset_サブセット(i関係, S_関係(i関係).i箱情報(0).Nobox)
            Exit Sub
        End If

        Select Case i先後
            Case 0, 1
                reset_極めノード(S_関係(i関係), S_関係(i関係).Node, i先後)

                Select Case S_関係(i関係).i関係タイプ
                    Case ic_対照表, ic_対応表
                        create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
                    Case Else
                End Select
            Case Else
                create_新箱関係(i関係, S_関係(i関係).i箱情報(2).Nobox)
        End Select

    End Sub
    ''' <summary>
    ''' Recreates the selected side's foot with create_足, then aligns its neighbour, on Node for
    ''' sides 0 and 1 and on sNode otherwise.
    ''' </summary>
    Private Sub reset_ノード02足隣辺移動(ByVal L選関係 As Integer, ByVal L選箱 As Integer)

        init_マウス()

        create_足(S_関係(L選関係), L選箱)

        If L選箱 = 0 Or L選箱 = 1 Then
            Call reset_ノード02足隣辺移動krl(S_関係(L選関係).Node, S_関係(L選関係).i箱情報, L選箱)
        Else
            Call reset_ノード02足隣辺移動krl(S_関係(L選関係).sNode, S_関係(L選関係).i箱情報, L選箱)
        End If
    End Sub

    Private Sub reset_ノード02足隣辺移動krl(ByRef Node() As Sノード, ByRef i箱情報() As S箱情報, ByVal i先後 As Integer)
        'i隣方向は追加したノードの方向 なければ遠点方向
        Dim i隣辺点 As Integer
        Dim i隣点 As Integer
        Dim i隣線方向 As Integer
        Dim i隣点1 As Integer

        ' An unused node 7 first receives a midpoint taken from edge point 13 (sides 0 and 2) or
        ' edge point 1 (sides 1 and 3).
        If Node(7).i点区分 = in_未使 Then


            If i先後 = 0 Then
                i隣辺点 = 13
                i隣点1 = 1
            ElseIf i先後 = 1 Then
                i隣辺点 = 1
                i隣点1 = 0
            ElseIf i先後 = 2 Then
                i隣辺点 = 13
                i隣点1 = 3
            Else
                i隣辺点 = 1
                i隣点1 = 2
            End If
            add_中点ノード(Node, i箱情報, i隣辺点, i隣点1)
        End If
        ' Start sides use edge point 1 and neighbour n未使nd + 2, with the direction of the
        ' following segment. End sides use edge point 13 and neighbour 14 - (n未使nd + 2), with the
        ' neighbour's own segment.
        If i先後 = 0 Or i先後 = 2 Then
            i隣辺点 = 1
            i隣点 = i箱情報(i先後).n未使nd + 2
            i隣線方向 = iget_線方向(Node, i隣点 + 1)
        Else
            i隣辺点 = 13
            i隣点 = 14 - (i箱情報(i先後).n未使nd + 2)
            i隣線方向 = iget_線方向(Node, i隣点)
        End If
        ' i長 combines the edge point's X and Y through columns 4 and 5 of the side's i辺 entry.
        i箱情報(i先後).i長 = i_足方向(i箱情報(i先後).i辺, 4) * Node(i隣辺点).lP(0) + i_足方向(i箱情報(i先後).i辺, 5) * Node(i隣辺点).lP(1)
        Dim iox_隣 As Long
        Dim ioy_隣 As Long
        get_線座標(Node, iox_隣, ioy_隣, i隣点)
        Dim iox_辺 As Long
        Dim ioy_辺 As Long

        get_線座標(Node, iox_辺, ioy_辺, i隣辺点)

        ' The neighbour moves by its gap to the edge point on each axis, scaled by columns 5 and 4
        ' of the neighbour's direction.
        Node(i隣点).lP(0) += (iox_辺 - iox_隣) * i_足方向(i隣線方向, 5)
        Node(i隣点).lP(1) += (ioy_辺 - ioy_隣) * i_足方向(i隣線方向, 4)


    End Sub
    Private Sub reset_ノード00基本(ByRef i関係 As S関係, ByRef Node() As Sノード, ByVal i辺 As Integer, ByVal Nobox As Integer)
        Dim ioxy_起 As Long
        Dim ioxy_終 As Long
        Dim i方点 As Integer
        Dim ioxy_基起 As Long
        Dim ioxy_基終 As Long
        Dim id0 As Long
        Dim id1 As Long

        ' Clears slots 2 to 12 and resets the unused counts to 5 and 6, which together cover those
        ' 11 slots.
        For i方点 = 2 To 12
            clear_ノード(Node(i方点))
        Next
        '足の仮作成　例: 　i方点7の仮決定　暫定
        i関係.i箱情報(0).n未使nd = 5
        i関係.i箱情報(1).n未使nd = 6
        get_線座標(Node, ioxy_基起, ioxy_基終, 1)
        get_線座標(Node, ioxy_終, ioxy_起, 13)

        ' id0 and id1 are the gaps between points 1 and 13 in the first and second outputs of
        ' get_線座標. A corner is written to node 7 for box Nobox only when both gaps are nonzero. It
        ' takes one slot from box 1, so the counts become 5 + 5 + 1 = 11.
        id0 = ioxy_終 - ioxy_基起
        id1 = ioxy_起 - ioxy_基終
        If id0 <> 0 And id1 <> 0 Then
            '足仮書き込み
            set_ノード(Node(7), Node(1).lP(0) + id0 * i_足方向(i辺, 5), Node(1).lP(1) + id1 * i_足方向(i辺, 4), 2, 6, Nobox, False)
            i関係.i箱情報(1).n未使nd -= 1
        End If
    End Sub
    ''' <summary>
    ''' General form of reset_ノード00基本. set_ノード向き gives the far side and its points, and slots 2 to
    ''' 12 are cleared. Counts reset to 5 for side i先後 and 6 for the far side, and feet are
    ''' recreated for both. When the far points differ on both axes, a corner owned by side i先後 is
    ''' written to node 7, consuming one far-side slot.
    ''' </summary>
    Private Sub reset_ノード01基本(ByRef i関係 As S関係, ByRef node() As Sノード, ByVal i先後 As Integer)
        Dim i辺 As Integer
        Dim ioxy_起 As Long
        Dim ioxy_終 As Long
        Dim ioxy_基起 As Long
        Dim ioxy_基終 As Long
        Dim i遠辺 As Integer
        Dim i遠辺点 As Integer
        Dim i遠辺終点 As Integer
        Dim i遠辺起点 As Integer
        Dim id0 As Long
        Dim id1 As Long

        set_ノード向き(i先後, i遠辺点, i遠辺, i遠辺終点, i遠辺起点)

        For i辺 = 2 To 12
            clear_ノード(node(i辺))
        Next
        '足の仮作成　例: 　i辺7の仮決定　暫定
        i関係.i箱情報(i先後).n未使nd = 5
        i関係.i箱情報(i遠辺).n未使nd = 6
        create_足(i関係, i先後)
        create_足(i関係, i遠辺)
        get_線座標(node, ioxy_基起, ioxy_基終, i遠辺点)
        get_線座標(node, ioxy_終, ioxy_起, i遠辺終点)

        id0 = ioxy_終 - ioxy_基起
        id1 = ioxy_起 - ioxy_基終
        If id0 <> 0 And id1 <> 0 Then
            set_ノード(node(7), node(i遠辺点).lP(0) + id0 * i_足方向(i関係.i箱情報(i先後).i辺, 5), node(i遠辺点).lP(1) + id1 * i_足方向(i関係.i箱情報(i先後).i辺, 4), 2, 6, i関係.i箱情報(i先後).Nobox, False)
            i関係.i箱情報(i遠辺).n未使nd -= 1
        End If
    End Sub
End Class
