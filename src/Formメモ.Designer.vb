<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Formメモ
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Textメモ = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.Buttonキャンセル = New System.Windows.Forms.Button()
        Me.Buttonフォント = New System.Windows.Forms.Button()
        Me.Button文字色 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Textメモ
        '
        Me.Textメモ.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Textメモ.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Textメモ.Location = New System.Drawing.Point(12, 51)
        Me.Textメモ.Multiline = True
        Me.Textメモ.Name = "Textメモ"
        Me.Textメモ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Textメモ.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Textメモ.Size = New System.Drawing.Size(727, 268)
        Me.Textメモ.TabIndex = 0
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(12, 10)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(71, 31)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'Buttonキャンセル
        '
        Me.Buttonキャンセル.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Buttonキャンセル.Location = New System.Drawing.Point(100, 12)
        Me.Buttonキャンセル.Name = "Buttonキャンセル"
        Me.Buttonキャンセル.Size = New System.Drawing.Size(71, 31)
        Me.Buttonキャンセル.TabIndex = 2
        Me.Buttonキャンセル.Text = "キャンセル"
        Me.Buttonキャンセル.UseVisualStyleBackColor = True
        '
        'Buttonフォント
        '
        Me.Buttonフォント.Location = New System.Drawing.Point(325, 12)
        Me.Buttonフォント.Name = "Buttonフォント"
        Me.Buttonフォント.Size = New System.Drawing.Size(71, 31)
        Me.Buttonフォント.TabIndex = 3
        Me.Buttonフォント.Text = "フォント"
        Me.Buttonフォント.UseVisualStyleBackColor = True
        '
        'Button文字色
        '
        Me.Button文字色.Location = New System.Drawing.Point(414, 12)
        Me.Button文字色.Name = "Button文字色"
        Me.Button文字色.Size = New System.Drawing.Size(76, 29)
        Me.Button文字色.TabIndex = 4
        Me.Button文字色.Text = "文字色"
        Me.Button文字色.UseVisualStyleBackColor = True
        '
        'Formメモ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Buttonキャンセル
        Me.ClientSize = New System.Drawing.Size(751, 331)
        Me.Controls.Add(Me.Button文字色)
        Me.Controls.Add(Me.Buttonフォント)
        Me.Controls.Add(Me.Buttonキャンセル)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.Textメモ)
        Me.Name = "Formメモ"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "メモ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonOK As Button
    Friend WithEvents Buttonキャンセル As Button
    Friend WithEvents Buttonフォント As Button
    Private WithEvents Textメモ As TextBox
    Friend WithEvents Button文字色 As Button
End Class
