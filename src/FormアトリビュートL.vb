''' <summary>
''' Edits one attribute in a modal dialog. The overloaded ShowDialog copies the passed record into
''' w細属性 and reads the name, remarks, size and decimals from the shared ICATer.S_属性 entry at its
''' No属性. It then fills the controls and shows the form. Each change handler writes its value back
''' at once: into w細属性, into the public fields, or, for size and decimals, straight into the shared
''' entry, and then enables OK. The results stay in the public fields after the dialog closes.
''' Filling the controls fires those same handlers, so ShowDialog resets the OK button and
''' AcceptButton only after every control is set.
''' </summary>
Public Class FormアトリビュートL
    '==========
    'データ
    '==========
    Public w細属性 As ICATer.S細属性
    Public c属性名 As String
    Public c備考 As String
    Public idドメイン As Integer
    Public iサイズ As Integer
    Public i少数桁 As Integer

    Dim bCHG As Boolean      ''初期処理済み
    Dim b同物理 As Boolean
    '==========
    '【ＯＫボタン】
    '==========
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    '==========
    '【ＣａｎｃｅｌＢｔｎ】
    '==========
    Private Sub BtnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCANCEL.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '==========
    '【ｼｮｰﾀﾞｲｱﾛｸﾞ】
    '==========
    Public Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal i細属性 As ICATer.S細属性) As System.Windows.Forms.DialogResult
        Me.ActiveControl() = Txt名称
        ' The working record w細属性 is filled from the argument here, and every later handler writes
        ' to w細属性 rather than to i細属性.
        Call ICATer.Copy_細属性(i細属性, w細属性)
        c属性名 = ICATer.S_属性(i細属性.No属性).c属性名
        c備考 = ICATer.S_属性(i細属性.No属性).c備考
        iサイズ = ICATer.S_属性(i細属性.No属性).iサイズ
        i少数桁 = ICATer.S_属性(i細属性.No属性).i少数桁

        Txt名称.Text = c属性名
        Txt物理.Text = w細属性.c物理名称
        ' b同物理 records whether the physical name still equals the logical one; while it does,
        ' edits to the logical name are mirrored into the physical box.
        If Txt名称.Text = Txt物理.Text Then
            b同物理 = True
        Else
            b同物理 = False
        End If


        Txtサイズ.Text = CStr(iサイズ)
        Txt少数.Text = CStr(i少数桁)

        Txt前提.Text = w細属性.c前提
        Txtロック.Text = w細属性.cロック
        Txt計算式.Text = w細属性.c計算式
        Txt備考.Text = c備考
        ' The extension-attribute group shows only when i属性区分 is 2. If i拡張属性 matches none of the
        ' three constants, no radio button in it is checked.
        If w細属性.i属性区分 = 2 Then
            GroupBox1.Visible = True
            If w細属性.i拡張属性 = ICATer.ic_一般 Then
                Radio一般.Checked = True
            ElseIf w細属性.i拡張属性 = ICATer.ic_導出 Then
                Radio導出.Checked = True
            ElseIf w細属性.i拡張属性 = ICATer.ic_複写 Then
                Radio複写.Checked = True
            End If
        Else
            GroupBox1.Visible = False
        End If
        ' A False bNotNull checks RadioNotNull and a True one checks RadioNull; the two handlers
        ' write back the same mapping, so a round trip leaves the flag unchanged.
        If w細属性.bNotNull = False Then
            RadioNotNull.Checked = True
        Else
            RadioNull.Checked = True

        End If

        Dim i As Integer
        Comboサド.Items.Clear()
        ' The list is rebuilt on each open, so a combo index equals the position in cDD_Sドメイン記号
        ' that SelectedIndexChanged uses to index iDD_Sドメイン記号.
        For i = 0 To UBound(ICATer.cDD_Sドメイン記号)
            Comboサド.Items.Add(ICATer.cDD_Sドメイン記号(i))
        Next

        idドメイン = ICATer.S_属性(i細属性.No属性).idドメイン
        ' With no domain (0), the item is found from the data format; otherwise it is found from
        ' the domain id. Setting Text selects that item, which runs Comboサド_SelectedIndexChanged
        ' and rewrites idドメイン and cデータ形式 from the table.
        If idドメイン = 0 Then      ''無指定
            Comboサド.Text = ICATer.cDD_Sドメイン記号(ICATer.iget_ドメイン形式ix(w細属性.cデータ形式))
        Else
            Comboサド.Text = ICATer.cDD_Sドメイン記号(ICATer.iget_ドメインidix(idドメイン))

        End If
        ' This runs after the combo has been set, so it shows the format that the domain selection
        ' produced.
        Text形式.Text = w細属性.cデータ形式

        ' Setting the boxes above already fired the change handlers, which enabled OK and made it
        ' the accept button. This undoes that, so Enter means Cancel until the user edits
        ' something.
        BtnOK.Enabled = False

        Me.AcceptButton = Me.BtnCANCEL


        bCHG = True
        Dim w_iサイズ As Integer = iサイズ, w_i少数桁 As Integer = i少数桁
        ShowDialog = MyBase.ShowDialog(Owner)
        ' Size and decimals went into the shared S_属性 entry as they were typed, so any close but
        ' OK puts back the values the dialog opened with.
        If ShowDialog <> Windows.Forms.DialogResult.OK Then
            ICATer.S_属性(w細属性.No属性).iサイズ = w_iサイズ
            ICATer.S_属性(w細属性.No属性).i少数桁 = w_i少数桁
        End If
    End Function

    '==========
    '【論理名称】
    '==========
    Private Sub Txt名称_TextChanged(sender As Object, e As EventArgs) Handles Txt名称.TextChanged
        c属性名 = Txt名称.Text
        ' For example, with both names 顧客, typing 顧客名 here also sets the physical box to 顧客名. That
        ' assignment runs Txt物理_TextChanged, which finds them equal and keeps mirroring on.
        If b同物理 Then Txt物理.Text = Txt名称.Text
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub

    '==========
    '【物理名】
    '==========
    Private Sub Txt物理_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt物理.TextChanged
        w細属性.c物理名称 = Txt物理.Text
        ' This is recomputed on every edit, so bringing the physical name back to the logical one
        ' turns mirroring on again, and any difference turns it off.
        If Txt名称.Text = Txt物理.Text Then
            b同物理 = True
        Else
            b同物理 = False
        End If

        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub

    '==========
    '【ドメイン】
    '==========
    Private Sub Comboサド_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Comboサド.SelectedIndexChanged
        ' Decimals are hidden first and shown only for index 5. Indices 0, 1, 2 and 4 show only
        ' the size, and any other index hides both.
        Label少数.Visible = False
        Txt少数.Visible = False
        Select Case (Comboサド.SelectedIndex)
            Case 0, 1, 2, 4
                Labelサイズ.Visible = True
                Txtサイズ.Visible = True
            Case 5
                Labelサイズ.Visible = True
                Label少数.Visible = True
                Txtサイズ.Visible = True
                Txt少数.Visible = True

            Case Else
                Labelサイズ.Visible = False
                Txtサイズ.Visible = False

        End Select

        ' Row 0 of iDD_Sドメイン記号 gives the domain id for this combo position, and row 1 gives an
        ' index into cDD_形式.
        idドメイン = ICATer.iDD_Sドメイン記号(0, Comboサド.SelectedIndex)
        w細属性.cデータ形式 = ICATer.cDD_形式(ICATer.iDD_Sドメイン記号(1, Comboサド.SelectedIndex))
        Text形式.Text = w細属性.cデータ形式
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub

    '==========
    '【Txt前提】
    '==========

    Private Sub Txt前提_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt前提.KeyDown
        ' Ctrl+A selects the whole text of this box; the other text boxes below have the same
        ' handler.
        If e.KeyCode = Keys.A AndAlso e.Control Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub
    Private Sub Txt前提_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt前提.TextChanged
        w細属性.c前提 = Txt前提.Text
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub

    '==========
    '【Txtロック】
    '==========

    Private Sub Txtロック_KeyDown(sender As Object, e As KeyEventArgs) Handles Txtロック.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Control Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub
    Private Sub Txtロック_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txtロック.TextChanged
        w細属性.cロック = Txtロック.Text
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub
    '==========
    '【計算式】
    '==========
    Private Sub Txt計算式_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt計算式.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Control Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

    Private Sub Txt計算式_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt計算式.TextChanged
        w細属性.c計算式 = Txt計算式.Text
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub
    '==========
    '【備考】
    '==========

    Private Sub Txt備考_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt備考.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Control Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub


    Private Sub Txt備考_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt備考.TextChanged
        ' The remarks and the logical name are kept only in the public fields; this form does not
        ' write them to the shared entry.
        c備考 = Txt備考.Text
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub
    '=========
    '【Radio一般項目】
    '==========
    Private Sub Radio一般_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio一般.CheckedChanged
        ' Stores the chosen extension constant in the working record, and the same applies to the
        ' next button.
        w細属性.i拡張属性 = ICATer.ic_一般
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub
    '=========
    '【Radio導出】
    '==========
    Private Sub Radio導出_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio導出.CheckedChanged
        w細属性.i拡張属性 = ICATer.ic_導出
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub
    '=========
    '【Radio複写】
    '==========
    Private Sub Radio複写_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio複写.CheckedChanged
        ' Testing Checked means the event raised when this button is unchecked changes nothing.
        If Radio複写.Checked Then
            w細属性.i拡張属性 = ICATer.ic_複写
            BtnOK.Enabled = True
            Me.AcceptButton = Me.BtnOK
        End If

    End Sub

    '==========
    '【RadioNotNull】
    '==========
    Private Sub RadioNotNull_CheckedChanged(sender As Object, e As EventArgs) Handles RadioNotNull.CheckedChanged
        ' Only the button being checked acts, so unchecking the other button of the pair does not
        ' overwrite the flag.
        If RadioNotNull.Checked Then
            w細属性.bNotNull = False
            BtnOK.Enabled = True
            Me.AcceptButton = Me.BtnOK
        End If

    End Sub

    '==========
    '【RadioNull】
    '==========
    Private Sub RadioNull_CheckedChanged(sender As Object, e As EventArgs) Handles RadioNull.CheckedChanged
        If RadioNull.Checked Then
            w細属性.bNotNull = True
            BtnOK.Enabled = True
            Me.AcceptButton = Me.BtnOK
        End If

    End Sub

    '==========
    '【Txtサイズ】
    '==========
    Private Sub Txtサイズ_TextChanged(sender As Object, e As EventArgs) Handles Txtサイズ.TextChanged
        If Integer.TryParse(Txtサイズ.Text, iサイズ) Then

        Else
            iサイズ = 0
        End If
        ' The size goes straight into the shared S_属性 entry as the user types; ShowDialog puts it
        ' back unless OK. Empty or non-numeric text stores 0. Filling the box at open also runs this
        ' and writes the loaded value back.
        ICATer.S_属性(w細属性.No属性).iサイズ = iサイズ
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub
    '==========
    '【Txt少数】
    '==========
    Private Sub Txt少数_TextChanged(sender As Object, e As EventArgs) Handles Txt少数.TextChanged
        ' Works like the size box: text that is not numeric stores 0, and the value goes straight
        ' into the shared entry, which ShowDialog restores unless the dialog ends with OK.
        If Integer.TryParse(Txt少数.Text, i少数桁) Then

        Else
            i少数桁 = 0
        End If
        ICATer.S_属性(w細属性.No属性).i少数桁 = i少数桁
        BtnOK.Enabled = True
        Me.AcceptButton = Me.BtnOK
    End Sub
End Class
