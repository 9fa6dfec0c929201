Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class ICATer
	Inherits Form

	Private Sub clp_dc_1メモ(cbuf As String, ByRef ip As Integer, i As Integer)

		Dim cFontName As String
		Dim bItalic As Boolean, bBold As Boolean, iSize As Integer

		With S_新メモ(i)
			.b有効 = clp_dc_buf(cbuf, ip)
			If .b有効 Then
				ReDim .lP(1)
				ReDim .i幅高(1)
				.lP(0) = clp_dc_buf(cbuf, ip)
				.lP(1) = clp_dc_buf(cbuf, ip)
				.cメモ = clp_dc_buf(cbuf, ip)
				.i幅高(0) = clp_dc_buf(cbuf, ip)
				.i幅高(1) = clp_dc_buf(cbuf, ip)
				.i色 = iget_Color(clp_dc_buf(cbuf, ip))
				cFontName = clp_dc_buf(cbuf, ip)
				bBold = clp_dc_buf(cbuf, ip)
				bItalic = clp_dc_buf(cbuf, ip)
				iSize = clp_dc_buf(cbuf, ip)
				If bItalic And bBold Then
					.iFont = New Font(cFontName, iSize, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
				ElseIf bBold Then
					.iFont = New Font(cFontName, iSize, System.Drawing.FontStyle.Bold)
				ElseIf bItalic Then
					.iFont = New Font(cFontName, iSize, System.Drawing.FontStyle.Italic)
				Else
					.iFont = New Font(cFontName, iSize)
				End If
			End If
		End With


	End Sub

	''' <summary>
	''' Duplicates the selected boxes and memos at an offset and copies their relations. Relations
	''' are copied only after the boxes, while N_選箱A still holds the old box numbers, because
	''' copy_Node and copy_Nobox find a box's new number by its position in N_選箱A. Only afterwards
	''' is the selection overwritten with the new numbers.
	''' </summary>
	Public Sub duplicate_Boxes()
		Dim i As Integer
		Dim nbox As Integer
		Dim nbw As Integer
		' ib_new(k) holds the new box number for the k-th entry of N_選箱A; index 0 is unused.
		Dim ib_new() As Integer '複製箱番号テーブル
		Dim bond%

		' Starts at 1 so that the Do While body runs at least once. The loop repeats set_関係Key and
		' the scan until a pass calls neg_選箱 zero times.
		bond% = 1
		Do While bond% > 0
			bond% = 0
			set_関係Key(N_選箱A)
			' Cases 1 to 3 jump to nxt_i on every type, so only relations with key 4, 5 or 6 reach
			' neg_選箱.
			For i = 0 To n_関係
				Select Case S_関係(i).key
					Case 1
						Select Case S_関係(i).i関係タイプ
							Case ic_VER, ic_VEE, ic_VE, ic_MO
								GoTo nxt_i
							Case Else
								GoTo nxt_i
						End Select
					Case 2
						Select Case S_関係(i).i関係タイプ
							Case ic_VER, ic_VEE, ic_VE, ic_MO
								GoTo nxt_i
							Case Else
								GoTo nxt_i
						End Select
					Case 3
						Select Case S_関係(i).i関係タイプ
							Case ic_対照表, ic_対応表
								GoTo nxt_i
							Case Else
								GoTo nxt_i
						End Select
					Case 4
					Case 5
					Case 6
					Case Else
						GoTo nxt_i
				End Select
				neg_選箱(N_選箱A, S_関係(i).i箱情報(2).Nobox)
				bond% = bond% + 1
nxt_i:
			Next i
		Loop
		'箱複写
		If N_選箱A(0) > 0 Then
			ReDim ib_new(N_選箱A(0))
			nbox = N_選箱A(0)
			For i = 1 To nbox
				ib_new(i) = get_箱No()
				copy_箱(S_箱(N_選箱A(i)), S_箱(ib_new(i)))
				' New boxes are shifted by 20 on both axes; memos below are shifted by 10.
				S_箱(ib_new(i)).lP(0) += 20
				S_箱(ib_new(i)).lP(1) += 20
			Next i
		End If 'nbox複写 
		'関係複写
		nbox = n_関係
		' The loop bound is read once, before copy_関係 starts creating relations. Relations with
		' key 7 are copied. Relations with key 3 are copied unless their type is ic_対照表 or ic_対応表.
		For i = 0 To nbox
			With S_関係(i)
				Select Case .key
					Case 3
						Select Case .i関係タイプ
							Case ic_対照表, ic_対応表
							Case Else
								copy_関係(S_関係(i), ib_new)
						End Select
					Case 7
						copy_関係(S_関係(i), ib_new)
				End Select
			End With
		Next i
		If N_選箱A(0) > 0 Then
			nbox = N_選箱A(0)
			For i = 1 To nbox
				N_選箱A(i) = ib_new(i)
			Next i
		End If
		If N_選メA(0) > 0 Then
			nbox = N_選メA(0)
			For i = 1 To nbox
				nbw = get_メモNo()
				copy_メモ(S_メモ(N_選メA(i)), S_メモ(nbw))
				S_メモ(nbw).lP(0) += 10
				S_メモ(nbw).lP(1) += 10
				N_選メA(i) = nbw
			Next i
		End If

		' Called after the selection arrays point at the copies, so the pushed state and the j_複選択
		' mode act on the new objects.
		i処理_PUSH(True)
		i_Comモード = j_複選択
		Picture箱.Refresh()
	End Sub

	''' <summary>
	''' Does the same copy as duplicate_Boxes but skips the neg_選箱 loop. Every key-3 relation is
	''' copied regardless of type, and the result is passed to set_タイプ(ic_ターボ).
	''' </summary>
	Public Sub duplicate_BoxesAsTurbo()
		Dim i As Integer
		Dim nbox As Integer
		Dim ib_new() As Integer '複製箱番号テーブル
		Dim numBox%

		set_関係Key(N_選箱A)
		'箱複写
		If N_選箱A(0) > 0 Then
			ReDim ib_new(N_選箱A(0))
			nbox = N_選箱A(0)
			For i = 1 To nbox
				ib_new(i) = get_箱No()
				copy_箱(S_箱(N_選箱A(i)), S_箱(ib_new(i)))
				S_箱(ib_new(i)).lP(0) += 20
				S_箱(ib_new(i)).lP(1) += 20
			Next i
		End If 'nbox複写 
		'関係複写
		nbox = n_関係
		For i = 0 To nbox
			With S_関係(i)
				Select Case .key
					Case 3
						copy_関係(S_関係(i), ib_new)
					Case 7
						copy_関係(S_関係(i), ib_new)
				End Select
			End With
		Next i
		If N_選箱A(0) > 0 Then
			numBox = N_選箱A(0)
			For i = 1 To numBox
				N_選箱A(i) = ib_new(i)
			Next i
		End If

		set_タイプ(ic_ターボ)
		i処理_PUSH(True)
		i_Comモード = j_複選択
		Picture箱.Refresh()
	End Sub

	''' <summary>
	''' Copies a box field by field. lP and i幅高 are ReDim-ed first so the destination gets its own
	''' arrays instead of sharing the source's. The attribute lists are copied with their counts nL
	''' and nR.
	''' </summary>
	Public Sub copy_箱(i箱 As S箱, ByRef j箱 As S箱)
		ReDim j箱.lP(1)
		ReDim j箱.i幅高(1)
		j箱.cBox名 = i箱.cBox名
		j箱.c表箱名 = i箱.c表箱名
		j箱.iタイプ = i箱.iタイプ
		j箱.eタイプ = i箱.eタイプ
		j箱.lP(0) = i箱.lP(0)
		j箱.lP(1) = i箱.lP(1)
		j箱.i幅高(0) = i箱.i幅高(0)
		j箱.i幅高(1) = i箱.i幅高(1)
		j箱.ih = i箱.ih
		j箱.iV = i箱.iV
		j箱.b実装区分 = i箱.b実装区分
		j箱.bSpset = i箱.bSpset
		j箱.b同違区分 = i箱.b同違区分
		j箱.b上下区分 = i箱.b上下区分
		j箱.nL = i箱.nL
		Copy_細属性a(i箱.L_細属性, j箱.L_細属性, i箱.nL, 0)
		j箱.nR = i箱.nR
		Copy_細属性a(i箱.R_細属性, j箱.R_細属性, i箱.nR, 0)
		j箱.b中心 = i箱.b中心
		j箱.b有効 = i箱.b有効
		j箱.c区分根拠 = i箱.c区分根拠
		j箱.c備考 = i箱.c備考
		j箱.cFDオプション = i箱.cFDオプション
		j箱.iサイズ = i箱.iサイズ
	End Sub

	''' <summary>
	''' Takes a fresh slot from get_関係No and fills it from i. Box numbers in i箱情報, Node and sNode
	''' are remapped through Noboxa.
	''' </summary>
	Private Sub copy_関係(ByRef i As S関係, ByRef Noboxa() As Integer)
		Dim jb As Integer

		jb = get_関係No()
		copy_Nobox(S_関係(jb), i.i箱情報, Noboxa)
		S_関係(jb).i関係タイプ = i.i関係タイプ
		copy_Node(S_関係(jb).Node, i.Node, Noboxa)
		S_関係(jb).b有効 = i.b有効
		copy_Node(S_関係(jb).sNode, i.sNode, Noboxa)
		S_関係(jb).L色 = i.L色
		S_関係(jb).Ls色 = i.Ls色
		S_関係(jb).b有効 = i.b有効


	End Sub

	''' <summary>
	''' Copies the 15 entries (indexes 0 to 14) of jノード into iノード. The destination comes first. A
	''' positive Nobox is replaced by Noboxa at the index where it sits in N_選箱A. If a positive
	''' Nobox appears nowhere in N_選箱A, it is not written. A zero or negative Nobox is copied as it
	''' is.
	''' </summary>
	Private Sub copy_Node(ByRef iノード() As Sノード, ByRef jノード() As Sノード, ByRef Noboxa() As Integer)
		Dim j As Integer, i As Integer

		j = 0
		Do
			If jノード(j).Nobox > 0 Then
				For i = 1 To N_選箱A(0)
					If N_選箱A(i) = jノード(j).Nobox Then
						'箱No箱属性は外部複写箱Noboxaを用い
						iノード(j).Nobox = Noboxa(i)
						Exit For
					End If
				Next
			Else
				iノード(j).Nobox = jノード(j).Nobox
			End If
			iノード(j).i算法 = jノード(j).i算法
			iノード(j).i点区分 = jノード(j).i点区分
			iノード(j).lP(0) = jノード(j).lP(0)
			iノード(j).lP(1) = jノード(j).lP(1)
			iノード(j).b新箱 = jノード(j).b新箱
			j = j + 1
		Loop Until j > 14

	End Sub

	''' <summary>
	''' Does the same remapping as copy_Node for the four i箱情報 entries (0 to 3) of the new relation.
	''' </summary>
	Private Sub copy_Nobox(ByRef i関係 As S関係, ByRef i箱情報() As S箱情報, ByRef Noboxa() As Integer)
		Dim i As Integer, j As Integer

		i = 0
		Do
			If i箱情報(i).Nobox > 0 Then
				For j = 1 To N_選箱A(0)
					If N_選箱A(j) = i箱情報(i).Nobox Then
						'箱No箱属性は外部複写箱Noboxaを用い
						i関係.i箱情報(i).Nobox = Noboxa(j)
						Exit For
					End If
				Next
			Else
				i関係.i箱情報(i).Nobox = i箱情報(i).Nobox
			End If
			i関係.i箱情報(i).i辺 = i箱情報(i).i辺
			i関係.i箱情報(i).i長 = i箱情報(i).i長
			i関係.i箱情報(i).inode = i箱情報(i).inode
			i関係.i箱情報(i).iUMN = i箱情報(i).iUMN
			i関係.i箱情報(i).iLMN = i箱情報(i).iLMN
			i関係.i箱情報(i).n未使nd = i箱情報(i).n未使nd
			i = i + 1
		Loop Until i >= 4

	End Sub

	''' <summary>
	''' Unlike copy_箱, this sub does not ReDim lP or i幅高, so the destination's arrays must already
	''' exist. Font is a reference type, so both records share one Font instance.
	''' </summary>
	Private Sub copy_メモ(ByRef iメモ As Sメモ, ByRef jメモ As Sメモ)

		jメモ.cメモ = iメモ.cメモ
		jメモ.iFont = iメモ.iFont
		jメモ.i色 = iメモ.i色
		jメモ.b有効 = iメモ.b有効
		jメモ.lP(0) = iメモ.lP(0)
		jメモ.lP(1) = iメモ.lP(1)
		jメモ.i幅高(0) = iメモ.i幅高(0)
		jメモ.i幅高(1) = iメモ.i幅高(1)

	End Sub

	''' <summary>
	''' Pops the view origin that 検索表示 pushed onto P原点保存. The sub does nothing when the stack is
	''' empty (n_原点保存 = -1).
	''' </summary>
	Private Sub ICATer_cntl_B()

		If n_原点保存 > -1 Then
			set_表示原点(P原点保存(n_原点保存).X, P原点保存(n_原点保存).Y)
			n_原点保存 -= 1
		End If

	End Sub


	Private Sub ICATer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
		' Control is tested first, so Ctrl+Shift never reaches the Shift shortcuts. For Shift,
		' bkey_Sft is set only for keys that are not handled here.
		If e.Control Then
			bkey_Ctl = True
			ReDraw_タイトル()
		ElseIf e.Shift Then
			Select Case e.KeyCode
				Case Keys.S
					' Cycles the (物理, 物名) bit pair through four states: (0,0) to (1,1) to (1,0) to
					' (0,1) and back to (0,0).
					If (ICATer_SYSTEM And ICATer_物理表示) <> 0 Then
						If (ICATer_SYSTEM And ICATer_物名表示) <> 0 Then
							ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
						Else
							ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
							ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物理表示
						End If
					Else
						If (ICATer_SYSTEM And ICATer_物名表示) <> 0 Then
							ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
						Else
							ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物理表示
							ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_物名表示
						End If
					End If
					Picture箱.Refresh()
				Case Keys.D
					'箱色区分変更Shift+D
					ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_箱色表示
					If (ICATer_SYSTEM And ICATer_箱色表示) <> 0 Then
						' Assigns a Clone of the chosen palette, so later changes to i_色 do not
						' touch the source array.
						i_色 = i_色_白黒.Clone
						ToolStripMenuItem箱色.Text = "箱色表示切替  TM標準配色     Shift+D"
					Else
						i_色 = i_色_標準.Clone
						ToolStripMenuItem箱色.Text = "箱色表示切替  MODEBIver1互換     Shift+D"
					End If
					PopUp_右false()
					Picture箱.Refresh()
					i処理_PUSH(True)
				Case Keys.X
					ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_強調表示
					If (ICATer_SYSTEM And ICATer_強調表示) <> 0 Then
						ToolStripMenuItem実装強調表示.Text = "実装強調表示 ON          Shift+X"
					Else
						ToolStripMenuItem実装強調表示.Text = "実装強調表示 OFF         Shift+X"
					End If
					PopUp_右false()
					Picture箱.Refresh()
					i処理_PUSH(True)
				Case Keys.M
					ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_メモ表示
					If (ICATer_SYSTEM And ICATer_メモ表示) <> 0 Then
						ToolStripMenuItemメモ表示非表示.Text = "メモ表示 ON                           Shift+M"
					Else
						ToolStripMenuItemメモ表示非表示.Text = "メモ表示 OFF                          Shift+M"
					End If
					PopUp_右false()
					Picture箱.Refresh()
					i処理_PUSH(True)

				Case Keys.N
					ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_NULL色表示
					If (ICATer_SYSTEM And ICATer_NULL色表示) <> 0 Then
						ToolStripMenuItemNULL可項目強調表示.Text = "NULL項目強調表示 ON      Shift+N"
					Else
						ToolStripMenuItemNULL可項目強調表示.Text = "NULL項目強調表示 OFF     Shift+N"
					End If
					PopUp_右false()
					Picture箱.Refresh()
					i処理_PUSH(True)

				Case Else
					bkey_Sft = True
			End Select
		ElseIf e.Alt Then
			bkey_Alt = True
		Else

		End If
	End Sub

	''' <summary>
	''' Each modifier flag is cleared when that modifier is not held in the event. Releasing Shift
	''' also restores the default cursor.
	''' </summary>
	Private Sub ICATer_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
		If e.Control Then
		Else
			bkey_Ctl = False
			ReDraw_タイトル()
		End If
		If e.Alt Then
		Else
			bkey_Alt = False
		End If
		If e.Shift Then
		Else
			bkey_Sft = False
			Picture箱.Cursor = Cursors.Default
		End If

	End Sub

	''' <summary>
	''' Converts a window point to absolute coordinates: W / facter + origin. For example, with
	''' facter 0.5, origin X 100 and window X 30, the result is 160.
	''' </summary>
	Private Function get_W2Z(W As Point) As S絶対座標系
		get_W2Z.X = Lget_W2ZPt(W.X, P表示原点.X)
		get_W2Z.Y = Lget_W2ZPt(W.Y, P表示原点.Y)
	End Function
	Private Function LgetX_W2Z(W As Point) As Long
		Return Lget_W2ZPt(W.X, P表示原点.X)
	End Function
	Private Function LgetY_W2Z(W As Point) As Long
		Return Lget_W2ZPt(W.Y, P表示原点.Y)
	End Function
	Private Function Lget_W2ZPt(W As Integer, P As Long) As Long
		Lget_W2ZPt = Lget_W2Z(W) + P
	End Function
	Private Function Lget_W2Z(W As Integer) As Long
		' The quotient is converted to Long, so halves round to the nearest even value.
		Lget_W2Z = (W / facter)   '原点だけデバイス座標値倍率0.1倍2022/06/15
	End Function
	Private Function Lget_X座標() As Long
		Return Lget_W2ZPt(Picture箱.PointToClient(Cursor.Position).X, P表示原点.X)
	End Function
	Private Function Lget_Y座標() As Long
		Return Lget_W2ZPt(Picture箱.PointToClient(Cursor.Position).Y, P表示原点.Y)
	End Function

	''' <summary>
	''' Does the inverse of get_W2Z: (Z - origin) * facter. For example, Z 160 with origin 100 at
	''' facter 0.5 gives 30.
	''' </summary>
	Private Function get_Z2W(Z As S絶対座標系) As Point
		get_Z2W.X = Lget_Z2WPt(Z.X, P表示原点.X)
		get_Z2W.Y = Lget_Z2WPt(Z.Y, P表示原点.Y)
	End Function
	Private Function LgetX_Z2W(Z As Long) As Long
		Return Lget_Z2WPt(Z, P表示原点.X)
	End Function
	Private Function LgetY_Z2W(Z As Long) As Long
		Return Lget_Z2WPt(Z, P表示原点.Y)
	End Function
	Private Function Lget_Z2WPt(Z As Long, P As Long) As Long
		Lget_Z2WPt = Lget_Z2W(Z - P)
	End Function
	Private Function Lget_Z2W(Z As Long) As Long
		Lget_Z2W = (Z * facter)   '原点だけデバイス座標値倍率0.1倍2022/06/15
	End Function
	''' <summary>
	''' Subtracts the origin without scaling by facter.
	''' </summary>
	Private Function Lget_X表示座標(lxy As Long) As Long
		Return lxy - P表示原点.X
	End Function
	Private Function Lget_Y表示座標(lxy As Long) As Long
		Return lxy - P表示原点.Y
	End Function

	''' <summary>
	''' Snaps id to the nearest multiple of Lget_W2Z(4). For example, at facter 1 the step is 4, and
	''' 10 becomes Round(2.5) * 4 = 8, because Math.Round rounds halves to even.
	''' </summary>
	Private Function Lget_GRID(ByRef id As Long) As Long
		Lget_GRID = Math.Round(id / Lget_W2Z(4)) * Lget_W2Z(4)
	End Function

	''' <summary>
	''' For each axis, finds where the segment from ipS to ipE crosses a page edge, using the values
	''' that iget_ページ puts in a for ipE. If the axis does not change, the start coordinate is kept
	''' and i軸 is set to the other axis. If the axis grows, the edge used is (a+1)*size+1; otherwise
	''' it is a*size+1.
	''' </summary>
	Private Sub Lget_ページ交点(ipS() As Long, ipE() As Long, ByRef L交点() As Long, ByRef i軸 As Integer)

		Dim a(1), i As Integer

		iget_ページ(ipE, a)
		i = 0
		Do
			If ipE(i) = ipS(i) Then
				L交点(i) = ipS(i)
				i軸 = 1 - i
			ElseIf ipE(i) - ipS(i) > 0 Then
				L交点(i) = (a(i) + 1) * iget_iサイズ(i) + 1
			Else
				L交点(i) = a(i) * iget_iサイズ(i) + 1
			End If
			i = i + 1
		Loop Until i > 1
	End Sub

	Private Sub ICATer_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
		chg_表示変更倍率(e.Delta)

	End Sub

	''' <summary>
	''' A wheel step first snaps ifacter down to a multiple of the step, then adds or subtracts the
	''' step. For example, scrolling up at 35 snaps to 20 and then adds 20, giving 40. Scrolling
	''' down at 4 gives 2, while at 3 nothing changes because 3 is not greater than ik + 1.
	''' </summary>
	Private Sub chg_表示変更倍率(idelt As Integer)
		Dim ik As Integer
		If idelt > 0 Then
			If ifacter >= 200.0 Then
				ik = 40
			ElseIf ifacter >= 20.0 Then
				ik = 20
				ifacter = Int(ifacter / ik) * ik
			ElseIf ifacter >= 2.0 Then
				ik = 10
				ifacter = Int(ifacter / ik) * ik
			Else
				ik = 2
			End If
			chg_表示倍率(ik)
		Else
			If ifacter > 200.0 Then
				ik = 40
			ElseIf ifacter > 20.0 Then
				ik = 20
				ifacter = Int(ifacter / ik) * ik
			ElseIf ifacter > 10.0 Then
				ik = 10
				ifacter = Int(ifacter / ik) * ik
			Else
				ik = 2
			End If
			If ifacter > ik + 1 Then
				chg_表示倍率(-ik)
			End If
		End If
	End Sub
	''' <summary>
	''' Sets the width of pen_赤線 from the new ifacter, then re-anchors the view under the mouse.
	''' </summary>
	Private Sub chg_表示倍率(idlt As Integer)
		bWクリック = False '誤った削除守護20150917
		ifacter += idlt

		If ifacter < 6 Then
			pen_赤線.Width = 60
		ElseIf ifacter < 10 Then
			pen_赤線.Width = 30
		ElseIf ifacter < 20 Then
			pen_赤線.Width = 30
		ElseIf ifacter < 40 Then
			pen_赤線.Width = 13
		ElseIf ifacter < 60 Then
			pen_赤線.Width = 9
		ElseIf ifacter < 100 Then
			pen_赤線.Width = 5
		Else
			pen_赤線.Width = 3
		End If
		re表示マウス座標()

	End Sub

	Private Sub re表示マウス座標()
		Dim mouseP As Point, clientP As S絶対座標系

		' The absolute point under the cursor is computed before facter changes. After the change,
		' the new origin places that same point back under the cursor.
		mouseP = Picture箱.PointToClient(Cursor.Position) '最下行は削除守護20150917
		clientP = get_W2Z(mouseP)
		facter = ifacter / 100
		ReDraw_タイトル()
		clientP.X -= Lget_W2Z(mouseP.X)
		clientP.Y -= Lget_W2Z(mouseP.Y)
		set_表示原点(clientP.X, clientP.Y)

	End Sub
	Private Sub init_マウス()
		m_drg始点 = Picture箱.PointToClient(Cursor.Position)
		m_drg終点 = m_drg始点
		id_変X = 0
		id_変Y = 0
		m_スクロ終点 = Me.PointToClient(Cursor.Position)
		m_スクロ始点 = m_スクロ終点

		ToolTip属性.Hide(Me)

	End Sub

	''' <summary>
	''' Checks the form edges in the order left, right, top, bottom and scrolls by 80 toward the
	''' first edge the cursor is within 50 pixels of. Only one axis moves per call.
	''' </summary>
	Private Function bAuto_Scroll() As Boolean
		Dim PcursorP As Point
		PcursorP = Me.PointToClient(Cursor.Position)
		bAuto_Scroll = False
		If PcursorP.X < 50 Then
			Auto_Scroll(-80, 0)
			bAuto_Scroll = True
		ElseIf Me.Size.Width - 50 < PcursorP.X Then
			Auto_Scroll(80, 0)
			bAuto_Scroll = True
		ElseIf PcursorP.Y < 50 Then
			Auto_Scroll(0, -80)
			bAuto_Scroll = True
		ElseIf Me.Size.Height - 50 < PcursorP.Y Then
			Auto_Scroll(0, 80)
			bAuto_Scroll = True
		Else

		End If

	End Function

	Private Sub Auto_Scroll(ix As Integer, iy As Integer)

		i_スクロール += 1
		' Only every fifth call actually moves the view, which slows edge scrolling.
		If i_スクロール = 5 Then
			mv_表示原点(-ix, -iy)
			Picture箱.Refresh()
			i_スクロール = 0
		End If
	End Sub
	''' <summary>
	''' Equals 4 / facter. For example, ifacter 50 gives 8.
	''' </summary>
	Private Function l_factol() As Integer
		l_factol = 4 * (100 / ifacter)
	End Function

	''' <summary>
	''' Takes i列 and i行 as fractions of the largest lP(0) and lP(1) found among the named boxes, and
	''' centres the view on that point.
	''' </summary>
	Sub ミニマップ指定座標表示(i行 As Double, i列 As Double)
		Dim i As Integer, ip As Integer, sz1 As Integer, sz2 As Integer
		Dim boxx As String, boxy As String

		ip = 0
		sz1 = 0
		sz2 = 0
		boxx = ""
		boxy = ""
		For i = 0 To S_箱.Length - 1
			With S_箱(i)
				If Not IsNothing(.cBox名) Then
					If .lP(0) > sz1 Then
						sz1 = .lP(0)
						boxx = .cBox名
					End If
					If .lP(1) > sz2 Then
						sz2 = .lP(1)
						boxy = .cBox名
					End If
				End If
			End With
		Next
		set_表示原点(i列 * sz1 - Lget_W2Z(ClientSize.Width / 2), i行 * sz2 - Lget_W2Z(ClientSize.Height / 2))

	End Sub

	''' <summary>
	''' Before centring the view on the box, pushes the current origin so that ICATer_cntl_B can
	''' return to it. When i属 is positive, the target is that attribute's row, at 16 per row below
	''' ih; otherwise the target is the box centre.
	''' </summary>
	Public Sub 検索表示(ibox As Integer, i属 As Integer, i属性区分 As Integer)


		Dim ox As Integer, oy As Integer

		set_箱(ibox, -1)

		If i属 > 0 Then
			i_属 = i属 - 1
			ox = S_箱(ibox).i幅高(0) / 2
			oy = 16 * i_属 + S_箱(ibox).ih
			i_属性区分 = i属性区分
			i_Comモード = j_clik項
		Else
			ox = S_箱(ibox).i幅高(0) / 2
			oy = S_箱(ibox).i幅高(1) / 2
			i_Comモード = j_clik箱
			i_属 = -1
		End If


		n_原点保存 += 1
		ReDim Preserve P原点保存(n_原点保存)
		P原点保存(n_原点保存) = P表示原点
		set_表示原点(S_箱(ibox).lP(0) + ox - Lget_W2Z(ClientSize.Width / 2), S_箱(ibox).lP(1) + oy - Lget_W2Z(ClientSize.Height / 2))
		If i_属 > -1 Then
			Draw_属性()
		End If


	End Sub
	Public Sub 検索表示メモ(ibox As Integer, catr As String)
		set_表示原点(S_メモ(ibox).lP(0) + S_メモ(ibox).i幅高(0) / 2 - Lget_W2Z(ClientSize.Width / 2), S_メモ(ibox).lP(1) + S_メモ(ibox).i幅高(1) / 2 - Lget_W2Z(ClientSize.Height / 2))

	End Sub


	Public Sub do_スクロール()

		' The mode is saved only on entry, so repeated calls during one scroll do not overwrite it
		' with j_スクロ.
		If i_Comモード <> j_スクロ Then
			i_Comモード保存 = i_Comモード
			i_Comモード = j_スクロ '2015/11/06
		End If
		mv_スクロール()
		Picture箱.Refresh()

	End Sub

	''' <summary>
	''' Moves the view by 1.2 times the cursor travel, then init_マウス resets the start point. The
	''' next call therefore measures only new movement.
	''' </summary>
	Private Sub mv_スクロール()
		m_スクロ終点 = Me.PointToClient(Cursor.Position)
		Dim i As Single = 1.2
		mv_表示原点(i * (m_スクロ終点.X - m_スクロ始点.X), i * (m_スクロ終点.Y - m_スクロ始点.Y))
		init_マウス()

	End Sub

	''' <summary>
	''' Clamps the new origin at 0 and shifts m_drg始点 by the distance actually moved. For example,
	''' with origin X 30, facter 1 and ix 80, the origin stops at 0 and m_drg始点.X grows by 30.
	''' </summary>
	Private Sub mv_表示原点(ix As Integer, iy As Integer)
		Dim lx As Long, ly As Long

		lx = Math.Max(0, P表示原点.X - Lget_W2Z(ix))
		ly = Math.Max(0, P表示原点.Y - Lget_W2Z(iy))
		m_drg始点.X -= Lget_Z2W(lx - P表示原点.X)
		m_drg始点.Y -= Lget_Z2W(ly - P表示原点.Y)
		set_表示原点(lx, ly)

	End Sub

	''' <summary>
	''' Clamps the origin to non-negative values and recomputes the visible range. It then shows the
	''' 1-based page row and column containing the origin as "row-col".
	''' </summary>
	Private Sub set_表示原点(lx As Long, ly As Long)
		Dim oy As Integer, ox As Integer

		P表示原点.X = Math.Max(lx, 0)
		P表示原点.Y = Math.Max(ly, 0)
		P表示範囲.X = P表示原点.X + Lget_W2Z(ClientSize.Width)
		P表示範囲.Y = P表示原点.Y + Lget_W2Z(ClientSize.Height)
		ox = Int(P表示原点.X / iget_iサイズ(0)) + 1 '表示開始列
		oy = Int(P表示原点.Y / iget_iサイズ(1)) + 1 '表示開始行
		L原点表示.Text = oy & "-" & ox
		Picture箱.Refresh()

	End Sub
	''' <summary>
	''' Tests whether the rectangle overlaps the visible range. Edges that touch count as
	''' overlapping.
	''' </summary>
	Private Function bchk_表示範囲2P(lp0X As Long, lp0Y As Long, _
															lp1X As Long, lp1Y As Long) As Boolean

		exchg(lp0X, lp1X, bchk_表示範囲2P)
		exchg(lp0Y, lp1Y, bchk_表示範囲2P)
		If (lp0X <= P表示範囲.X And P表示原点.X <= lp1X) And (lp0Y <= P表示範囲.Y And P表示原点.Y <= lp1Y) Then
			bchk_表示範囲2P = True
		Else
			bchk_表示範囲2P = False
		End If
	End Function

	Private Function bchk_表示範囲箱(nobox As Integer) As Boolean
		With S_箱(nobox)
			bchk_表示範囲箱 = False
			If .b有効 Then
				If bchk_表示範囲2P(.lP(0), .lP(1), .lP(0) + .i幅高(0), .lP(1) + .i幅高(1)) Then
					bchk_表示範囲箱 = True
				End If
			End If
		End With
	End Function
	''' <summary>
	''' Always returns True, so every relation counts as visible.
	''' </summary>
	Private Function bchk_表示範囲関係(i関係 As Integer) As Boolean
		bchk_表示範囲関係 = True
	End Function
	''' <summary>
	''' Loads a file after a full reset. It then pushes the first state with False and resizes the
	''' screen to fit the paper settings.
	''' </summary>
	Private Sub TMD_Load(cname As String)
		ICATer_初期化()
		File_Read(cname)
		Ibuf_初期化()
		set_表示状態()
		i処理_PUSH(False)
		set_印刷用紙()
		ReSize_画面()
	End Sub
	Private Sub ICATer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		get_env_File()
		S_印刷.iPsz = 1 '定形A3　add 2022/07/08
		S_印刷.i方向 = 0 '縦　add 2022/07/08
		S_印刷.i印刷倍率 = 100 '倍率100% add 2022/07/08
		S_印刷.Pfacter = S_印刷.i印刷倍率 / 100
		Me.WindowState = FormWindowState.Maximized
		Picture箱.Size = New Size(MAX_図X, MAX_図Y)
		Picture箱.AllowDrop = True
		PopUp_箱右()
		PopUp_属右()
		PopUp_線右()
		PopUp_メモ右()
		PopUp_空右()

		ICATer_初期化()
		Ibuf_初期化()
		set_表示状態()

		PageSetup画板.EnableMetric = True
		'20101215A
		fm_関係付.Owner = Me
		'20101215A
		Me.KeyPreview = True
		set_表示原点(0, 0)
		Dim coms As String()
		coms = Environment.GetCommandLineArgs()
		If UBound(coms) > 0 Then
			' The extension match is exact, so only a lowercase ".itd" argument is loaded at
			' startup.
			If coms(1).Substring(coms(1).Length - 4) = ".itd" Then
				TMD_Load(coms(1))
			End If
		End If

		set_印刷用紙()
		pen_非実装.DashStyle = Drawing2D.DashStyle.Dot
		ToolTip属性 = New ToolTip
	End Sub
	Private Sub zzdbgprint_ノード(ByRef Node() As Sノード)
		Dim i As Integer
		Dim j As Long, K As Long
		i = 0
		Do
			j = 0
			K = 0
			get_線座標(Node, j, K, i)
			' Marks end nodes (index below 2 or above 12) whose 点区分 is in_未使.
			If (i < 2 Or i > 12) And Node(i).i点区分 = in_未使 Then
				System.Diagnostics.Debug.Print("★☆★☆★☆★☆★☆★☆★☆")
			End If
			System.Diagnostics.Debug.Print(i & ", 新箱= ," & Node(i).b新箱 &
																					", 算法= ," & Node(i).i算法 & ", 点区分= ," & Node(i).i点区分 &
																					", Nobox= ," & Node(i).Nobox & ", x= ," & Node(i).lP(0) & ", y= ," & Node(i).lP(1) &
																					", X= ," & j & ", Y= ," & K)
			i = i + 1
		Loop Until i > 14
	End Sub
	Private Sub zzcsv_open(ByRef csvbuf As Sbuf)

		init_buf(csvbuf)

	End Sub
	Private Sub zzcsv_close(ByRef csvbuf As Sbuf)

		Dim cf As String
		Dim ip As Integer

		cf = get_ファイル名("開くファイルを選択してください", "csv", True, "")
		' When the dialog returns an empty name, nothing is written.
		If cf <> "" Then
			Class共通.Write_ファイル(cf, csvbuf.buf, csvbuf.nbyt, ip)
		End If

	End Sub

End Class
