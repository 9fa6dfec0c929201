<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form関係付け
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Picture画板 = New System.Windows.Forms.PictureBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCANCEL = New System.Windows.Forms.Button()
        Me.Ck後 = New System.Windows.Forms.CheckBox()
        Me.Ck先 = New System.Windows.Forms.CheckBox()
        Me.RBtn_1m = New System.Windows.Forms.RadioButton()
        Me.RBtn_11 = New System.Windows.Forms.RadioButton()
        Me.RBtn_mm = New System.Windows.Forms.RadioButton()
        Me.RBtn_m1 = New System.Windows.Forms.RadioButton()
        Me.Ckサブセット = New System.Windows.Forms.CheckBox()
        Me.Check線非表示 = New System.Windows.Forms.CheckBox()
        CType(Me.Picture画板, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture画板
        '
        Me.Picture画板.Location = New System.Drawing.Point(12, 12)
        Me.Picture画板.Name = "Picture画板"
        Me.Picture画板.Size = New System.Drawing.Size(500, 300)
        Me.Picture画板.TabIndex = 0
        Me.Picture画板.TabStop = False
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(320, 358)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(68, 34)
        Me.BtnOK.TabIndex = 1
        Me.BtnOK.Text = "ＯＫ"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCANCEL
        '
        Me.BtnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCANCEL.Location = New System.Drawing.Point(394, 358)
        Me.BtnCANCEL.Name = "BtnCANCEL"
        Me.BtnCANCEL.Size = New System.Drawing.Size(68, 34)
        Me.BtnCANCEL.TabIndex = 2
        Me.BtnCANCEL.Text = "CANCEL"
        Me.BtnCANCEL.UseVisualStyleBackColor = True
        '
        'Ck後
        '
        Me.Ck後.AutoSize = True
        Me.Ck後.Location = New System.Drawing.Point(239, 328)
        Me.Ck後.Name = "Ck後"
        Me.Ck後.Size = New System.Drawing.Size(32, 16)
        Me.Ck後.TabIndex = 3
        Me.Ck後.Text = "０"
        Me.Ck後.UseVisualStyleBackColor = True
        '
        'Ck先
        '
        Me.Ck先.AutoSize = True
        Me.Ck先.Location = New System.Drawing.Point(159, 328)
        Me.Ck先.Name = "Ck先"
        Me.Ck先.Size = New System.Drawing.Size(32, 16)
        Me.Ck先.TabIndex = 4
        Me.Ck先.Text = "０"
        Me.Ck先.UseVisualStyleBackColor = True
        '
        'RBtn_1m
        '
        Me.RBtn_1m.AutoSize = True
        Me.RBtn_1m.Location = New System.Drawing.Point(229, 357)
        Me.RBtn_1m.Name = "RBtn_1m"
        Me.RBtn_1m.Size = New System.Drawing.Size(64, 16)
        Me.RBtn_1m.TabIndex = 5
        Me.RBtn_1m.TabStop = True
        Me.RBtn_1m.Text = "１　：　ｍ"
        Me.RBtn_1m.UseVisualStyleBackColor = True
        '
        'RBtn_11
        '
        Me.RBtn_11.AutoSize = True
        Me.RBtn_11.Location = New System.Drawing.Point(146, 358)
        Me.RBtn_11.Name = "RBtn_11"
        Me.RBtn_11.Size = New System.Drawing.Size(61, 16)
        Me.RBtn_11.TabIndex = 6
        Me.RBtn_11.TabStop = True
        Me.RBtn_11.Text = "１　：　１"
        Me.RBtn_11.UseVisualStyleBackColor = True
        '
        'RBtn_mm
        '
        Me.RBtn_mm.AutoSize = True
        Me.RBtn_mm.Location = New System.Drawing.Point(229, 376)
        Me.RBtn_mm.Name = "RBtn_mm"
        Me.RBtn_mm.Size = New System.Drawing.Size(67, 16)
        Me.RBtn_mm.TabIndex = 7
        Me.RBtn_mm.TabStop = True
        Me.RBtn_mm.Text = "ｍ　：　ｍ"
        Me.RBtn_mm.UseVisualStyleBackColor = True
        '
        'RBtn_m1
        '
        Me.RBtn_m1.AutoSize = True
        Me.RBtn_m1.Location = New System.Drawing.Point(146, 376)
        Me.RBtn_m1.Name = "RBtn_m1"
        Me.RBtn_m1.Size = New System.Drawing.Size(64, 16)
        Me.RBtn_m1.TabIndex = 8
        Me.RBtn_m1.TabStop = True
        Me.RBtn_m1.Text = "ｍ　：　１"
        Me.RBtn_m1.UseVisualStyleBackColor = True
        '
        'Ckサブセット
        '
        Me.Ckサブセット.AutoSize = True
        Me.Ckサブセット.Location = New System.Drawing.Point(12, 346)
        Me.Ckサブセット.Name = "Ckサブセット"
        Me.Ckサブセット.Size = New System.Drawing.Size(92, 16)
        Me.Ckサブセット.TabIndex = 9
        Me.Ckサブセット.Text = "サブセット関係"
        Me.Ckサブセット.UseVisualStyleBackColor = False
        Me.Ckサブセット.Visible = False
        '
        'Check線非表示
        '
        Me.Check線非表示.AutoSize = True
        Me.Check線非表示.Location = New System.Drawing.Point(12, 377)
        Me.Check線非表示.Name = "Check線非表示"
        Me.Check線非表示.Size = New System.Drawing.Size(81, 16)
        Me.Check線非表示.TabIndex = 10
        Me.Check線非表示.Text = "線を非表示"
        Me.Check線非表示.UseVisualStyleBackColor = True
        '
        'form関係付け
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCANCEL
        Me.ClientSize = New System.Drawing.Size(524, 405)
        Me.Controls.Add(Me.Check線非表示)
        Me.Controls.Add(Me.Ckサブセット)
        Me.Controls.Add(Me.RBtn_m1)
        Me.Controls.Add(Me.RBtn_mm)
        Me.Controls.Add(Me.RBtn_11)
        Me.Controls.Add(Me.RBtn_1m)
        Me.Controls.Add(Me.Ck先)
        Me.Controls.Add(Me.Ck後)
        Me.Controls.Add(Me.BtnCANCEL)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Picture画板)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "form関係付け"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "関係付け"
        CType(Me.Picture画板, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Picture画板 As PictureBox
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCANCEL As Button
    Friend WithEvents Ck後 As CheckBox
    Friend WithEvents Ck先 As CheckBox
    Friend WithEvents RBtn_1m As RadioButton
    Friend WithEvents RBtn_11 As RadioButton
    Friend WithEvents RBtn_mm As RadioButton
    Friend WithEvents RBtn_m1 As RadioButton
    Friend WithEvents Ckサブセット As CheckBox
    Friend WithEvents Check線非表示 As CheckBox
End Class
