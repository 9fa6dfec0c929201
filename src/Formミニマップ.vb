''' <summary>
''' Shows mini-map.png and passes click positions as fractions of the image size.
''' </summary>
Public Class Formミニマップ

    ''' <summary>
    ''' Image size in pixels; stays 0 when the file is missing.
    ''' </summary>
    Private i_用紙X As Integer, i_用紙Y As Integer

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If System.IO.File.Exists("mini-map.png") Then
            ' Relative to the current directory; the file stays open while the image is in use.
            Me.Picture画板.Image = System.Drawing.Image.FromFile("mini-map.png")
            Me.Picture画板.Refresh()
            ' The box is 10 and 50 pixels larger than the image, so click ratios can exceed 1.
            Me.Picture画板.Width = Me.Picture画板.Image.Width + 10
            Me.Picture画板.Height = Me.Picture画板.Image.Height + 50
            Me.Width = Me.Picture画板.Image.Width + 30
            Me.Height = Me.Picture画板.Image.Height + 70
            i_用紙X = Me.Picture画板.Image.Width
            i_用紙Y = Me.Picture画板.Image.Height
        End If

    End Sub

    Private Sub Picture画板_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture画板.Click

        Dim MyPoint As Point
        Dim pic_Y As Double
        Dim pic_X As Double

        ' Without the image there is no size to take a fraction of.
        If Me.Picture画板.Image Is Nothing Then Exit Sub
        MyPoint = Me.Picture画板.PointToClient(System.Windows.Forms.Cursor.Position)
        pic_Y = MyPoint.Y / i_用紙Y
        pic_X = MyPoint.X / i_用紙X
        ' Y ratio first, then X, e.g. x 150 on a 600-pixel image gives 0.25.
        ICATer.ミニマップ指定座標表示(pic_Y, pic_X)

    End Sub

    Private Sub Formミニマップ_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the image and its file. Showing the minimap again makes a new form, which
        ' loads it anew.
        If Me.Picture画板.Image IsNot Nothing Then Me.Picture画板.Image.Dispose()
    End Sub

End Class
