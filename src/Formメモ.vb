''' <summary>
''' Edits a memo's text, font and color in a modal dialog. A caller opens it through the ShowDialog
''' overload with a default text, and after OK reads the text, font and color back from the public
''' fields. The font and color buttons only restyle the text box, and the OK handler copies the text
''' box's text, font and color into the fields.
''' </summary>
Public Class Formメモ
    Public c_メモ As String
    Public i_Font As Font
    Public i_色 As Color

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If Textメモ.Text = "" Then
            ' Empty text is reported as Cancel, so the text and color fields keep their earlier
            ' values.
            Me.DialogResult = DialogResult.Cancel  'ダイアログの戻り値を取り消し
        Else
            Me.DialogResult = DialogResult.OK           'ダイアログの戻り値を選択
            c_メモ = Textメモ.Text
            i_Font = Textメモ.Font
            i_色 = Textメモ.ForeColor
        End If
        Me.Close()
    End Sub

    Private Sub Buttonキャンセル_Click(sender As Object, e As EventArgs) Handles Buttonキャンセル.Click
        Me.DialogResult = DialogResult.Cancel  'ダイアログの戻り値を取り消し
        Me.Close()
    End Sub

    Public Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal cdflt As String) As System.Windows.Forms.DialogResult

        ' An empty default starts a fresh memo in ＭＳ ゴシック 12 black. Otherwise the font and color
        ' held in the fields are reapplied, so they need to be set before a non-empty default is
        ' passed.
        If cdflt = "" Then
            Textメモ.Clear()
            Textメモ.Font = New Font("ＭＳ ゴシック", 12)
            Textメモ.ForeColor = Color.Black
        Else
            Textメモ.Font = i_Font
            Textメモ.ForeColor = i_色
            Textメモ.Text = cdflt
        End If

        Return MyBase.ShowDialog(Owner)

    End Function

    Private Sub Buttonフォント_Click(sender As Object, e As EventArgs) Handles Buttonフォント.Click
        Dim dialog As New FontDialog
        Dim result As DialogResult

        'ダイアログの設定を行う
        dialog.Font = Textメモ.Font   'フォント
        dialog.Color = Textメモ.ForeColor   'テキストの色
        dialog.FontMustExist = True          '存在するフォントのみ
        dialog.AllowVerticalFonts = False    '縦書フォントを含まない
        dialog.ShowColor = True              '色を選択可能にする
        dialog.ShowEffects = True            '取り消し線、下線、文字色オプション表示
        dialog.FixedPitchOnly = False        '固定ピッチフォント以外も選択可能にする
        dialog.AllowVectorFonts = False      'ベクタ フォントの選択を許可しない

        'ダイアログボックスを表示する
        result = dialog.ShowDialog()
        'OKボタンがクリックされたとき、選択されたフォントを表示する
        If result <> DialogResult.Cancel Then
            Textメモ.Font = dialog.Font
            Textメモ.ForeColor = dialog.Color
            ' The font field changes as soon as the font dialog is not cancelled, even if the memo
            ' dialog is cancelled later. The color reaches its field only through OK.
            i_Font = dialog.Font
        End If
        dialog.Dispose()

    End Sub

    Private Sub Formメモ_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' This keeps fixed margins: a 400×300 client area with a 23-high OK button gives a 380×247
        ' text box.
        Textメモ.Width = ClientSize.Width - 20
        Textメモ.Height = ClientSize.Height - (ButtonOK.Height + 30)

    End Sub

    Private Sub Textメモ_KeyDown(sender As Object, e As KeyEventArgs) Handles Textメモ.KeyDown
        '「 Ctrl + A 」でテキストボックス内の文字列を全て選択
        If e.KeyCode = Keys.A AndAlso e.Control Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

    Private Sub Button文字色_Click(sender As Object, e As EventArgs) Handles Button文字色.Click

        '----- 前景色の変更 -----
        Dim dialog As New ColorDialog
        Dim result As DialogResult

        '初期で選択されている色
        dialog.Color = Textメモ.ForeColor
        '「作成したカスタムカラー」を表示する
        dialog.AllowFullOpen = True
        '純色以外 ( 赤、白など ) も選択できるようにする
        dialog.SolidColorOnly = False
        'ユーザー定義色
        dialog.CustomColors = New Integer() {&H33, &H66, &H99, &HCC, &H3300, &H3333, &H3366, &H3399,
                                              &H33CC, &H6600, &H6633, &H6666, &H6699, &H66CC, &H9900, &H9933}

        'カラー ダイアログを表示する
        result = dialog.ShowDialog()

        ' Only OK applies the chosen color, and it is not stored in the field here.
        If result = DialogResult.OK Then
            Textメモ.ForeColor = dialog.Color
        End If
        dialog.Dispose()

    End Sub
End Class
