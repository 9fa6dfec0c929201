' Reshapes the node arrays of connector lines between boxes on a grid of pages, where the page
' index on each axis is Int(coordinate / iget_iサイズ(axis)). A line keeps up to 15 nodes, with foot
' nodes at slots 0/1 and 13/14 and route points in between; Node and sNode hold the two lines of a
' relation in S_関係. reset_極めノード builds a route in a temporary array through set_仮ノード, which fills
' the first slot whose i算法 is 0, and reset_仮2ノード writes it back relative to each point's box.
' Other helpers limit drag moves with Ctrl/Shift, rebuild feet with create_足 from the i_足方向 table,
' and shift foot nodes when a box is resized.
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

#Region "V8:謎の関数"
    ''' <summary>
    ''' When the two line ends lie on different pages, the line is rebuilt as start, second point,
    ''' page crossing, one or two aligning points, the crossing of the last page-changing segment,
    ''' and the rest of the old path. When both ends share a page, a straight reset is tried first
    ''' and the full recalculation runs only if it fails.
    ''' </summary>
    Private Sub reset_極めノード(ByRef i関係 As S関係, ByRef node() As Sノード, ByVal i先後 As Integer)
        Dim lPs(1), lPe(1) As Long
        Dim ips(1), ipe(1), ip(1) As Integer
        Dim ipra, ipre, iPage, jPage, iWay, ib, jpra, jpre, i仮点数 As Integer
        Dim NodeA(14), NodeA仮(14) As Sノード
        Dim lpa(1), l_Inc(1) As Long
        Dim bok As Boolean

        ' ipra receives the start slot (1 or 13), jpra the opposite end and iWay ±1. These values
        ' are later reused as scratch indices.
        set_ノード向き(i先後, ipra, ipre, jpra, iWay)
        ' NodeA lists the used nodes in travel order, and i仮点数 is how many there are.
        get_線座標ary(node, NodeA, i仮点数, iWay)
        get_線座標(node, lPs(0), lPs(1), ipra)
        get_線座標(node, lPe(0), lPe(1), jpra)
        ' A non-zero result means the ends are on different pages, for example page size 1000 with
        ' X 500 and X 1500 gives 1.
        If iget_2Pページ(lPs, lPe, ips, ipe, ip) > 0 Then
            'リセット中の移動先ノードの座標を取得
            Lget_ページ交点(NodeA(0).lP, NodeA(1).lP, l_Inc, iPage)
            ' NodeA仮 must be cleared first, because set_仮ノード appends only into slots whose i算法 is
            ' 0.
            create_ノードALL(NodeA仮)
            set_仮ノード(NodeA仮, NodeA(0).lP, NodeA(0).Nobox)
            set_仮ノード(NodeA仮, NodeA(1).lP, NodeA(1).Nobox)
            set_仮ノード(NodeA仮, l_Inc, NodeA(1).Nobox)
            ' The loop walks back from the last segment to the first one that changes page, or
            ' whose earlier point belongs to another box than the final point. If none matches,
            ' lpa, jPage and jpra keep their earlier values.
            For ib = i仮点数 - 1 To 1 Step -1
                If iget_2Pページ(NodeA(ib).lP, NodeA(ib - 1).lP, ips, ipe, ip) > 0 Or NodeA(ib - 1).Nobox <> NodeA(i仮点数 - 1).Nobox Then
                    If ib = i仮点数 - 1 Then ' 当該箱の手前の角
                        ipra = ib
                    Else
                        ipra = ib + 1
                    End If
                    Lget_ページ交点(NodeA(ipra).lP, NodeA(ipra - 1).lP, lpa, jPage)
                    jpra = ipra
                    Exit For
                End If
            Next
            ' If both crossings are on the same axis and are not already aligned, two points are
            ' placed on one line. lPs takes l_Inc's coordinate and lPe takes lpa's. For example,
            ' with iPage 0, size 1000, l_Inc (300,2500) and lpa (800,1200), the points are
            ' (300,2001) and (800,2001).
            If iPage = jPage Then
                If l_Inc(iPage) <> lpa(iPage) Then
                    If l_Inc(1 - iPage) > lpa(1 - iPage) Then
                        iget_ページ境界2点(l_Inc, lpa, lPs, lPe, iPage)
                    Else
                        iget_ページ境界2点(lpa, l_Inc, lPe, lPs, iPage)
                    End If
                    set_仮ノード(NodeA仮, lPs, NodeA(1).Nobox)
                    set_仮ノード(NodeA仮, lPe, NodeA(1).Nobox)
                End If
            Else
                ' When the crossings are on different axes, a single corner point takes l_Inc's
                ' coordinate on its axis and lpa's on the other, so the path bends once.
                lPs(iPage) = l_Inc(iPage)
                lPs(jPage) = lpa(jPage)
                set_仮ノード(NodeA仮, lPs, NodeA(1).Nobox)
            End If
            set_仮ノード(NodeA仮, lpa, NodeA(i仮点数 - 1).Nobox)
            jpre = i仮点数 - jpra - 1
            ' The tail is copied starting one before jpra, so the original route after the
            ' crossing is kept.
            For ib = jpra - 1 To i仮点数 - 1
                set_仮ノード(NodeA仮, NodeA(ib).lP, NodeA(ib).Nobox)
            Next
            reset_仮2ノード(NodeA仮, iWay, i関係, node)
            reset_node(i関係, node, 0, 1)
        Else
            ' On a single page the straight-foot attempt runs first, and reset_結線再計算 on the
            ' selected relation and box is the fallback.
            reset_ノード直線トライ(bok)
            If Not bok Then
                reset_結線再計算(L_選関係, L_選箱)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the inner temporary points, leaving out the first two and last two used entries, into
    ''' node(2) onward as box-relative points with i算法 6. It then shifts them up so that the last
    ''' box change lines up with slot 12, and records the unused slot counts.
    ''' </summary>
    Private Sub reset_仮2ノード(ByVal node仮() As Sノード, ByVal i向き As Integer, ByRef i関係 As S関係, ByRef node() As Sノード)
        Dim j, ipra, jpre, ibra, inum, jrdc As Integer
        ibra = 12
        ' ibra is the index two below the last used entry. If entries 0..9 are used, j is 10 and
        ' ibra is 7, so entries 2..7 are copied. If all slots are used, ibra stays 12.
        For j = 2 To 14
            If node仮(j).i算法 = 0 Then
                ibra = j - 3 '仮ノード配列の旧ノード数
                Exit For
            End If
        Next
        If i向き = 1 Then
            ipra = 2
            jpre = ibra
        Else
            ipra = ibra
            jpre = 2
        End If
        inum = 2
        jrdc = 12
        For j = ipra To jpre Step i向き
            ' Subtracting the box origin stores each point relative to the box it belongs to.
            set_ノード(node(inum), node仮(j).lP(0) - S_箱(node仮(j).Nobox).lP(0), node仮(j).lP(1) - S_箱(node仮(j).Nobox).lP(1), 2, 6, node仮(j).Nobox, False)
            ' jrdc ends at the output slot just before the last place where the box changes,
            ' compared against the previous point in travel order. It stays 12 when there is no
            ' change.
            If node仮(j - i向き).Nobox <> node仮(j).Nobox Then jrdc = inum - i向き
            inum += 1
        Next
        For j = inum To 12
            clear_ノード(node(j))
        Next
        ' The shift runs from the top down so that each node is moved before anything overwrites
        ' it. For example, inum 8 and jrdc 4 give jpre 4, so nodes 2..8 move to 6..12.
        jpre = inum - jrdc
        If jpre > 0 Then
            For j = inum To 2 Step -1
                set_ノード(node(j + jpre), node(j).lP(0), node(j).lP(1), node(j).i点区分, node(j).i算法, node(j).Nobox, node(j).b新箱)
                clear_ノード(node(j))
            Next
        End If
        ' The shifted-off front becomes the unused count of box info 0, and the rest of the 15
        ' slots goes to box info 1. In the example above these are 4 and 1.
        i関係.i箱情報(0).n未使nd = jpre
        i関係.i箱情報(1).n未使nd = 14 - inum - jpre - 1
    End Sub
#End Region

    ''' <summary>
    ''' Converts a drag delta to model units. With Ctrl, only the larger axis is kept, and on a tie
    ''' X is dropped. With Shift, a drag that crosses pages moves by whole pages: size 1000, X 900
    ''' to 2100 gives pages 0 to 2, so the X move is 2000. Within one page, Shift leaves the delta
    ''' unchanged.
    ''' </summary>
    Private Sub Lget_移動量(ByVal iPsX As Long, ByVal iPsY As Long, ByVal iPeX As Long, ByVal iPeY As Long, ByRef id変X As Long, ByRef id変Y As Long)
        Dim ip(1), ipra(1), jpra(1) As Integer

        id変X = Lget_W2Z(iPeX - iPsX)
        id変Y = Lget_W2Z(iPeY - iPsY)
        If bkey_Ctl Then
            If Math.Abs(id変X) > Math.Abs(id変Y) Then
                id変Y = 0
            Else
                id変X = 0
            End If
        ElseIf bkey_Sft Then
            If iget_2Pページ2(Lget_W2Z(iPsX), Lget_W2Z(iPsY), Lget_W2Z(iPeX), Lget_W2Z(iPeY), ip, ipra, jpra) > 0 Then
                id変X = ip(0) * iget_iサイズ(0)
                id変Y = ip(1) * iget_iサイズ(1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' With Shift held, the paste offset is taken directly from the converted drag end point.
    ''' </summary>
    Private Sub Lget_ペースト移動量()
        If bkey_Sft Then
            L_mi(0) = LgetX_W2Z(m_drg終点)
            L_mi(1) = LgetY_W2Z(m_drg終点)
        End If
    End Sub
    Private Function iget_2Pページ2(ByVal iPsX As Long, ByVal iPsY As Long, ByVal iPeX As Long, _
                                        ByVal iPeY As Long, ByRef iページ() As Integer, _
                                        ByRef iページabsS() As Integer, ByRef iページabsE() As Integer) As Integer
        Dim iPs(1), iPe(1) As Long
        iPs(0) = iPsX
        iPs(1) = iPsY
        iPe(0) = iPeX
        iPe(1) = iPeY
        iget_2Pページ2 = iget_2Pページ(iPs, iPe, iページ, iページabsS, iページabsE)
    End Function
    ''' <summary>
    ''' Each iページ entry is the signed page difference (end minus start), and the result is their
    ''' Manhattan sum. For example, pages (0,1) to (2,0) give iページ (2,-1) and a result of 3.
    ''' </summary>
    Private Function iget_2Pページ(ByVal iPs() As Long, ByVal iPe() As Long, ByRef iページ() As Integer, _
                                     ByRef iページabsS() As Integer, ByRef iページabsE() As Integer) As Integer
        Dim i As Integer
        iget_ページ(iPs, iページabsS)
        iget_ページ(iPe, iページabsE)
        iget_2Pページ = 0
        For i = 0 To 1
            iページ(i) = iページabsE(i) - iページabsS(i)
            iget_2Pページ += Math.Abs(iページ(i))
        Next
    End Function
    Private Sub iget_ページ(ByVal iP() As Long, ByRef iページ() As Integer)
        ' Int rounds toward negative infinity, so a coordinate of -1 with page size 1000 falls on
        ' page -1.
        iページ(0) = Int(iP(0) / iget_iサイズ(0))
        iページ(1) = Int(iP(1) / iget_iサイズ(1))
    End Sub
    ''ある軸に沿ってその軸のページ境界に対する一直線上の座標をとる。
    Private Sub iget_ページ境界2点(ByVal iPs() As Long, ByVal iPe() As Long, ByRef iP1() As Long, ByRef iP2() As Long, ByVal i軸 As Integer)
        ' The line lies one unit past the start of iPs's page on the other axis.
        iP1(1 - i軸) = Int(iPs(1 - i軸) / iget_iサイズ(1 - i軸)) * iget_iサイズ(1 - i軸) + 1
        iP1(i軸) = iPs(i軸)
        iP2(1 - i軸) = iP1(1 - i軸)
        iP2(i軸) = iPe(i軸)
    End Sub
    ''' <summary>
    ''' Finds the page boundary nearest to the box, with i辺 set to 0 for right, 3 for bottom, 2 for
    ''' left and 1 for top. Ties keep the side tested earlier. A right or bottom edge lying exactly
    ''' on a boundary measures a full page size. For example, with size 1000, X 1200 and width 300,
    ''' right gives 500 and left gives 200.
    ''' </summary>
    Private Sub iget_ページ境界近辺(ByVal NoBox As Integer, ByRef i辺 As Integer)
        Dim d長あ, d長か As Integer
        d長あ = Math.Abs((Int((S_箱(NoBox).lP(0) + S_箱(NoBox).i幅高(0)) / iget_iサイズ(0)) + 1) * iget_iサイズ(0) - (S_箱(NoBox).lP(0) + S_箱(NoBox).i幅高(0)))
        i辺 = 0
        d長か = Math.Abs((Int((S_箱(NoBox).lP(1) + S_箱(NoBox).i幅高(1)) / iget_iサイズ(1)) + 1) * iget_iサイズ(1) - (S_箱(NoBox).lP(1) + S_箱(NoBox).i幅高(1)))
        If d長か < d長あ Then
            i辺 = 3
            d長あ = d長か
        End If
        d長か = Math.Abs(Int(S_箱(NoBox).lP(0) / iget_iサイズ(0)) * iget_iサイズ(0) - S_箱(NoBox).lP(0))
        If d長か < d長あ Then
            i辺 = 2
            d長あ = d長か
        End If
        d長か = Math.Abs(Int(S_箱(NoBox).lP(1) / iget_iサイズ(1)) * iget_iサイズ(1) - S_箱(NoBox).lP(1))
        If d長か < d長あ Then
            i辺 = 1
            d長あ = d長か
        End If
    End Sub

    ''' <summary>
    ''' Cases 0 and 2 walk forward from slot 1 to slot 13, and case 1 walks backward. Case 3 is
    ''' rewritten to 2 but still walks backward. Any other value leaves every output unchanged.
    ''' </summary>
    Private Sub set_ノード向き(ByRef i先後 As Integer, ByRef ip As Integer, ByRef j先後 As Integer, ByRef jp As Integer, ByRef i向き As Integer)
        Select Case i先後
            Case 0
                j先後 = 1
                ip = 1
                jp = 13
                i向き = 1
            Case 1
                j先後 = 0
                ip = 13
                jp = 1
                i向き = -1
            Case 2
                j先後 = 3
                ip = 1
                jp = 13
                i向き = 1
            Case 3
                i先後 = 2
                j先後 = 3
                ip = 1
                jp = 13
                i向き = -1
        End Select
    End Sub
    ''' <summary>
    ''' Slots whose i点区分 is in_未使 are skipped, so np counts only used nodes. Because lpa is cleared,
    ''' the points pack from slot 0.
    ''' </summary>
    Private Sub get_線座標ary(ByVal node() As Sノード, ByRef lpa() As Sノード, ByRef np As Integer, ByVal i向き As Integer)
        Dim i, iPs, iPe As Integer
        Dim lP(1) As Long
        If i向き = 1 Then
            iPs = 0
            iPe = 14
        Else
            iPs = 14
            iPe = 0
        End If
        np = 0
        create_ノードALL(lpa)
        For i = iPs To iPe Step i向き
            If node(i).i点区分 <> in_未使 Then
                get_線座標(node, lP(0), lP(1), i)
                set_仮ノード(lpa, lP, node(i).Nobox)
                np += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Straightens diagonal segments by copying one coordinate along the axis with the smaller
    ''' difference. Inner pairs move point i+1 and the last pair moves point i, so the final point
    ''' stays fixed. For example, (100,100) to (130,400) becomes (100,100) to (100,400).
    ''' </summary>
    Private Sub chk_線座標ary(ByRef lpa() As Sノード, ByRef np As Integer)
        Dim i, j, d(1) As Long
        Dim p As Integer
        For i = 0 To np - 2
            p = -1
            For j = 0 To 1
                d(j) = lpa(i).lP(j) - lpa(i + 1).lP(j)
                If d(j) = 0 Then p = j
            Next
            If p = -1 Then
                If i = np - 2 Then
                    If Math.Abs(d(0)) < Math.Abs(d(1)) Then
                        lpa(i).lP(0) -= d(0)
                    Else
                        lpa(i).lP(1) -= d(1)
                    End If
                Else
                    If Math.Abs(d(0)) < Math.Abs(d(1)) Then
                        lpa(i + 1).lP(0) += d(0)
                    Else
                        lpa(i + 1).lP(1) += d(1)
                    End If
                End If
            End If
        Next
    End Sub
    Private Sub clear_モード()
        i_Comモード = j_フリー
        clear_メモ()
        clear_箱()
        i_属 = -1
        Picture箱.Refresh()
    End Sub
    Private Sub clear_ノード(ByRef Node As Sノード)
        ' The coordinates get a fresh array, then Nobox is set to -1 and i算法 to 0, which marks the
        ' slot as free for set_仮ノード.
        Node.lP = New Long(1) {}
        set_ノード(Node, 0, 0, 0, 0, -1, False)
    End Sub
    Private Sub create_ノード(ByRef Node() As Sノード)
        ' Only the inner slots 1..13 are cleared, and slots 0 and 14 keep their values.
        For i As Integer = 1 To 13
            clear_ノード(Node(i))
        Next
    End Sub
    Private Sub create_ノードALL(ByRef Node() As Sノード)
        For i As Integer = 0 To 14
            clear_ノード(Node(i))
        Next
    End Sub
    '始点足
    Private Sub set_足位置(ByRef i箱情報 As S箱情報, ByVal i辺 As Integer)
        set_足辺長(i箱情報, i辺, iget_位置(i箱情報.Nobox, i辺))
    End Sub
    Private Sub set_足辺長(ByRef i箱情報 As S箱情報, ByVal i辺 As Integer, ByVal i長 As Integer)
        i箱情報.i辺 = i辺
        i箱情報.i長 = i長
    End Sub
    Private Sub set_線足長(ByRef i箱情報 As S箱情報, ByVal i長 As Integer, ByVal l As Long, ByVal bexc As Boolean)
        ' When the segment ends were not swapped, the offset is measured from the other end. For
        ' example, an offset of 30 on a segment of length 100 gives 70.
        If bexc Then
            i箱情報.i長 = i長
        Else
            i箱情報.i長 = i長 - l
        End If
    End Sub
    Private Sub chk_直線足(ByRef i箱情報 As S箱情報, ByVal i辺 As Integer, ByVal ixy As Long, ByRef i長 As Integer)
        Dim ixy2 As Integer
        ' Sides 0 and 2 test the Y range and the others test X. The result is the offset from the
        ' box origin, or -1 if ixy lies outside the box, ends inclusive.
        i長 = -1
        Select Case i辺
            Case 0, 2
                ixy2 = 1
            Case Else
                ixy2 = 0
        End Select
        With S_箱(i箱情報.Nobox)
            If .lP(ixy2) <= ixy And ixy <= .lP(ixy2) + .i幅高(ixy2) Then
                i長 = ixy - .lP(ixy2)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Chooses the node where a line should meet the new box. The nearest segment end point wins
    ''' unless some segment can be projected onto the box through get_位相; in that case the closest
    ''' such segment index is used instead.
    ''' </summary>
    Private Sub get_新足位置(ByVal Node() As Sノード, ByVal w新箱 As S箱, ByRef inode As Integer)
        Dim i As Integer
        Dim xs, ys, xe, ye As Long
        Dim xsRA, xeRA As Integer
        Dim ip As Integer
        Dim ipra, jpra As Long
        Dim id二乗, dd二乗 As Long
        Dim ip1 As Integer = -1
        Dim idd二乗 As Long = -1
        Dim bexc As Boolean
        i = 2
        Do While 1 < i And i < 13
            ip = i
            get_連線分(Node, xs, ys, xe, ye, ip, i)
            ' Both swaps share bexc so that each segment is normalised to start at or below its
            ' end before the comparisons.
            exchg(xs, xe, bexc)
            exchg(ys, ye, bexc)
            Select Case iget_方向(xs, ys, xe, ye)
                ' The target point sits at mid-height on the left or right edge, or for other
                ' directions at mid-width on the top or bottom edge. The side is chosen by whether
                ' the segment start lies before the box.
                Case 1, 3
                    ipra = w新箱.lP(1) + w新箱.i幅高(1) / 2
                    If xs < w新箱.lP(0) Then
                        jpra = w新箱.lP(0)
                    Else
                        jpra = w新箱.lP(0) + w新箱.i幅高(0)
                    End If
                Case Else
                    jpra = w新箱.lP(0) + w新箱.i幅高(0) / 2
                    If ys < w新箱.lP(1) Then
                        ipra = w新箱.lP(1)
                    Else
                        ipra = w新箱.lP(1) + w新箱.i幅高(1)
                    End If
            End Select
            ' The first segment seeds inode with 1 and seeds the reference distance from the
            ' segment start. Later end points replace them only when strictly closer.
            If ip = 2 Then
                inode = 1
                id二乗 = get_長さ2(xs, ys, jpra, ipra)
            End If
            dd二乗 = get_長さ2(xe, ye, jpra, ipra)
            If dd二乗 < id二乗 Then
                inode = i
                id二乗 = dd二乗
            End If
            ' Both extents are non-negative after the swaps, so the wider axis decides which
            ' projection is tried.
            If xe - xs > ye - ys Then
                If get_位相(xs, xe - xs, xsRA, w新箱.lP(0), w新箱.i幅高(0), xeRA) Then
                    dd二乗 = get_長さ2(xs + xsRA, ys, w新箱.lP(0) + xeRA, ipra)
                    If ip1 < 0 Then
                        ip1 = i
                        idd二乗 = dd二乗
                    ElseIf dd二乗 < idd二乗 Then
                        ip1 = i
                        idd二乗 = dd二乗
                    End If
                End If
            Else
                If get_位相(ys, ye - ys, xsRA, w新箱.lP(1), w新箱.i幅高(1), xeRA) Then
                    dd二乗 = get_長さ2(xs, ys + xsRA, jpra, w新箱.lP(1) + xeRA)
                    If ip1 < 0 Then
                        ip1 = i
                        idd二乗 = dd二乗
                    ElseIf dd二乗 < idd二乗 Then
                        ip1 = i
                        idd二乗 = dd二乗
                    End If
                End If
            End If
            i += 1
        Loop
        ' ip1 starts at -1, so a projected match of index 2 or more overrides the nearest end
        ' point.
        If ip1 > 0 Then
            inode = ip1
        End If
    End Sub
    ''' <summary>
    ''' Finds the segment of Node that crosses the selected sNode segment at a right angle, picking
    ''' the one nearest the segment's midpoint. It then moves both feet to that crossing. bok is
    ''' True only when such a segment is found.
    ''' </summary>
    Private Sub reset_線直線足(ByVal i関係 As Integer, ByVal L選線 As Integer, ByRef bok As Boolean)
        bok = False
        Dim ix, iy, ix2, iy2, ixs, iys, ixe, iye As Long
        Dim xin2, yin2 As Double
        Dim iddd二乗 As Long
        Dim xin, yin, ixin2 As Long
        Dim ip, ipra, jpra, i足長 As Integer
        Dim ip1 As Integer = -1
        Dim bexc As Boolean
        'Wala 最適位置を求める面倒はパス。
        get_線分(S_関係(i関係).sNode, ixs, iys, ixe, iye, L選線)
        Dim i辺 As Integer
        Dim id二乗 As Long = -1
        With S_箱(S_関係(i関係).i箱情報(2).Nobox)
            ' A vertical selected segment must lie within the box's X range, and a horizontal one
            ' within its Y range; otherwise the routine exits with bok False.
            If ixs = ixe Then
                If ixs < .lP(0) Or .lP(0) + .i幅高(0) < ixs Then
                    Exit Sub
                End If
                i辺 = 1
                i足長 = ixs - .lP(0)
                xin = ixs
            Else
                If iys < .lP(1) Or .lP(1) + .i幅高(1) < iys Then
                    Exit Sub
                End If
                i辺 = 0
                i足長 = iys - .lP(1)
                yin = iys
            End If
        End With
        ip = 2
        Do While 1 < ip And ip < 13
            ipra = ip
            get_連線分(S_関係(i関係).Node, ix, iy, ix2, iy2, ipra, ip)
            If ixs = ixe Then
                If ix <> ix2 Then
                    ixin2 = ix
                    exchg(ix, ix2, bexc)
                    If ix <= ixs And ixs <= ix2 Then
                        ' The squared distance from the crossing to the selected segment's
                        ' midpoint ranks the candidates. The first match is always taken.
                        iddd二乗 = (iy - (iys + iye) / 2) * (iy - (iys + iye) / 2)
                        If ip1 > 0 Then
                            If iddd二乗 < id二乗 Then
                                id二乗 = iddd二乗
                                ip1 = ip
                                jpra = ixs - ix
                                yin = iy
                            End If
                        Else
                            id二乗 = iddd二乗
                            ip1 = ip
                            jpra = ixs - ix
                            yin = iy
                        End If
                    End If
                End If
            Else
                If iy <> iy2 Then
                    ixin2 = iy
                    exchg(iy, iy2, bexc)
                    If iy <= iys And iys <= iy2 Then
                        iddd二乗 = (ix - (ixs + ixe) / 2) * (ix - (ixs + ixe) / 2)
                        If ip1 > 0 Then
                            If iddd二乗 < id二乗 Then
                                id二乗 = iddd二乗
                                ip1 = ip
                                jpra = iys - iy
                                xin = ix
                            End If
                        Else
                            id二乗 = iddd二乗
                            ip1 = ip
                            jpra = iys - iy
                            xin = ix
                        End If
                    End If
                End If
            End If
            ip += 1
        Loop
        If ip1 > 0 Then
            get_連線分(S_関係(i関係).Node, ix, iy, ix2, iy2, ip1, ip)
            ' The vector runs from the box centre to the crossing point. Its component compared
            ' with d_45 picks which side of the box and which side of the line the feet use.
            get_Vec((S_箱(S_関係(i関係).i箱情報(2).Nobox).lP(0) + S_箱(S_関係(i関係).i箱情報(2).Nobox).i幅高(0) / 2), _
                    (S_箱(S_関係(i関係).i箱情報(2).Nobox).lP(1) + S_箱(S_関係(i関係).i箱情報(2).Nobox).i幅高(1) / 2), _
                    xin, yin, xin2, yin2)

            If i辺 = 1 Then
                If d_45 < yin2 Then
                    i辺 = 3
                    ipra = 1
                Else
                    ipra = 3
                End If
                exchg(ix, ix2, bexc)
                set_線足長(S_関係(i関係).i箱情報(3), jpra, ix2 - ix, bexc)
            Else
                If d_45 < xin2 Then
                    ipra = 2
                Else
                    i辺 = 2
                    ipra = 0
                End If
                exchg(iy, iy2, bexc)
                set_線足長(S_関係(i関係).i箱情報(3), jpra, iy2 - iy, bexc)
            End If
            S_関係(i関係).i箱情報(3).i辺 = ipra

            set_足辺長(S_関係(i関係).i箱情報(2), i辺, i足長)
            ' The previous node loses its b新箱 flag before inode is moved to the chosen segment.
            S_関係(i関係).Node(S_関係(i関係).i箱情報(3).inode).b新箱 = False
            S_関係(i関係).i箱情報(3).inode = ip1
            create_足(S_関係(i関係), 2)
            create_線足(S_関係(i関係), ip1, ipra)
            reset_ノード01基本(S_関係(i関係), S_関係(i関係).sNode, 2)
            bok = True
        End If
    End Sub
#Region "V5:set_ノード変更＆set_(ノード)仮+"
    ''' <summary>
    ''' The point is written into the first slot whose i算法 is 0, marked with i算法 5. If all 15 slots
    ''' are taken, nothing is written.
    ''' </summary>
    Private Sub set_仮ノード(ByRef Node() As Sノード, ByVal lp() As Long, Optional ByVal Nobox As Integer = -1)
        Dim i As Integer
        For i = 0 To 14
            If Node(i).i算法 = 0 Then
                set_ノード(Node(i), lp(0), lp(1), 2, 5, Nobox, False)
                Exit For
            End If
        Next
    End Sub
    Private Sub set_ノード(ByRef Node As Sノード, ByVal ixl As Long, ByVal iyl As Long, ByVal i点区分 As Integer, _
                           ByVal i算法 As Integer, ByVal Nobox As Integer, ByVal b新箱 As Boolean)
        Node.lP(0) = ixl
        Node.lP(1) = iyl
        set_ノードMode(Node, i点区分, i算法, Nobox, b新箱)
    End Sub
    Private Sub set_ノードMode(ByRef Node As Sノード, ByVal i点区分 As Integer, ByVal i算法 As Integer, _
                                ByVal Nobox As Integer, ByVal b新箱 As Boolean)
        Node.i点区分 = i点区分
        Node.i算法 = i算法
        Node.Nobox = Nobox
        Node.b新箱 = b新箱
    End Sub
    ''' <summary>
    ''' Duplicates node ip into middle slot 7 and takes one unused slot from the matching box info.
    ''' If the source lies past 7 and carries b新箱, the flag and info 3's inode move to 7.
    ''' </summary>
    Private Sub add_中点ノード(ByRef Node() As Sノード, ByRef i箱情報() As S箱情報, _
                               ByVal ip As Integer, ByVal i先後 As Integer)
        set_ノード(Node(7), Node(ip).lP(0), Node(ip).lP(1), 2, 6, Node(ip).Nobox, False)
        If i先後 = 0 Or i先後 = 1 Then
            i箱情報(1).n未使nd -= 1
            If ip > 7 And Node(ip).b新箱 Then
                Node(ip).b新箱 = False
                Node(7).b新箱 = True
                i箱情報(3).inode = 7
            End If
        Else
            i箱情報(3).n未使nd -= 1
        End If
    End Sub
    Private Sub add_ノード(ByRef Node() As Sノード, ByRef i箱情報() As S箱情報, _
                           ByVal i先後 As Integer, ByVal jp As Integer)

        Dim iPZ As Integer
        ' The source is slot 1 for jp below 7, slot 13 above 7, or chosen by i先後 at 7. i先後 is
        ' normalised to the matching end, so jp 9 with i先後 0 copies node 13 and charges info 1.
        If jp < 7 Then
            iPZ = 1
            If i先後 = 1 Then
                i先後 = 0
            ElseIf i先後 = 3 Then
                i先後 = 2
            End If
        ElseIf jp > 7 Then
            iPZ = 13
            If i先後 = 0 Then
                i先後 = 1
            ElseIf i先後 = 2 Then
                i先後 = 3
            End If
        ElseIf i先後 = 0 Or i先後 = 2 Then
            iPZ = 1
        Else
            iPZ = 13
        End If
        set_ノード(Node(jp), Node(iPZ).lP(0), Node(iPZ).lP(1), 2, 6, Node(iPZ).Nobox, False)
        If jp = 7 Then
            If i先後 = 0 Or i先後 = 1 Then
                i箱情報(1).n未使nd -= 1
            Else
                i箱情報(3).n未使nd -= 1
            End If
        Else
            i箱情報(i先後).n未使nd -= 1
        End If
        If i先後 = 0 Or i先後 = 1 Then
            If iPZ > 7 And Node(iPZ).b新箱 Then
                Node(iPZ).b新箱 = False
                Node(7).b新箱 = True
                i箱情報(3).inode = 7
            End If
        End If
    End Sub
    Private Sub get_足選線(ByVal i関係 As Integer, ByVal i選箱 As Integer)
        L_選関係 = i関係
        L_選箱 = i選箱
        ' Boxes 0 and 2 select the start node (slot 0), and the others select the end node (slot
        ' 14).
        Select Case i選箱
            Case 0, 2
                L_選線 = 0
            Case Else
                L_選線 = 14
        End Select
    End Sub
#End Region
#Region "V4,V4b:操作による箱・足・線の再構成"
    ''' <summary>
    ''' Only feet on sides 0 and 3 are adjusted. A width change affects side 0 and a height change
    ''' side 3, on every valid relation from 0 to n_関係 inclusive.
    ''' </summary>
    Private Sub reset_箱変形足補正(ByVal Nobox As Integer, ByVal id変幅 As Integer, ByVal id変高 As Integer)
        Dim i, j As Integer
        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    For j = 0 To 2
                        If .i箱情報(j).Nobox = Nobox Then
                            Select Case .i箱情報(j).i辺
                                Case 0, 3
                                    If id変幅 <> 0 Or id変高 <> 0 Then
                                        reset_足補正krl(S_関係(i), j, id変幅, id変高)
                                    End If
                            End Select
                        End If
                    Next
                End If
            End With
        Next
    End Sub
    Private Sub reset_足補正krl(ByVal w関係 As S関係, ByVal i先後 As Integer, ByVal id変幅 As Integer, ByVal id変高 As Integer)
        ' Foot 2 lives on sNode, while feet 0 and 1 live on Node.
        If id変幅 <> 0 Then
            With w関係
                If .i箱情報(i先後).i辺 = 0 Then
                    If i先後 = 2 Then
                        reset_ノード箱変形(.sNode, .i箱情報, i先後, .i箱情報(i先後).i辺, id変幅, 0)
                    Else
                        reset_ノード箱変形(.Node, .i箱情報, i先後, .i箱情報(i先後).i辺, id変幅, 0)
                    End If
                End If
            End With
        End If
        If id変高 <> 0 Then
            With w関係
                If .i箱情報(i先後).i辺 = 3 Then
                    If i先後 = 2 Then
                        reset_ノード箱変形(.sNode, .i箱情報, i先後, .i箱情報(i先後).i辺, 0, id変高)
                    Else
                        reset_ノード箱変形(.Node, .i箱情報, i先後, .i箱情報(i先後).i辺, 0, id変高)
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Only used nodes with i算法 7, which is how create_足 marks foot nodes, and belonging to Nobox
    ''' are shifted along axis ip.
    ''' </summary>
    Private Sub offset_足(ByRef Node() As Sノード, ByVal ip As Integer, ByVal id As Integer, ByVal Nobox As Integer)
        Dim j As Integer
        For j = 0 To 14
            If Node(j).i点区分 <> in_未使 And Node(j).i算法 = 7 And Node(j).Nobox = Nobox Then
                Node(j).lP(ip) += id
            End If
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Builds the two foot nodes of one end. Ends 0 and 2 use slot 0 going forward with i点区分 1, and
    ''' ends 1 and 3 use slot 14 going backward with i点区分 3. The second node is placed 20 units
    ''' along the side's direction from i_足方向.
    ''' </summary>
    Private Sub create_足(ByRef i関係 As S関係, ByVal i先後 As Integer)
        Dim ix_, iback, ipra As Integer
        If i先後 = 0 Or i先後 = 2 Then
            ix_ = 1
            iback = 0
            ipra = 1
        Else
            ix_ = 3
            iback = 14
            ipra = -1
        End If
        With i関係.i箱情報(i先後)
            ' These feet are positioned from the box width/height and i長 alone, without the box
            ' position.
            If i先後 = 0 Or i先後 = 1 Then
                set_ノード(i関係.Node(iback), i_足方向(.i辺, 2) * S_箱(.Nobox).i幅高(0) + i_足方向(.i辺, 4) * .i長, _
                i_足方向(.i辺, 3) * S_箱(.Nobox).i幅高(1) + i_足方向(.i辺, 5) * .i長, ix_, 7, .Nobox, False)
                set_ノード(i関係.Node(iback + ipra), _
                    i関係.Node(iback).lP(0) + i_足方向(.i辺, 0) * 20, _
                    i関係.Node(iback).lP(1) + i_足方向(.i辺, 1) * 20, 2, 7, .Nobox, False)
            ElseIf i先後 = 2 Then
                set_ノード(i関係.sNode(iback), i_足方向(.i辺, 2) * S_箱(.Nobox).i幅高(0) + i_足方向(.i辺, 4) * .i長, _
                i_足方向(.i辺, 3) * S_箱(.Nobox).i幅高(1) + i_足方向(.i辺, 5) * .i長, ix_, 7, .Nobox, False)
                set_ノード(i関係.sNode(iback + ipra), _
                    i関係.sNode(iback).lP(0) + i_足方向(.i辺, 0) * 20, _
                    i関係.sNode(iback).lP(1) + i_足方向(.i辺, 1) * 20, 2, 7, .Nobox, False)
            Else
                ' End 3 anchors its foot on the Node point at .inode, offset by i長, and takes that
                ' point's box.
                set_ノード(i関係.sNode(iback), i関係.Node(.inode).lP(0) + i_足方向(.i辺, 4) * .i長, _
                i関係.Node(.inode).lP(1) + i_足方向(.i辺, 5) * .i長, ix_, 7, i関係.Node(.inode).Nobox, False)
                set_ノード(i関係.sNode(iback + ipra), i関係.sNode(iback).lP(0) + i_足方向(.i辺, 0) * 20, _
                i関係.sNode(iback).lP(1) + i_足方向(.i辺, 1) * 20, 2, 7, i関係.Node(.inode).Nobox, False)
            End If
        End With
    End Sub

End Class
