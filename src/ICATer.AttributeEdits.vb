' Edits the diagram model kept in form-level arrays: boxes (S_箱) with left and right attribute
' lists (L_細属性/R_細属性, counted by nL/nR), relations (S_関係) and memos (S_メモ). Each attribute list is
' a dynamic array paired with a separate count passed by reference, so inserts, deletes and moves
' shift entries in place and adjust that count. ReUesd_細属性 copies attributes from one box into
' another along relations, and delete_ReUesd removes them again when a relation goes. delete_箱 and
' delete_関係 call each other so a box's relations, and boxes they report, are removed too. The
' range routines collect the bounds of all valid shapes into L_mi範囲/L_mx範囲 for zoom fitting and
' the print page map; selection arrays such as N_選箱A hold their count in element 0.
Imports System.Math

Partial Public Class ICATer
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Every valid box's left and right entries pointing at attribute No旧 are redirected to No,
	''' then the old S_属性 entry is marked invalid; with no boxes (n_箱 = 0) nothing changes, not even
	''' the invalidation.
	''' </summary>
	Private Sub chg_属性NO(ByVal No旧 As Integer, ByVal No As Integer)
		Dim i As Integer
		If 0 < n_箱 Then
			For i = 1 To n_箱
				With S_箱(i)
					If .b有効 Then
						chg_属性NO_krl(No旧, No, .nL, .L_細属性)
						chg_属性NO_krl(No旧, No, .nR, .R_細属性)
					End If
				End With
			Next i
			S_属性(No旧).b有効 = False
		End If
	End Sub
	''' <summary>
	''' Matches only on physical name, across both sides of every valid box; chg_物理属性 below runs the
	''' same pass.
	''' </summary>
	Private Sub chg_物理eq論理属性(ByVal cname旧 As String, ByVal cname As String)
		Dim i As Integer
		If 0 < n_箱 Then
			For i = 1 To n_箱
				With S_箱(i)
					If .b有効 Then
						chg_物理属性_krl(cname旧, cname, .nL, .L_細属性)
						chg_物理属性_krl(cname旧, cname, .nR, .R_細属性)
					End If
				End With
			Next i
		End If
	End Sub
	Private Sub chg_物理属性(ByVal cname旧 As String, ByVal cname As String, ByVal No As Integer)
		Dim i As Integer
		If 0 < n_箱 Then
			For i = 1 To n_箱
				With S_箱(i)
					If .b有効 Then
						chg_物理属性_krl(cname旧, cname, .nL, .L_細属性)
						chg_物理属性_krl(cname旧, cname, .nR, .R_細属性)
					End If
				End With
			Next i
		End If
	End Sub
	''' <summary>
	''' Scans only the first n entries, since the array may be longer than its count.
	''' </summary>
	Private Sub chg_属性NO_krl(ByVal No旧 As Integer, ByVal No As Integer, ByVal n As String, ByRef w細属性() As S細属性)
		Dim j As Integer
		For j = 0 To n - 1
			If w細属性(j).No属性 = No旧 Then w細属性(j).No属性 = No
		Next j
	End Sub
	Private Sub chg_物理属性_krl(ByVal cname旧 As String, ByVal cname As String, ByVal n As String, ByRef w細属性() As S細属性)
		Dim j As Integer
		For j = 0 To n - 1
			If w細属性(j).c物理名称 = cname旧 Then w細属性(j).c物理名称 = cname
		Next j
	End Sub

	''' <summary>
	''' Removes left entries whose i属性区分 is 1, the value ReUesd_細属性 gives copies outside its listed
	''' kinds; j runs backwards so the shift inside delete_細属性 never skips the following entry.
	''' </summary>
	Private Sub clear_ReUesd(ByVal N選箱() As Integer)
		Dim i As Integer
		Dim j As Integer
		For i = 1 To N選箱(0)
			For j = S_箱(N選箱(i)).nL - 1 To 0 Step -1
				If S_箱(N選箱(i)).L_細属性(j).i属性区分 = 1 Then
					delete_細属性(S_箱(N選箱(i)).L_細属性, S_箱(N選箱(i)).nL, j, S_箱(N選箱(i)))
				End If
			Next j
		Next i
	End Sub
	Private Sub clear_ID(ByVal N選箱() As Integer)
		Dim i As Integer
		For i = 1 To N選箱(0)
			S_箱(N選箱(i)).nL = 0
			' ReDim to 0 still leaves one slot; nL = 0 is what marks the list empty.
			ReDim S_箱(N選箱(i)).L_細属性(0)
		Next i
	End Sub
	''' <summary>
	''' For table kinds (対照表/対応表) the box in slot 2 receives copies from the boxes in slots 0 and 1;
	''' for other kinds the slot 1 box receives from slot 0. Copies are appended after whatever the
	''' list already holds.
	''' </summary>
	Private Sub reset_ReUesd(ByVal N選箱() As Integer)
		Dim i As Integer
		Dim j As Integer
		For i = 1 To N選箱(0)
			For j = 0 To n_関係
				If S_関係(j).b有効 Then
					Select Case S_関係(j).i関係タイプ
						Case ic_対照表, ic_対応表
							If S_関係(j).i箱情報(2).Nobox = N選箱(i) Then
								ReUesd_細属性(S_箱(S_関係(j).i箱情報(0).Nobox).nL, S_箱(S_関係(j).i箱情報(0).Nobox).L_細属性, S_箱(N選箱(i)).nL, S_箱(N選箱(i)).L_細属性, S_関係(j).i関係タイプ, True)
								ReUesd_細属性(S_箱(S_関係(j).i箱情報(1).Nobox).nL, S_箱(S_関係(j).i箱情報(1).Nobox).L_細属性, S_箱(N選箱(i)).nL, S_箱(N選箱(i)).L_細属性, S_関係(j).i関係タイプ, True)
							End If
						Case Else
							If S_関係(j).i箱情報(1).Nobox = N選箱(i) Then
								ReUesd_細属性(S_箱(S_関係(j).i箱情報(0).Nobox).nL, S_箱(S_関係(j).i箱情報(0).Nobox).L_細属性, S_箱(N選箱(i)).nL, S_箱(N選箱(i)).L_細属性, S_関係(j).i関係タイプ, True)
							End If
					End Select
				End If
			Next j
		Next i
	End Sub


	''' <summary>
	''' For dependency relations, copies nobox0's left attributes into each box that depends on
	''' nobox1, then recurses from that child so the copy travels down the chain; children of type
	''' ic_リソース or ic_対照表 are skipped and not descended, and other relation types do nothing.
	''' </summary>
	Private Sub ReUesd_継承(ByVal nobox0 As Integer, ByVal nobox1 As Integer, ByVal iタイプ As Integer)
		Dim j As Integer
		Select Case iタイプ
			Case E関係.e_従属
				For j = 0 To n_関係
					If S_関係(j).b有効 Then
						If S_関係(j).i箱情報(0).Nobox = nobox1 And S_関係(j).i関係タイプ = E関係.e_従属 Then
							Select Case S_箱(S_関係(j).i箱情報(1).Nobox).iタイプ
								Case ic_リソース, ic_対照表
								Case Else
									ReUesd_細属性(S_箱(nobox0).nL, S_箱(nobox0).L_細属性, S_箱(S_関係(j).i箱情報(1).Nobox).nL, S_箱(S_関係(j).i箱情報(1).Nobox).L_細属性, E関係.e_従属, True)
									ReUesd_継承(nobox0, S_関係(j).i箱情報(1).Nobox, S_関係(j).i関係タイプ)
							End Select
						End If
					End If
				Next j
			Case Else
		End Select
	End Sub
	''' <summary>
	''' Appends chosen entries of f (nf entries) to t, advancing nt by reference. Entries with iUix
	''' &gt; 0 are copied; when none has one, or the ICATer_条無継承 bit is set, all are; dependency
	''' relations always copy all. Example: source iUix {0,2,0} on a non-dependency relation copies
	''' only the second entry.
	''' </summary>
	Private Sub ReUesd_細属性(ByRef nf As Integer, ByRef f細属性() As S細属性, ByRef nt As Integer, ByRef t細属性() As S細属性, ByVal iタイプ As Integer, ByVal bReuse As Boolean)
		If nt = 0 Then bReuse = True
		Dim i As Integer
		Dim bAll As Boolean = True
		Dim j As Integer
		' With the flag bit set the scan is skipped, so bAll stays True and every entry is copied.
		If (ICATer_env And ICATer_条無継承) Then

		Else
			j = nf - 1
			i = 0
			Do While i <= j
				If f細属性(i).iUix > 0 Then
					bAll = False
					Exit Do
				End If
				i += 1
			Loop
		End If

		j = nf - 1
		For i = 0 To j
			If bAll Or f細属性(i).iUix > 0 Or E関係.e_従属 = iタイプ Then
				' Upper bound nt makes room exactly for the new slot at index nt.
				ReDim Preserve t細属性(nt)
				t細属性(nt).No属性 = f細属性(i).No属性
				t細属性(nt).c物理名称 = f細属性(i).c物理名称
				t細属性(nt).cデータ形式 = f細属性(i).cデータ形式
				t細属性(nt).c前提 = f細属性(i).c前提
				t細属性(nt).cロック = f細属性(i).cロック
				t細属性(nt).c計算式 = f細属性(i).c計算式
				' Listed kinds keep the source category; any other kind marks the copy with 1,
				' which clear_ReUesd later looks for.
				Select Case iタイプ
					Case ic_HDR, ic_DTL, ic_SPセット, E関係.e_従属, ic_R_HDR
						t細属性(nt).i属性区分 = f細属性(i).i属性区分
					Case Else
						t細属性(nt).i属性区分 = 1
				End Select
				' Copies start with no iUix index and no forced flag, whatever the source held.
				t細属性(nt).iUix = 0
				t細属性(nt).i拡張属性 = f細属性(i).i拡張属性
				t細属性(nt).i強制Flg = 0
				t細属性(nt).bReuse = f細属性(i).bReuse
				t細属性(nt).bNotNull = f細属性(i).bNotNull
				nt = nt + 1
			End If
		Next i
	End Sub

	''' <summary>
	''' Copies these twelve fields one by one; the shifting loops below rely on it to move entries
	''' in place.
	''' </summary>
	Public Sub Copy_細属性(ByVal f細属性 As S細属性, ByRef t細属性 As S細属性)
		t細属性.No属性 = f細属性.No属性
		t細属性.c物理名称 = f細属性.c物理名称
		t細属性.cデータ形式 = f細属性.cデータ形式
		t細属性.c前提 = f細属性.c前提
		t細属性.cロック = f細属性.cロック
		t細属性.c計算式 = f細属性.c計算式
		t細属性.i属性区分 = f細属性.i属性区分
		t細属性.iUix = f細属性.iUix
		t細属性.i拡張属性 = f細属性.i拡張属性
		t細属性.i強制Flg = f細属性.i強制Flg
		t細属性.bReuse = f細属性.bReuse
		t細属性.bNotNull = f細属性.bNotNull
	End Sub
	''' <summary>
	''' With isp 0 the target is reallocated to upper bound nAtr, dropping its old contents;
	''' otherwise it is extended with contents kept and writes start at isp. Example: isp 3, nAtr 2
	''' gives upper bound 5 and fills 3 and 4.
	''' </summary>
	Public Sub Copy_細属性a(ByVal f細属性() As S細属性, ByRef w細属性() As S細属性, ByVal nAtr As Integer, Optional ByVal isp As Integer = 0)
		Dim j As Integer
		If isp = 0 Then
			ReDim w細属性(nAtr)
		Else
			ReDim Preserve w細属性(isp + nAtr)
		End If
		For j = 0 To nAtr - 1
			Copy_細属性(f細属性(j), w細属性(isp + j))
		Next j
	End Sub
	''' <summary>
	''' For each source entry flagged bReuse, deletes only the first target entry with the same
	''' No属性.
	''' </summary>
	Private Sub delete_ReUesd(ByVal nf As Integer, ByVal f細属性() As S細属性, ByRef nt As Integer, ByRef t細属性() As S細属性, ByRef box As S箱)
		Dim i As Integer
		Dim j As Integer
		For i = 1 To nf
			If f細属性(i - 1).bReuse Then
				For j = 0 To nt - 1
					If t細属性(j).No属性 = f細属性(i - 1).No属性 Then
						delete_細属性(t細属性, nt, j, box)
						Exit For
					End If
				Next j
			End If
		Next i
	End Sub
	''' <summary>
	''' Returns True at the first valid box (indexes 1 to n_箱) that references the attribute on
	''' either side.
	''' </summary>
	Private Function bchk_Uesd(ByVal i属性 As Integer) As Boolean
		Dim i As Integer, j As Integer
		bchk_Uesd = False
		For i = 1 To n_箱
			With S_箱(i)
				If .b有効 Then
					If 0 < .nR Then
						For j = 0 To .nR - 1
							If .R_細属性(j).No属性 = i属性 Then bchk_Uesd = True : Exit Function
						Next j
					End If
					If 0 < .nL Then
						For j = 0 To .nL - 1
							If .L_細属性(j).No属性 = i属性 Then bchk_Uesd = True : Exit Function
						Next j
					End If
				End If
			End With
		Next i
	End Function
	Private Function bchk_ReUesd(ByVal nt As Integer, ByVal t細属性() As S細属性, ByVal No属性 As Integer, ByVal iタイプ As Integer) As Boolean
		bchk_ReUesd = True
	End Function
	''' <summary>
	''' Returns False when No属性 is already an ic_ID left entry of a valid resource or event box;
	''' this scan starts at box 0.
	''' </summary>
	Private Function bchk_IDダブり(ByVal No属性 As Integer) As Boolean
		Dim i As Integer
		Dim j As Integer
		bchk_IDダブり = True
		For i = 0 To n_箱
			With S_箱(i)
				If .b有効 And 0 < .nL Then
					Select Case .iタイプ
						Case ic_リソース, ic_イベント
							For j = 0 To .nL - 1
								If .L_細属性(j).i属性区分 = ic_ID And .L_細属性(j).No属性 = No属性 Then bchk_IDダブり = False : Exit Function
							Next j
						Case Else
					End Select
				End If
			End With
		Next i
	End Function
	''' <summary>
	''' A negative ix means append, and because ix is ByRef the caller gets back the position used.
	''' Entries from ix up are shifted from the end downward so none is overwritten; ix above n
	''' inserts nothing.
	''' </summary>
	Private Sub ins_細属性(ByRef 細属性() As S細属性, ByRef n As Integer, ByRef ix As Integer, ByVal w細属性 As S細属性)
		Dim k As Integer
		If ix < 0 Then ix = n
		If n >= ix And ix >= 0 Then
			ReDim Preserve 細属性(n)
			n = n + 1
			If n > ix + 1 Then
				For k = n - 1 To ix + 1 Step -1
					Copy_細属性(細属性(k - 1), 細属性(k))
				Next k
			End If
			細属性(ix) = w細属性
			細属性(ix).iUix = 0
			細属性(ix).i拡張属性 = ic_一般
			細属性(ix).i強制Flg = 0
			細属性(ix).bReuse = False
			細属性(ix).bNotNull = False
		End If
	End Sub
	''' <summary>
	''' Shifts later entries down over ix without shrinking the array. If the removed entry had iUix
	''' &gt; 0, every larger iUix on both sides is decremented so indexes stay contiguous: 1,2,3
	''' minus the 2 leaves 1,2.
	''' </summary>
	Public Sub delete_細属性(ByRef 細属性() As S細属性, ByRef n As Integer, ByVal ix As Integer, ByRef box As S箱)
		Dim k As Integer, idx As Integer
		If n > ix And ix >= 0 Then
			idx = 細属性(ix).iUix
			n = n - 1
			For k = ix To n - 1
				Copy_細属性(細属性(k + 1), 細属性(k))
			Next k
			If 0 < idx Then reset_index(box, idx)
		End If
	End Sub
	''' <summary>
	''' Same renumbering as reset_index but only for ix &gt; 0.
	''' </summary>
	Public Sub reset_属性index(ByRef w箱 As S箱, ByVal ix As Integer)
		If 0 < ix Then
			reset_細属性index(w箱.L_細属性, ix, w箱.nL)
			reset_細属性index(w箱.R_細属性, ix, w箱.nR)
		End If
	End Sub
	Private Sub reset_細属性index(ByRef w細属性() As S細属性, ByRef ix As Integer, ByVal n As Integer)
		Dim k As Integer
		For k = 0 To n - 1
			If w細属性(k).iUix > ix Then w細属性(k).iUix -= 1
		Next k
	End Sub
	Public Sub reset_index(ByRef w箱 As S箱, ByVal idx As Integer)
		reset_sub_index(w箱.L_細属性, w箱.nL, idx)
		reset_sub_index(w箱.R_細属性, w箱.nR, idx)
	End Sub
	Private Sub reset_sub_index(ByRef w細属性() As S細属性, ByVal n As Integer, ByVal idx As Integer)
		Dim k As Integer
		For k = 0 To n - 1
			If w細属性(k).iUix > idx Then w細属性(k).iUix -= 1
		Next k
	End Sub
	''' <summary>
	''' An empty name deletes the entry; any other name changes the shared S_属性 record, so every box
	''' using that number shows it. bchg is only ever set to True.
	''' </summary>
	Private Sub upd_細属性(ByRef w箱 As S箱, ByRef 細属性() As S細属性, ByRef n As Integer, ByVal ix As Integer, ByVal cdt As String, ByRef bchg As Boolean)
		If S_属性(細属性(ix).No属性).c属性名 <> Text名称入力.Text Then
			If Text名称入力.Text = "" Then
				delete_細属性(細属性, n, ix, w箱)
			Else
				S_属性(細属性(ix).No属性).c属性名 = Text名称入力.Text
			End If
			bchg = True
		End If
	End Sub
	''' <summary>
	''' jx &lt; 0 means the last entry. Example: n 4, ix 0, jx 2 saves entry 0, copies 1 to 0 and 2
	''' to 1, then writes the saved entry at 2. Indexes out of range do nothing.
	''' </summary>
	Private Sub move_細属性(ByRef 細属性() As S細属性, ByVal n As Integer, ByVal ix As Integer, ByVal jx As Integer)
		Dim i As Integer, dir As Integer
		Dim w細属性 As S細属性
		If jx < 0 Then jx = n - 1
		If n > ix And ix >= 0 And n > jx And jx >= 0 Then
			If ix > jx Then
				dir = -1
			ElseIf ix < jx Then
				dir = 1
			End If
			If ix <> jx Then
				Copy_細属性(細属性(ix), w細属性)
				For i = ix To jx - dir Step dir
					Copy_細属性(細属性(i + dir), 細属性(i))
				Next i
				Copy_細属性(w細属性, 細属性(jx))
			End If
		End If
	End Sub
	Private Sub chg_実装非実装(ByVal bdt As Boolean)
		Dim i As Integer
		For i = 1 To N_選箱A(0)
			S_箱(N_選箱A(i)).b実装区分 = bdt
		Next i
		i処理_PUSH(True)
	End Sub
	''' <summary>
	''' Toggles each selected box's flag, unlike chg_実装非実装, which sets one value for all.
	''' </summary>
	Private Sub chg_非実装()
		Dim i As Integer
		For i = 1 To N_選箱A(0)
			S_箱(N_選箱A(i)).b実装区分 = Not S_箱(N_選箱A(i)).b実装区分
		Next i
		i処理_PUSH(True)
	End Sub
	Private Sub delete_図形()
		Dim nobox As Integer
		Select Case i_Comモード
			' delete_関係 may report a box number of 1 or more, which is deleted with the line;
			' nobox starts at 0, so no box is deleted otherwise.
			Case j_clik線
				delete_関係(S_関係(L_選関係), nobox)
				If 1 <= nobox Then delete_箱(nobox)
				i_Comモード = j_フリー
				i処理_PUSH(True)
			Case j_箱選択, j_clik箱
				delete_選箱()
				i_Comモード = j_フリー
				i処理_PUSH(True)
			Case j_複選択
				delete_選箱()
				delete_メモ()
				i_Comモード = j_フリー
				i処理_PUSH(True)
			Case j_clik項
				' The mode is saved so next_属性 can restore it and select the entry that shifted
				' into the deleted position.
				delete_属性()
				i_Comモード保存 = i_Comモード
				i処理_PUSH(True)
				next_属性()
			Case j_AA修正
				delete_メモ()
				i_Comモード = j_フリー
				i処理_PUSH(True)
			Case j_線変形
			Case j_AA移動
			Case Else
		End Select

	End Sub
	Private Sub delete_選箱()
		Dim i As Integer
		For i = 1 To N_選箱A(0)
			delete_箱(N_選箱A(i))
		Next i
		clear_箱()
	End Sub
	Private Sub delete_箱(ByVal nobox As Integer)
		Dim i As Integer
		Dim nobox1 As Integer

		' Invalidated first, then every relation touching the box is deleted, recursing into any
		' box the relation reports, and relations whose slot 2 holds this box go as well.
		S_箱(nobox).b有効 = False
		For i = 0 To n_関係
			If S_関係(i).b有効 Then
				If S_関係(i).i箱情報(0).Nobox = nobox Or S_関係(i).i箱情報(1).Nobox = nobox Then
					delete_関係(S_関係(i), nobox1)                '関係削除
					If nobox1 >= 1 Then
						delete_箱(nobox1)
					End If
				Else
					Select Case S_関係(i).i関係タイプ
						Case ic_対照表, ic_対応表
							If S_関係(i).i箱情報(2).Nobox = nobox Then delete_関係(S_関係(i), nobox)
						Case Else
					End Select
				End If
			End If
		Next i
	End Sub
	''' <summary>
	''' Reports through nobox the box to delete too: slot 2 for table kinds, the child for a
	''' dependency under a table-kind parent; other kinds remove copied attributes from the child
	''' and report -1. A dependency under any other parent leaves nobox unchanged.
	''' </summary>
	Private Sub delete_関係(ByRef w関係 As S関係, ByRef nobox As Integer)
		Select Case w関係.i関係タイプ
			Case ic_対照表, ic_対応表
				nobox = w関係.i箱情報(2).Nobox
			Case E関係.e_従属
				Select Case S_箱(w関係.i箱情報(0).Nobox).iタイプ
					Case ic_対照表, ic_対応表
						nobox = w関係.i箱情報(1).Nobox
					Case Else
				End Select
			Case Else
				delete_ReUesd(S_箱(w関係.i箱情報(0).Nobox).nL, S_箱(w関係.i箱情報(0).Nobox).L_細属性, S_箱(w関係.i箱情報(1).Nobox).nL, S_箱(w関係.i箱情報(1).Nobox).L_細属性, S_箱(w関係.i箱情報(1).Nobox))
				nobox = -1
		End Select
		w関係.b有効 = False
	End Sub
	Private Sub next_属性()
		' i_属性区分 2 selects the right list, anything else the left.
		If 0 <= i_属 Then
			If i_属性区分 = 2 Then
				If S_箱(N_選箱A(1)).nR > i_属 Then
					i_Comモード = i_Comモード保存
					Draw_属性()
				Else
					clear_モード()
				End If
			Else
				If S_箱(N_選箱A(1)).nL > i_属 Then
					i_Comモード = i_Comモード保存
					Draw_属性()
				Else
					clear_モード()
				End If
			End If
		End If
	End Sub
	Private Sub delete_属性()
		If 0 <= i_属 Then
			If 2 = i_属性区分 Then
				delete_細属性(S_箱(N_選箱A(1)).R_細属性, S_箱(N_選箱A(1)).nR, i_属, S_箱(N_選箱A(1)))
			Else
				delete_細属性(S_箱(N_選箱A(1)).L_細属性, S_箱(N_選箱A(1)).nL, i_属, S_箱(N_選箱A(1)))
			End If
		End If
	End Sub
	Private Sub delete_メモ()
		Dim i As Integer
		For i = 1 To N_選メA(0)
			S_メモ(N_選メA(i)).b有効 = False
		Next i
		clear_メモ()
	End Sub
	''' <summary>
	''' Puts the smaller X and Y into p始点 and the larger into p終点, so any two corners give a
	''' top-left/bottom-right pair.
	''' </summary>
	Private Sub Point補正(ByVal p1 As Point, ByVal p2 As Point, ByRef p始点 As Point, ByRef p終点 As Point)
		Dim bexc As Boolean
		p始点 = p1
		p終点 = p2
		exchg(p始点.X, p終点.X, bexc)
		exchg(p始点.Y, p終点.Y, bexc)
	End Sub
	Private Sub exchg(ByRef mn As Long, ByRef mx As Long, ByRef bexc As Boolean)
		bexc = False
		If mn > mx Then
			exchg_krl(mn, mx)
			bexc = True
		End If
	End Sub
	Private Sub exchg_krl(ByRef mn As Long, ByRef mx As Long)
		Dim mm As Long
		mm = mn
		mn = mx
		mx = mm
	End Sub
	''' <summary>
	''' Picks the axis with the larger spread among selected boxes (a tie gives X, 0) and sorts on
	''' it: X spread 100 and Y spread 300 give ipXY 1. With fewer than two boxes ipXY is -1 and
	''' nothing is sorted.
	''' </summary>
	Private Sub sort_箱座標順(ByRef ipXY As Integer)
		Dim i As Integer, j As Integer
		Dim lmnP(1) As Long, lmxP(1) As Long

		ipXY = -1
		If 1 < N_選箱A(0) Then
			For j = 0 To 1
				lmnP(j) = S_箱(N_選箱A(1)).lP(j)
				lmxP(j) = S_箱(N_選箱A(1)).lP(j)
			Next j
			For i = 2 To N_選箱A(0)
				For j = 0 To 1
					lmnP(j) = Min(lmnP(j), S_箱(N_選箱A(i)).lP(j))
					lmxP(j) = Max(lmxP(j), S_箱(N_選箱A(i)).lP(j))
				Next j
			Next i
			If (lmxP(0) - lmnP(0) < lmxP(1) - lmnP(1)) Then
				ipXY = 1
			Else
				ipXY = 0
			End If
			sort_箱A(ipXY)
		End If
	End Sub
	''' <summary>
	''' Exchange sort ascending by lP(ipXY), swapping box numbers in the selection array.
	''' </summary>
	Private Sub sort_箱A(ByVal ipXY As Integer)
		Dim i As Integer, j As Integer
		If 1 < N_選箱A(0) Then
			For i = 1 To N_選箱A(0) - 1
				For j = i + 1 To N_選箱A(0)
					If S_箱(N_選箱A(i)).lP(ipXY) > S_箱(N_選箱A(j)).lP(ipXY) Then exchg_krl(N_選箱A(i), N_選箱A(j))
				Next j
			Next i
		End If
	End Sub
	Private Sub ReSize_画面()
		get_図形範囲()
		' Int rounds toward negative infinity, so the minimum snaps down to the grid: -150 with
		' size 100 becomes -200.
		L_mi範囲(0) = Int(L_mi範囲(0) / iget_iサイズ(0)) * iget_iサイズ(0)
		L_mi範囲(1) = Int(L_mi範囲(1) / iget_iサイズ(1)) * iget_iサイズ(1)
		If 0 < L_mx範囲(0) - L_mi範囲(0) Then
			' Scale is the smaller of the width and height ratios, held between 2 and 100 percent.
			' Example: width 800 over span 1600 and height 600 over span 400 give 0.5, so ifacter
			' is 50.
			facter = Min(ClientSize.Width / (L_mx範囲(0) - L_mi範囲(0)), ClientSize.Height / (L_mx範囲(1) - L_mi範囲(1)))
			ifacter = Int(facter * 100)
			If 2 > ifacter Then
				ifacter = 2
			ElseIf ifacter > 100 Then
				ifacter = 100
			End If
			facter = ifacter / 100
			ReDraw_タイトル()
			set_表示原点(L_mi範囲(0), L_mi範囲(1))
			bWクリック = True
		End If
	End Sub
	Public Sub get_印刷範囲()
		Dim j As Integer, i As Integer

		get_図形範囲()
		' Page counts come from the maximum extent over the grid size; the map is rebuilt and all
		' set True only when rows or columns change, so flags survive otherwise.
		map_列 = Int(L_mx範囲(0) / iget_iサイズ(0))
		map_行 = Int(L_mx範囲(1) / iget_iサイズ(1))
		If map_行 <> map_行旧 Or map_列 <> map_列旧 Then
			ReDim b_map印刷(map_行, map_列)
			For j = 0 To map_行
				For i = 0 To map_列
					b_map印刷(j, i) = True
				Next i
			Next j
			map_行旧 = map_行
			map_列旧 = map_列
		End If
	End Sub
	''' <summary>
	''' Works on passed arrays from index 0, seeded with Long extremes; relation points 1 to 13
	''' count unless marked in_未使, and table, correspondence and recursive relations add their sNode
	''' points.
	''' </summary>
	Public Sub get_図形範囲2(ByVal n箱 As Integer, ByVal s箱() As S箱, ByVal n関係 As Integer, ByVal s関係() As S関係, ByVal nメモ As Integer, ByVal sメモ() As Sメモ, ByRef lmnP() As Long, ByRef lmxP() As Long)
		Dim i As Integer, j As Integer, k As Integer
		Dim lp(1) As Long

		lmnP(0) = Long.MaxValue
		lmnP(1) = Long.MaxValue
		lmxP(0) = Long.MinValue
		lmxP(1) = Long.MinValue

		If -1 < n箱 Then
			For i = 0 To n箱
				With s箱(i)
					If .b有効 Then
						For k = 0 To 1
							lmnP(k) = Min(lmnP(k), .lP(k))
							lmxP(k) = Max(lmxP(k), .lP(k) + .i幅高(k))
						Next k
					End If
				End With
			Next i
		End If

		If -1 < n関係 Then
			For i = 0 To n関係
				With s関係(i)
					If .b有効 Then
						For j = 1 To 13
							get_線座標(.Node, lp(0), lp(1), j)
							If .Node(j).i点区分 <> in_未使 Then
								For k = 0 To 1
									lmnP(k) = Min(lmnP(k), lp(k))
									lmxP(k) = Max(lmxP(k), lp(k))
								Next k
							End If
						Next j
						Select Case .i関係タイプ
							Case ic_対照表, ic_対応表, ic_再帰
								For j = 1 To 13
									get_線座標(.sNode, lp(0), lp(1), j)
									If .sNode(j).i点区分 <> in_未使 Then
										For k = 0 To 1
											lmnP(k) = Min(lmnP(k), lp(k))
											lmxP(k) = Max(lmxP(k), lp(k))
										Next k
									End If
								Next j
							Case Else
						End Select
					End If
				End With
			Next i
		End If

		If -1 < nメモ Then
			For i = 0 To nメモ
				With sメモ(i)
					If .b有効 Then
						For k = 0 To 1
							lmnP(k) = Min(lmnP(k), .lP(k))
							lmxP(k) = Max(lmxP(k), .lP(k) + .i幅高(k))
						Next k
					End If
				End With
			Next i
		End If
	End Sub
	Public Sub get_図形範囲()
		Dim i As Integer, j As Integer
		Dim lp(1) As Long

		' Range is seeded from the first valid box; with none valid the earlier range values
		' remain and only relations and memos widen them.
		If 0 < n_箱 Then
			For i = 1 To n_箱
				If S_箱(i).b有効 Then
					init_範囲(S_箱(i).lP)
					Exit For
				End If
			Next i
			For i = 1 To n_箱
				With S_箱(i)
					If .b有効 Then
						set_範囲(.lP)
						set_範囲2(.lP(0) + .i幅高(0), .lP(1) + .i幅高(1))
					End If
				End With
			Next i
		End If

		If -1 < n_関係 Then
			For i = 0 To n_関係

				With S_関係(i)
					If .b有効 Then
						For j = 1 To 13
							get_線座標(.Node, lp(0), lp(1), j)
							If .Node(j).i点区分 <> in_未使 Then set_範囲(lp)
						Next j
						Select Case .i関係タイプ
							Case ic_対照表, ic_対応表, ic_再帰
								For j = 1 To 13
									get_線座標(.sNode, lp(0), lp(1), j)
									If .sNode(j).i点区分 <> in_未使 Then set_範囲(lp)
								Next j
							Case Else
						End Select
					End If
				End With
			Next i
		End If

		If -1 < n_メモ Then
			For i = 0 To n_メモ
				With S_メモ(i)
					If .b有効 Then
						set_範囲(.lP)
						set_範囲2(.lP(0) + .i幅高(0), .lP(1) + .i幅高(1))
					End If
				End With
			Next i
		End If
	End Sub
	''' <summary>
	''' ElseIf suffices because init_範囲 seeds min equal to max from a real point, so no value is
	''' both above max and below min.
	''' </summary>
	Private Sub set_範囲(ByVal lp() As Long)
		If L_mx範囲(0) < lp(0) Then
			L_mx範囲(0) = lp(0)
		ElseIf L_mi範囲(0) > lp(0) Then
			L_mi範囲(0) = lp(0)
		End If
		If L_mx範囲(1) < lp(1) Then
			L_mx範囲(1) = lp(1)
		ElseIf L_mi範囲(1) > lp(1) Then
			L_mi範囲(1) = lp(1)
		End If
	End Sub
	Private Sub set_範囲2(ByVal lpx As Long, lpy As Long)
		If L_mx範囲(0) < lpx Then
			L_mx範囲(0) = lpx
		ElseIf L_mi範囲(0) > lpx Then
			L_mi範囲(0) = lpx

		End If
		If L_mx範囲(1) < lpy Then
			L_mx範囲(1) = lpy
		ElseIf L_mi範囲(1) > lpy Then
			L_mi範囲(1) = lpy
		End If
	End Sub
	Private Sub init_範囲(ByVal lp() As Long)
		L_mx範囲(0) = lp(0)
		L_mx範囲(1) = lp(1)
		L_mi範囲(0) = lp(0)
		L_mi範囲(1) = lp(1)
	End Sub
	Private Function labs(ByRef l As Long) As Long
		If 0 > l Then
			labs = -l
		Else
			labs = l
		End If
	End Function

	''' <summary>
	''' Both popup handlers set the new shape type and then hide the popup.
	''' </summary>
	Private Sub Psm_リソースClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
		set_タイプ(ic_リソース)
		PopUp_右false()
	End Sub
	Private Sub Psm_イベントClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
		set_タイプ(ic_イベント)
		PopUp_右false()
	End Sub
End Class
