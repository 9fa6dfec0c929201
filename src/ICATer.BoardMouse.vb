' Handles mouse input on the Picture箱 drawing surface, where boxes, memos and relation lines
' between boxes are edited. MouseDown hit-tests the press and sets i_Comモード. MouseMove then draws
' drag feedback for that mode with the left button, scrolls with the right button, and picks a
' cursor shape when no button is down. MouseClick commits the operation the mode names, or opens a
' context menu for the right button, and DoubleClick opens property editing. The handlers share
' i_Comモード, i_Comマウス, m_drg始点 and m_drg終点, L_選関係, and N_選箱A and N_選メA, which hold a count in slot
' 0 and entries in slots 1 through that count; most committing paths end with i処理_PUSH(True).
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Partial Public Class ICATer
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Bit flag tested against ICATer_SYSTEM in MouseMove; when the bit is set, hovering over empty
    ''' space prints the pointer coordinates through Draw_座標.
    ''' </summary>
    Const ICATer_座標表示 As Integer = &H8000000


	''' <summary>
	''' Mode value for i_Comモード. A left click in this mode hands another eligible box to get_繋ぎ換え箱
	''' and keeps the mode; a click on empty space clears it.
	''' </summary>
	Const j_繋ぎ換 As Integer = 29

	''' <summary>
	''' The button state picks the branch: a left drag draws feedback for the mode MouseDown chose,
	''' a right drag scrolls, and a bare move hit-tests to choose the cursor. Several branches also
	''' move i_Comモード on, so that MouseClick commits the right operation.
	''' </summary>
	Private Sub Picture箱_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture箱.MouseMove
		
		' Refreshed on every move, even with no button down, so MouseClick, Create_Box and the
		' Draw_ helpers always read the latest pointer position in client coordinates.
		m_drg終点 = Picture箱.PointToClient(System.Windows.Forms.Cursor.Position)
		' Reset first, so the hover hit tests below only need to set a cursor when something is
		' under the pointer.
		Picture箱.Cursor = System.Windows.Forms.Cursors.Default
		
		' Kept in a field because DoubleClick receives plain EventArgs with no button and reads
		' this value instead.
		i_Comマウス = e.Button
		Dim TLong As Integer
        Dim TLngNO, TLngY, Nobox As Integer
		' &H100000 is the value of MouseButtons.Left, and &H200000 below is MouseButtons.Right.
		If i_Comマウス = &H100000 Then
            '＞＞移動中≪≪
			If bAuto_Scroll = False Then
				Select Case i_Comモード
					Case j_項移動, j_clik項
						Picture箱.Refresh()
						' On the first drag move, j_clik項 becomes j_項移動. That is what makes
						' MouseClick call Drop_属性 rather than only redrawing the attribute.
						i_Comモード = j_項移動
						Draw_移動属性()
						
					Case j_箱変形
						Draw_変形枠()
						
					Case j_箱選択, j_複移動, j_図移動, j_clik箱, j_clik名
						Draw_移動etc()

					Case j_複選択
						
						' ID_選辺 holds the location MouseDown stored when the press landed on an
						' already selected box. Locations 0, 3 and 10 turn the drag into a resize
						' (j_箱変形); any other location moves the whole selection.
						Select Case ID_選辺
							Case 0, 3, 10
								i_Comモード = j_箱変形
								Draw_変形枠()
							Case Else
								Draw_移動etc()
						End Select
						
					' A press on empty space, or in box-creation mode, drags a range rectangle;
					' MouseClick later uses that range to select shapes or to size a new box.
					Case j_箱作成, j_clik空
                        Draw_範囲(sender, e)

                    Case j_clik線
                        Picture箱.Refresh()
                        Draw_変形線()
						
					Case j_AA移動, j_AA修正, j_clikAA
                        Picture箱.Refresh()
                        Draw_移動メモ枠()
                        ' After the first move a pressed memo is switched to j_AA移動, so MouseClick
                        ' drops it; a click without movement keeps j_clikAA and opens the memo
                        ' frame instead.
                        i_Comモード = j_AA移動
						
				End Select
			End If
        Else
            If i_Comマウス = &H200000 Then
                '＞＞スクロール中≪≪
                do_スクロール()
            Else
                '＞＞単純マウス移動中≪≪
                Select Case i_Comモード
                    Case j_関係付
                        Picture箱.Refresh()
                        ' The preview only appears once two boxes are selected; L_mi is zeroed
                        ' before Draw_新生枠 here and at the creation modes below.
                        If N_選箱A(0) = 2 Then
                            L_mi(0) = 0
                            L_mi(1) = 0
                            Draw_新生枠()
                        End If

                    Case i_AA作成
                        Picture箱.Refresh()
                        Draw_作成メモ枠()

                    Case j_ペース
                        Picture箱.Refresh()
                        ' The paste offset is recomputed from the current pointer before the
                        ' preview is drawn.
                        Lget_ペースト移動量()
                        Draw_新生枠()

                    Case i_VE作成, i_MO作成, i_SS作成, i_RC作成, i_HD作成, i_R_HD作成
                        Picture箱.Refresh()
                        L_mi(0) = 0
                        L_mi(1) = 0
                        Draw_新生枠()


                    ' Hover hit test order is relation line, then box, then memo. The first hit
                    ' sets the cursor and returns, so a line lying over a box wins.
                    Case Else
                        '------------------
                        Dim TLngCursor As Integer
                        Call get_関係線(TLngCursor, L_選箱, TLong, S_選Node)
                        '------------------
                        If TLngCursor > -1 Then
                            ' Line locations 1 and 14 get the four-way cursor. Other locations
                            ' take their cursor from iget_線方向: 0 or 2 gives vertical, 1 or 3
                            ' horizontal, anything else the hand.
                            Select Case TLong
                                Case 1, 14
                                    Picture箱.Cursor = System.Windows.Forms.Cursors.SizeAll

                                Case Else
                                    Select Case iget_線方向(S_選Node, TLong)
                                        Case 0, 2
                                            Picture箱.Cursor = System.Windows.Forms.Cursors.SizeNS
                                        Case 1, 3
                                            Picture箱.Cursor = System.Windows.Forms.Cursors.SizeWE
                                        Case Else
                                            Picture箱.Cursor = System.Windows.Forms.Cursors.Hand
                                    End Select
                            End Select
                            Exit Sub
                        End If

                        '^^^^^^^^^^^^^^^^^^^^^
                        Call get_箱(TLngNO, TLngY)
                        ' Box numbers start at 1, so 0 means no box; memo numbers start at 0 and
                        ' use -1 for none.
                        If TLngNO > 0 Then
                            ' The same location codes MouseDown stores in ID_選辺: 0 and 6 get a
                            ' horizontal cursor, 3 and 5 vertical, 10 diagonal.
                            Select Case TLngY
                                Case 0, 6
                                    Picture箱.Cursor = System.Windows.Forms.Cursors.SizeWE
                                Case 3, 5
                                    Picture箱.Cursor = System.Windows.Forms.Cursors.SizeNS
                                Case 10
                                    Picture箱.Cursor = System.Windows.Forms.Cursors.SizeNWSE

                                Case Else
                                    Picture箱.Cursor = System.Windows.Forms.Cursors.Hand

                            End Select
                            Exit Sub
                        End If

                        '^^^^^^^^^^^^^^^^^^^^^
                        Call get_メモ(Nobox)
                        If Nobox > -1 Then
                            Picture箱.Cursor = System.Windows.Forms.Cursors.Hand
                            Exit Sub
                        End If

                        '^^^^^^^^^^^^^^^^^^^^^
                        Call PopUp_右false()
                        If (ICATer_SYSTEM And ICATer_座標表示) <> 0 Then
                            Call Draw_座標()
                        End If
                End Select
            End If
        End If
		
	End Sub
	
    ''' <summary>
    ''' Any press records the point the drags and the right-drag scroll measure from. A left press,
    ''' unless a command's mode waits for the click, also picks what it is on in the order of the
    ''' right-click menus: a box, a memo, a relation line, or empty space for the rubber band. A press
    ''' on the name of the box already selected opens the inline rename.
    ''' </summary>
    Private Sub Picture箱_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture箱.MouseDown
        Dim L_NO, L_loc As Integer
        Call init_マウス()
        If e.Button <> MouseButtons.Left Then Exit Sub
        Call get_箱(L_NO, L_loc)
        Select Case i_Comモード
            ' These ranges depend on the numeric order of the mode constants. In every mode from
            ' j_箱作成 through j_関係付 and from j_ペース through i_R_HD作成, MouseClick finishes the
            ' operation, so the press selects nothing here.
            Case j_箱作成 To j_関係付, j_ペース To i_R_HD作成
                Exit Sub
            ' An open inline edit is committed by upd_属性 first; the press then falls through to
            ' the normal hit test.
            Case j_箱名修, j_属性修
                Call upd_属性()
            Case j_複選択
                ' A press on an already selected box keeps the whole multi-selection. Only the hit
                ' location is recorded, and MouseMove reads it to choose between resize and move.
                If L_NO > 0 AndAlso bchk_箱選択(L_NO) Then
                    ID_選辺 = L_loc
                    Exit Sub
                End If
        End Select
        ' Ctrl plus a press on an unselected box grows the selection without disturbing the boxes
        ' already in it; the mode becomes or stays j_複選択.
        If L_NO > 0 AndAlso bkey_Ctl AndAlso (i_Comモード = j_複選択 Or i_Comモード = j_clik箱) AndAlso Not bchk_箱選択(L_NO) Then
            Call add_箱(L_NO)
            i_Comモード = j_複選択
            Exit Sub
        End If
        If L_NO > 0 Then
            ' Captured before set_箱モード runs, so it reflects the selection at press time. Only a
            ' second press on the single selected box that lands on its name, as set_箱モード reports
            ' with j_clik名, opens the rename.
            Dim b選択済 As Boolean = (N_選箱A(0) = 1 AndAlso N_選箱A(1) = L_NO)
            Call set_箱モード(L_NO, L_loc)
            If b選択済 And i_Comモード = j_clik名 Then
                i_Comモード = j_箱名修
                Call edt_箱名(L_NO)
                Text名称入力.Focus()
            End If
            Exit Sub
        End If
        Call get_メモ(L_NO)
        If L_NO > -1 Then
            ' An already selected memo is left as is, so a multi-memo selection survives the
            ' press.
            If Not bchk_メモ選択(L_NO) Then Call set_メモ(L_NO)
            i_Comモード = j_clikAA
            Exit Sub
        End If
        ' The found relation and box are kept in L_選関係, L_選箱, L_選線 and S_選Node for MouseClick's
        ' j_clik線 branch and the line menu.
        Call get_関係線(L_選関係, L_選箱, L_選線, S_選Node)
        If L_選関係 > -1 Then
            i_Comモード = j_clik線
        Else
            i_Comモード = j_clik空
        End If
    End Sub

    ''' <summary>
    ''' Raised after the button is released. For the left button it commits what MouseDown and
    ''' MouseMove prepared, according to i_Comモード; for the right button it either ends a right-drag
    ''' scroll or opens a context menu.
    ''' </summary>
    Private Sub Picture箱_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture箱.MouseClick
		i_スクロール = 0
		i_Comマウス = e.Button
		
		' Filled by Drop_新箱 with the new box numbers. Later code reads Npset(0) and UBound(Npset),
		' so it needs at least one entry.
		Dim Npset() As Integer
		
        Dim L_NO, L_loc, TLngS, TLngP, Ni, NiYL As Integer
		If i_Comマウス = &H100000 Then
            '========================================
            Select Case i_Comモード
                ' Nothing happens here; the open rename is committed by upd_属性 on the next
                ' MouseDown.
                Case j_箱名修

                Case j_clik項
                    Picture箱.Refresh()
                    Call Draw_属性()

                Case j_属性修

                    ' N_選箱A(N_選箱A(0)) is the last listed selected box; with a count of 2 it reads
                    ' slot 2.
                    Call edt_属性2(N_選箱A(N_選箱A(0)), i_属, i_属性区分)
                    Call clear_モード()

                Case j_項移動
                    Call Drop_属性()

                Case j_図移動
                    Call Drop_メモ()
                    Call Drop_図形()
                    ' After a drop the mode stays j_複選択 only when more than one box or more than
                    ' one memo is selected. Otherwise it returns to j_フリー.
                    If N_選箱A(0) > 1 Or N_選メA(0) > 1 Then
                        i_Comモード = j_複選択
                        Picture箱.Refresh()
                    Else
                        i_Comモード = j_フリー
                    End If

                Case j_箱選択


                Case j_AA移動
                    Call Drop_メモ()
                    Call i処理_PUSH(True)
                    Call clear_メモ()

                ' A click on a box without any drag re-selects it with set_箱 and leaves j_clik箱,
                ' which MouseDown accepts as the start of a Ctrl multi-selection.
                Case j_clik箱, j_clik名
                    Call get_箱(L_NO, L_loc)
                    If L_NO > 0 Then
                        Call set_箱(L_NO, L_loc)    '選択単一移動変動
                        Picture箱.Refresh()
                    End If
                    i_Comモード = j_clik箱    '＞＞複選択始点≪≪

                Case j_箱変形
                    Call Drop_変形箱()

                Case j_clik線
                    ' A line press with no offset in id_変X and id_変Y only repaints; any offset
                    ' reshapes the line through Drop_変形線.
                    If id_変X = 0 And id_変Y = 0 Then
                        Picture箱.Refresh()
                    Else
                        Call Drop_変形線()
                    End If

                    '---------------------------------------
                Case j_箱作成
                    Call Create_Box()
                    i_Comモード = j_フリー


                Case j_clik空
                    ' The dragged range selects any boxes and memos inside it. Only when it
                    ' catches nothing is it treated as a request for a new box.
                    Call get_範囲内図形()
                    If N_選箱A(0) > 0 Or N_選メA(0) > 0 Then
                        i_Comモード = j_複選択
                        i_属 = -1
                        Picture箱.Refresh()
                    Else
                        ' The size window is measured after Lget_W2Z. For example, if it yields
                        ' 120 by 40, a box is created; a width of 30 or a height of 700 falls
                        ' outside, and no box is created.
                        If 50 <= Lget_W2Z(Math.Abs(m_drg終点.X - m_drg始点.X)) And _
                                Lget_W2Z(Math.Abs(m_drg終点.X - m_drg始点.X)) <= 400 And _
                                24 <= Lget_W2Z(Math.Abs(m_drg終点.Y - m_drg始点.Y)) And _
                                Lget_W2Z(Math.Abs(m_drg終点.Y - m_drg始点.Y)) <= 600 Then
                            Call Create_Box()
                        End If
                        Call clear_モード()
                    End If

                Case j_関係付
                    Call set_関係() '<=終点の解釈できれば同じ関数

                Case j_ペース
                    Call Drop_ペースト()

                Case i_SS作成
                    Call Drop_新箱(Npset)
                    '////次で可能か？＞複数一度に
                    Ni = iget_位相(S_箱(N_選箱A(1)).lP(0), S_箱(N_選箱A(1)).lP(0) + S_箱(N_選箱A(1)).i幅高(0), S_箱(Npset(0)).lP(0), S_箱(Npset(UBound(Npset))).lP(0) + S_箱(Npset(UBound(Npset))).i幅高(0))
                    NiYL = iget_位相(S_箱(N_選箱A(1)).lP(1), S_箱(N_選箱A(1)).lP(1) + S_箱(N_選箱A(1)).i幅高(1), S_箱(Npset(0)).lP(1), S_箱(Npset(UBound(Npset))).lP(1) + S_箱(Npset(UBound(Npset))).i幅高(1))
                    ' The direction argument is 1 when Formサブセット.isb_先 is 0 and 0 otherwise; TLngP
                    ' and TLngS come back and feed create_サブセット.
                    Call get_サブセット足(N_選箱A(1), Ni, NiYL, If(Formサブセット.isb_先 = 0, 1, 0), TLngP, TLngS)
                    Call create_サブセット(N_選箱A(1), Npset, TLngP, TLngS)
                    '-----------------
                    For Ni = 0 To UBound(Npset)
                        Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(Npset(Ni)).nL, S_箱(Npset(Ni)).L_細属性, E関係.e_従属, True)
                    Next Ni
                    S_箱(N_選箱A(1)).c区分根拠 = Formサブセット.csb_区分根拠
                    S_箱(N_選箱A(1)).b同違区分 = Formサブセット.bsb_同違

                    S_箱(N_選箱A(1)).bSpset = True   '//現区分不変へ

                    Call i処理_PUSH(True)

                Case i_VE作成, i_MO作成
                    fm_関係付.im_先 = -1
                    fm_関係付.im_後 = -1
                    fm_関係付.i0_先 = 1
                    fm_関係付.i0_後 = 1
                    ' The relation dialog opens with im_先 and im_後 at -1 and both 0-values at 1;
                    ' the new box is dropped and linked only on OK.
                    If fm_関係付.ShowDialog(Me, ic_関係, S_箱(N_選箱A(1)), S_新箱(0)) = System.Windows.Forms.DialogResult.OK Then
                        Call Drop_新箱(Npset)
                        Call create_関係(N_選箱A(1), Npset(0), TLngS)
                        '---
                        Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(Npset(0)).nL, S_箱(Npset(0)).L_細属性, S_関係(TLngS).i関係タイプ, True)
                        Call ReUesd_継承(N_選箱A(1), Npset(0), S_関係(TLngS).i関係タイプ)
                    End If
                    Call i処理_PUSH(True)

                Case i_HD作成
                    fm_関係付.im_先 = 1
                    fm_関係付.im_後 = 9
                    fm_関係付.i0_先 = 1
                    fm_関係付.i0_後 = 1
                    Call Drop_新箱(Npset)
                    Call create_関係(N_選箱A(1), Npset(0), TLngS)
                    ' This branch shows no dialog. The relation type is overwritten after
                    ' create_関係 returns, and ReUesd_細属性 then runs with False as its last argument,
                    ' unlike the subset and VE/MO branches.
                    S_関係(TLngS).i関係タイプ = ic_HDR
                    Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(Npset(0)).nL, S_箱(Npset(0)).L_細属性, S_関係(TLngS).i関係タイプ, False)
                    Call i処理_PUSH(True)

                Case i_R_HD作成
                    fm_関係付.im_先 = 1
                    fm_関係付.im_後 = 9
                    fm_関係付.i0_先 = 1
                    fm_関係付.i0_後 = 1
                    Call Drop_新箱(Npset)
                    Call create_関係(N_選箱A(1), Npset(0), TLngS)
                    S_関係(TLngS).i関係タイプ = ic_R_HDR
                    Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(Npset(0)).nL, S_箱(Npset(0)).L_細属性, S_関係(TLngS).i関係タイプ, False)
                    Call i処理_PUSH(True) '//未完＞選択複数時

                Case i_RC作成
                    fm_関係付.im_先 = 9
                    fm_関係付.im_後 = 0
                    fm_関係付.i0_先 = 1
                    fm_関係付.i0_後 = 1
                    Call Drop_新箱(Npset)
                    Call create_関係(N_選箱A(1), Npset(0), TLngS)
                    S_関係(TLngS).i関係タイプ = ic_再帰
                    Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(Npset(0)).nL, S_箱(Npset(0)).L_細属性, S_関係(TLngS).i関係タイプ, True)
                    Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(Npset(0)).nL, S_箱(Npset(0)).L_細属性, S_関係(TLngS).i関係タイプ, True)

                    Call i処理_PUSH(True) '//未完＞選択複数時

                Case i_AA作成
                    Call create_メモ(get_W2Z(m_drg終点))
                    Call i処理_PUSH(True)

                Case j_clikAA
                    Call Draw_メモ枠()
                    i_Comモード = j_AA修正

                Case j_繋ぎ換
                    Call get_箱(L_NO, L_loc)
                    i_Comモード = j_繋ぎ換
                    ' Clicking the box already in slot 1 does nothing. Other boxes of types
                    ' ic_リソース, ic_対照表 or ic_VER are passed on, other types are ignored, and the
                    ' mode stays j_繋ぎ換 either way.
                    If L_NO = N_選箱A(1) Then
                    ElseIf L_NO > 0 Then
                        Select Case S_箱(L_NO).iタイプ
                            Case ic_リソース, ic_対照表, ic_VER
                                Call get_繋ぎ換え箱(L_NO)
                            Case Else
                        End Select
                    Else
                        Call clear_モード()
                    End If

                Case j_複選択
                    Picture箱.Refresh()

                Case Else
                    Call clear_モード()
            End Select
        ElseIf i_Comマウス = &H200000 Then
            'スクロール中
            If i_Comモード = j_スクロ Then
                Select Case i_Comモード保存
                    Case j_複選択, j_箱選択, j_clik箱, j_clik線, j_clik項
                        i_Comモード = i_Comモード保存
                    Case Else
                        Call clear_モード()
                End Select
            Else
                Select Case i_Comモード
                    Case j_複選択
                        ' In multi-select, the box menu takes priority when both boxes and memos
                        ' are selected.
                        If N_選箱A(0) > 0 Then
                            Call PopUp_箱右click()

                        ElseIf N_選メA(0) > 0 Then
                            Call PopUp_メモ右click()
                        End If
                    Case Else
                        ' Hit order is a box, then selected memos, then a relation line, then
                        ' empty space. A box hit shows the attribute menu if set_箱モード picked an
                        ' attribute. The box menu leaves the box selected as a left click does (22).
                        Call get_箱(L_NO, L_loc)
                        If L_NO > 0 Then
                            i_属 = -1
                            Call set_箱モード(L_NO, L_loc)
                            If i_属 > -1 Then
                                Call PopUp_属右click()
                            Else
                                i_Comモード = j_clik箱
                                Call PopUp_箱右click()
                            End If
                        ElseIf N_選メA(0) > 0 Then
                            Call PopUp_メモ右click()
                        Else
                            Call get_関係線(L_選関係, L_選箱, L_選線, S_選Node)
                            If L_選関係 > -1 Then
                                Call PopUp_線右click()
                            Else
                                Call PopUp_空右click()
                            End If
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' The button comes from i_Comマウス, set by the preceding MouseClick or MouseMove, so only left
    ''' double-clicks act.
    ''' </summary>
    Private Sub Picture箱_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture箱.DoubleClick
		Dim TLngCursor As Integer
		Dim L_NO As Integer
        If i_Comマウス = &H100000 Then
            ' While bWクリック is set, a double-click only resets ifacter to 100 and redisplays, then
            ' disarms the flag.
            If bWクリック = True Then
                ifacter = 100
                Call re表示マウス座標()
                bWクリック = False
            Else
                Call get_箱(L_NO, TLngCursor)
                If L_NO > 0 Then
                    Call set_箱モード(L_NO, TLngCursor)

                    ' Reads N_選箱A(1), relying on set_箱モード to have selected the clicked box. On OK
                    ' the dialog's s箱 replaces the stored box and an undo point is pushed.
                    If Formプロパティ.ShowDialog(Me, S_箱(N_選箱A(1)), 4, chk_関係有無(N_選箱A(1)), N_選箱A(1)) = System.Windows.Forms.DialogResult.OK Then
                        S_箱(N_選箱A(1)) = Formプロパティ.s箱
                        Call i処理_PUSH(True)
                    Else
                        '//キャンセル
                    End If
                Else
                    Call get_関係線(L_選関係, L_選箱, L_選線, S_選Node)
                    If L_選関係 > -1 Then
                        Call edt_線プロパティ()
                    Else
                        ' A memo double-click selects it, updates it, clears the memo selection
                        ' and pushes, all in one step.
                        Call get_メモ(TLngCursor)
                        If TLngCursor > -1 Then
                            Call set_メモ(TLngCursor)
                            Call Upd_メモ()
                            Call clear_メモ()
                            Call i処理_PUSH(True)
                        Else
                            ' A double-click on empty space calls ReSize_画面.
                            Call ReSize_画面()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Completes relation mode. With two boxes already selected, it drops a new box and links it to
    ''' both. With fewer than two, it adds the clicked box and, once two are selected, either
    ''' creates a relation after the dialog or edits the one that already exists. With more than two
    ''' selected it does nothing.
    ''' </summary>
    Private Sub set_関係()

        Dim L_NO, L_loc As Integer
        Dim Npset() As Integer

        Dim TLngS As Integer
        Dim i関係タイプ As Integer
        If N_選箱A(0) = 2 Then
            Call Drop_新箱(Npset)
            Call create_関係(N_選箱A(1), N_選箱A(2), TLngS)
            ' The new box is tied to relation TLngS, and each end box then passes attributes to
            ' it.
            Call create_新箱関係(TLngS, Npset(0))
            '---
            Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(Npset(0)).nL, S_箱(Npset(0)).L_細属性, S_関係(TLngS).i関係タイプ, True)
            Call ReUesd_細属性(S_箱(N_選箱A(2)).nL, S_箱(N_選箱A(2)).L_細属性, S_箱(Npset(0)).nL, S_箱(Npset(0)).L_細属性, S_関係(TLngS).i関係タイプ, True)

            Call i処理_PUSH(True)
        ElseIf N_選箱A(0) < 2 Then
            Call get_箱(L_NO, L_loc)
            ' The clicked box must differ from slot 1; a click on the first box itself, or on
            ' empty space, changes nothing.
            If L_NO > 0 And L_NO <> N_選箱A(1) Then

                Call add_箱(L_NO)
                Picture箱.Refresh()

                If N_選箱A(0) = 2 Then
                    ' When chk_関係 returns False, TLngS names the existing relation between the
                    ' pair, and it is opened for editing instead.
                    If chk_関係(N_選箱A(1), N_選箱A(2), TLngS) = True Then
                        ' If sort_関係付箱 fails, the mode is cleared without any dialog.
                        If sort_関係付箱() = True Then
                            fm_関係付.im_先 = -1
                            fm_関係付.im_後 = -1
                            fm_関係付.i0_先 = 1
                            fm_関係付.i0_後 = 1
                            If fm_関係付.ShowDialog(Me, ic_未定義, S_箱(N_選箱A(1)), S_箱(N_選箱A(2))) = System.Windows.Forms.DialogResult.OK Then
                                If fm_関係付.b_サブセット = True Then
                                    Call add_サブセット(N_選箱A(1), N_選箱A(2))
                                    Call i処理_PUSH(True)

                                Else

                                    ' The relation kind is derived from the two box types. Two of
                                    ' the kinds become a new intermediate box whose name create_箱名
                                    ' builds from both names; all other kinds become a direct
                                    ' relation.
                                    i関係タイプ = iget_関係タイプ(S_箱(N_選箱A(1)).iタイプ, S_箱(N_選箱A(2)).iタイプ)
                                    Select Case i関係タイプ
                                        Case ic_対照表
                                            Call create_新箱(create_箱名(S_箱(N_選箱A(1)).cBox名, S_箱(N_選箱A(2)).cBox名), ic_対照表, ic_リソース, False)

                                        Case ic_対応表
                                            Call create_新箱(create_箱名(S_箱(N_選箱A(1)).cBox名, S_箱(N_選箱A(2)).cBox名), ic_対応表, ic_イベント, False)

                                        Case Else
                                            Call create_関係(N_選箱A(1), N_選箱A(2), TLngS)
                                            
                                            ' For ic_先行 the direction is reversed: box 2 is the
                                            ' source for attributes and inheritance, and box 1 is
                                            ' the target.
                                            If i関係タイプ = ic_先行 Then
                                                Call ReUesd_細属性(S_箱(N_選箱A(2)).nL, S_箱(N_選箱A(2)).L_細属性, S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, i関係タイプ, False)
                                                Call ReUesd_継承(N_選箱A(2), N_選箱A(1), E関係.e_従属)
                                            Else
                                                Call ReUesd_細属性(S_箱(N_選箱A(1)).nL, S_箱(N_選箱A(1)).L_細属性, S_箱(N_選箱A(2)).nL, S_箱(N_選箱A(2)).L_細属性, i関係タイプ, False)
                                                Call ReUesd_継承(N_選箱A(1), N_選箱A(2), E関係.e_従属)
                                            End If


                                            Call i処理_PUSH(True)
                                    End Select
                                End If
                            Else
                                'キャンセル
                                Call clear_モード()
                            End If
                        Else
                            Call clear_モード()
                        End If
                    Else
                        L_選関係 = TLngS
                        Call edt_線プロパティ()
                    End If
                End If
            Else
                '選択なし
            End If
        End If
    End Sub


    ''' <summary>
    ''' Edits the selected relation. An e_従属 line edits the subset basis of one end box through
    ''' Formサブセット. Any other line edits its four multiplicity values through fm_関係付. The mode ends
    ''' at j_フリー in both cases.
    ''' </summary>
    Private Sub edt_線プロパティ()
        Dim bk_chk As Boolean = False
        If S_関係(L_選関係).i関係タイプ = E関係.e_従属 Then
            ' With no boxes selected, both line ends are added, so slot 1 holds the line's first
            ' end.
            If N_選箱A(0) = 0 Then
                Call add_箱(S_関係(L_選関係).i箱情報(0).Nobox)
                Call add_箱(S_関係(L_選関係).i箱情報(1).Nobox)
            Else
                '---
                If S_関係(L_選関係).i箱情報(1).Nobox = N_選箱A(1) Then
                    Dim tno As Integer
                    tno = N_選箱A(1)
                    N_選箱A(1) = N_選箱A(2)
                    N_選箱A(2) = tno
                End If
            End If
            Dim Ai() As String
            Dim Ao_num As Integer
            Dim B As String
            Call set_区分候補(S_箱(N_選箱A(1)), Ao_num, Ai, B)
            If Formサブセット.ShowDialog(Me, B, Ao_num, Ai, True, S_箱(N_選箱A(1)).b同違区分, 3) = System.Windows.Forms.DialogResult.OK Then
                ' A changed basis pushes an undo point, and the flag assignment after it always
                ' pushes another.
                If B <> Formサブセット.csb_区分根拠 Then
                    S_箱(N_選箱A(1)).c区分根拠 = Formサブセット.csb_区分根拠
                    Call i処理_PUSH(True)
                End If
                S_箱(N_選箱A(1)).b同違区分 = Formサブセット.bsb_同違
                Call i処理_PUSH(True)
            End If
        Else
            fm_関係付.im_先 = S_関係(L_選関係).i箱情報(0).iUMN
            fm_関係付.im_後 = S_関係(L_選関係).i箱情報(1).iUMN
            fm_関係付.i0_先 = S_関係(L_選関係).i箱情報(0).iLMN
            fm_関係付.i0_後 = S_関係(L_選関係).i箱情報(1).iLMN

            If fm_関係付.ShowDialog(Me, ic_関係, S_箱(S_関係(L_選関係).i箱情報(0).Nobox), S_箱(S_関係(L_選関係).i箱情報(1).Nobox)) = System.Windows.Forms.DialogResult.OK Then
                ' Or, unlike OrElse, evaluates every bchk_関係変更 call, so all four are made even
                ' after an earlier one reports a change. Any reported change pushes an undo point.
                bk_chk = bchk_関係変更(S_関係(L_選関係).i箱情報(0).iUMN, fm_関係付.im_先)
                bk_chk = bk_chk Or bchk_関係変更(S_関係(L_選関係).i箱情報(1).iUMN, fm_関係付.im_後)
                bk_chk = bk_chk Or bchk_関係変更(S_関係(L_選関係).i箱情報(0).iLMN, fm_関係付.i0_先)
                bk_chk = bk_chk Or bchk_関係変更(S_関係(L_選関係).i箱情報(1).iLMN, fm_関係付.i0_後)
            End If
            If bk_chk = True Then
                Call i処理_PUSH(True)
            End If
        End If
        i_Comモード = j_フリー
    End Sub

    ''' <summary>
    ''' Builds a box from the drag rectangle between m_drg始点 and m_drg終点, applies init_Box defaults,
    ''' then lets Formプロパティ fill it in.
    ''' </summary>
    Private Sub Create_Box()
        Dim ns As Integer
        ns = get_箱No()

        S_箱(ns).lP(0) = Lget_GRID(LgetX_W2Z(m_drg始点))
        S_箱(ns).lP(1) = Lget_GRID(LgetY_W2Z(m_drg始点))

        '最小幅高設定以下の場合もここで一括後退
        S_箱(ns).i幅高(0) = Lget_GRID(Lget_W2Z(m_drg終点.X - m_drg始点.X))
        ' A drag to the left gives a negative width. The left edge then comes from the end point
        ' and the width is negated; for example, converted X values of 300 at the start and 200 at
        ' the end give left 200 and width 100. Height works the same way.
        If S_箱(ns).i幅高(0) < 0 Then
            S_箱(ns).lP(0) = Lget_GRID(LgetX_W2Z(m_drg終点))
            S_箱(ns).i幅高(0) = -S_箱(ns).i幅高(0)
        End If
        S_箱(ns).i幅高(1) = Lget_GRID(Lget_W2Z(m_drg終点.Y - m_drg始点.Y))
        If S_箱(ns).i幅高(1) < 0 Then
            S_箱(ns).lP(1) = Lget_GRID(LgetY_W2Z(m_drg終点))
            S_箱(ns).i幅高(1) = -S_箱(ns).i幅高(1)
        End If

        Call init_Box(S_箱(ns), "", ic_未分類, ic_未分類)
        ' On cancel the slot from get_箱No is kept but marked b有効 = False, and an undo point is
        ' still pushed below.
        If Formプロパティ.ShowDialog(Me, S_箱(ns), 16, False, ns) = System.Windows.Forms.DialogResult.OK Then
            S_箱(ns) = Formプロパティ.s箱
            S_箱(ns).eタイプ = iget_箱タイプ(ns)
        Else
            'キャンセル
            S_箱(ns).b有効 = False
        End If
        ' An ic_概念 box is grown by the difference between iget_箱max高 and its current height.
        If S_箱(ns).iタイプ = ic_概念 Then
            Call reset_変形箱(ns, 0, 0, 0, iget_箱max高(ns) - S_箱(ns).i幅高(1), 0, 0)
        End If

        Call i処理_PUSH(True)
    End Sub

    ''' <summary>
    ''' Fills a box with defaults and enforces a minimum size of 50 by 24; these match the lower
    ''' bounds MouseClick uses before creating a box from a drag.
    ''' </summary>
    Private Sub init_Box(ByRef Box As ICATer.S箱, ByVal cname As String, ByVal iタイプ As Integer, ByVal eタイプ As Integer)
        If Box.i幅高(0) < 50 Then Box.i幅高(0) = 50
        If Box.i幅高(1) < 24 Then Box.i幅高(1) = 24
        ' ih is capped at 24, so a box 60 tall gets ih 24 and a box 24 tall gets ih 24 as well.
        If Box.i幅高(1) > 24 Then
            Box.ih = 24
        Else
            Box.ih = Box.i幅高(1)
        End If
        ' / yields a Double, which Option Strict Off rounds on assignment using banker's rounding:
        ' width 75 gives 37.5, stored as 38, and width 73 gives 36.5, stored as 36.
        Box.iV = Box.i幅高(0) / 2

        Box.cBox名 = cname
        Box.c表箱名 = cname

        Box.iタイプ = iタイプ
        Box.eタイプ = eタイプ
        Box.b実装区分 = True
        Box.bSpset = False
        Box.b同違区分 = False
        Box.b上下区分 = True
        Box.nL = 0
        Box.nR = 0
        Box.b有効 = True
        Box.b中心 = True
        Box.c区分根拠 = ""
        Box.c備考 = ""

        Box.iサイズ = 50
        Box.cFDオプション = ""

    End Sub

    ''' <summary>
    ''' Commits a drag of the selected boxes. It settles the offset in id_変X and id_変Y, moves each
    ''' selected box, and recomputes the relations that set_関係Key marked as touching the moved
    ''' boxes.
    ''' </summary>
    Private Sub Drop_図形()
		Dim TLngCount As Integer
        Dim temp As Boolean

        ' Draw_基準線 reports in temp whether it found a guide; the center-line guide is tried only
        ' when it did not.
        Call Draw_基準線(m_drg始点.X, m_drg始点.Y, m_drg終点.X, m_drg終点.Y, id_変X, id_変Y, temp)   '基準線描画
        If temp = False Then
            Call Draw_基準中心線(m_drg始点.X, m_drg始点.Y, m_drg終点.X, m_drg終点.Y, id_変X, id_変Y, temp)  '基準中心線描画
        End If
        ' With Ctrl or Shift held, Lget_移動量 recomputes the offset before it is applied.
        If bkey_Ctl Or bkey_Sft Then
            Call Lget_移動量(m_drg始点.X, m_drg始点.Y, m_drg終点.X, m_drg終点.Y, id_変X, id_変Y)
        End If

        ' A total offset under 2, such as dx 1 and dy 0, is ignored, so a slightly jittery click
        ' moves nothing and pushes no undo point.
        If Math.Abs(id_変X) + Math.Abs(id_変Y) < 2 Then
            '数ピクセルなら処理せず
        Else

            Call set_関係Key(N_選箱A)

            For TLngCount = 1 To N_選箱A(0) '保持箱
                S_箱(N_選箱A(TLngCount)).lP(0) = S_箱(N_選箱A(TLngCount)).lP(0) + id_変X
                S_箱(N_選箱A(TLngCount)).lP(1) = S_箱(N_選箱A(TLngCount)).lP(1) + id_変Y
            Next TLngCount
            Call reset_極めノード01移動(id_変X, id_変Y)

            ' Relation keys 2, 3, 6 and 7 get their nodes rebuilt. Key 4 only rebuilds the
            ' intermediate-box link for ic_対照表 and ic_対応表, and key 5 changes nothing.
            For TLngCount = 0 To n_関係
                Select Case S_関係(TLngCount).key
                    Case 2 '1位提
                        Call reset_node(S_関係(TLngCount), S_関係(TLngCount).Node, 0, 1)
                        Select Case S_関係(TLngCount).i関係タイプ
                            '2-1 1対1 3-1多対1 
                            Case ic_対照表, ic_対応表
                                Call create_新箱関係(TLngCount, S_関係(TLngCount).i箱情報(2).Nobox)
                        End Select
                    Case 3 '1位被
                        Call reset_node(S_関係(TLngCount), S_関係(TLngCount).Node, 0, 1)
                        Select Case S_関係(TLngCount).i関係タイプ
                            '1-2 1対1 1-3 1対多
                            Case ic_対照表, ic_対応表
                                Call create_新箱関係(TLngCount, S_関係(TLngCount).i箱情報(2).Nobox)
                        End Select
                    Case 4 '多位提
                        Select Case S_関係(TLngCount).i関係タイプ
                            '2-2 多対多
                            Case ic_対照表, ic_対応表
                                Call create_新箱関係(TLngCount, S_関係(TLngCount).i箱情報(2).Nobox)
                        End Select

                    Case 5 '多位被
                    Case 6 '2位提
                        Call reset_node(S_関係(TLngCount), S_関係(TLngCount).Node, 0, 1)
                        Call create_新箱関係(TLngCount, S_関係(TLngCount).i箱情報(2).Nobox)
                    Case 7 '2位被
                        Call reset_node(S_関係(TLngCount), S_関係(TLngCount).Node, 0, 1)
                        Call create_新箱関係(TLngCount, S_関係(TLngCount).i箱情報(2).Nobox)
                End Select

            Next TLngCount

            Call i処理_PUSH(True)
        End If
	End Sub
	
    ''' <summary>
    ''' Draws a dashed red outline over each selected box. e is disposed at the end, so the caller
    ''' must not use it afterwards.
    ''' </summary>
    Private Sub Draw_枠影(ByVal e As System.Windows.Forms.PaintEventArgs)
        '-----------
        Dim S1 As Drawing.Pen
        ' At ifacter 100 or above the pen is 5 wide. Below that it widens in inverse proportion:
        ' ifacter 50 gives 5 / 0.5 = 10.
        If ifacter > 100 Then
            S1 = New Pen(Color.Red, 5)
        Else
            S1 = New Pen(Color.Red, 5 / (ifacter / 100))
        End If
        S1.DashStyle = Drawing2D.DashStyle.Dash

        Dim Ni As Integer
        For Ni = 1 To N_選箱A(0)
            With S_箱(N_選箱A(Ni))
                Call Paint_DrawRectangle(e, S1, .lP(0), .lP(1), .i幅高(0), .i幅高(1))
            End With
        Next
        S1.Dispose()
        e.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a thin dashed black outline for each selected memo, then disposes e.
    ''' </summary>
    Private Sub Draw_メモ影(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim S1 As New Drawing.Pen(Color.Black, 1)
        S1.DashStyle = Drawing2D.DashStyle.Dash
        Dim Ni As Integer
        For Ni = 1 To N_選メA(0)
            With S_メモ(N_選メA(Ni))
                Call Paint_DrawRectangle(e, S1, .lP(0), .lP(1), .i幅高(0), .i幅高(1))
            End With
        Next

        S1.Dispose()
        e.Dispose()
    End Sub
    ''' <summary>
    ''' Highlights the selected relation in red. Types with a second node list, sNode, draw that as
    ''' well, and disposing e ends the caller's use of it.
    ''' </summary>
    Private Sub Draw_線影(ByVal e As System.Windows.Forms.PaintEventArgs)
        With S_関係(L_選関係)
            If .b有効 Then
                Call ReDraw_影Line_Krl(pen_赤線, .Node, e)
                Select Case .i関係タイプ
                    Case ic_対照表, ic_対応表, ic_再帰
                        Call ReDraw_影Line_Krl(pen_赤線, .sNode, e)
                End Select
            End If
        End With
        e.Dispose()
    End Sub

    ''' <summary>
    ''' Repaints, then prints the raw client X and Y of the pointer, placed 20 units right of and
    ''' below the converted position.
    ''' </summary>
    Private Sub Draw_座標()

        Picture箱.Refresh()

        Call Pg_DrawString(CStr(m_drg終点.X) & " " & CStr(m_drg終点.Y), Font_DBG, Brush_DBG, LgetX_W2Z(m_drg終点) + 20, LgetY_W2Z(m_drg終点) + 20)

    End Sub
    ''' <summary>
    ''' The choice depends on i_属: when it picked an attribute, the drag becomes an attribute move;
    ''' otherwise boxes and memos move together as j_図移動.
    ''' </summary>
    Private Sub Draw_移動etc()
        Picture箱.Refresh()

        If i_属 > -1 Then
            i_Comモード = j_clik項
            Call Draw_移動属性()
        Else
            i_Comモード = j_図移動
            Call Draw_移動枠()
            Call Draw_移動メモ枠()
        End If
    End Sub

    ''' <summary>
    ''' Draws the dragged attribute row so it follows the pointer while keeping the offset at which
    ''' it was grabbed.
    ''' </summary>
    Private Sub Draw_移動属性()
        Dim L As Integer
        Dim L_I As ICATer.S箱
        Dim s属 As String
        Dim Ni, bk_I As Integer
        Dim TLong As Integer

        L_I = S_箱(N_選箱A(1))
        ' i_属性区分 2 reads the name from R_細属性, with the row starting iV to the right of the box's
        ' left edge. Other values read L_細属性, with the row starting at the left edge.
        If i_属性区分 = 2 Then
            L = L_I.iV
            s属 = S_属性(L_I.R_細属性(i_属).No属性).c属性名
        Else
            If i_属性区分 = 1 Then
                ' For i_属性区分 1 the pointer must still be over the same box. The drag also needs
                ' iget_属 to report 0 or 1, or the box type to be ic_ターボ; otherwise the mode drops
                ' to j_フリー and nothing is drawn.
                Call get_箱(L, TLong)
                If (N_選箱A(1) = L) Then
                    bk_I = iget_属(L, Ni)
                    If L_I.iタイプ = ic_ターボ Then
                    ElseIf (Ni = 0 Or Ni = 1) Then
                    Else
                        i_Comモード = j_フリー
                        Exit Sub
                    End If
                Else
                    i_Comモード = j_フリー
                    Exit Sub
                End If

            End If
            L = 0
            s属 = S_属性(L_I.L_細属性(i_属).No属性).c属性名
        End If

        ' For example, with a box at left 100, top 200, ih 24, i_属 2, a start of (130, 250) and an
        ' end of (180, 260) after conversion, x = 180 - (130 - 100) = 150 and y = 260 - (250 -
        ' 224) + 32 = 266.
        Call Draw_反転属性(LgetX_W2Z(m_drg終点) _
                                   - (LgetX_W2Z(m_drg始点) - (L_I.lP(0) + L)), LgetY_W2Z(m_drg終点) - _
                                   (LgetY_W2Z(m_drg始点) - (L_I.lP(1) + L_I.ih)) + i_属 * 16, _
                                   L_I.i幅高(0) - L_I.iV, 16, s属)

    End Sub
	
End Class
