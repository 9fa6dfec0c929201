''' <summary>
''' Modal dialog that collects settings for a subset. The ShowDialog overload sets every control
''' from its arguments. The change handlers copy each control's state into the public fields, and
''' the caller reads those fields after the dialog returns. The fields are written only by handlers,
''' so a control set to the value it already holds does not refresh its field, and a value can stay
''' over from an earlier showing.
''' </summary>
Public Class Formサブセット

    Public isb_先 As Integer    'Subset1に対する相対的位置
    Public isb_後 As Integer    'Subset2に対する相対的位置
    Public isb_箱数 As Integer
    Public csb_区分根拠 As String
    Public bsb_同違 As Boolean
    Public isb_上下 As Integer  '実装される上下
    Public bsb_クリップ As Boolean  '箱名の命名方法

    ''' <summary>
    ''' OK and Cancel only set DialogResult; the fields already track the controls, so Cancel does
    ''' not roll them back.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub BtnCANCEL_Click(sender As Object, e As EventArgs) Handles BtnCANCEL.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal cdflt As String, ByVal n As Integer, ByVal cnm() As String, Optional ByVal bプロパティ As Boolean = False, Optional ByVal b同違 As Boolean = False, Optional ByVal i上下 As Integer = 3) As DialogResult
        ' Matches the layout that Radio下 is reset to below; its handler sets the same pair only
        ' when its check state changes. In property mode the layout is not reset, so the pair
        ' stays as the layout radio still checked set it.
        If bプロパティ = False Then isb_先 = 3 : isb_後 = 1

        bsb_クリップ = False
        Me.Radioデフォルト.Checked = True
        ' Choosing index 1 raises SelectedIndexChanged only when the index actually changes, and
        ' that handler parses the item text into isb_箱数.
        Me.Combo箱数.SelectedIndex = 1
        If b同違 = False Then
            Me.Radio相違.Checked = True
        Else
            Me.Radio同一.Checked = True
        End If

        ' 1 is upper, 2 is lower and 3 is both, matching what the three handlers write to isb_上下;
        ' any other number leaves the radios unchanged.
        Select Case i上下
            Case 1
                Me.Radio上実装.Checked = True
                Me.Radio下実装.Checked = False
                Me.Radio上下実装.Checked = False
            Case 2
                Me.Radio上実装.Checked = False
                Me.Radio下実装.Checked = True
                Me.Radio上下実装.Checked = False
            Case 3
                Me.Radio上実装.Checked = False
                Me.Radio下実装.Checked = False
                Me.Radio上下実装.Checked = True
        End Select

        ' Setting the text raises TextChanged, which copies it into csb_区分根拠; a later click on a
        ' list item replaces both.
        Me.Text区分根拠.Text = cdflt
        Me.List区分.Items.Clear()
        ' Items are added only when n is zero or more, so a negative n shows an empty list.
        If n >= 0 Then
            Me.List区分.Items.AddRange(cnm)
        End If

        ' Property mode locks the count and layout controls, so isb_箱数, isb_先 and isb_後 keep their
        ' existing values.
        If bプロパティ = True Then
            Me.Combo箱数.Enabled = False
            Me.Radio右.Enabled = False
            Me.Radio下.Enabled = False
        Else
            Me.Combo箱数.Enabled = True
            Me.Radio右.Enabled = True
            Me.Radio下.Enabled = True
            Me.Radio下.Checked = True
        End If

        ShowDialog = MyBase.ShowDialog(Owner)
    End Function

    Private Sub Radio上_CheckedChanged(sender As Object, e As EventArgs)
        isb_先 = 1 : isb_後 = 3
    End Sub

    Private Sub Radio左_CheckedChanged(sender As Object, e As EventArgs)
        isb_先 = 2 : isb_後 = 0
    End Sub

    Private Sub Radio右_CheckedChanged(sender As Object, e As EventArgs) Handles Radio右.CheckedChanged
        isb_先 = 0 : isb_後 = 2
    End Sub

    Private Sub Radio下_CheckedChanged(sender As Object, e As EventArgs) Handles Radio下.CheckedChanged
        isb_先 = 3 : isb_後 = 1
    End Sub

    ''' <summary>
    ''' CInt turns the text of the selected item into the count.
    ''' </summary>
    Private Sub Combo箱数_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo箱数.SelectedIndexChanged
        isb_箱数 = CInt(Me.Combo箱数.Text)
    End Sub

    Private Sub List区分_Click(sender As Object, e As EventArgs) Handles List区分.Click
        Me.Text区分根拠.Text = Me.List区分.Text
    End Sub

    Private Sub Text区分根拠_TextChanged(sender As Object, e As EventArgs) Handles Text区分根拠.TextChanged
        csb_区分根拠 = Text区分根拠.Text
    End Sub
    Private Sub Radio同一_CheckedChanged(sender As Object, e As EventArgs) Handles Radio同一.CheckedChanged
        bsb_同違 = True
    End Sub

    Private Sub Radio相違_CheckedChanged(sender As Object, e As EventArgs) Handles Radio相違.CheckedChanged
        bsb_同違 = False
    End Sub

    Private Sub Radio上実装_CheckedChanged(sender As Object, e As EventArgs) Handles Radio上実装.CheckedChanged
        isb_上下 = 1
    End Sub

    Private Sub Radio下実装_CheckedChanged(sender As Object, e As EventArgs) Handles Radio下実装.CheckedChanged
        isb_上下 = 2
    End Sub

    Private Sub Radio上下実装_CheckedChanged(sender As Object, e As EventArgs) Handles Radio上下実装.CheckedChanged
        isb_上下 = 3
    End Sub

    Private Sub Radioクリップ_CheckedChanged(sender As Object, e As EventArgs) Handles Radioクリップ.CheckedChanged
        bsb_クリップ = True
    End Sub

    Private Sub Radioデフォルト_CheckedChanged(sender As Object, e As EventArgs) Handles Radioデフォルト.CheckedChanged
        bsb_クリップ = False
    End Sub
End Class
