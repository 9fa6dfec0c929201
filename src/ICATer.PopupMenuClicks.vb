' Handles the commands of the form's right-click menus: box type and attribute settings, attribute
' editing, alignment and resizing of the selected boxes, renaming, URL actions and file commands.
' Every handler works on form-level state: the selection arrays N_選箱A and N_選メA, whose element 0
' holds the count and elements 1 onward hold box or memo numbers, the box table S_箱, the attribute
' table S_属性 that items share through No属性, and the relation table S_関係. Handlers change that
' state and then most of them call i処理_PUSH(True). Many also call PopUp_右false as their last step.
' The layout helpers move boxes with reset_I箱結線 or resize them with reset_変形箱, passing offsets
' from the current position or size, so each helper first works out a target value and then passes
' the difference.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions

Partial Public Class ICATer
    Inherits System.Windows.Forms.Form


#Region "【ドメイン場所】"

#End Region

    ''' <summary>
    ''' Each of the five type handlers passes one constant to set_タイプ: 未分類 gives ic_未分類, ターボ gives
    ''' ic_ターボ, 後で決 gives ic_未定義, スーパ gives ic_概念 and 名称 gives ic_名称. Each then calls PopUp_右false.
    ''' </summary>
    Private Sub Psm_未分類Clicked(sender As Object, e As EventArgs)
        set_タイプ(ic_未分類)
        PopUp_右false()
        Exit Sub
    End Sub

    Private Sub Psm_ターボClicked(sender As Object, e As EventArgs)
        set_タイプ(ic_ターボ)
        PopUp_右false()
        Exit Sub
    End Sub
    Private Sub Psm_後で決Clicked(sender As Object, e As EventArgs)
        set_タイプ(ic_未定義)
        PopUp_右false()
        Exit Sub
    End Sub

    Private Sub Psm_スーパClicked(sender As Object, e As EventArgs)
        set_タイプ(ic_概念)
        PopUp_右false()
        Exit Sub
    End Sub

    Private Sub Psm_名称Clicked(sender As Object, e As EventArgs)
        set_タイプ(ic_名称)
        PopUp_右false()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Calls PopUp_右false itself after chg_非実装, which the delete, recursion and subset handlers
    ''' below do not.
    ''' </summary>
    Private Sub Pm_非実装Clicked(sender As Object, e As EventArgs)
        chg_非実装()
        PopUp_右false()
    End Sub

    Private Sub Pm_箱削除Clicked(sender As Object, e As EventArgs)
        cmd_削除()

    End Sub

    Private Sub Pm_再帰作成Clicked(sender As Object, e As EventArgs)
        cmd_再帰作成()
    End Sub

    Private Sub Pm_サブセットClicked(sender As Object, e As EventArgs)
        cmd_サブセット作成()
    End Sub


    Private Sub set_区分候補(s箱 As S箱, ByRef n As Integer, ByRef cdt() As String, ByRef cdflt As String)
        n = s箱.nL + s箱.nR + 1
        ReDim cdt(n)
        If n > 1 Then
            Dim i As Integer
            For i = 0 To s箱.nL - 1
                cdt(i) = S_属性(s箱.L_細属性(i).No属性).c属性名
            Next
            For i = 0 To s箱.nR - 1
                cdt(s箱.nL + i) = S_属性(s箱.R_細属性(i).No属性).c属性名
            Next
        Else
        End If
        cdt(n - 1) = "Null"
        cdt(n) = "(　？　)"
        ' The default choice is the box's stored c区分根拠 only when bSpset is set. Otherwise it is an
        ' empty string.
        If s箱.bSpset Then cdflt = s箱.c区分根拠 Else cdflt = ""
    End Sub

    Private Sub Pm_HDRDTL作成Clicked(sender As Object, e As EventArgs)
        cmd_MA作成()
    End Sub


    Private Sub Pm_MO作成Clicked(sender As Object, e As EventArgs)
        cmd_MO作成()
    End Sub

    Private Sub Pm_ATRLISTClicked(sender As Object, e As EventArgs)
        ' Edits the item last hit in the first selected box. An i_属性区分 of 2 picks the right list
        ' and any other value picks the left; i_属 is the index within that list.
        With S_箱(N_選箱A(1))
            If i_属性区分 = 2 Then
                edt_アトリビュート(.R_細属性(i_属))
            Else
                edt_アトリビュート(.L_細属性(i_属))
            End If
        End With
        PopUp_右false()
    End Sub

    ''' <summary>
    ''' Opens the attribute editor on box Nobox. The list and the item are chosen by the form's
    ''' i_属性区分 and i_属 fields.
    ''' </summary>
    Private Sub edt_属性2(Nobox As Integer, i属 As Integer, i属性区分 As Integer)

        With S_箱(Nobox)
            If i_属性区分 = 2 Then
                edt_アトリビュート(.R_細属性(i_属))
            Else
                edt_アトリビュート(.L_細属性(i_属))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Edits one item through the FormアトリビュートL dialog, then writes the results back both to the
    ''' item and to its shared attribute record. Any rename, physical-name change or format change
    ''' is carried over to the other items that use the attribute.
    ''' </summary>
    Private Sub edt_アトリビュート(ByRef w細属性 As S細属性)

        Dim wk細属性 As S細属性
        ' A snapshot taken before the dialog. It is used to detect changes after OK and to restore
        ' the item on Cancel.
        Copy_細属性(w細属性, wk細属性)
        Dim i属性 As Integer

        ' The logical name and the data format are captured now, because the dialog may change
        ' both and later steps compare old against new.
        Dim w_cAtr名 As String = S_属性(w細属性.No属性).c属性名
        Dim w_cデータ形式 As String = w細属性.cデータ形式

        If FormアトリビュートL.ShowDialog(Me, w細属性) = Windows.Forms.DialogResult.OK Then
            Copy_細属性(FormアトリビュートL.w細属性, w細属性)
            ' Looks up the name typed in the dialog. If an attribute with that name already
            ' exists, the item is pointed at it; otherwise the current attribute record is
            ' renamed.
            Call get_属性(FormアトリビュートL.c属性名, i属性)
            If i属性 > -1 Then
                w細属性.No属性 = i属性
                ' When the item has moved to another attribute number, chg_属性NO is given both the
                ' old and the new number.
                If wk細属性.No属性 <> w細属性.No属性 Then
                    Call chg_属性NO(wk細属性.No属性, w細属性.No属性)
                End If
            Else
                ' If no attribute has the typed name, the current record takes it, which renames
                ' every item that shares this No属性.
                S_属性(w細属性.No属性).c属性名 = FormアトリビュートL.c属性名
            End If
            ' These four fields belong to the shared attribute record, so every item with the same
            ' No属性 gets the new remark, size, domain and decimal digits.
            S_属性(w細属性.No属性).c備考 = FormアトリビュートL.c備考
            S_属性(w細属性.No属性).iサイズ = FormアトリビュートL.iサイズ
            S_属性(w細属性.No属性).idドメイン = FormアトリビュートL.idドメイン
            S_属性(w細属性.No属性).i少数桁 = FormアトリビュートL.i少数桁
            ' A changed physical name takes one of two paths. If the logical name also changed and
            ' the new physical name equals the new logical name, chg_物理eq論理属性 is called. Otherwise
            ' the user is asked whether every item with the old physical name should be renamed.
            If wk細属性.c物理名称 <> w細属性.c物理名称 Then
                If w_cAtr名 <> S_属性(w細属性.No属性).c属性名 And w細属性.c物理名称 = S_属性(w細属性.No属性).c属性名 Then
                    Call chg_物理eq論理属性(w_cAtr名, S_属性(w細属性.No属性).c属性名)
                Else
                    If MsgBox("物理名同一名全てを変更しますか", MsgBoxStyle.YesNo) = vbYes Then
                        Call chg_物理属性(wk細属性.c物理名称, w細属性.c物理名称, w細属性.No属性)
                    End If
                End If
            End If

            ' A new data format is copied to every item that uses this attribute, in every valid
            ' box, through 形式変更.
            If w_cデータ形式 <> w細属性.cデータ形式 Then Call 形式変更(w細属性.No属性, w細属性.cデータ形式)

            Call i処理_PUSH(True)
        Else
            ' On Cancel the snapshot is copied back, which undoes anything the dialog may have
            ' written into the item.
            Call Copy_細属性(wk細属性, w細属性)
        End If

    End Sub

    ''' <summary>
    ''' Maps a data-format string to a domain slot in two steps. The first step finds the format's
    ''' index among cDD_形式(0..6), using 0 if there is no match. The second step returns the first
    ''' slot i in 0..9 whose iDD_Sドメイン記号(1, i) equals that index.
    ''' </summary>
    Public Function iget_ドメイン形式ix(cデータ形式 As String) As Integer

        iget_ドメイン形式ix = 0
        Dim i As Integer
        For i = 0 To 6
            If cDD_形式(i) = cデータ形式 Then
                iget_ドメイン形式ix = i
                Exit For
            End If
        Next
        ' For example, a format found at cDD_形式(3), with iDD_Sドメイン記号(1, 5) = 3 as the first match,
        ' returns 5. If no slot matches, the result is 0.
        For i = 0 To 9
            If iDD_Sドメイン記号(1, i) = iget_ドメイン形式ix Then
                iget_ドメイン形式ix = i
                GoTo Lb_found
            End If
        Next
        iget_ドメイン形式ix = 0 '文字というドメインは未定義
