''' <summary>
''' Edits one box in a modal dialog: its display name, physical name, note, type, two flags and two
''' attribute lists (left and right). ShowDialog copies the caller's box into s箱 and loads the
''' controls, and each handler writes its change straight back into s箱, so the caller reads s箱 after
''' an OK result. Both ListViews are rebuilt from s箱 by set_listAll after every structural change,
''' so item i always corresponds to array entry i. Checking list items hands out Ix numbers (iUix)
''' in one sequence shared by both lists. Lines typed into Textメモ are split by iget_文字 and each
''' becomes a new right-side attribute.
''' </summary>
Public Class Formプロパティ
    ''' <summary>
    ''' Holds one of the m_ constants given to ShowDialog; it is read only to choose which text box
    ''' receives focus.
    ''' </summary>
    Public mode As Integer
    ''' <summary>
    ''' The mode values are distinct powers of two, but ShowDialog compares mode with =, so a
    ''' combined value or one without its own branch falls through to focusing Textメモ.
    ''' </summary>
    Public Const m_タイプ変更 As Integer = 1
    Public Const m_ユニークIX As Integer = 2
    Public Const m_項目追加 As Integer = 4
    Public Const m_アイデンティファイア As Integer = 8
    Public Const m_新規 As Integer = 16
    ''' <summary>
    ''' Working copy filled by ICATer.copy_箱 in ShowDialog; the caller's box is not touched by edits
    ''' until the caller copies s箱 back.
    ''' </summary>
    Public s箱 As New ICATer.S箱
    ''' <summary>
    ''' Previous display name and previous physical name; while these two are equal, edits to Txt名称
    ''' are mirrored into Txt物理.
    ''' </summary>
    Private c論理old, c物理old As String
    Private nobox As Integer

    '＜箱ダイアログ＞タイプ変更
    'ＯＫボタン
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        ' Prompts only when Textメモ still holds lines that Btn反映 has not turned into attributes and
        ' the type is not ic_概念; answering No keeps the dialog open, otherwise that text is
        ' dropped.
        If Textメモ.Text <> "" Then
            If s箱.iタイプ <> ICATer.ic_概念 Then
                If MsgBox("編集中のアトリビュートあります" & vbCrLf &
                      "閉じて良いですか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
        End If


        Me.DialogResult = DialogResult.OK
        Me.Close()      'フォームを閉じる
    End Sub

    ''' <summary>
    ''' Copies the Ix column back into iUix for the first nAtr items, with a blank cell giving 0;
    ''' the text is converted to Integer implicitly, so non-numeric text would raise an exception.
    ''' </summary>
    Private Sub reset_UIndex(ByVal w細属性() As ICATer.S細属性, ByVal nAtr As Integer, ByVal ListV As ListView)
        Dim i As Integer
        For i = 0 To nAtr - 1
            If ListV.Items(i).SubItems(1).Text = "" Then
                w細属性(i).iUix = 0
            Else
                w細属性(i).iUix = ListV.Items(i).SubItems(1).Text
            End If
        Next
    End Sub

    'ＣＡＮＣＥＬボタン
    Private Sub BtnCANCEL_Click(sender As Object, e As EventArgs)
        ' With an empty Textメモ this returns without closing; with text it asks for confirmation
        ' and then closes with Cancel.
        If Textメモ.Text <> "" Then
            If Textメモ.Text <> "" Then
                If MsgBox("編集中のアトリビュートあります" & vbCrLf &
                      "閉じて良いですか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Cancel does not undo edits already written into s箱; the caller must ignore s箱 when the
    ''' result is Cancel.
    ''' </summary>
    Private Sub BtnCANCEL2_Click(sender As Object, e As EventArgs) Handles BtnCANCEL2.Click
        If Textメモ.Text <> "" Then
            If MsgBox("編集中のアトリビュートあります" & vbCrLf &
                      "閉じて良いですか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Shadows Form.ShowDialog to load the box first; bck関係 True hides every type radio so the type
    ''' cannot change, and imode only picks the focused field.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal Box As ICATer.S箱,
                                       ByVal imode As Integer, ByVal bck関係 As Boolean, ByVal noboxIN As Integer) As System.Windows.Forms.DialogResult

        ICATer.copy_箱(Box, s箱)
        nobox = noboxIN
        mode = imode
        ' This generic label is overwritten by the fixed texts below when the radios are shown and
        ' the type is one of the seven known values.
        Labelタイプ.Text = ICATer.c_タイプ名称(s箱.iタイプ)
        ' Captured before Txt名称 is filled, because that assignment raises Txt名称_TextChanged, which
        ' compares and updates these two fields.
        c論理old = s箱.cBox名
        c物理old = s箱.c表箱名
        Txt名称.Text = s箱.cBox名

        ' Auto-fill is turned on only for a fresh box, meaning an empty name and no left
        ' attributes; while it is checked, typing a name also fills Txtアイデン and Textメモ.
        If s箱.cBox名 = "" And s箱.nL = 0 Then
            Chk自動.Checked = True
        Else
            Chk自動.Checked = False
        End If
        Txt物理.Text = s箱.c表箱名
        Txt備考.Text = s箱.c備考

        If bck関係 Then
            Radioリソース.Visible = False
            Radioイベント.Visible = False
            Radioターボ.Visible = False
            Radio概念.Visible = False
            Radio未分類.Visible = False
            Radio名称.Visible = False
            Radio後で.Visible = False
        Else
            Radioリソース.Visible = True
            Radioイベント.Visible = True
            Radioターボ.Visible = True
            Radio概念.Visible = True
            Radio未分類.Visible = True
            Radio名称.Visible = True
            Radio後で.Visible = True

            ' Setting Checked raises the matching CheckedChanged handler, which writes the same
            ' type back into s箱 and enables BtnOK.
            If s箱.iタイプ = ICATer.ic_リソース Then
                Me.Radioリソース.Checked = True
                Labelタイプ.Text = "リソース"
            ElseIf s箱.iタイプ = ICATer.ic_イベント Then
                Me.Radioイベント.Checked = True
                Labelタイプ.Text = "イベント"
            ElseIf s箱.iタイプ = ICATer.ic_ターボ Then
                Me.Radioターボ.Checked = True
                Labelタイプ.Text = "導出テーブル"
            ElseIf s箱.iタイプ = ICATer.ic_概念 Then
                Me.Radio概念.Checked = True
                Labelタイプ.Text = "クラス"
            ElseIf s箱.iタイプ = ICATer.ic_未分類 Then
                Me.Radio未分類.Checked = True
                Labelタイプ.Text = "未分類"
            ElseIf s箱.iタイプ = ICATer.ic_名称 Then
                Me.Radio名称.Checked = True
                Labelタイプ.Text = "名称ファイル"
            ElseIf s箱.iタイプ = ICATer.ic_未定義 Then
                Me.Radio後で.Checked = True
                Labelタイプ.Text = "未定義"
            Else
                ' An unrecognised type leaves every radio visible but unchecked and disabled, so
                ' the type cannot be changed from this dialog.
                Radioリソース.Checked = False
                Radioリソース.Enabled = False
                Radioイベント.Checked = False
                Radioイベント.Enabled = False
                Radioターボ.Checked = False
                Radioターボ.Enabled = False
                Radio概念.Checked = False
                Radio概念.Enabled = False
                Radio未分類.Checked = False
                Radio未分類.Enabled = False

                Radio後で.Checked = False
                Radio後で.Enabled = False
                Radio名称.Checked = False
                Radio名称.Enabled = False
            End If
        End If

        ' Clearing Textメモ hides Btn反映 through its TextChanged handler; filling Txtアイデン next shows
        ' Btn反映I whenever the name is not empty.
        Textメモ.Text = ""     '新しくアトリビュート名を入力するテキストボックス
        Txtアイデン.Text = s箱.cBox名
        Btn除外.Visible = False
        Group拡張属性.Visible = False

        ' The check box shows the inverse of b実装区分; Chk実装_CheckedChanged inverts it again when the
        ' user toggles it.
        Chk実装.Checked = Not (s箱.b実装区分)
        ChkT中心.Checked = s箱.b中心
        set_listAll()
        BtnOK.Enabled = True
        BtnCANCEL2.Enabled = True

        If mode = m_タイプ変更 Then
            Textメモ.Focus()        '文字入力領域へフォーカスを置く
        ElseIf mode = m_アイデンティファイア Then   '個別指定子新規
            Txtアイデン.Focus()        '文字入力領域へフォーカスを置く
        ElseIf mode = m_新規 Then       '名称アトリビュート新規
            Txt名称.Focus()            '文字入力領域へフォーカスを置く
        Else
            Textメモ.Focus()
        End If

        Return MyBase.ShowDialog(Owner)


    End Function

    ''' <summary>
    ''' Counts entries among the first nAtr whose iUix is above zero, that is, the items that hold
    ''' an Ix number.
    ''' </summary>
    Private Function iget_idx数krl(ByVal w細属性() As ICATer.S細属性, ByVal nAtr As Integer) As Integer
        Dim i, idx As Integer
        idx = 0
        For i = 0 To nAtr - 1
            If w細属性(i).iUix > 0 Then
                idx += 1
            End If
        Next i
        Return idx
    End Function
    ''' <summary>
    ''' The total across both sides is the highest Ix in use only while the numbers form 1..n with
    ''' no gaps, which chg_list and reset_iUix maintain; for example L holding 1 and 2 and R holding
    ''' 3 gives 3, so the next key is 4.
    ''' </summary>
    Private Function iget_idx数() As Integer
        Return iget_idx数krl(s箱.L_細属性, s箱.nL) + iget_idx数krl(s箱.R_細属性, s箱.nR)
    End Function

    Private Sub set_listAll()
        '// 左と右のすべてのリストを作る
        Dim idx As Integer
        ' Row 0 of ixa receives the side (1 = left, 2 = right) and row 1 the item position for
        ' each Ix number; columns run from 0 to nL + nR.
        Dim ixa(2, s箱.nL + s箱.nR) As Integer

        idx = 0

        ' Left is built before right, and both calls share idx and ixa so the Ix bookkeeping
        ' covers both lists.
        set_list(s箱.L_細属性, s箱.nL, ListV_L, idx, ixa, 1)
        set_list(s箱.R_細属性, s箱.nR, ListV_R, idx, ixa, 2)
    End Sub

    Private Sub set_list(ByVal w細属性() As ICATer.S細属性, ByVal nAtr As Integer,
                            ByRef ListV As ListView, ByRef idx As Integer,
                            ByRef ixa(,) As Integer, ByVal lr As Integer)
        Dim i As Integer
        With ListV
            ' Clear removes columns as well as items, which is why the three columns are added
            ' again on every rebuild.
            .Clear()
            .CheckBoxes = True
            .FullRowSelect = True
            .GridLines = True
            .View = View.Details
            .Columns.Add("名称", 210, HorizontalAlignment.Left)
            .Columns.Add("Ix", 25, HorizontalAlignment.Center)
            .Columns.Add("()", 25, HorizontalAlignment.Center)

            '// 属性をListに登録
            For i = 0 To nAtr - 1
                ' The text comes from the shared ICATer.S_属性 table at No属性; the second argument is
                ' the item's image index.
                .Items.Add(ICATer.S_属性(w細属性(i).No属性).c属性名, i)
                '// CheckBox
                If w細属性(i).iUix > 0 Then
                    ixa(0, w細属性(i).iUix) = lr
                    ixa(1, w細属性(i).iUix) = i
                    idx += 1
                    ' This raises ItemCheck and so chg_list, but because iUix is already above
                    ' zero that call changes nothing.
                    .Items(i).Checked = True
                    .Items(i).SubItems.Add(w細属性(i).iUix)
                Else
                    .Items(i).Checked = False
                    .Items(i).SubItems.Add("")
                End If

                ' Third column marker: for 区分 2, D for ic_導出 and C for ic_複写; for 区分 1, R;
                ' otherwise blank.
                If w細属性(i).i属性区分 = 2 Then
                    If w細属性(i).i拡張属性 = ICATer.ic_導出 Then
                        .Items(i).SubItems.Add("D")
                    ElseIf w細属性(i).i拡張属性 = ICATer.ic_複写 Then
                        .Items(i).SubItems.Add("C")
                    Else
                        .Items(i).SubItems.Add("")
                    End If
                Else
                    If w細属性(i).i属性区分 = 1 Then
                        .Items(i).SubItems.Add("R")
                    Else
                        .Items(i).SubItems.Add("")
                    End If
                End If
            Next i
        End With

    End Sub
    ''' <summary>
    ''' Btn除外 and Group拡張属性 act only on a ListV_R selection, so clicking anywhere else hides them.
    ''' </summary>
    Private Sub ListV_L_Click(sender As Object, e As EventArgs) Handles ListV_L.Click
        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub ListV_L_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListV_L.ItemCheck
        Dim nrt As Integer

        chg_list(ListV_L, s箱.L_細属性, nrt, e)
    End Sub

    Private Sub ListV_R_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListV_R.ItemCheck
        Dim nrt As Integer

        chg_list(ListV_R, s箱.R_細属性, nrt, e)
    End Sub

    ''' <summary>
    ''' Shows the selected right attribute's i拡張属性 on the three radios, where any value other than
    ''' ic_一般 or ic_導出 appears as 重複; setting Checked here does not raise their Click handlers,
    ''' which are the only ones that write back.
    ''' </summary>
    Private Sub ListV_R_Click(sender As Object, e As EventArgs) Handles ListV_R.Click
        For Each item As ListViewItem In ListV_R.SelectedItems

            If s箱.R_細属性(item.Index).i拡張属性 = ICATer.ic_一般 Then
                Radio一般項目.Checked = True
            ElseIf s箱.R_細属性(item.Index).i拡張属性 = ICATer.ic_導出 Then
                Radio計算項目.Checked = True
            Else
                Radio重複項目.Checked = True
            End If
        Next
        Btn除外.Visible = True
        Group拡張属性.Visible = True
    End Sub

    ''' <summary>
    ''' Runs from ItemCheck, before the new state is applied. Checking an item without a key gives
    ''' it the next number; unchecking the item holding the highest number just clears it; any other
    ''' change clears that item's number and shifts every higher number down on both sides. Example:
    ''' keys 1, 2, 3 and key 2 unchecked gives the old 3 the number 2.
    ''' </summary>
    Private Sub chg_list(ByRef ListV As ListView, ByRef w細属性() As ICATer.S細属性, ByRef nrt As Integer, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Dim bf As String
        Dim idx As Integer
        nrt = 0
        '    //cBox名を操作
        If e.CurrentValue = CheckState.Unchecked And e.NewValue = CheckState.Checked Then
            If w細属性(e.Index).iUix = 0 Then
                'アトリビュートにキーを割り当て
                idx = iget_idx数() + 1
                ListV.Items(e.Index).SubItems(1).Text = idx
                w細属性(e.Index).iUix = idx
                BtnOK.Enabled = True
            End If
        Else
            bf = ListV.Items(e.Index).SubItems(1).Text
            ' bf is compared with the Integer count by implicit conversion, so this branch is
            ' taken only for the item holding the top number.
            If e.CurrentValue = CheckState.Checked And e.NewValue = CheckState.Unchecked And bf = iget_idx数() Then
                'アトリビュートのキーを解除
                ListV.Items(e.Index).SubItems(1).Text = ""
                w細属性(e.Index).iUix = 0
                BtnOK.Enabled = True
            Else
                nrt = bf
                If nrt > 0 Then
                    ' Both lists are renumbered because the Ix sequence is shared across the left
                    ' and right sides.
                    reset_iUix(ListV_R, s箱.R_細属性, nrt, ListV_R.Items.Count)
                    reset_iUix(ListV_L, s箱.L_細属性, nrt, ListV_L.Items.Count)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loops over the ListView's item count rather than n, relying on each item matching the array
    ''' entry at the same index. Example with ix 2: iUix 3 becomes 2, iUix 2 becomes 0, and iUix 1
    ''' is unchanged.
    ''' </summary>
    Private Sub reset_iUix(ByRef ListV As ListView, ByRef w細属性() As ICATer.S細属性, ByRef ix As Integer, n As Integer)
        Dim i As Integer
        For i = 0 To ListV.Items.Count - 1
            '消去したIUix より大きいインデックスを持つアトリビュートのID を再設定
            If w細属性(i).iUix > ix Then
                ' The Ix text is converted to a number, decremented, and written back as text;
                ' iUix is then read from that same cell.
                ListV.Items(i).SubItems(1).Text = ListV.Items(i).SubItems(1).Text - 1
                w細属性(i).iUix = ListV.Items(i).SubItems(1).Text
            ElseIf w細属性(i).iUix = ix Then
                'アトリビュートのキーを解除
                ListV.Items(i).SubItems(1).Text = ""
                w細属性(i).iUix = 0
            End If

        Next i
    End Sub

    'ＰＯＰアトリビュート編集項目
    Private Sub Textメモ_KeyDown(sender As Object, e As KeyEventArgs) Handles Textメモ.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Control Then            'Ctrl+A
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

    Private Sub Textメモ_TextChanged(sender As Object, e As EventArgs) Handles Textメモ.TextChanged
        Btn_Visible(Textメモ.Text, Btn反映)
        ' Tabs become line breaks, so pasted tab-separated cells become separate attributes in
        ' Btn反映; the assignment raises TextChanged once more, but that second pass finds no tabs
        ' and changes nothing.
        Textメモ.Text = Textメモ.Text.Replace(vbTab, vbCrLf)
    End Sub

    '＜箱ダイアログ＞箱属性情報→箱名入力TextBox
    Private Sub Txt名称_Click(sender As Object, e As EventArgs) Handles Txt名称.Click
        '2014/07/1e

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    'GotFocus
    Private Sub Txt名称_GotFocus(sender As Object, e As EventArgs) Handles Txt名称.GotFocus
        Me.AcceptButton = BtnOK     'Enterキーが押された時
    End Sub

    'LostFocus
    Private Sub Txt名称_LostFocus(sender As Object, e As EventArgs) Handles Txt名称.LostFocus
        Me.AcceptButton = Nothing       'Enterキーが押されても何もしない
    End Sub

    'Changedイベント 箱名を変更する
    Private Sub Txt名称_TextChanged(sender As Object, e As EventArgs) Handles Txt名称.TextChanged
        ' An empty name is never written, so clearing the box keeps the previous s箱.cBox名.
        If Txt名称.Text <> "" Then
            s箱.cBox名 = Txt名称.Text
            BtnOK.Enabled = True
            If Chk自動.Checked = True Then
                Txtアイデン.Text = Txt名称.Text
                Textメモ.Text = Txt名称.Text & "名称"
            End If
        End If

        ' Example: both names "顧客"; typing "顧客A" also sets the physical name to "顧客A". After the
        ' user types "CUST" into Txt物理, c物理old is "CUST" and mirroring stops.
        If c論理old = c物理old Then
            Txt物理.Text = Txt名称.Text
            c物理old = Txt名称.Text
        End If
        c論理old = Txt名称.Text
    End Sub

    '＜箱ダイアログ＞箱属性情報→箱名入力TextBox
    Private Sub Txt物理_Click(sender As Object, e As EventArgs) Handles Txt物理.Click
        '2014/07/1e

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    'GotFocus
    Private Sub Txt物理_GotFocus(sender As Object, e As EventArgs) Handles Txt物理.GotFocus
        Me.AcceptButton = BtnOK     'Enterキーが押された時
    End Sub

    'LostFocus
    Private Sub Txt物理_LostFocus(sender As Object, e As EventArgs) Handles Txt物理.LostFocus
        Me.AcceptButton = Nothing       'Enterキーが押されても何もしない
    End Sub

    'ChangedイベントTxt物理
    Private Sub Txt物理_TextChanged(sender As Object, e As EventArgs) Handles Txt物理.TextChanged
        ' Unlike the display name, an empty physical name is written through as well.
        s箱.c表箱名 = Txt物理.Text
        c物理old = Txt物理.Text
        BtnOK.Enabled = True
    End Sub

    '確定ボタン
    Private Sub Btn反映_Click(sender As Object, e As EventArgs) Handles Btn反映.Click
        Dim ca() As String
        Dim i, nrt, idx As Integer
        Dim bf As String
        With s箱
            'TextBoxに入力された内容を改行コードをもとに複数アトリビュートに分割
            idx = iget_文字(Textメモ.Text, ca)
            If idx > 0 Then
                For i = 0 To idx - 1
                    bf = ca(i)
                    If bf <> "" Then
                        ICATer.create_属性(.nR, .R_細属性, bf, 2,
                               32, 0, False, nrt, .iタイプ, False)
                        BtnOK.Enabled = True
                    End If
                Next i
            End If
        End With
        ' Clearing the text also stops the unsaved-text prompt on OK or Cancel.
        Textメモ.Clear()
        Btn反映.Visible = False
        Btn除外.Visible = False
        Group拡張属性.Visible = False
        set_listAll()
    End Sub

    'ProperyGrid にセットする場合は行末を"ー"とする
    Private Function iget_文字(ByVal cdt As String, ByRef ca() As String) As Integer
        Dim i As Integer
        Dim m As Integer
        Dim nLen As Integer

        i = 0
        nLen = Len(cdt)
        Do While nLen > 0
            ReDim Preserve ca(i)
            Dim kaigyo As Integer
            Dim m2 As Integer
            kaigyo = InStr(cdt, vbCrLf)
            m2 = InStr(cdt, vbLf)
            ' For a CRLF the LF sits one position after it, so m2 is larger; a split on bare LF
            ' happens only when that LF comes before the first CRLF or when no CRLF exists, and it
            ' skips one character instead of two.
            If (kaigyo > m2 Or kaigyo = 0) And m2 > 0 Then
                kaigyo = m2
                m = 0
            Else
                m = 1
            End If
            If kaigyo > 0 Then
                ' InStr is 1-based and Substring is 0-based, so kaigyo - 1 is the length before
                ' the break, and kaigyo + m skips the break characters.
                ca(i) = cdt.Substring(0, kaigyo - 1)
                cdt = cdt.Substring(kaigyo + m)
                nLen = nLen - kaigyo - m
            Else
                ca(i) = cdt
                nLen = 0
            End If
            i += 1
        Loop
        Return i
    End Function

    '＜箱ダイアログ＞箱属性情報→箱名入力TextBox
    Private Sub Txtアイデン_Click(sender As Object, e As EventArgs) Handles Txtアイデン.Click
        '2014/07/1e

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Txtアイデン_KeyDown(sender As Object, e As KeyEventArgs) Handles Txtアイデン.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Control Then            'Ctrl+A
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

    'Changedイベント  
    Private Sub Txtアイデン_TextChanged(sender As Object, e As EventArgs) Handles Txtアイデン.TextChanged
        Btn_Visible(Txtアイデン.Text, Btn反映I)
    End Sub

    Private Sub Btn_Visible(ByVal cdt As String, ByVal Btn As Button)
        If cdt = "" Then
            Btn.Visible = False
        Else
            Btn.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Only the first line of Txtアイデン is used, and it is added to the left list, unlike Btn反映,
    ''' which adds every line to the right list.
    ''' </summary>
    Private Sub Btn反映I_Click(sender As Object, e As EventArgs) Handles Btn反映I.Click
        Dim ca() As String
        Dim nrt, idx As Integer
        With s箱
            '    //TextBoxに入力された内容を改行コードをもとに複数アトリビュートに分割
            idx = iget_文字(Txtアイデン.Text, ca)

            If idx > 0 Then
                ICATer.create_属性(.nL, .L_細属性, ca(0), 0, 32, 0, True, nrt, .iタイプ, False)
                BtnOK.Enabled = True
            End If
        End With
        Txtアイデン.Clear()
        Btn反映I.Visible = False
        set_listAll()
        Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    ''' <summary>
    ''' A checked box stores b実装区分 False, matching the inverted load in ShowDialog.
    ''' </summary>
    Private Sub Chk実装_CheckedChanged(sender As Object, e As EventArgs) Handles Chk実装.CheckedChanged
        If Chk実装.Checked = True Then
            s箱.b実装区分 = False
        Else
            s箱.b実装区分 = True
        End If
        BtnOK.Enabled = True
    End Sub

    Private Sub ChkT中心_CheckedChanged(sender As Object, e As EventArgs) Handles ChkT中心.CheckedChanged
        s箱.b中心 = ChkT中心.Checked
        BtnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both the radio that loses the check and the one that gains it; only
    ''' the checked one writes iタイプ, while BtnOK is enabled in either case.
    ''' </summary>
    Private Sub Radioリソース_CheckedChanged(sender As Object, e As EventArgs) Handles Radioリソース.CheckedChanged
        If Radioリソース.Checked Then
            s箱.iタイプ = ICATer.ic_リソース
        End If
        BtnOK.Enabled = True
    End Sub

    Private Sub Radioイベント_CheckedChanged(sender As Object, e As EventArgs) Handles Radioイベント.CheckedChanged
        If Radioイベント.Checked Then
            s箱.iタイプ = ICATer.ic_イベント
        End If
        BtnOK.Enabled = True
    End Sub

    Private Sub Radio名称_CheckedChanged(sender As Object, e As EventArgs) Handles Radio名称.CheckedChanged
        If Radio名称.Checked Then
            s箱.iタイプ = ICATer.ic_名称
        End If
        BtnOK.Enabled = True
    End Sub

    Private Sub Radioターボ_CheckedChanged(sender As Object, e As EventArgs) Handles Radioターボ.CheckedChanged
        If Radioターボ.Checked Then
            s箱.iタイプ = ICATer.ic_ターボ
        End If
        BtnOK.Enabled = True
    End Sub

    Private Sub Radio未分類_CheckedChanged(sender As Object, e As EventArgs) Handles Radio未分類.CheckedChanged
        If Radio未分類.Checked Then
            s箱.iタイプ = ICATer.ic_未分類
        End If
        BtnOK.Enabled = True
    End Sub

    Private Sub Radio後で_CheckedChanged(sender As Object, e As EventArgs) Handles Radio後で.CheckedChanged
        If Radio後で.Checked Then
            s箱.iタイプ = ICATer.ic_未定義
        End If
        BtnOK.Enabled = True
    End Sub

    Private Sub Radio概念_CheckedChanged(sender As Object, e As EventArgs) Handles Radio概念.CheckedChanged
        If Radio概念.Checked Then
            s箱.iタイプ = ICATer.ic_概念
        End If
        BtnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' The selected attribute's name is copied into Textメモ before deletion, so Btn反映 can add it
    ''' again; the remaining text also triggers the unsaved-text prompt.
    ''' </summary>
    Private Sub Btn除外_Click(sender As Object, e As EventArgs) Handles Btn除外.Click
        With s箱

            For Each item As ListViewItem In ListV_R.SelectedItems
                Textメモ.Text = ICATer.S_属性(.R_細属性(item.Index).No属性).c属性名
                ICATer.delete_細属性(.R_細属性, .nR, item.Index, Me.s箱)
                set_listAll()
            Next
        End With
        Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    ''' <summary>
    ''' Adds two right-side attributes named ICATer.c_開日 and ICATer.c_終日; each format is set on
    ''' entry nR - 1, which relies on create_属性 appending at the end and incrementing nR.
    ''' </summary>
    Private Sub But開始終了日_Click(sender As Object, e As EventArgs) Handles But開始終了日.Click
        Dim l As Integer
        With s箱
            ICATer.create_属性(.nR, .R_細属性, ICATer.c_開日, 2, 32,
                           0, False, l, .iタイプ, True)
            .R_細属性(.nR - 1).cデータ形式 = ICATer.cDD_形式(3)
            ICATer.create_属性(.nR, .R_細属性, ICATer.c_終日, 2, 32,
                           0, False, l, .iタイプ, True)
            .R_細属性(.nR - 1).cデータ形式 = ICATer.cDD_形式(3)

            set_listAll()
        End With
        Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    ''' <summary>
    ''' Writes ic_一般 to the selected right attribute and rebuilds the lists so the third column
    ''' marker is refreshed.
    ''' </summary>
    Private Sub Radio一般項目_Click(sender As Object, e As EventArgs) Handles Radio一般項目.Click
        If Radio一般項目.Checked = True Then
            For Each item As ListViewItem In ListV_R.SelectedItems
                s箱.R_細属性(item.Index).i拡張属性 = ICATer.ic_一般
                BtnOK.Enabled = True
                set_listAll()
                Btn除外.Visible = False
                Group拡張属性.Visible = False
            Next
        End If

    End Sub

    Private Sub Radio計算項目_Click(sender As Object, e As EventArgs) Handles Radio計算項目.Click
        If Radio計算項目.Checked = True Then
            For Each item As ListViewItem In ListV_R.SelectedItems
                s箱.R_細属性(item.Index).i拡張属性 = ICATer.ic_導出
                BtnOK.Enabled = True
                set_listAll()
                Btn除外.Visible = False
                Group拡張属性.Visible = False
            Next
        End If
    End Sub

    Private Sub Radio重複項目_Click(sender As Object, e As EventArgs) Handles Radio重複項目.Click
        If Radio重複項目.Checked = True Then
            For Each item As ListViewItem In ListV_R.SelectedItems
                s箱.R_細属性(item.Index).i拡張属性 = ICATer.ic_複写
                BtnOK.Enabled = True
                set_listAll()
                Btn除外.Visible = False
                Group拡張属性.Visible = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Interacting with a control outside ListV_R hides the right-list-only controls, as in the
    ''' other Click handlers below.
    ''' </summary>
    Private Sub ChkT中心_Click(sender As Object, e As EventArgs) Handles ChkT中心.Click
        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Chk実装_Click(sender As Object, e As EventArgs) Handles Chk実装.Click
        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Radioイベント_Click(sender As Object, e As EventArgs) Handles Radioイベント.Click

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Radioターボ_Click(sender As Object, e As EventArgs) Handles Radioターボ.Click

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Radio未分類_Click(sender As Object, e As EventArgs) Handles Radio未分類.Click

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Radioリソース_Click(sender As Object, e As EventArgs) Handles Radioリソース.Click

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Radio概念_Click(sender As Object, e As EventArgs) Handles Radio概念.Click

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Radio後で_Click(sender As Object, e As EventArgs) Handles Radio後で.Click

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub

    Private Sub Radio名称_Click(sender As Object, e As EventArgs) Handles Radio名称.Click

        Me.Btn除外.Visible = False
        Group拡張属性.Visible = False
    End Sub
    Private Sub Txt備考_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt備考.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Control Then            'Ctrl+A
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

    Private Sub Txt備考_TextChanged(sender As Object, e As EventArgs) Handles Txt備考.TextChanged
        ' The note is written straight into s箱, including an empty value.
        s箱.c備考 = Txt備考.Text
    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click

    End Sub
End Class
