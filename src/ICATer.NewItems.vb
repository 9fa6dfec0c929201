Partial Public Class ICATer

#Region "スロット取得"
    ''' <summary>
    ''' Boxes start at 1, so the returned slot is never 0. The list only grows; a cancelled box
    ''' stays as an invalid slot.
    ''' </summary>
    Private Function get_箱No() As Integer
        n_箱 += 1
        If MAX_箱 <= n_箱 Then
            MAX_箱 = n_箱 + 20
            ReDim Preserve S_箱(MAX_箱)
        End If
        S_箱(n_箱) = New S箱
        ReDim S_箱(n_箱).lP(1), S_箱(n_箱).i幅高(1)
        get_箱No = n_箱
    End Function

    ''' <summary>
    ''' The slot gets fresh arrays with all 15 nodes of both routes cleared, because create_ノード
    ''' clears only nodes 1 to 13. b有効 stays False until the caller sets it.
    ''' </summary>
    Private Function get_関係No() As Integer
        n_関係 += 1
        If n_関係 >= MAX_関係 Then
            MAX_関係 = n_関係 + 20
            ReDim Preserve S_関係(MAX_関係)
        End If
        S_関係(n_関係) = New S関係
        With S_関係(n_関係)
            ReDim .i箱情報(3), .Node(14), .sNode(14)
            create_ノードALL(.Node)
            create_ノードALL(.sNode)
            .L色 = c_L色初期値
            .Ls色 = c_L色初期値
        End With
        get_関係No = n_関係
    End Function

    Private Function get_メモNo() As Integer
        n_メモ += 1
        If n_メモ >= MAX_メモ Then
            MAX_メモ = n_メモ + 2
            ReDim Preserve S_メモ(MAX_メモ)
        End If
        ReDim S_メモ(n_メモ).lP(1), S_メモ(n_メモ).i幅高(1)
        get_メモNo = n_メモ
    End Function
#End Region