Lb_found:
    End Function

    ''' <summary>
    ''' Returns the first slot i in 0..9 whose iDD_Sドメイン記号(0, i) equals id. If no slot matches, the
    ''' function keeps the Integer default of 0.
    ''' </summary>
    Public Function iget_ドメインidix(id As Integer) As Integer
        Dim i As Integer
        For i = 0 To 9
            If iDD_Sドメイン記号(0, i) = id Then
                iget_ドメインidix = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets the data format on every item in every valid box (1 to n_箱) that references No属性, in
    ''' both the left and the right lists.
    ''' </summary>
    Private Sub 形式変更(No属性 As Integer, cデータ形式 As String)

        Dim i As Integer

        For i = 1 To n_箱
            If S_箱(i).b有効 Then
                形式変更_krl(No属性, cデータ形式, S_箱(i).nL, S_箱(i).L_細属性)
                形式変更_krl(No属性, cデータ形式, S_箱(i).nR, S_箱(i).R_細属性)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the first nLR entries are scanned. The array is passed ByRef so that the changes land
    ''' in the box's own list.
    ''' </summary>
    Private Sub 形式変更_krl(No属性 As Integer, cデータ形式 As String, nLR As Integer, ByRef w細属性() As S細属性)

        Dim i As Integer
        For i = 0 To nLR - 1
            If w細属性(i).No属性 = No属性 Then
                w細属性(i).cデータ形式 = cデータ形式
            End If
        Next
    End Sub

    Private Sub Pm_T中心Clicked(sender As Object, e As EventArgs)
        toggle_T中心固定()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets the centring flag on every selected box and gives each one an iV of half the first
    ''' selected box's width. A first box 200 wide gives every selected box iV = 100.
    ''' </summary>
    Private Sub toggle_T中心固定()

        Dim i As Integer


        For i = 1 To N_選箱A(0)
            S_箱(N_選箱A(i)).b中心 = True
            S_箱(N_選箱A(i)).iV = S_箱(N_選箱A(1)).i幅高(0) / 2
        Next
        Call i処理_PUSH(True)
        PopUp_右false()
    End Sub

    ''' <summary>
    ''' Straightens the lines of every relation that has a box entry pointing at the first selected
    ''' box. Each matching line is recoloured red and redrawn with Drop_変形線.
    ''' </summary>
    Private Sub Pm_線整列Clicked(sender As Object, e As EventArgs)

        Dim i, j As Integer
        For i = 0 To S_関係.Length - 1
            If Not IsNothing(S_関係(i).i箱情報) Then
                For j = 0 To S_関係(i).i箱情報.Length - 1
                    ' Every slot of i箱情報 is checked, so a relation that meets the box at more than
                    ' one end is handled once per matching slot.
                    If Not IsNothing(S_関係(i).i箱情報(j)) And S_関係(i).i箱情報(j).Nobox = N_選箱A(1) Then
                        ' The four tests are separate Ifs checked in order. A node matching
                        ' several is redrawn more than once, and a later test sees coordinates
                        ' an earlier one moved. RGB(255, 0, 0) is full red.
                        If S_関係(i).Node(14).lP(1) = S_箱(N_選箱A(1)).i幅高(1) Then
                            '  −−　ノード駆動の場合（線の変型）　−−−−−−−−−−−−−
                            '    　　ノードを全部駆動する
                            S_関係(i).L色 = RGB(255, 0, 0)
                            ' When node 14's second coordinate equals the box height, nodes 14 and
                            ' 13 both get half the box width as their first coordinate. For a box
                            ' 120 wide, both become 60.
                            S_関係(i).Node(14).lP(0) = S_箱(N_選箱A(1)).i幅高(0) / 2
                            S_関係(i).Node(13).lP(0) = S_箱(N_選箱A(1)).i幅高(0) / 2
                            ' Set just before each Drop_変形線 call, which takes no argument.
                            L_選関係 = i
                            Call Drop_変形線()
                        End If
                        If S_関係(i).Node(14).lP(0) = S_箱(N_選箱A(1)).i幅高(0) Then
                            '  −−　ノード駆動の場合（線の変型）　−−−−−−−−−−−−−
                            '    　　ノードを全部駆動する
                            S_関係(i).L色 = RGB(255, 0, 0)
                            S_関係(i).Node(14).lP(1) = S_箱(N_選箱A(1)).i幅高(1) / 2
                            S_関係(i).Node(13).lP(1) = S_箱(N_選箱A(1)).i幅高(1) / 2
                            L_選関係 = i
                            Call Drop_変形線()
                        End If
                        ' When a node coordinate is zero, the line is only recoloured and redrawn;
                        ' no node coordinates change.
                        If S_関係(i).Node(14).lP(0) = 0 Then
                            '  −−　ノード駆動の場合（線の変型）　−−−−−−−−−−−−−
                            '    　　ノードを全部駆動する
                            S_関係(i).L色 = RGB(255, 0, 0)
                            L_選関係 = i
                            Call Drop_変形線()
                        End If
                        If S_関係(i).Node(14).lP(1) = 0 Then
                            '  −−　ノード駆動の場合（線の変型）　−−−−−−−−−−−−−
                            '    　　ノードを全部駆動する
                            S_関係(i).L色 = RGB(255, 0, 0)
                            L_選関係 = i
                            Call Drop_変形線()
                        End If
                    End If
                Next
            End If
        Next
        Call i処理_PUSH(True)
        PopUp_右false()

    End Sub

    Private Sub Pm_X整列Clicked(sender As Object, e As EventArgs)
        cmd_左揃え()
    End Sub

    Private Sub Pm_Y整列Clicked(sender As Object, e As EventArgs)
        cmd_上揃え()
    End Sub

    ''' <summary>
    ''' Moves the selected boxes so they share the smallest coordinate on one axis: ipxy 0 is the
    ''' first coordinate of lP, and 1 is the second. At least two boxes must be selected.
    ''' </summary>
    Private Sub 縦横整列(ipxy As Integer)


        If N_選箱A(0) > 1 Then
            Dim i As Integer
            Dim wk_xy As Long
            ' With first coordinates 40, 25 and 60, the minimum is 25, so the first box moves by
            ' -15, the second stays put and the third moves by -35.
            wk_xy = S_箱(N_選箱A(1)).lP(ipxy)
            For i = 2 To N_選箱A(0)
                wk_xy = Math.Min(wk_xy, S_箱(N_選箱A(i)).lP(ipxy))
            Next
            Dim is_chg = False
            For i = 1 To N_選箱A(0)
                If S_箱(N_選箱A(i)).lP(ipxy) - wk_xy <> 0 Then
                    If ipxy = 0 Then
                        id_変X = wk_xy - S_箱(N_選箱A(i)).lP(ipxy)
                        id_変Y = 0
                    Else
                        id_変X = 0
                        id_変Y = wk_xy - S_箱(N_選箱A(i)).lP(ipxy)
                    End If
                    ' The offset is passed through the form fields id_変X and id_変Y, and only the
                    ' axis being aligned is nonzero.
                    Call reset_I箱結線(N_選箱A(i), id_変X, id_変Y)
                    is_chg = True
                End If
            Next
            ' Saves state only when at least one box moved.
            If is_chg Then i処理_PUSH(True)
        End If
    End Sub

    ''' <summary>
    ''' Works like 縦横整列 for the selected memos. Memos are shifted by adding to lP directly, with no
    ''' call to reset_I箱結線.
    ''' </summary>
    Private Sub メモ縦横整列(ipxy As Integer)

        If N_選メA(0) > 1 Then
            Dim i As Integer
            Dim wk_xy As Long
            wk_xy = S_メモ(N_選メA(1)).lP(ipxy)
            For i = 2 To N_選メA(0)
                wk_xy = Math.Min(wk_xy, S_メモ(N_選メA(i)).lP(ipxy))
            Next
            Dim is_chg = False
            For i = 1 To N_選メA(0)
                If S_メモ(N_選メA(i)).lP(ipxy) - wk_xy <> 0 Then
                    If ipxy = 0 Then
                        id_変X = wk_xy - S_メモ(N_選メA(i)).lP(ipxy)
                        id_変Y = 0
                    Else
                        id_変X = 0
                        id_変Y = wk_xy - S_メモ(N_選メA(i)).lP(ipxy)
                    End If
                    S_メモ(N_選メA(i)).lP(0) += id_変X
                    S_メモ(N_選メA(i)).lP(1) += id_変Y
                    is_chg = True
                End If
            Next
            If is_chg Then i処理_PUSH(True)
        End If
    End Sub

    Private Sub Pm_等間隔Clicked(sender As Object, e As EventArgs)
        cmd_等間隔()
    End Sub


    Private Sub Pm_極X整列Clicked(sender As Object, e As EventArgs)
        cmd_極整列左()
    End Sub
    Private Sub Pm_極Y整列Clicked(sender As Object, e As EventArgs)
        cmd_極整列上()
    End Sub

    ''' <summary>
    ''' Names each selected box after the attribute of its first left item, minus one trailing
    ''' suffix. "受注NO" becomes "受注" and "顧客コード" becomes "顧客".
    ''' </summary>
    Private Sub Pm_箱名付与Clicked(sender As Object, e As EventArgs)

        Dim i As Integer
        Dim w_cdt As String
        ' Every alternative is anchored at the end of the string. "N0." matches "N0" followed by
        ' any single final character.
        Dim rgxp As New Regex("(NO$|No$|N0.$|番号$|コード$|CD$|ID$)")

        If N_選箱A(0) > 0 Then
            For i = 1 To N_選箱A(0)
                w_cdt = S_属性(S_箱(N_選箱A(i)).L_細属性(0).No属性).c属性名
                w_cdt = rgxp.Replace(w_cdt, "")
                ' The display name c表箱名 follows the new name only when it was equal to cBox名, so a
                ' display name set separately is kept.
                If S_箱(N_選箱A(i)).cBox名 = S_箱(N_選箱A(i)).c表箱名 Then
                    S_箱(N_選箱A(i)).c表箱名 = w_cdt
                End If
                S_箱(N_選箱A(i)).cBox名 = w_cdt
            Next
            Call i処理_PUSH(True)
        End If
    End Sub

    Private Sub Pm_一括箱名Clicked(sender As Object, e As EventArgs)
        reset_一括箱名()
    End Sub

    ''' <summary>
    ''' Names the selected boxes from the clipboard lines, one line per box, in the order set by
    ''' sort_箱座標順.
    ''' </summary>
    Private Sub reset_一括箱名()

        Dim i As Integer

        Dim w_cdt() As String
        Call sort_箱座標順(i)
        Call cget_クリップボード(w_cdt)
        Dim w_n As Integer
        w_n = Math.Min(N_選箱A(0), w_cdt.Length)
        If w_n >= 0 Then
            For i = 1 To w_n
                If S_箱(N_選箱A(i)).cBox名 = S_箱(N_選箱A(i)).c表箱名 Then
                    S_箱(N_選箱A(i)).c表箱名 = w_cdt(i - 1)
                End If
                S_箱(N_選箱A(i)).cBox名 = w_cdt(i - 1)

            Next
            Call i処理_PUSH(True)
        End If
    End Sub


    ''' <summary>
    ''' Splits clipboard text on c_改行. With no text on the clipboard the result is one empty string,
    ''' so the caller names the first selected box with an empty string.
    ''' </summary>
    Private Sub cget_クリップボード(ByRef cdt() As String)
        If System.Windows.Forms.Clipboard.ContainsText Then
            cdt = Split(System.Windows.Forms.Clipboard.GetText, c_改行)
        Else
            ReDim cdt(0)
            cdt(0) = ""
        End If

    End Sub

    Private Sub Psm_最適化Clicked(sender As Object, e As EventArgs)
        箱一括最適化(False)
    End Sub
    Private Sub Psm_最適化整列Clicked(sender As Object, e As EventArgs)
        箱一括最適化()
    End Sub


    ''' <summary>
    ''' Resizes every selected box to fit its measured labels. With bulk_flg set, every box shares
    ''' the widest left column of the whole selection, and the boxes are then made equal in width,
    ''' aligned and spaced out. Without it, each box is fitted to its own labels.
    ''' </summary>
    Private Sub 箱一括最適化(Optional bulk_flg As Boolean = True)

        Dim picture_GRPH As Graphics
        ' Text is measured with the Graphics of Picture箱, which is disposed after the sizing loop.
        picture_GRPH = Picture箱.CreateGraphics()
        Dim i As Integer
        Dim w_wL, w_wB As Long
        Dim w_wR, w_hs, w_hR As Long
        Dim w_cdt As String
        Dim lt As Integer
        Dim w_size As SizeF
        Dim w_fnt As Font
        Dim w_ftL As Integer
        Dim w_us, w_vs As Integer
        'バルク処理の場合変更量
        Dim w_uc, w_vc As Integer
        Dim icolWIDTH, irowGUTTER As Integer

        w_us = 0
        lt = 10
        icolWIDTH = 40
        irowGUTTER = 10
        ' First pass: only the shared left-column width w_us is found. Each label is built the
        ' same way as in the second pass, with "*" for iUix > 0, "(R)" for i属性区分 = 1 and "(N)" for
        ' bNotNull.
        For i = 1 To N_選箱A(0)
            w_wL = 0
            ' Boxes 24 high and boxes with no left list are skipped. The widest left label
            ' becomes the shared column width w_us.
            If Not IsNothing(S_箱(N_選箱A(i)).L_細属性) And Not S_箱(N_選箱A(i)).i幅高(1) = 24 Then
                For IX_1 = 0 To S_箱(N_選箱A(i)).L_細属性.Length - 1
                    w_cdt = S_属性(S_箱(N_選箱A(i)).L_細属性(IX_1).No属性).c属性名
                    If S_箱(N_選箱A(i)).L_細属性(IX_1).iUix > 0 Then w_cdt += "*"
                    If (S_箱(N_選箱A(i)).L_細属性(IX_1).i属性区分 = 1) Then w_cdt += "(R)"
                    If S_箱(N_選箱A(i)).L_細属性(IX_1).bNotNull Then w_cdt += "(N)"
                    w_fnt = fget_項目名Font(S_箱(N_選箱A(i)).L_細属性(IX_1), Font_Box)
                    w_size = picture_GRPH.MeasureString(w_cdt, w_fnt)
                    w_ftL = w_size.Width
                    If w_wL < w_ftL Then w_wL = w_ftL
                Next
            End If
            If w_us < w_wL Then w_us = w_wL
        Next


        ' Second pass, per box: w_wL is the box's own widest left label and w_hs the sum of the
        ' left label heights. w_wR and w_hR are the same for the right labels, and w_wB is the
        ' width of the box name.
        For i = 1 To N_選箱A(0)
            w_wR = 0
            w_hs = 0
            w_hR = 0
            w_wL = 0

            If Not IsNothing(S_箱(N_選箱A(i)).L_細属性) And Not S_箱(N_選箱A(i)).i幅高(1) = 24 Then
                For IX_1 = 0 To S_箱(N_選箱A(i)).L_細属性.Length - 1
                    w_cdt = S_属性(S_箱(N_選箱A(i)).L_細属性(IX_1).No属性).c属性名
                    If S_箱(N_選箱A(i)).L_細属性(IX_1).iUix > 0 Then w_cdt += "*"
                    If (S_箱(N_選箱A(i)).L_細属性(IX_1).i属性区分 = 1) Then w_cdt += "(R)"
                    If S_箱(N_選箱A(i)).L_細属性(IX_1).bNotNull Then w_cdt += "(N)"
                    w_fnt = fget_項目名Font(S_箱(N_選箱A(i)).L_細属性(IX_1), Font_Box)
                    w_size = picture_GRPH.MeasureString(w_cdt, w_fnt)
                    If w_wL < w_size.Width Then w_wL = w_size.Width
                    w_ftL = w_size.Height
                    w_hs = w_hs + w_ftL
                Next
            End If
            w_wB = picture_GRPH.MeasureString(S_箱(N_選箱A(i)).cBox名, Font_Box).Width
            If Not IsNothing(S_箱(N_選箱A(i)).R_細属性) Then
                For IX_1 = 0 To S_箱(N_選箱A(i)).R_細属性.Length - 1
                    w_cdt = S_属性(S_箱(N_選箱A(i)).R_細属性(IX_1).No属性).c属性名
                    If S_箱(N_選箱A(i)).R_細属性(IX_1).iUix > 0 Then w_cdt += "*"
                    ' Right labels get "(D)" for ic_導出 or "(C)" for ic_複写 in place of the
                    ' left-side markers.
                    If (S_箱(N_選箱A(i)).R_細属性(IX_1).i拡張属性 = ic_導出) Then w_cdt += "(D)"
                    If (S_箱(N_選箱A(i)).R_細属性(IX_1).i拡張属性 = ic_複写) Then w_cdt += "(C)"
                    w_fnt = fget_項目名Font(S_箱(N_選箱A(i)).R_細属性(IX_1), Font_Box)
                    w_size = picture_GRPH.MeasureString(w_cdt, w_fnt)
                    w_ftL = w_size.Width
                    If w_wR < w_ftL Then w_wR = w_ftL
                    w_ftL = w_size.Height
                    w_hR = w_hR + w_ftL

                Next
            End If
            If bulk_flg Then
                'バルクの場合初期化

                w_uc = w_us - S_箱(N_選箱A(i)).iV + lt
                ' The width grows to the larger of the two columns together or the name, plus 40.
                ' With w_us 80, w_wR 60, name width 100 and current width 150: 140 > 100, so w_vc
                ' = 140 - 150 + 40 = 30.
                If (w_us + w_wR) > w_wB Then
                    w_vc = (w_us + w_wR) - S_箱(N_選箱A(i)).i幅高(0) + icolWIDTH
                Else
                    w_vc = w_wB - S_箱(N_選箱A(i)).i幅高(0) + icolWIDTH
                End If
            Else
                ' Without bulk the box's own left width is used. w_uc moves the divider iV to that
                ' width plus 10: w_wL 80 with iV 70 gives 20.
                w_uc = w_wL - S_箱(N_選箱A(i)).iV + lt
                If (w_wL + w_wR) > w_wB Then
                    w_vc = (w_wL + w_wR) - S_箱(N_選箱A(i)).i幅高(0) + icolWIDTH
                Else
                    w_vc = w_wB - S_箱(N_選箱A(i)).i幅高(0) + icolWIDTH
                End If
            End If
            ' Height becomes the name band plus the taller column plus 10: band 24, sums 54 and
            ' 36 at height 50 give 24 + 54 - 50 + 10 = 38.
            w_vs = S_箱(N_選箱A(i)).ih + Math.Max(w_hs, w_hR) - S_箱(N_選箱A(i)).i幅高(1) + irowGUTTER
            ' Centring is switched off because iV is set explicitly here.
            S_箱(N_選箱A(i)).b中心 = False
            ' The width, height and iV changes are passed to reset_変形箱 as offsets, not as absolute
            ' values.
            Call reset_変形箱(N_選箱A(i), 0, 0, w_vc, w_vs, 0, w_uc)
        Next
        picture_GRPH.Dispose()

        Dim w_x As Integer
        ' In bulk mode the widths are first set equal to the widest box, the left edges are
        ' aligned, and each box is then placed 20 units after the one before it, along the axis
        ' reported by sort_箱座標順.
        If bulk_flg Then
            Dim is_chg As Boolean
            Dim w_gap As Integer
            Dim w_xy As Integer
            w_xy = 0
            Call reset_箱サイズ(w_xy)
            Call 縦横整列(0)

            w_gap = 20
            If N_選箱A(0) > 1 Then
                Call sort_箱座標順(w_x)
                is_chg = False
                For IX_1 = 2 To N_選箱A(0)
                    If w_x = 0 Then
                        ' If the previous box sits at x = 100 and is 180 wide, the next box must
                        ' start at 300. A box at 260 is moved by 40.
                        id_変X = S_箱(N_選箱A(IX_1 - 1)).lP(0) + S_箱(N_選箱A(IX_1 - 1)).i幅高(0) + w_gap - S_箱(N_選箱A(IX_1)).lP(0)
                        id_変Y = 0
                    Else
                        id_変X = 0
                        id_変Y = S_箱(N_選箱A(IX_1 - 1)).lP(1) + S_箱(N_選箱A(IX_1 - 1)).i幅高(1) + w_gap - S_箱(N_選箱A(IX_1)).lP(1)
                    End If
                    ' One of the two offsets is always zero, so their sum is the offset on the
                    ' active axis.
                    If id_変X + id_変Y <> 0 Then
                        Call reset_I箱結線(N_選箱A(IX_1), id_変X, id_変Y)
                        is_chg = True
                    End If

                Next
                If is_chg Then Call i処理_PUSH(True)
            End If
        End If
        ' Runs whatever the flag, so in bulk mode state is saved several times: here, in
        ' reset_箱サイズ and in the steps above.
        Call i処理_PUSH(True)

    End Sub

    Private Sub Psm_幅合わせClicked(sender As Object, e As EventArgs)
        cmd_最大幅合わせ()
    End Sub

    Private Sub Psm_高さ合わせClicked(sender As Object, e As EventArgs)
        cmd_最大高さ合わせ()
    End Sub

    ''' <summary>
    ''' Grows each selected box to the largest width (ip幅高 0) or height (1) in the selection by
    ''' passing the difference to reset_変形箱. It saves state even when fewer than two boxes are
    ''' selected.
    ''' </summary>
    Private Sub reset_箱サイズ(ByRef ip幅高 As Integer)

        If N_選箱A(0) > 1 Then
            Dim i As Integer
            Dim w_s As Long
            w_s = S_箱(N_選箱A(1)).i幅高(ip幅高)
            For i = 2 To N_選箱A(0)
                w_s = Math.Max(w_s, S_箱(N_選箱A(i)).i幅高(ip幅高))
            Next
            For i = 1 To N_選箱A(0)
                If S_箱(N_選箱A(i)).i幅高(ip幅高) <> w_s Then
                    If ip幅高 = 0 Then
                        reset_変形箱(N_選箱A(i), 0, 0, w_s - S_箱(N_選箱A(i)).i幅高(ip幅高), 0, 0, 0)
                    Else
                        reset_変形箱(N_選箱A(i), 0, 0, 0, w_s - S_箱(N_選箱A(i)).i幅高(ip幅高), 0, 0)
                    End If
                End If
            Next

        End If
        Call i処理_PUSH(True)
    End Sub

    Private Sub Psm_最小化Clicked(sender As Object, e As EventArgs)
        cmd_最小化()
    End Sub

    Private Sub Psm_箱名最大化Clicked(sender As Object, e As EventArgs)
        cmd_箱名最大化()
    End Sub

    Private Sub Psm_箱名最小化Clicked(sender As Object, e As EventArgs)
        cmd_箱名最小化()
    End Sub


    ''' <summary>
    ''' The result starts at 24. Each valid relation, scanned from 0 to n_関係, has its three box
    ''' slots checked, and a slot on this box on side 0 or 2 raises the result to its i長 when that
    ''' is larger.
    ''' </summary>
    Private Function iget_箱max高(Nobox As Integer) As Integer
        Dim i, j As Integer
        iget_箱max高 = 24
        For i = 0 To n_関係
            With S_関係(i)
                If .b有効 Then
                    For j = 0 To 2
                        If .i箱情報(j).Nobox = Nobox Then
                            Select Case .i箱情報(j).i辺
                                Case 0, 2
                                    iget_箱max高 = Math.Max(iget_箱max高, .i箱情報(j).i長)
                            End Select
                        End If
                    Next
                End If
            End With
        Next
    End Function

    Private Sub Pm_画面生成Clicked(sender As Object, e As EventArgs)
        ' Runs only when exactly one box is selected.
        If N_選箱A(0) = 1 Then
            Create_画面HTML(N_選箱A(1))
        Else
            MsgBox("複数の箱が選択されています" & vbCrLf & "１つのみ選択してください")
        End If
        PopUp_右false()
    End Sub

    ''' <summary>
    ''' Opens a URL set up under the menu item's text as key. One placeholder in the URL is filled
    ''' from the box's remark and its names.
    ''' </summary>
    Private Sub Psm_URLアクションClicked(sender As Object, e As EventArgs)
        Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim key_item As String = tsmi.Text
        If N_選箱A(0) = 1 Then
            Dim remark As String
            Dim param_dict As New Dictionary(Of String, String)()
            Dim delim As Char = "="
            remark = S_箱(N_選箱A(1)).c備考
            ' The text is matched case-insensitively. Parameters are read only when the marker
            ' appears exactly once, from the lines after it.
            Dim list As String() = Split(remark, "[制御情報]", , vbTextCompare)
            If list.Length = 2 Then
                Dim rows As String() = Split(list(1), c_改行, , vbTextCompare)
                For Each row As String In rows
                    If InStr(row, delim) > 0 Then
                        ' Each line holding "=" is split at "=", and only the first two pieces
                        ' are kept, each trimmed of spaces. So "a = b=c" gives key "a" and
                        ' value "b". Other lines are skipped, and of a repeated key the last
                        ' line counts.
                        param_dict(row.Split(delim)(0).Trim(New Char() {" "c})) = row.Split(delim)(1).Trim(New Char() {" "c})
                    End If
                Next
            End If
            ' These two keys are set after the remark's keys, so the box's own names win over a
            ' remark line using either name.
            param_dict("MODEBI_箱_論理名") = S_箱(N_選箱A(1)).cBox名
            param_dict("MODEBI_箱_物理名") = S_箱(N_選箱A(1)).c表箱名
            Dim url_act As ClassEnvURLアクション = ICATer_env_URLアクション(key_item)

            Dim url_prm As String = url_act.URL
            ' Replaces "${Param}" case-insensitively, at most twice, with the URI-escaped value,
            ' so a space becomes %20. Param must be a key of param_dict, because the dictionary
            ' indexer throws for a missing key.
            url_prm = Replace(url_prm, "${" & url_act.Param & "}", Uri.EscapeDataString(param_dict(url_act.Param)), 1, 2, vbTextCompare)

            ' The finished URL string is passed to Process.Start.
            System.Diagnostics.Process.Start(url_prm)

        Else
            MsgBox("複数の箱が選択されています" & vbCrLf & "１つのみ選択してください")
        End If
        PopUp_右false()
    End Sub


    Private Sub Pm_プロパティClicked(sender As Object, e As EventArgs)
        ' On OK the whole box record is replaced by the dialog's s箱 before clear_箱 and the save.
        If Formプロパティ.ShowDialog(Me, S_箱(N_選箱A(1)), 4, chk_関係有無(N_選箱A(1)), N_選箱A(1)) = Windows.Forms.DialogResult.OK Then
            S_箱(N_選箱A(1)) = Formプロパティ.s箱
            Call clear_箱()
            Call i処理_PUSH(True)
        Else
        End If
        PopUp_右false()
    End Sub
    Private Sub Pm_属プロパティClicked(sender As Object, e As EventArgs)
        If i_属 > -1 Then
            ' Unlike the other item handlers, which use the first selected box, this one uses the
            ' last entry of the selection.
            Call edt_属性2(N_選箱A(N_選箱A(0)), i_属, i_属性区分)
        End If

    End Sub

    Private Sub Pm_属一般切替Clicked(sender As Object, e As EventArgs)
        ' ic_一般 marks the general kind beside ic_導出 and ic_複写. These switches act only on the
        ' right-side list.
        S_箱(N_選箱A(1)).R_細属性(i_属).i拡張属性 = ic_一般
        Call i処理_PUSH(True)
    End Sub

    Private Sub Pm_属複写切替Clicked(sender As Object, e As EventArgs)
        ' Marks the right-side item as copied, shown as "(C)" when boxes are sized above.
        S_箱(N_選箱A(1)).R_細属性(i_属).i拡張属性 = ic_複写
        Call i処理_PUSH(True)
    End Sub
    Private Sub Pm_属導出切替Clicked(sender As Object, e As EventArgs)
        ' Marks the right-side item as derived, shown as "(D)" when boxes are sized above.
        S_箱(N_選箱A(1)).R_細属性(i_属).i拡張属性 = ic_導出
        Call i処理_PUSH(True)
    End Sub

    Private Sub Pm_NOTNULL切替Clicked(sender As Object, e As EventArgs)
        ' Acts on the list the right-clicked item is in, as Pm_ATRLISTClicked does.
        If i_属性区分 = 2 Then
            S_箱(N_選箱A(1)).R_細属性(i_属).bNotNull = Not S_箱(N_選箱A(1)).R_細属性(i_属).bNotNull
        Else
            S_箱(N_選箱A(1)).L_細属性(i_属).bNotNull = Not S_箱(N_選箱A(1)).L_細属性(i_属).bNotNull
        End If
        Call i処理_PUSH(True)
    End Sub

    ''' <summary>
    ''' Asks with c項目msg: Yes gives ic_複写, No gives ic_導出, and Cancel or any other answer gives
    ''' ic_一般.
    ''' </summary>
    Public Sub upd_拡張属性(ByRef i拡張属性 As Integer)
        Dim i As Integer
        i = MsgBox(c項目msg, MsgBoxStyle.YesNoCancel)

        If i = vbYes Then
            i拡張属性 = ic_複写
        ElseIf i = vbNo Then
            i拡張属性 = ic_導出
        Else
            i拡張属性 = ic_一般
        End If
    End Sub

    ''' <summary>
    ''' The three handlers differ only in their calls: reset_ReUesd alone, clear_ReUesd then
    ''' reset_ReUesd, or clear_ReUesd alone. Each call is given the whole selection array.
    ''' </summary>
    Private Sub Psm_Re再生AD_Clicked(sender As Object, e As EventArgs)
        Call reset_ReUesd(N_選箱A)
        PopUp_右false()
        Call i処理_PUSH(True)
    End Sub
    Private Sub Psm_Re再生RP_Clicked(sender As Object, e As EventArgs)
        Call clear_ReUesd(N_選箱A)
        Call reset_ReUesd(N_選箱A)
        PopUp_右false()
        Call i処理_PUSH(True)
    End Sub
    Private Sub Psm_Re再生CL_Clicked(sender As Object, e As EventArgs)
        Call clear_ReUesd(N_選箱A)
        PopUp_右false()
        Call i処理_PUSH(True)
    End Sub
    Private Sub Psm_ID全てCL_Clicked(sender As Object, e As EventArgs)
        Call clear_ID(N_選箱A)
        PopUp_右false()
        Call i処理_PUSH(True)
    End Sub

    Private Sub Pm_VEVClicked(sender As Object, e As EventArgs)
        cmd_クラス作成()
    End Sub

    Private Sub Psm_読み込みClicked(sender As Object, e As EventArgs)
        File_読み込み()
        PopUp_右false()
    End Sub

    Private Sub Psm_再読込Clicked(sender As Object, e As EventArgs)
        ' Reloads c_filename. The buffers and display state are reset only after the read, so they
        ' reflect the file's contents.
        Call File_Read(c_filename)
        Call Ibuf_初期化()
        Call set_表示状態()
        Call i処理_PUSH(True)
        PopUp_右false()
    End Sub

    Private Sub Psm_保存Clicked(sender As Object, e As EventArgs)
        File_保存Click()
        PopUp_右false()
    End Sub

    Private Sub Psm_名付保存Clicked(sender As Object, e As EventArgs)
        File_名前付保存()
        PopUp_右false()
    End Sub

    Private Sub Psm_新規作成Clicked(sender As Object, e As EventArgs)
        ' Starts a new diagram only when bchk_保存 returns True. The picture is then repainted.
        If bchk_保存() Then
            Call ICATer_初期化()
            Picture箱.Refresh()
        End If

        PopUp_右false()
    End Sub

End Class
