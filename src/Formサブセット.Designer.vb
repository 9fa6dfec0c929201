<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formサブセット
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
        Me.Radio右 = New System.Windows.Forms.RadioButton()
        Me.Radio下 = New System.Windows.Forms.RadioButton()
        Me.BtnCANCEL = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.Combo箱数 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Radio相違 = New System.Windows.Forms.RadioButton()
        Me.Radio同一 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Radio上下実装 = New System.Windows.Forms.RadioButton()
        Me.Radio下実装 = New System.Windows.Forms.RadioButton()
        Me.Radio上実装 = New System.Windows.Forms.RadioButton()
        Me.List区分 = New System.Windows.Forms.ListBox()
        Me.Text区分根拠 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Radioデフォルト = New System.Windows.Forms.RadioButton()
        Me.Radioクリップ = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Radio右
        '
        Me.Radio右.AutoSize = True
        Me.Radio右.Location = New System.Drawing.Point(140, 21)
        Me.Radio右.Name = "Radio右"
        Me.Radio右.Size = New System.Drawing.Size(47, 16)
        Me.Radio右.TabIndex = 2
        Me.Radio右.Text = "縦型"
        Me.Radio右.UseVisualStyleBackColor = True
        '
        'Radio下
        '
        Me.Radio下.AutoSize = True
        Me.Radio下.Checked = True
        Me.Radio下.Location = New System.Drawing.Point(48, 21)
        Me.Radio下.Name = "Radio下"
        Me.Radio下.Size = New System.Drawing.Size(47, 16)
        Me.Radio下.TabIndex = 4
        Me.Radio下.TabStop = True
        Me.Radio下.Text = "横型"
        Me.Radio下.UseVisualStyleBackColor = True
        '
        'BtnCANCEL
        '
        Me.BtnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCANCEL.Location = New System.Drawing.Point(327, 262)
        Me.BtnCANCEL.Name = "BtnCANCEL"
        Me.BtnCANCEL.Size = New System.Drawing.Size(68, 34)
        Me.BtnCANCEL.TabIndex = 7
        Me.BtnCANCEL.Text = "CANCEL"
        Me.BtnCANCEL.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(241, 262)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(68, 34)
        Me.BtnOK.TabIndex = 6
        Me.BtnOK.Text = "ＯＫ"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'Combo箱数
        '
        Me.Combo箱数.FormattingEnabled = True
        Me.Combo箱数.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.Combo箱数.Location = New System.Drawing.Point(164, 44)
        Me.Combo箱数.Name = "Combo箱数"
        Me.Combo箱数.Size = New System.Drawing.Size(59, 20)
        Me.Combo箱数.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(162, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "追加箱数"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "区分コード"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Radio相違)
        Me.GroupBox1.Controls.Add(Me.Radio同一)
        Me.GroupBox1.Location = New System.Drawing.Point(232, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(68, 78)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "種別"
        '
        'Radio相違
        '
        Me.Radio相違.AutoSize = True
        Me.Radio相違.Checked = True
        Me.Radio相違.Location = New System.Drawing.Point(15, 46)
        Me.Radio相違.Name = "Radio相違"
        Me.Radio相違.Size = New System.Drawing.Size(47, 16)
        Me.Radio相違.TabIndex = 1
        Me.Radio相違.TabStop = True
        Me.Radio相違.Text = "相違"
        Me.Radio相違.UseVisualStyleBackColor = True
        '
        'Radio同一
        '
        Me.Radio同一.AutoSize = True
        Me.Radio同一.Location = New System.Drawing.Point(16, 25)
        Me.Radio同一.Name = "Radio同一"
        Me.Radio同一.Size = New System.Drawing.Size(47, 16)
        Me.Radio同一.TabIndex = 0
        Me.Radio同一.Text = "同一"
        Me.Radio同一.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Radio上下実装)
        Me.GroupBox2.Controls.Add(Me.Radio下実装)
        Me.GroupBox2.Controls.Add(Me.Radio上実装)
        Me.GroupBox2.Location = New System.Drawing.Point(327, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(68, 78)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "実装位置"
        '
        'Radio上下実装
        '
        Me.Radio上下実装.AutoSize = True
        Me.Radio上下実装.Checked = True
        Me.Radio上下実装.Location = New System.Drawing.Point(15, 56)
        Me.Radio上下実装.Name = "Radio上下実装"
        Me.Radio上下実装.Size = New System.Drawing.Size(47, 16)
        Me.Radio上下実装.TabIndex = 2
        Me.Radio上下実装.TabStop = True
        Me.Radio上下実装.Text = "上下"
        Me.Radio上下実装.UseVisualStyleBackColor = True
        '
        'Radio下実装
        '
        Me.Radio下実装.AutoSize = True
        Me.Radio下実装.Location = New System.Drawing.Point(15, 37)
        Me.Radio下実装.Name = "Radio下実装"
        Me.Radio下実装.Size = New System.Drawing.Size(35, 16)
        Me.Radio下実装.TabIndex = 1
        Me.Radio下実装.Text = "下"
        Me.Radio下実装.UseVisualStyleBackColor = True
        '
        'Radio上実装
        '
        Me.Radio上実装.AutoSize = True
        Me.Radio上実装.Location = New System.Drawing.Point(15, 17)
        Me.Radio上実装.Name = "Radio上実装"
        Me.Radio上実装.Size = New System.Drawing.Size(35, 16)
        Me.Radio上実装.TabIndex = 0
        Me.Radio上実装.Text = "上"
        Me.Radio上実装.UseVisualStyleBackColor = True
        '
        'List区分
        '
        Me.List区分.FormattingEnabled = True
        Me.List区分.ItemHeight = 12
        Me.List区分.Location = New System.Drawing.Point(12, 48)
        Me.List区分.Name = "List区分"
        Me.List区分.Size = New System.Drawing.Size(138, 100)
        Me.List区分.TabIndex = 0
        '
        'Text区分根拠
        '
        Me.Text区分根拠.Location = New System.Drawing.Point(12, 23)
        Me.Text区分根拠.Name = "Text区分根拠"
        Me.Text区分根拠.Size = New System.Drawing.Size(138, 19)
        Me.Text区分根拠.TabIndex = 14
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.Location = New System.Drawing.Point(15, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(29, 14)
        Me.Panel1.TabIndex = 17
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel2.Location = New System.Drawing.Point(81, 39)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(29, 14)
        Me.Panel2.TabIndex = 18
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel3.Location = New System.Drawing.Point(48, 39)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(29, 14)
        Me.Panel3.TabIndex = 19
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel4.Location = New System.Drawing.Point(152, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(29, 14)
        Me.Panel4.TabIndex = 21
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel5.Location = New System.Drawing.Point(152, 75)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(29, 14)
        Me.Panel5.TabIndex = 22
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel6.Location = New System.Drawing.Point(152, 57)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(29, 14)
        Me.Panel6.TabIndex = 20
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.Panel5)
        Me.GroupBox3.Controls.Add(Me.Panel6)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.Radio下)
        Me.GroupBox3.Controls.Add(Me.Radio右)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 154)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(212, 100)
        Me.GroupBox3.TabIndex = 23
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "サブセットの並び選択"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Radioデフォルト)
        Me.GroupBox4.Controls.Add(Me.Radioクリップ)
        Me.GroupBox4.Location = New System.Drawing.Point(234, 157)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(162, 97)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "箱名の命名方法"
        '
        'Radioデフォルト
        '
        Me.Radioデフォルト.AutoSize = True
        Me.Radioデフォルト.Checked = True
        Me.Radioデフォルト.Location = New System.Drawing.Point(13, 18)
        Me.Radioデフォルト.Name = "Radioデフォルト"
        Me.Radioデフォルト.Size = New System.Drawing.Size(135, 16)
        Me.Radioデフォルト.TabIndex = 1
        Me.Radioデフォルト.TabStop = True
        Me.Radioデフォルト.Text = "スパーセット名＋追い番"
        Me.Radioデフォルト.UseVisualStyleBackColor = True
        '
        'Radioクリップ
        '
        Me.Radioクリップ.AutoSize = True
        Me.Radioクリップ.Location = New System.Drawing.Point(14, 45)
        Me.Radioクリップ.Name = "Radioクリップ"
        Me.Radioクリップ.Size = New System.Drawing.Size(107, 16)
        Me.Radioクリップ.TabIndex = 0
        Me.Radioクリップ.Text = "クリップボード使用"
        Me.Radioクリップ.UseVisualStyleBackColor = True
        '
        'Formサブセット
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCANCEL
        Me.ClientSize = New System.Drawing.Size(408, 304)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Text区分根拠)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo箱数)
        Me.Controls.Add(Me.BtnCANCEL)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.List区分)
        Me.Name = "Formサブセット"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "サブセット"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Radio右 As RadioButton
    Friend WithEvents Radio下 As RadioButton
    Friend WithEvents BtnCANCEL As Button
    Friend WithEvents BtnOK As Button
    Friend WithEvents Combo箱数 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Radio相違 As RadioButton
    Friend WithEvents Radio同一 As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Radio下実装 As RadioButton
    Friend WithEvents Radio上実装 As RadioButton
    Friend WithEvents List区分 As ListBox
    Friend WithEvents Text区分根拠 As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Radioデフォルト As RadioButton
    Friend WithEvents Radioクリップ As RadioButton
    Friend WithEvents Radio上下実装 As RadioButton
End Class