#Region "新規バッファ"
    ''' <summary>
    ''' n is the last index: -1 leaves no new box.
    ''' </summary>
    Private Sub set_新箱(ByVal n As Integer)
        n_新箱 = n
        ReDim S_新箱(n), ID_新箱(n)
    End Sub

    ''' <summary>
    ''' Unlike set_新箱, n is a count; the arrays get n + 1 slots and the last one stays unused.
    ''' </summary>
    Private Sub set_新属性(ByVal n As Integer)
        n_新属性 = n
        ReDim S_新属性(n), ID_新属性(n)
    End Sub

    Private Sub set_新関係(ByVal n As Integer)
        n_新関係 = n
        ReDim S_新関係(n), ID_新関係(n)
    End Sub

    Private Sub set_新メモ(ByVal n As Integer)
        n_新メモ = n
        ReDim S_新メモ(n)
    End Sub

    ''' <summary>
    ''' Makes the single new box of modes 2 to 6, 30 and 8. Its top-left corner is at offset 0, so
    ''' it follows the cursor until the drop.
    ''' </summary>
    Private Sub create_新箱(ByVal cname As String, ByVal iタイプ As Integer, ByVal eタイプ As Integer, ByVal b As Boolean)
        Call set_新箱(0)
        With S_新箱(0)
            ReDim .lP(1), .i幅高(1)
            .i幅高(0) = 200
            .i幅高(1) = 100
        End With
        Call init_Box(S_新箱(0), cname, iタイプ, eタイプ)
    End Sub

    ''' <summary>
    ''' Appends one subset box of NoBox, of the same type and size, to the new boxes. The boxes
    ''' line up along axis i先元 (1 for 縦型, 0 for 横型), 20 apart. An empty cname gives the
    ''' superset name with a running number.
    ''' </summary>
    Private Sub add_サブセット新箱(ByVal NoBox As Integer, ByVal i先入力 As Integer, ByVal i先元 As Integer, ByVal b同違 As Boolean, ByVal i上下 As Integer, ByVal cname As String)
        n_新箱 += 1
        ReDim Preserve S_新箱(n_新箱), ID_新箱(n_新箱)
        With S_新箱(n_新箱)
            ReDim .lP(1), .i幅高(1)
            .i幅高(0) = S_箱(NoBox).i幅高(0)
            .i幅高(1) = S_箱(NoBox).i幅高(1)
            .lP(i先入力) = 0
            .lP(i先元) = n_新箱 * (.i幅高(i先元) + 20)
        End With
        If cname = "" Then cname = S_箱(NoBox).cBox名 & (n_新箱 + 1)
        Call init_Box(S_新箱(n_新箱), cname, S_箱(NoBox).iタイプ, S_箱(NoBox).eタイプ)
        ' i上下 1 implements only the superset.
        S_新箱(n_新箱).b同違区分 = b同違
        S_新箱(n_新箱).b実装区分 = (i上下 <> 1)
    End Sub
#End Region

#Region "関係判定"
    ''' <summary>
    ''' 0 for the resource family, 1 for the event family; any other type is its own value.
    ''' </summary>
    Private Function iget_タイプ系(ByVal iタイプ As Integer) As Integer
        Select Case iタイプ
            Case ic_リソース, ic_対照表, ic_再帰, ic_VER, ic_名称, ic_R_HDR, ic_R_DTL
                iget_タイプ系 = ic_リソース
            Case ic_イベント, ic_対応表, ic_HDR, ic_DTL, ic_VEE, ic_VE, ic_MO
                iget_タイプ系 = ic_イベント
            Case Else
                iget_タイプ系 = iタイプ
        End Select
    End Function

    Private Function iget_箱タイプ(ByVal nobox As Integer) As Integer
        iget_箱タイプ = iget_タイプ系(S_箱(nobox).iタイプ)
    End Function

    ''' <summary>
    ''' Reads the cardinality last set in fm_関係付 (1 one, 9 many). Many-to-many within one
    ''' family needs an intermediate box: 2 for resources, 3 for events. Many-to-one makes box 2
    ''' the preceding one (30), one-to-many box 1 (31). Without that, an event to a resource
    ''' gives 30 and anything else 32. A box of neither family leaves the type undecided (16).
    ''' </summary>
    Public Function iget_関係タイプ(ByVal iタイプ1 As Integer, ByVal iタイプ2 As Integer) As Integer
        Dim e1, e2 As Integer

        ' A relation to a VER, VEE, VE or MO box takes that box's type.
        Select Case iタイプ2
            Case ic_VER, ic_VEE, ic_VE, ic_MO
                Return iタイプ2
        End Select

        e1 = iget_タイプ系(iタイプ1)
        e2 = iget_タイプ系(iタイプ2)
        If (e1 <> ic_リソース And e1 <> ic_イベント) Or (e2 <> ic_リソース And e2 <> ic_イベント) Then Return ic_未定義

        With fm_関係付
            If .im_先 = 9 And .im_後 = 9 Then
                If e1 = e2 Then
                    If e1 = ic_リソース Then Return ic_対照表 Else Return ic_対応表
                End If
            ElseIf .im_先 = 9 And .im_後 = 1 Then
                Return ic_先行
            ElseIf .im_先 = 1 And .im_後 = 9 Then
                Return ic_後続
            End If
        End With

        If e1 = ic_イベント And e2 = ic_リソース Then Return ic_先行
        Return ic_関係
    End Function

    ''' <summary>
    ''' True when no valid relation joins the two boxes, in either order; i関係 is then -1.
    ''' Otherwise i関係 is the first such relation and the result is False.
    ''' </summary>
    Private Function chk_関係(ByVal NoBox1 As Integer, ByVal NoBox2 As Integer, ByRef i関係 As Integer) As Boolean
        Dim i As Integer
        i関係 = -1
        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    If (.i箱情報(0).Nobox = NoBox1 And .i箱情報(1).Nobox = NoBox2) Or
                       (.i箱情報(0).Nobox = NoBox2 And .i箱情報(1).Nobox = NoBox1) Then
                        i関係 = i
                        Return False
                    End If
                End If
            End With
        Next i
        Return True
    End Function

    ''' <summary>
    ''' True when the box is an end of a valid relation, or the branch box of a type 2 or 3 one.
    ''' </summary>
    Private Function chk_関係有無(ByVal nobox As Integer) As Boolean
        Dim i As Integer
        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    If .i箱情報(0).Nobox = nobox Or .i箱情報(1).Nobox = nobox Then Return True
                    Select Case .i関係タイプ
                        Case ic_対照表, ic_対応表
                            If .i箱情報(2).Nobox = nobox Then Return True
                    End Select
                End If
            End With
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Orders the two selected boxes by position, so box 1 is the left or upper one, as the
    ''' relation dialog draws it. False when fewer than two boxes are selected.
    ''' </summary>
    Private Function sort_関係付箱() As Boolean
        Dim ipXY As Integer
        Call sort_箱座標順(ipXY)
        Return ipXY > -1
    End Function
#End Region

End Class
