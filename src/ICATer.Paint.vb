' Applies pending drag offsets to the diagram's relation lines, boxes and memos, and paints the
' diagram. The drop handlers read the selection from L_選関係, L_選線, L_選箱, N_選箱A and N_選メA and the
' offsets from the shared fields id_変X, id_変Y, id_変幅, id_変高, id_変H and id_変V. The mv_ helpers read
' those same fields, so a caller must set the selection and offsets before calling them.
' Picture箱_Paint draws the page grid, then relation lines, mode-dependent overlays, boxes and
' memos in that order, under a scale transform of facter. Pg_ helpers draw transient shapes
' straight onto the control outside a paint pass, and Re印刷_メモ renders memos onto a print page.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms


Partial Public Class ICATer

	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Bit masks: ICATer_FWMD_CHK is tested against ICATer_env, and the two display flags below are
	''' tested against ICATer_SYSTEM.
	''' </summary>
	Private Const ICATer_FWMD_CHK As Integer = &H400000 '機能制約チェック
	Private Const ICATer_箱No表示 As Integer = &H10000000
	Private Const ICATer_線No表示 As Integer = &H20000000

	''' <summary>
	''' Commits a drag of segment L_選線 of relation L_選関係: it optionally snaps the offset to the page
	''' grid, moves the nodes through the mv_ helpers, then rebuilds both node arrays with
	''' reset_node.
	''' </summary>
	Private Sub Drop_変形線()
		Dim lXY(1) As Long
		Dim j As Integer
		Dim i_GRID差 As Integer
		Dim l商 As Long
		Dim l剰 As Long
		Dim l終点X As Long
		Dim l終点Y As Long

		With S_関係(L_選関係)
			' Snapping runs only when the ICATer_結線紙枠 bit is set in ICATer_env, and it changes
			' only the offset component along the direction of movement.
			If (ICATer_env And ICATer_結線紙枠) <> 0 Then
				'GRID合わせ
				get_線座標(.Node, lXY(0), lXY(1), L_選線)
				' A zero X offset means the segment moves vertically, so index 1 (Y) of the
				' coordinate pair and of the page size is used; otherwise index 0 (X) is used.
				If id_変X = 0 Then j = 1 Else j = 0 'GRID進行方向
				' The tolerance shrinks as zoom grows: 12 units at facter 1, 6 at facter 2.
				i_GRID差 = CInt(12 / facter)
				l剰 = lXY(j) + id_変X + id_変Y
				' Worked example: position 90, offset 15, tolerance 12 and page size 100 give l剰 =
				' 105 and l商 = Int(117 / 100) * 100 = 100. Because 88 <= 105 <= 112, the offset
				' becomes 100 - 90 + 1 = 11.
				l商 = Int((l剰 + i_GRID差) / (iget_iサイズ(j))) * iget_iサイズ(j)
				If ((l商 - i_GRID差) <= l剰) And (l剰 <= (l商 + i_GRID差)) Then
					If id_変X = 0 Then id_変Y = (l商 - lXY(j) + 1) Else id_変X = (l商 - lXY(j) + 1)
				End If
			End If

			' Segments 1 and 14 are the box-end "foot" segments that mv_足線 handles; it returns
			' without action for any other number.
			If L_選線 = 1 Or L_選線 = 14 Then
				If L_選箱 = 0 Then
					' Dragging the foot on box 0 of a dependent relation moves the foot of every
					' valid dependent relation that hangs from the same box.
					If .i関係タイプ = E関係.e_従属 Then
						mv_サブセット足線(.i箱情報(0).Nobox)
					Else
						mv_足線(.Node, .i箱情報)
					End If
				ElseIf L_選箱 = 1 Then
					mv_足線(.Node, .i箱情報)
				Else
					mv_足線(.sNode, .i箱情報)
				End If
			Else
				' l剰 and l商 are reused here as the start X/Y outputs of iget_サブセット基準, so they no
				' longer hold snap values.
				If iget_サブセット基準(.Node, l剰, l商, l終点X, l終点Y) = L_選線 And .i関係タイプ = E関係.e_従属 Then
					' Segment 7 satisfies this test first, so it goes to mv_前線 and never reaches
					' the later 7-to-13 branch.
					If (1 < L_選線) And (L_選線 <= 7) Then
						mv_前線(.Node, .sNode, .i箱情報)
					Else
						mv_後線(.Node, .sNode, .i箱情報)
					End If
					' The vector passed is the base segment's new end-minus-start, so sibling
					' dependent relations are reshaped to the same span.
					mv_サブセット基本線(.i箱情報(0).Nobox, L_選関係, l終点X - l剰 + id_変X, l終点Y - l商 + id_変Y)
				Else
					If (1 < L_選線) And (L_選線 <= 7) Then
						If L_選箱 = 0 Or L_選箱 = 1 Then
							mv_前線(.Node, .sNode, .i箱情報)
						Else
							mv_前線(.sNode, .sNode, .i箱情報)
						End If
					ElseIf (7 <= L_選線) And (L_選線 < 14) Then
						If L_選箱 = 0 Or L_選箱 = 1 Then
							mv_後線(.Node, .sNode, .i箱情報)
						Else
							mv_後線(.sNode, .sNode, .i箱情報)
						End If
					End If
				End If
			End If
			' For 対照表 and 対応表 relations, moving a segment of the first line calls create_新箱関係 on
			' the third box.
			If L_選箱 = 0 Or L_選箱 = 1 Then
				Select Case .i関係タイプ
                    Case ic_対照表, ic_対応表
                        create_新箱関係(L_選関係, .i箱情報(2).Nobox)
				End Select
			End If
			' Both node arrays are rebuilt only after every move is done, and i処理_PUSH(True) runs
			' once at the very end.
			reset_node(S_関係(L_選関係), S_関係(L_選関係).Node, 0, 1)
			reset_node(S_関係(L_選関係), S_関係(L_選関係).sNode, 2, 3)
			i処理_PUSH(True)
		End With
	End Sub

	''' <summary>
	''' Moves segment L_選線 as a "rear" segment. If the preceding node is unused, it activates a
	''' spare node located n未使nd places back instead of shifting the existing pair.
	''' </summary>
	Private Sub mv_後線(ByRef Node() As Sノード, ByRef sNode() As Sノード, ByRef i箱情報() As S箱情報)
		Dim id As Integer
		Dim w_j As Integer
		Dim w_n As Integer
		' w_j picks box info 0 for the first line and 2 for the second; it is used only when the
		' spare node taken is index 7.
		If L_選箱 = 0 Or L_選箱 = 1 Then
			w_j = 0
		Else
			w_j = 2
		End If

		id = i箱情報(L_選箱).n未使nd
		' The node at L_選線 - id becomes an active point at the selected node's position plus the
		' offset, and the unused count drops by one.
		If Node(L_選線 - 1).i点区分 = in_未使 Then
			'呪文!!
			set_ノード(Node(L_選線 - id), Node(L_選線).lP(0) + id_変X, Node(L_選線).lP(1) + id_変Y, 2, 6, Node(L_選線).Nobox, False)
			' The activated index, not L_選線, is handed to reset_線足 so that the new-box flag
			' follows the node that now carries it.
			w_n = L_選線 - id
			i箱情報(L_選箱).n未使nd -= 1
			' When the new point lands on 7, node 6 is also activated from node 1's position, and
			' the second box's unused count drops too.
			If (L_選線 - id) = 7 Then
				set_ノード(Node(L_選線 - id - 1), Node(1).lP(0) + id_変X, Node(1).lP(1) + id_変Y, 2, 6, i箱情報(w_j).Nobox, False)
				i箱情報(w_j).n未使nd -= 1
			Else
				Node(L_選線 - id - 1).lP(0) += id_変X
				Node(L_選線 - id - 1).lP(1) += id_変Y
			End If
		Else
			' Both ends of the segment move by the same offset, so the segment keeps its length
			' and direction.
			w_n = L_選線
            Node(L_選線 - 1).lP(0) += id_変X
            Node(L_選線 - 1).lP(1) += id_変Y
            Node(L_選線).lP(0) += id_変X
            Node(L_選線).lP(1) += id_変Y
        End If

        reset_線足(Node, sNode, w_n, i箱情報)
	End Sub

	''' <summary>
	''' Moves segment L_選線 as a "front" segment. If node L_選線 - 1 is unused, it is activated from
	''' node 1's position plus the offset; otherwise it is shifted. Node L_選線 is always shifted.
	''' </summary>
	Private Sub mv_前線(ByRef Node() As Sノード, ByRef sNode() As Sノード, ByRef i箱情報() As S箱情報)
		If Node(L_選線 - 1).i点区分 = in_未使 Then
			set_ノード(Node(L_選線 - 1), Node(1).lP(0) + id_変X, Node(1).lP(1) + id_変Y, 2, 6, Node(1).Nobox, False)
			i箱情報(L_選箱).n未使nd -= 1
		Else
			Node(L_選線 - 1).lP(0) += id_変X
            Node(L_選線 - 1).lP(1) += id_変Y
        End If
		Node(L_選線).lP(0) += id_変X
		Node(L_選線).lP(1) += id_変Y

		reset_線足(Node, sNode, L_選線, i箱情報)
	End Sub

	''' <summary>
	''' Drags a foot segment: nodes 0 and 1 for segment 1, nodes 14 and 13 for segment 14. It then
	''' stores the foot's position along the box side in i長.
	''' </summary>
	Private Sub mv_足線(ByRef Node() As Sノード, ByRef i箱情報() As S箱情報)
		Dim i_中間sn As Integer
		Dim i_isn As Integer
		Dim i_E As Integer
		Dim i_S As Integer
		If L_選線 = 1 Then
			i_S = 0
			i_E = 1
		ElseIf L_選線 = 14 Then
			i_S = 14
			i_E = 13
		Else
			Exit Sub
		End If
		' An unused middle node 7 means there are no intermediate bends yet, so add_中点ノード inserts
		' them instead of shifting a neighbour.
		If Node(7).i点区分 = in_未使 Then
			add_中点ノード(Node, i箱情報, i_E, L_選箱)
		Else
			' The step i_E - i_S is +1 for segment 1 and -1 for segment 14. When bchk_直線 succeeds,
			' node i_isn moves only along the axis chosen by columns 4 and 5 of i_足方向 for the box
			' side.
			If bchk_直線(Node, i_E, i_E - i_S, i_中間sn, i_isn, True) = True Then
				Node(i_isn).lP(0) += i_足方向(i箱情報(L_選箱).i辺, 4) * id_変X
				Node(i_isn).lP(1) += i_足方向(i箱情報(L_選箱).i辺, 5) * id_変Y
			End If
		End If
		' Both foot nodes move by the full offset.
		Node(i_S).lP(0) += id_変X
		Node(i_S).lP(1) += id_変Y
		Node(i_E).lP(0) += id_変X
		Node(i_E).lP(1) += id_変Y

		' i長 is the start node's coordinate on the axis that i_足方向 selects: with column 4 = 1 and
		' column 5 = 0 it is Node(i_S).lP(0).
		i箱情報(L_選箱).i長 = i_足方向(i箱情報(L_選箱).i辺, 4) * Node(i_S).lP(0) + i_足方向(i箱情報(L_選箱).i辺, 5) * Node(i_S).lP(1)
	End Sub

	''' <summary>
	''' Applies mv_足線, using the current selection and offset fields, to every valid dependent
	''' relation whose box 0 is NoBox, including the one being dragged.
	''' </summary>
	Private Sub mv_サブセット足線(ByVal NoBox As Integer)
		Dim i As Integer
		With Me

			For i = 0 To n_関係
				With .S_関係(i)
					If .b有効 = True Then
						If .i箱情報(0).Nobox = NoBox And .b有効 = True And .i関係タイプ = E関係.e_従属 Then
							mv_足線(.Node, .i箱情報)
						End If
					End If
				End With
			Next i
		End With
	End Sub

	''' <summary>
	''' Reshapes every other valid dependent relation on box NoBox so that its base segment spans
	''' (lX, lY). The relation at index k基準 is skipped because the caller has already moved it.
	''' </summary>
	Private Sub mv_サブセット基本線(ByVal NoBox As Integer, ByVal k基準 As Integer, ByVal lX As Long, ByVal lY As Long)
		Dim i As Integer
		Dim l旧始点X As Long
		Dim l旧始点Y As Long
		Dim l旧終点X As Long
		Dim l旧終点Y As Long
		With Me

			For i = 0 To n_関係
				If i <> k基準 Then
					With .S_関係(i)
						If .b有効 = True Then
							If .i箱情報(0).Nobox = NoBox And .b有効 = True And .i関係タイプ = E関係.e_従属 Then

								' Overwrites the shared L_選線, id_変X and id_変Y for each sibling, so
								' the caller's values are gone after this loop.
								L_選線 = iget_サブセット基準(.Node, l旧始点X, l旧始点Y, l旧終点X, l旧終点Y)
								' Example: lX = 200 and an old span of 250 - 100 = 150 give an
								' offset of 50, which stretches the sibling to the same 200.
								id_変X = lX - (l旧終点X - l旧始点X)
								id_変Y = lY - (l旧終点Y - l旧始点Y)
								If (1 < L_選線) And L_選線 <= 7 Then
									mv_前線(.Node, .sNode, .i箱情報)
								Else
									mv_後線(.Node, .sNode, .i箱情報)
								End If
							End If
						End If
					End With
				End If
			Next i
		End With
	End Sub

	''' <summary>
	''' Calls mv_足線 for every valid dependent relation whose box 0 is NoBox, driven by the current
	''' selection and offset fields.
	''' </summary>
	Private Sub mv_隣接辺(ByVal NoBox As Integer, ByVal id変X As Integer, ByVal id変Y As Integer, ByVal i長 As Integer, ByVal i辺 As Integer)

		Dim i As Integer
        With Me

            For i = 0 To n_関係
                With .S_関係(i)
                    If .b有効 = True Then
						If .i箱情報(0).Nobox = NoBox And .b有効 = True And .i関係タイプ = E関係.e_従属 Then
							mv_足線(.Node, .i箱情報)
						End If
					End If

				End With
			Next i
		End With

	End Sub

	''' <summary>
	''' Turns a pick of segment 2 or 13 into foot segment 1 or 14 when the preceding node is in use
	''' and bchk_直線 succeeds, so the drag is handled by mv_足線. Other values are left unchanged.
	''' </summary>
	Private Sub chk_変形線(ByRef Node() As Sノード, ByRef i順番 As Integer)
		Dim i_中間sn As Integer
		Dim i_isn As Integer
		If 1 < i順番 And i順番 < 7 Then
			If Node(i順番 - 1).i点区分 <> in_未使 Then
				If i順番 = 2 Then
					If bchk_直線(Node, 1, 1, i_中間sn, i_isn, True) = True Then i順番 = 1
				End If
			End If
		ElseIf 7 <= i順番 And i順番 < 14 Then
			If Node(i順番 - 1).i点区分 <> in_未使 Then
				If i順番 = 13 Then
					If bchk_直線(Node, i順番, -1, i_中間sn, i_isn, True) = True Then i順番 = 14
				End If
			End If
		End If
    End Sub

	''' <summary>
	''' When the dragged node carries the new-box flag, the second line's end node 14 moves with it,
	''' and the flag and i箱情報(3).inode move to node inode.
	''' </summary>
	Private Sub reset_線足(ByRef Node() As Sノード, ByRef sNode() As Sノード, ByVal inode As Integer, ByRef i箱情報() As S箱情報)
		If Node(L_選線).b新箱 = True Then
			sNode(14).lP(0) += id_変X
			sNode(14).lP(1) += id_変Y
			' The flag is cleared before it is set, so when inode equals L_選線 it ends up True.
			Node(L_選線).b新箱 = False
			i箱情報(3).inode = inode
			Node(inode).b新箱 = True
		End If
    End Sub

	''' <summary>
	''' Joins the two names with a dot: "A" and "B" give "A.B".
	''' </summary>
	Private Function create_箱名(cname1 As String, cname2 As String) As String

		Return cname1 + "." + cname2

	End Function

	''' <summary>
	''' Commits a move or resize of every selected box. N_選箱A(0) holds the count, and the box
	''' numbers are in 1..N_選箱A(0).
	''' </summary>
	Private Sub Drop_変形箱()
		Dim i As Integer
		' Offsets are snapped with Lget_GRID before they are applied, so every selected box moves
		' by the same snapped amounts.
		id_変X = Lget_GRID(id_変X)
		id_変Y = Lget_GRID(id_変Y)
		id_変幅 = Lget_GRID(id_変幅)
		id_変高 = Lget_GRID(id_変高)
		' A vertical-divider drag clears b中心 on the first selected box, so reset_変形箱 will not
		' re-centre its divider.
		If id_変V <> 0 Then
			S_箱(N_選箱A(1)).b中心 = False
		End If
        For i = 1 To N_選箱A(0)
            reset_変形箱(N_選箱A(i), id_変X, id_変Y, id_変幅, id_変高, id_変H, id_変V)
        Next i

        i処理_PUSH(True)
        ' Only the move and size offsets are cleared here; id_変H and id_変V keep their values.
        id_変X = 0
        id_変Y = 0
        id_変幅 = 0
        id_変高 = 0
        ' With more than one box selected, the mode switches to multi-select and the picture is
        ' repainted.
        If N_選箱A(0) > 1 Then
            i_Comモード = j_複選択
            Picture箱.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Resizes a box with a floor of 50 x 24, re-centres the foot of the dependent relation
    ''' attached as box 1, then moves the box and adjusts its dividers.
    ''' </summary>
    Private Sub reset_変形箱(ByVal Nobox As Integer, ByVal id変X As Integer, ByVal id変Y As Integer, ByVal id変幅 As Integer, ByVal id変高 As Integer, ByVal id変H As Integer, id変V As Integer)

        Dim Nsta As Integer
        Dim w_id変X As Integer
        Dim w_id変Y As Integer
        With S_箱(Nobox)
            .i幅高(0) += id変幅
            .i幅高(1) += id変高
            ' Example: width 60 with a delta of -30 gives 30, which is raised to 50.
            .i幅高(0) = Math.Max(.i幅高(0), 50)
            .i幅高(1) = Math.Max(.i幅高(1), 24)
        End With
        If id変幅 <> 0 Or id変高 <> 0 Then
            reset_箱変形足補正(Nobox, id変幅, id変高)
            get_サブセット関係線(Nobox, Nsta)
            If Nsta > -1 Then
                ' The shared offsets are saved because mv_足線 reads id_変X and id_変Y, and they are
                ' overwritten here with the re-centring shift.
                w_id変X = id_変X
                w_id変Y = id_変Y
                With S_関係(Nsta)
                    ' Sides 0 and 2 re-centre along Y using the height; the other sides re-centre
                    ' along X using the width.
                    Select Case .i箱情報(1).i辺
                        Case 0, 2
                            If id変高 <> 0 Then
                                ' Example: a new height of 80 and i長 of 30 give id_変Y = 40 - 30 =
                                ' 10.
                                id_変Y = CInt(S_箱(Nobox).i幅高(1) / 2 - (S_関係(Nsta).i箱情報(1).i長))
                                get_足選線(Nsta, 1)
                                mv_足線(.Node, .i箱情報)
                            End If
                        Case Else
                            If id変幅 <> 0 Then
                                id_変X = CInt(S_箱(Nobox).i幅高(0) / 2 - (S_関係(Nsta).i箱情報(1).i長))
                                get_足選線(Nsta, 1)
                                mv_足線(.Node, .i箱情報)
                            End If
                    End Select
                End With
                id_変X = w_id変X
                id_変Y = w_id変Y
            End If
        End If
        S_箱(Nobox).lP(0) += id変X
        S_箱(Nobox).lP(1) += id変Y
        ' The centre flag puts the vertical divider at half the width before the id変V delta is
        ' added.
        If S_箱(Nobox).b中心 = True Then
            S_箱(Nobox).iV = CInt(S_箱(Nobox).i幅高(0) / 2)
        End If
        S_箱(Nobox).ih += id変H
        S_箱(Nobox).iV += id変V

    End Sub

    ''' <summary>
    ''' Returns in i関係 the first valid dependent relation whose box 1 is nobox, or -1 when there is
    ''' none or no relations exist.
    ''' </summary>
    Private Sub get_サブセット関係線(ByVal nobox As Integer, ByRef i関係 As Integer)
        Dim i As Integer
        i関係 = -1
        With Me

            If n_関係 > -1 Then
                For i = 0 To n_関係
                    If .S_関係(i).b有効 = True Then

                        Select Case .S_関係(i).i関係タイプ
                            Case E関係.e_従属
                                If .S_関係(i).i箱情報(1).Nobox = nobox Then
                                    i関係 = i
                                    Exit For
                                End If

                        End Select
                    End If
                Next 'i
            End If
        End With

    End Sub

    ''' <summary>
    ''' Shifts every selected memo (count in N_選メA(0)) by the offset that Lget_移動量 derives from the
    ''' drag's start and end points.
    ''' </summary>
    Private Sub Drop_メモ()
		Dim i As Integer
		Dim l始点X As Long
		Dim l始点Y As Long
		Dim l終点X As Long
		Dim l終点Y As Long
		Dim id変X As Integer
		Dim id変Y As Integer
		l始点X = m_drg始点.X
		l始点Y = m_drg始点.Y
		l終点X = m_drg終点.X
		l終点Y = m_drg終点.Y

		Lget_移動量(l始点X, l始点Y, l終点X, l終点Y, id変X, id変Y)
		For i = 1 To N_選メA(0)
			S_メモ(N_選メA(i)).lP(0) += id変X
			S_メモ(N_選メA(i)).lP(1) += id変Y
		Next  'i
	End Sub

    ''' <summary>
    ''' Draws the dashed rubber-band rectangle. Refresh repaints the picture first, so the previous
    ''' frame disappears before the new one is drawn straight onto the control.
    ''' </summary>
    Private Sub Draw_範囲(sender As Object, e As MouseEventArgs)
        Dim w始点 As Point
        Dim w終点 As Point
        Dim myPen As Pen = New Pen(Color.Black, 1)

        Point補正(m_drg始点, m_drg終点, w始点, w終点)
        myPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Picture箱.Refresh()
        Pg_DrawRectangle(myPen, LgetX_W2Z(w始点),
                                LgetY_W2Z(w始点),
                                Lget_W2Z(w終点.X - w始点.X),
                                Lget_W2Z(w終点.Y - w始点.Y))
        myPen.Dispose()

    End Sub


    ''' <summary>
    ''' Clears any earlier transform and applies the zoom factor uniformly to both axes.
    ''' </summary>
    Private Sub Pg_reset(ByRef g As Graphics)
        g.ResetTransform()
        g.ScaleTransform(facter, facter, Drawing2D.MatrixOrder.Append)

    End Sub

    ''' <summary>
    ''' The Pg_ helpers each open their own Graphics on Picture箱, apply the zoom and dispose it
    ''' afterwards; their output lasts only until the next Paint.
    ''' </summary>
    Private Sub Pg_DrawLine(pen紙 As Pen, lxs As Long, lys As Long, lxe As Long, lye As Long)
        Dim g As Graphics = Picture箱.CreateGraphics
        Pg_reset(g)
        g.DrawLine(pen紙, CSng(Lget_X表示座標(lxs)), CSng(Lget_Y表示座標(lys)),
                          CSng(Lget_X表示座標(lxe)), CSng(Lget_Y表示座標(lye)))
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Only the corner is mapped through Lget_X表示座標 and Lget_Y表示座標; lxe and lye are used as width
    ''' and height and are scaled only by the transform.
    ''' </summary>
    Private Sub Pg_DrawRectangle(pen紙 As Pen, lxs As Long, lys As Long, lxe As Long, lye As Long)
        Dim g As Graphics = Picture箱.CreateGraphics
        Pg_reset(g)
        g.DrawRectangle(pen紙, CSng(Lget_X表示座標(lxs)),
                               CSng(Lget_Y表示座標(lys)),
                               CSng(lxe),
                               CSng(lye))
        g.Dispose()
    End Sub
    Private Sub Pg_FillRectangle(b As SolidBrush, lxs As Long, lys As Long, lxe As Long, lye As Long)
        Dim g As Graphics = Picture箱.CreateGraphics
        Pg_reset(g)
        g.FillRectangle(b, CSng(Lget_X表示座標(lxs)),
                           CSng(Lget_Y表示座標(lys)),
                           CSng(lxe),
                           CSng(lye))
        g.Dispose()
    End Sub
    Private Sub Pg_DrawString(cdt As String, f As Font, b As SolidBrush, lxs As Long, lys As Long)

        Dim g As Graphics = Picture箱.CreateGraphics
        Pg_reset(g)
        g.DrawString(cdt, f, b, CSng(Lget_X表示座標(lxs)), CSng(Lget_Y表示座標(lys)))
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Lines outside the visible range, as judged by bchk_表示範囲2P, are skipped; the other Paint_
    ''' helpers draw without that check.
    ''' </summary>
    Private Sub Paint_DrawLine(e As PaintEventArgs, pen紙 As Pen, lxs As Long, lys As Long, lxe As Long, lye As Long)

        If bchk_表示範囲2P(lxs, lys, lxe, lye) Then
            e.Graphics.DrawLine(pen紙, CSng(Lget_X表示座標(lxs)), CSng(Lget_Y表示座標(lys)),
                                    CSng(Lget_X表示座標(lxe)), CSng(Lget_Y表示座標(lye)))

        End If

    End Sub
    ''' <summary>
    ''' As in the other Paint_ helpers, lxe and lye are width and height, and the scale comes from
    ''' the transform set in Picture箱_Paint.
    ''' </summary>
    Private Sub Paint_FillRectangle(e As PaintEventArgs, b As SolidBrush, lxs As Long, lys As Long, lxe As Long, lye As Long)

        e.Graphics.FillRectangle(b, CSng(Lget_X表示座標(lxs)),
                           CSng(Lget_Y表示座標(lys)),
                           CSng(lxe),
                           CSng(lye))
    End Sub
    Private Sub Paint_DrawRectangle(e As PaintEventArgs, pen紙 As Pen, lxs As Long, lys As Long, lxe As Long, lye As Long)

        e.Graphics.DrawRectangle(pen紙, CSng(Lget_X表示座標(lxs)),
                                      CSng(Lget_Y表示座標(lys)),
                                       CSng(lxe),
                                       CSng(lye))

    End Sub
    Private Sub Paint_DrawString(e As PaintEventArgs, cdt As String, f As Font, b As SolidBrush, lxs As Long, lys As Long)

        e.Graphics.DrawString(cdt, f, b, CSng(Lget_X表示座標(lxs)),
                                         CSng(Lget_Y表示座標(lys)))

    End Sub

    Private Sub Paint_DrawEllipse(e As PaintEventArgs, pen紙 As Pen, lxs As Long, lys As Long, lxe As Long, lye As Long)

        e.Graphics.DrawEllipse(pen紙, CSng(Lget_X表示座標(lxs)),
                                      CSng(Lget_Y表示座標(lys)),
                                       CSng(lxe),
                                       CSng(lye))

    End Sub

    ''' <summary>
    ''' Draw order sets layering: grid, then relation lines, then mode overlays, then boxes, then
    ''' memos on top.
    ''' </summary>
    Private Sub Picture箱_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture箱.Paint

        Dim l_x As Long
        Dim l_y As Long
        Dim i_x As Integer
        Dim i_y As Integer
        Dim pen_Rip As Pen
        Dim pen_w As Pen
        pen_Rip = New Pen(Color.Yellow, 1)
        e.Graphics.ResetTransform()
        e.Graphics.ScaleTransform(facter, facter, Drawing2D.MatrixOrder.Append)

        ' Page borders alternate between pen_紙 on even indexes and yellow on odd ones; each loop
        ' is inclusive, so it draws MAX + 1 lines.
        If (ICATer_env And ICATer_紙枠表示) <> 0 Then
            For i_x = 0 To MAX_用紙横
                If i_x Mod 2 = 0 Then
                    pen_w = pen_紙
                Else
                    pen_w = pen_Rip
                End If
                Paint_DrawLine(e, pen_w, i_x * iget_iサイズ(0), 0,
                                            i_x * iget_iサイズ(0), iget_iサイズ(1) * (MAX_用紙縦))
                For i_y = 0 To MAX_用紙縦
                    If i_y Mod 2 = 0 Then
                        pen_w = pen_紙
                    Else
                        pen_w = pen_Rip
                    End If
                    Paint_DrawLine(e, pen_w,
                                0, i_y * iget_iサイズ(1),
                                iget_iサイズ(0) * MAX_用紙横, i_y * iget_iサイズ(1))

                Next 'i_y
            Next 'i_x
        End If
        ' Relations and memos are numbered from 0, and -1 means there are none; boxes are numbered
        ' from 1, and 0 means there are none.
        If n_関係 > -1 Then
            For i_x = 0 To n_関係
                If bchk_表示範囲関係(i_x) = True Then

                    ReDraw_Line(S_関係(i_x), e)

                    ' Under Option Strict Off, a True b有効 converts to -1, which keeps every bit,
                    ' so the number label appears only for valid relations with the flag on. The
                    ' label is drawn 4 units right of and below node 13.
                    If (S_関係(i_x).b有効 And ICATer_SYSTEM And ICATer_線No表示) <> 0 Then
                        get_線座標(S_関係(i_x).Node, l_x, l_y, 13)
                        Paint_DrawString(e, i_x, Font_DBG, Brush_DBG, l_x + 4, l_y + 4)
                    End If
                End If
            Next 'i_x
        End If
        ' Shadows for the selection or drag in progress are drawn after the lines and before the
        ' boxes, so boxes cover them.
        Select Case i_Comモード
            Case j_関係付 To j_箱選択, j_clik箱, j_clik名, j_繋ぎ換
                Draw_枠影(e)
                Draw_メモ影(e)
            Case j_clik線
                Draw_線影(e)
            Case j_clik項
                Draw_属性()
        End Select

        If n_箱 > 0 Then
            For i_x = 1 To n_箱
                If bchk_表示範囲箱(i_x) = True Then
                    ReDraw_Box(i_x, e)
                    If S_箱(i_x).bSpset = True Then
                        ReDraw_区分(i_x, e)
                    End If

                    If (ICATer_SYSTEM And ICATer_箱No表示) <> 0 Then
                        Paint_DrawString(e, i_x, Font_DBG, Brush_DBG, S_箱(i_x).lP(0) + 4, S_箱(i_x).lP(1) - 16)
                    End If
                End If
            Next i_x
        End If
        If n_メモ > -1 Then
            For i_x = 0 To n_メモ
                ReDraw_メモ(S_メモ(i_x), e)
            Next
        End If

        pen_Rip.Dispose()
        e.Dispose()
    End Sub

    ''' <summary>
    ''' Only myBrush is created here and disposed here; the pens, fonts and other brushes are
    ''' form-level objects shared across boxes.
    ''' </summary>
    Private Sub ReDraw_Box(ByVal NoBox As Integer, e As PaintEventArgs)
        Dim myBrush As SolidBrush
        Dim pen系 As Pen
        Dim pen枠実物理 As Pen
        Dim font線 As Font
        Dim font表示 As Font
        Dim brush対応表 As SolidBrush
        Dim brush枠 As SolidBrush
        Dim g As Graphics = Picture箱.CreateGraphics

        With S_箱(NoBox)

            If .b有効 = True Then

                If ((.iタイプ = ic_イベント) Or (.iタイプ = ic_HDR) Or (.iタイプ = ic_DTL)) _
               And S_箱(NoBox).bSbset = False Then

                    ' Event, HDR and DTL boxes that are not subsets get a fixed colour parsed from
                    ' a hex string; other boxes take RGB from row .iタイプ of i_色.
                    myBrush = New SolidBrush(System.Drawing.ColorTranslator.FromHtml("0xFFE0FF"))
                Else
                    myBrush = New SolidBrush(Color.FromArgb(i_色(.iタイプ, 0), i_色(.iタイプ, 1), i_色(.iタイプ, 2)))

                End If
                pen系 = pen_線
                font線 = Font_Box
                font表示 = Font_Box名
                brush対応表 = Brush_対応表

                If (ICATer_SYSTEM And ICATer_箱色表示) <> 0 Then
                    brush枠 = Brush_Box白黒
                Else
                    brush枠 = Brush_Box
                End If

                ' For a box whose b実装区分 is not True, the cross pen depends on whether it has a
                ' table name. With emphasis on, its whole styling is replaced by monochrome or
                ' de-emphasised resources.
                If .b実装区分 <> True Then
                    If .c表箱名 = "" Then
                        pen枠実物理 = pen_物理非実装
                    Else
                        pen枠実物理 = pen_非実装
                    End If
                    If (ICATer_SYSTEM And ICATer_強調表示) <> 0 Then
                        myBrush.Dispose()
                        If (ICATer_SYSTEM And ICATer_箱色表示) <> 0 Then
                            myBrush = New SolidBrush(Color.LightGray)
                            pen系 = pen_非実装白黒
                            pen枠実物理 = pen_非実装白黒
                            font線 = Font_Box
                            font表示 = Font_Box名
                            brush枠 = Brush_Box白黒
                            brush対応表 = Brush_対応表
                        Else
                            myBrush = New SolidBrush(Color.Ivory)
                            pen系 = pen_非強調線
                            pen枠実物理 = pen_非強調線
                            font線 = Font_非強調
                            font表示 = Font_非強調
                            brush枠 = Brush_非強調
                            brush対応表 = Brush_非強調
                        End If
                    End If
                End If

                Paint_FillRectangle(e, myBrush, .lP(0), .lP(1), .i幅高(0), .i幅高(1))
                Paint_DrawRectangle(e, pen系, .lP(0), .lP(1), .i幅高(0), .i幅高(1))
                ' The header divider and the vertical divider at iV are drawn only when ih lies
                ' inside the box height; item names are also gated on ifacter above 20.
                If .ih < .i幅高(1) Then
                    Paint_DrawLine(e, pen系, .lP(0), .lP(1) + .ih, .lP(0) + .i幅高(0), .lP(1) + .ih)
                    Paint_DrawLine(e, pen系, .lP(0) + .iV, .lP(1) + .ih, .lP(0) + .iV, .lP(1) + .i幅高(1))
                    If (ifacter > 20) Then
                        If (ICATer_SYSTEM And ICATer_箱色表示) <> 0 Then
                            ReDraw_項目名(S_箱(NoBox), font線, brush枠, e)
                        Else
                            If .iタイプ = ic_対応表 Then
                                ReDraw_項目名(S_箱(NoBox), font線, brush対応表, e)
                            Else
                                ReDraw_項目名(S_箱(NoBox), font線, brush枠, e)
                            End If
                        End If
                    End If
                End If
                If (ICATer_SYSTEM And ICATer_箱色表示) <> 0 Then
                    ReDraw_Entity名(S_箱(NoBox), font表示, brush枠, e)
                Else
                    If .iタイプ = ic_対応表 Then
                        ReDraw_Entity名(S_箱(NoBox), font表示, brush対応表, e)
                    Else
                        ReDraw_Entity名(S_箱(NoBox), font表示, brush枠, e)

                    End If

                End If
                If .iタイプ = ic_リソース _
                                Or .iタイプ = ic_イベント _
                                Or .iタイプ = ic_MO _
                                Or .iタイプ = ic_DTL _
                                Or .iタイプ = ic_R_DTL _
                                Or .iタイプ = ic_不明 _
                                Or .iタイプ = ic_未分類 _
                                Or .iタイプ = ic_未定義 _
                                Or .iタイプ = ic_名称 _
                                Or .iタイプ = ic_ターボ _
                                Then
                    If S_箱(NoBox).bSbset = False Then
                        ' The type symbol is right-aligned: the right edge minus the measured text
                        ' width minus 4.
                        Paint_DrawString(e, c_表記号(.iタイプ), font線, brush枠,
                                         .lP(0) + .i幅高(0) - g.MeasureString(c_表記号(.iタイプ), font線).Width - 4,
                                         .lP(1) + 4)
                    End If
                End If
                ' The diagonal cross is drawn last, so it lies over the fill and the text.
                If .b実装区分 <> True Then
                    Paint_DrawLine(e, pen枠実物理, .lP(0), .lP(1), .lP(0) + .i幅高(0), .lP(1) + .i幅高(1))
                    Paint_DrawLine(e, pen枠実物理, .lP(0) + .i幅高(0), .lP(1), .lP(0), .lP(1) + .i幅高(1))
                End If  ' 実装区分

                myBrush.Dispose()
                e.Dispose()
            End If
        End With
        g.Dispose()

    End Sub
    ''' <summary>
    ''' A relation whose L色 is 16777215 is not drawn at all. pen_色線 is shared, so its colour and
    ''' width are reset on every call.
    ''' </summary>
    Private Sub ReDraw_Line(ByVal w関係 As S関係, e As PaintEventArgs)

        If w関係.b有効 = True Then

            If w関係.L色 = 16777215 Then
            Else
                pen_色線.Color = iget_Color(w関係.L色)
                pen_色線.Width = 2
                ' A True result converts to -1, so the line turns gray only when ICATer_FWMD_CHK
                ' is set in ICATer_env and an end box is unimplemented with no table name.
                If (bchk_関係先物理非実装(w関係) And (ICATer_env And ICATer_FWMD_CHK)) <> 0 Then
                    pen_色線.Color = Color.LightGray

                End If
                ReDraw_Line_Krl(pen_色線, w関係.Node, e)
                ' Table-type and recursive relations also draw their second path and its circle.
                Select Case w関係.i関係タイプ
                    Case ic_対照表, ic_対応表, ic_再帰
                        ReDraw_Line_Krl(pen_色線, w関係.sNode, e)
                        ReDraw_円(pen_色線, w関係.sNode, e)
                End Select
                ReDraw_cardinality(pen_色線, w関係, e)

            End If
            e.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Checks boxes 0..2 for 対照表 and 対応表 and boxes 0..1 for all other types; it returns True at the
    ''' first box that has no table name and is not implemented.
    ''' </summary>
    Private Function bchk_関係先物理非実装(w関係 As S関係) As Boolean
        Dim i As Integer
        Dim n As Integer
        Select Case w関係.i関係タイプ
            Case ic_対照表, ic_対応表
                n = 2
            Case Else
                n = 1
        End Select
        For i = 0 To n
            With S_箱(w関係.i箱情報(i).Nobox)
                If .c表箱名 = "" And .b実装区分 = False Then
                    Return True
                End If
            End With
        Next
        Return False
    End Function
    ''' <summary>
    ''' A memo is drawn only when memo display is on, it is valid and its rectangle is in the
    ''' visible range; a brush is made in its colour and disposed for each memo.
    ''' </summary>
    Private Sub ReDraw_メモ(wメモ As Sメモ, e As PaintEventArgs)
        Dim brush As SolidBrush
        If (ICATer_SYSTEM And ICATer_メモ表示) <> 0 Then

            If wメモ.b有効 = True Then
                If bchk_表示範囲2P(wメモ.lP(0), wメモ.lP(1), wメモ.lP(0) + wメモ.i幅高(0), wメモ.lP(1) + wメモ.i幅高(1)) = True Then
                    brush = New SolidBrush(wメモ.i色)
                    Paint_DrawString(e, wメモ.cメモ, wメモ.iFont, brush, wメモ.lP(0), wメモ.lP(1))
                    brush.Dispose()

                    e.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints a memo at page coordinates mapped by l_P印刷X and l_P印刷Y, in black for monochrome
    ''' output and otherwise in the memo's colour.
    ''' </summary>
    Private Sub Re印刷_メモ(wメモ As Sメモ, e As PrintPageEventArgs)
        Dim brush As SolidBrush

        ' The brush is created before the validity test and disposed on both paths.
        If S_印刷.b白黒 Then
            brush = New SolidBrush(Color.Black)
        Else
            brush = New SolidBrush(wメモ.i色)
        End If
        If wメモ.b有効 = True Then
            e.Graphics.DrawString(wメモ.cメモ, wメモ.iFont, brush, l_P印刷X(wメモ.lP(0)), l_P印刷Y(wメモ.lP(1)))

        End If
        brush.Dispose()

    End Sub

End Class
