''' <summary>
''' The canvas-size dialog: shows the paper and the page grid the drawing covers now, and on OK
''' hands the columns and rows of pages to add to ICATer.i_列追加 and ICATer.i_行追加.
''' </summary>
Public Class Form画板サイズ変更

    Overloads Function ShowDialog(ByVal Owner As IWin32Window, ByVal i用紙サイズ As Integer, ByVal map行 As Integer, ByVal map列 As Integer) As DialogResult
        Label用紙.Text = "用紙：" & {"A4", "A3", "A2"}(i用紙サイズ) & "　現在：" & (map列 + 1) & "列 × " & (map行 + 1) & "行"
        Num列追加.Value = 0
        Num行追加.Value = 0
        Return MyBase.ShowDialog(Owner)
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ICATer.i_列追加 = CInt(Num列追加.Value)
        ICATer.i_行追加 = CInt(Num行追加.Value)
    End Sub

End Class
