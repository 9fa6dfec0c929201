''' <summary>
''' A dialog for composing an option text for one box, selected by index nobox. ShowDialog first
''' stores nobox, then builds a read-only base text through the ICATer buffer routines, and shows or
''' hides the option buttons according to what ICATer reports for that box. Each button appends one
''' "/KEY = value" line, ending in CRLF, to TxtFD端末, and TextChanged copies that text into cFDオプション
''' for the caller to read afterwards. set_FD基盤 and set_cmbatr both index ICATer data by nobox, so
''' it must be set before they run. OK and Cancel only set DialogResult and close, with no
''' validation.
''' </summary>
Public Class FormFDオプション
    ''' <summary>
    ''' Holds the editor text: TextChanged sets it on every edit, including the initial load from
    ''' box.cFDオプション.
    ''' </summary>
    Public cFDオプション As String
    ''' <summary>
    ''' Taken from the box in ShowDialog and written out only by the size button.
    ''' </summary>
    Public iサイズ As Integer
    Private nobox As Integer
    Private cbuf As ICATer.Sbuf
    Private cFD基盤 As String

    Public Overloads Function ShowDialog(ByVal Owner As IWin32Window, ByRef box As ICATer.S箱, ByVal noboxIN As Integer) As System.Windows.Forms.DialogResult
        Me.Text = "FDオプション作成・編集　【" & box.cBox名 & "】　《" & box.c表箱名 & "》"
        nobox = noboxIN
        ' set_FD基盤 must run after nobox is assigned, and reset_FD基盤 after it, because it shows the
        ' cached cFD基盤.
        set_FD基盤()
        iサイズ = box.iサイズ
        reset_FD基盤()
        TxtFD端末.Text = box.cFDオプション
        ' The not-completed value box is shown only when bget_null_key returns True for this box
        ' with the "_nc" suffix.
        If ICATer.bget_null_key(Txt未完了.Text, nobox, "_nc") Then
            Txt未完了.Visible = True
        Else
            Txt未完了.Visible = False
        End If
        If ICATer.bget_null_key(Txt未着手.Text, nobox, "_ns") Then
            Txt未着手.Visible = True
        Else
            Txt未着手.Visible = False
        End If

        ' nss is reused: each ICATer call supplies the box indexes that fill its combo box.
        Dim nss() As Integer
        If ICATer.bget_先行イベント(nss, nobox) Then
            Btn先行イベント.Visible = True
            Cmb先行イベント.Visible = True
            set_cmb箱(Cmb先行イベント, nss)
        Else
            Btn先行イベント.Visible = False
            Cmb先行イベント.Visible = False
        End If
        If ICATer.bget_イベントDTL(nss, nobox) Then
            Btn明細テーブル.Visible = True
            Cmb明細テーブル.Visible = True
            set_cmb箱(Cmb明細テーブル, nss)
        Else
            Btn明細テーブル.Visible = False
            Cmb明細テーブル.Visible = False
        End If
        ' The auto-number settings are reset each time the dialog opens.
        set_cmbatr(Cmb自動採番atr)
        Chkキャッシュ.Checked = False
        Txt初期値.Clear()
        Return MyBase.ShowDialog(Owner)
    End Function


    Private Sub Btnキャンセル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnキャンセル.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Btnサイズ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnサイズ.Click
        ' With iサイズ = 128 this adds "/SIZE       = 128" and CRLF; the key is padded so every "="
        ' falls in the same column.
        TxtFD端末.Text = TxtFD端末.Text & "/SIZE       = " & iサイズ & vbCrLf
    End Sub

    Private Sub TxtFD端末_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFD端末.KeyDown
        ' Ctrl+A selects the whole text in the editor.
        If e.KeyCode = Keys.A AndAlso e.Control = True Then
            CType(sender, System.Windows.Forms.TextBox).SelectAll()
        End If
    End Sub

    Private Sub TxtFD端末_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFD端末.TextChanged
        cFDオプション = TxtFD端末.Text
    End Sub

    Private Sub set_FD基盤()
        ' The buffer is initialised before the base is generated into it, then turned into CSV
        ' text and cached.
        ICATer.init_buf(cbuf)
        ICATer.create_FD_1箱基盤(cbuf, nobox)
        cFD基盤 = ICATer.cget_buf_csv(cbuf)
    End Sub

    Private Sub reset_FD基盤()
        TxtFD基盤.Text = cFD基盤
    End Sub


    Private Sub Btn未完了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn未完了.Click
        TxtFD端末.Text = TxtFD端末.Text & "/NC         = " & Txt未完了.Text & vbCrLf
    End Sub

    Private Sub Btn未着手_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn未着手.Click
        TxtFD端末.Text = TxtFD端末.Text & "/NS         = " & Txt未着手.Text & vbCrLf
    End Sub

    Private Sub Btn先行イベント_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn先行イベント.Click
        ' If no item is selected, SelectedItem is Nothing and the line ends with an empty value.
        TxtFD端末.Text = TxtFD端末.Text & "/PRECEDE    = " & Cmb先行イベント.SelectedItem & vbCrLf
    End Sub

    Private Sub Btn明細テーブル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn明細テーブル.Click
        TxtFD端末.Text = TxtFD端末.Text & "/DETAIL     = " & Cmb明細テーブル.SelectedItem & vbCrLf
    End Sub


    Private Sub BtnAtr管理項目_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAtr管理項目.Click
        TxtFD端末.Text = TxtFD端末.Text & "/UMI        = ON" & vbCrLf
    End Sub
    Private Sub BtnRec存在nk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRec存在nk.Click
        ' Nothing is appended unless an attribute is selected.
        If Cmb自動採番atr.SelectedIndex > (-1) Then TxtFD端末.Text = TxtFD端末.Text & "/EXISTKEY   = " & Cmb自動採番atr.SelectedItem & vbCrLf
    End Sub
    Private Sub Btn最新の値_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn最新の値.Click
        If Cmb自動採番atr.SelectedIndex > (-1) Then TxtFD端末.Text = TxtFD端末.Text & "/LATESTKEY  = " & Cmb自動採番atr.SelectedItem & vbCrLf
    End Sub
    Private Sub Btn一時保存TBL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn一時保存TBL.Click
        TxtFD端末.Text = TxtFD端末.Text & "/TMPTBL     = ON" & vbCrLf
    End Sub

    Private Sub Btn履歴TBL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn履歴TBL.Click
        TxtFD端末.Text = TxtFD端末.Text & "/HISTBL     = ON" & vbCrLf
    End Sub

    Private Sub BtnTBL_SPACE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTBL_SPACE.Click
        ' The value is left empty for the user to type in.
        TxtFD端末.Text = TxtFD端末.Text & "/TS         = " & vbCrLf
    End Sub

    Private Sub BtnIDX_SPACE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnIDX_SPACE.Click
        TxtFD端末.Text = TxtFD端末.Text & "/TSI        = " & vbCrLf
    End Sub
    Private Sub Btn参照制約DB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn参照制約DB.Click
        TxtFD端末.Text = TxtFD端末.Text & "/REF        = ON" & vbCrLf
    End Sub

    Private Sub Btn参照制約FD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn参照制約FD.Click
        TxtFD端末.Text = TxtFD端末.Text & "/REFGEN     = ON" & vbCrLf
    End Sub

    Private Sub set_cmbatr(ByRef cmbbox As ComboBox)
        Dim i As Integer
        Dim jmax As Integer
        Dim w細属性() As ICATer.S細属性
        Dim cdata() As String
        With ICATer.S_箱(nobox)
            ' Left and right attributes are joined into one list: with nL = 3 and nR = 2, jmax =
            ' 4, left entries fill 0–2 and right entries fill 3–4.
            jmax = .nL + .nR - 1
            If (jmax > -1) Then
                ReDim w細属性(jmax)
                ReDim cdata(jmax)
                ICATer.Copy_細属性a(.L_細属性, w細属性, .nL, 0)
                ICATer.Copy_細属性a(.R_細属性, w細属性, .nR, .nL)

                For i = 0 To jmax
                    cdata(i) = w細属性(i).c物理名称
                Next
                set_cmbBox(cmbbox, cdata)
                ' Empty text means no attribute appears chosen until the user picks one.
                cmbbox.Text = ""
            Else
                ' With no attributes at all, the list is just emptied.
                cmbbox.DataSource = Nothing
                cmbbox.Items.Clear()
            End If
        End With
    End Sub

    Private Sub set_cmb箱(ByRef cmbbox As ComboBox, ByVal nbox() As Integer)
        ' A zero-length nbox gives an empty array, so the loop and the combo fill do nothing.
        Dim cData(nbox.Length - 1) As String
        Dim i As Integer
        For i = 0 To nbox.Length - 1
            cData(i) = ICATer.S_箱(nbox(i)).c表箱名
        Next
        set_cmbBox(cmbbox, cData)
        ' The first box is preselected so its button appends a real name.
        If nbox.Length > 0 Then cmbbox.SelectedIndex = 0
    End Sub

    Private Sub set_cmbBox(ByRef cmbbox As ComboBox, ByVal cda() As String)
        Dim i As Integer
        ' DataSource is cleared first because Items cannot be changed while a data source is
        ' bound.
        cmbbox.DataSource = Nothing
        cmbbox.Items.Clear()
        For i = 0 To cda.Length - 1
            cmbbox.Items.Add(cda(i))
        Next
    End Sub

    Private Sub Btn自動採番_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn自動採番.Click
        Dim c初期値 As String
        Dim j0 As Integer
        ' Text that is not an integer counts as 0.
        If Integer.TryParse(Txt初期値.Text, j0) Then
        Else
            j0 = 0
        End If
        ' Example: checked with 100 gives ",100"; unchecked with "abc" gives ",0,NOCACHE", so the
        ' line reads "/SEQ        = NAME,0,NOCACHE".
        If Chkキャッシュ.Checked Then
            c初期値 = "," & j0
        Else
            c初期値 = "," & j0 & ",NOCACHE"
        End If
        If Cmb自動採番atr.SelectedIndex > (-1) Then TxtFD端末.Text = TxtFD端末.Text & "/SEQ        = " & Cmb自動採番atr.SelectedItem & c初期値 & vbCrLf
    End Sub


End Class
