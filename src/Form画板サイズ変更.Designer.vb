<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form画板サイズ変更
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label用紙 = New System.Windows.Forms.Label()
        Me.Label列 = New System.Windows.Forms.Label()
        Me.Label行 = New System.Windows.Forms.Label()
        Me.Num列追加 = New System.Windows.Forms.NumericUpDown()
        Me.Num行追加 = New System.Windows.Forms.NumericUpDown()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label用紙.Location = New System.Drawing.Point(12, 12)
        Me.Label用紙.Size = New System.Drawing.Size(260, 20)
        Me.Label列.Location = New System.Drawing.Point(12, 44)
        Me.Label列.Size = New System.Drawing.Size(120, 20)
        Me.Label列.Text = "追加する列（横）"
        Me.Num列追加.Location = New System.Drawing.Point(140, 42)
        Me.Num列追加.Size = New System.Drawing.Size(60, 19)
        Me.Label行.Location = New System.Drawing.Point(12, 72)
        Me.Label行.Size = New System.Drawing.Size(120, 20)
        Me.Label行.Text = "追加する行（縦）"
        Me.Num行追加.Location = New System.Drawing.Point(140, 70)
        Me.Num行追加.Size = New System.Drawing.Size(60, 19)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Location = New System.Drawing.Point(116, 104)
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.Text = "OK"
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(197, 104)
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.Text = "キャンセル"
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(284, 139)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label用紙, Me.Label列, Me.Num列追加, Me.Label行, Me.Num行追加, Me.BtnOK, Me.BtnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "画板サイズ変更"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label用紙 As System.Windows.Forms.Label
    Friend WithEvents Label列 As System.Windows.Forms.Label
    Friend WithEvents Label行 As System.Windows.Forms.Label
    Friend WithEvents Num列追加 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Num行追加 As System.Windows.Forms.NumericUpDown
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
