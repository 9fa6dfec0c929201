<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formミニマップ
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Picture画板 = New System.Windows.Forms.PictureBox()
        CType(Me.Picture画板, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture画板
        '
        Me.Picture画板.InitialImage = Nothing
        Me.Picture画板.Location = New System.Drawing.Point(6, 12)
        Me.Picture画板.Name = "Picture画板"
        Me.Picture画板.Size = New System.Drawing.Size(600, 350)
        Me.Picture画板.TabIndex = 1
        Me.Picture画板.TabStop = False
        '
        'Formミニマップ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 373)
        Me.Controls.Add(Me.Picture画板)
        Me.Name = "Formミニマップ"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ミニマップ"
        Me.TopMost = True
        CType(Me.Picture画板, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Picture画板 As System.Windows.Forms.PictureBox
End Class
