' Forwards the Click event of each menu item to the cmd_ method with the same suffix, so the event
' wiring carries no logic of its own, and releases the form's designer components when the form is
' disposed.
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Private Sub ToolStripMenuItem最大高さ合わせ_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem最大高さ合わせ.Click

        ' Handlers pass on neither sender nor e, so each cmd_ method works only from the form's
        ' current state, not from which item was clicked.
        cmd_最大高さ合わせ()

    End Sub

    Private Sub ToolStripMenuItem最小化_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem最小化.Click

        cmd_最小化()

    End Sub

    Private Sub ToolStripMenuItem箱名最大化_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱名最大化.Click

        cmd_箱名最大化()

    End Sub

    Private Sub ToolStripMenuItem箱名最小化_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem箱名最小化.Click

        cmd_箱名最小化()

    End Sub

    Private Sub ToolStripMenuItem極整列左_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem極整列左.Click

        cmd_極整列左()

    End Sub

    Private Sub ToolStripMenuItem極整列上_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem極整列上.Click

        cmd_極整列上()

    End Sub

    Private Sub ToolStripMenuItem左揃え_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem左揃え.Click

        cmd_左揃え()

    End Sub

    Private Sub ToolStripMenuItem上揃え_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem上揃え.Click

        cmd_上揃え()

    End Sub

    Private Sub ToolStripMenuItem等間隔_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem等間隔.Click

        cmd_等間隔()

    End Sub

    Private Sub ToolStripMenuItem再帰作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem再帰作成.Click

        ' The Call keyword is optional in Visual Basic, so this behaves like the plain calls in
        ' the other handlers.
        Call cmd_再帰作成()

    End Sub

    Private Sub ToolStripMenuItemサブセット作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemサブセット作成.Click

        cmd_サブセット作成()

    End Sub

    Private Sub ToolStripMenuItemMO作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMO作成.Click
        cmd_MO作成()

    End Sub

    Private Sub ToolStripMenuItemMA作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMA作成.Click
        cmd_MA作成()

    End Sub

    Private Sub ToolStripMenuItemクラス作成_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemクラス作成.Click
        cmd_クラス作成()

    End Sub

    Private Sub ToolStripMenuItem結線色一括変更_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem結線色一括変更.Click

        cmd_結線色一括変更()

    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, where disposing is True; on the
            ' finalizer path they are skipped, and components can be Nothing when the form has no
            ' designer components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
