Partial Public Class ICATer

    '----------------------------------------
    '             ★ 位相・ベクトル ★
    '----------------------------------------
    ''' <summary>
    ''' Unit vector from (x0, y0) to (x1, y1); y grows downward. Equal points give 0, 0.
    ''' </summary>
    Private Sub get_Vec(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByRef dx As Double, ByRef dy As Double)
        Dim d長 As Double
        d長 = Math.Sqrt((x1 - x0) * (x1 - x0) + (y1 - y0) * (y1 - y0))
        If d長 = 0 Then
            dx = 0
            dy = 0
        Else
            dx = (x1 - x0) / d長
            dy = (y1 - y0) / d長
        End If
    End Sub
    Private Function get_長さ2(ByVal x0 As Long, ByVal y0 As Long, ByVal x1 As Long, ByVal y1 As Long) As Long
        get_長さ2 = (x1 - x0) * (x1 - x0) + (y1 - y0) * (y1 - y0)
    End Function
    ''' <summary>
    ''' True when [l始0, l始0+l幅0] and [l始1, l始1+l幅1] overlap. The two offsets then point at the
    ''' middle of the overlap, so legs placed there are joined by a straight line. Without overlap
    ''' the offsets are left as they were.
    ''' </summary>
    Private Function get_位相(ByVal l始0 As Long, ByVal l幅0 As Long, ByRef i位相0 As Integer, ByVal l始1 As Long, ByVal l幅1 As Long, ByRef i位相1 As Integer) As Boolean
        Dim l始 As Long = Math.Max(l始0, l始1)
        Dim l終 As Long = Math.Min(l始0 + l幅0, l始1 + l幅1)
        get_位相 = False
        If l始 < l終 Then
            i位相0 = (l始 + l終) \ 2 - l始0
            i位相1 = (l始 + l終) \ 2 - l始1
            get_位相 = True
        End If
    End Function
    ''' <summary>
    ''' Where [lb0, lb1] lies against [la0, la1]: left (above), overlapping, or right (below).
    ''' </summary>
    Private Function iget_位相(ByVal la0 As Long, ByVal la1 As Long, ByVal lb0 As Long, ByVal lb1 As Long) As Integer
        If lb1 < la0 Then
            Return ic_位左
        ElseIf lb0 > la1 Then
            Return ic_位右
        End If
        Return ic_位中
    End Function
    ''' <summary>
    ''' True when a valid box stands across the straight line at l位置 on axis ixy (1: horizontal
    ''' line at y, 0: vertical line at x) between l端0 and l端1. Only box origins strictly inside the
    ''' span count, so the two end boxes, whose origins are the span ends, never block.
    ''' </summary>
    Private Function bchk_位相間箱(ByVal l端0 As Long, ByVal l端1 As Long, ByVal l位置 As Long, ByVal ixy As Integer) As Boolean
        Dim k As Integer
        Dim l最小 As Long = Math.Min(l端0, l端1)
        Dim l最大 As Long = Math.Max(l端0, l端1)
        bchk_位相間箱 = False
        For k = 1 To n_箱
            With S_箱(k)
                If .b有効 Then
                    If .lP(ixy) <= l位置 And l位置 <= .lP(ixy) + .i幅高(ixy) And l最小 < .lP(1 - ixy) And .lP(1 - ixy) < l最大 Then
                        bchk_位相間箱 = True
                        Exit Function
                    End If
                End If
            End With
        Next
    End Function
    ''' <summary>
    ''' Offset of the middle of side i辺 from the box origin: sides 0 and 2 run along the height,
    ''' sides 1 and 3 along the width.
    ''' </summary>
    Private Function iget_位置(ByVal nobox As Integer, ByVal i辺 As Integer) As Integer
        Select Case i辺
            Case 0, 2
                Return Lget_箱辺中心(nobox, 1) - S_箱(nobox).lP(1)
            Case Else
                Return Lget_箱辺中心(nobox, 0) - S_箱(nobox).lP(0)
        End Select
    End Function

    '----------------------------------------
    '         ★ 線足(分岐)の登録・移動 ★
    '----------------------------------------
    ''' <summary>
    ''' Registers Node(inode) as the route node carrying the branch leg, leaving in direction i辺.
    ''' Only that node keeps b新箱.
    ''' </summary>
    Private Sub create_線足(ByRef i関係 As S関係, ByVal inode As Integer, ByVal i辺 As Integer)
        Dim i As Integer
        With i関係
            For i = 0 To 14
                .Node(i).b新箱 = False
            Next
            .Node(inode).b新箱 = True
            .i箱情報(3).inode = inode
            .i箱情報(3).i辺 = i辺
            .i箱情報(3).Nobox = .Node(inode).Nobox
        End With
    End Sub
    ''' <summary>
    ''' Moves the branch leg onto the segment ending at Node(inode), l長 along it from that node.
    ''' </summary>
    Private Sub mv_線足(ByRef i関係 As S関係, ByVal inode As Integer, ByVal i辺 As Integer, ByVal l長 As Long)
        create_線足(i関係, inode, i辺)
        i関係.i箱情報(3).i長 = l長
    End Sub
    ''' <summary>
    ''' Base line of a subset route: the segment after the first bend past Node(1). The start is
    ''' Node(1), shared by all siblings of one parent leg, and the end is the bend. A route with
    ''' no bend gives 13 and ends at Node(13).
    ''' </summary>
    Private Function iget_サブセット基準(ByVal node() As Sノード, ByRef l始点X As Long, ByRef l始点Y As Long, ByRef l終点X As Long, ByRef l終点Y As Long) As Integer
        Dim i方向 As Integer
        Dim l0X, l0Y, l1X, l1Y As Long
        Dim k As Integer = iget_次ノードkrl(node, 1, 1)
        get_線分(node, l始点X, l始点Y, l終点X, l終点Y, k)
        i方向 = iget_方向(l始点X, l始点Y, l終点X, l終点Y)
        Do While k < 13
            k = iget_次ノードkrl(node, k, 1)
            get_線分(node, l0X, l0Y, l1X, l1Y, k)
            If iget_方向(l0X, l0Y, l1X, l1Y) <> i方向 Then Return k
            l終点X = l1X
            l終点Y = l1Y
        Loop
        Return 13
    End Function

End Class
