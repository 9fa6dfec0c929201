<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formプロパティ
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
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.ListV_L = New System.Windows.Forms.ListView()
        Me.ListV_R = New System.Windows.Forms.ListView()
        Me.Lbl箱 = New System.Windows.Forms.Label()
        Me.Textメモ = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn反映 = New System.Windows.Forms.Button()
        Me.Txt名称 = New System.Windows.Forms.TextBox()
        Me.Btn除外 = New System.Windows.Forms.Button()
        Me.Txtアイデン = New System.Windows.Forms.TextBox()
        Me.Label_ID = New System.Windows.Forms.Label()
        Me.Btn反映I = New System.Windows.Forms.Button()
        Me.Radioリソース = New System.Windows.Forms.RadioButton()
        Me.Radioイベント = New System.Windows.Forms.RadioButton()
        Me.Radioターボ = New System.Windows.Forms.RadioButton()
        Me.Radio概念 = New System.Windows.Forms.RadioButton()
        Me.Radio未分類 = New System.Windows.Forms.RadioButton()
        Me.Radio後で = New System.Windows.Forms.RadioButton()
        Me.Txt物理 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Chk実装 = New System.Windows.Forms.CheckBox()
        Me.ChkT中心 = New System.Windows.Forms.CheckBox()
        Me.Chk自動 = New System.Windows.Forms.CheckBox()
        Me.Radio名称 = New System.Windows.Forms.RadioButton()
        Me.But開始終了日 = New System.Windows.Forms.Button()
        Me.Radio計算項目 = New System.Windows.Forms.RadioButton()
        Me.Radio一般項目 = New System.Windows.Forms.RadioButton()
        Me.Radio重複項目 = New System.Windows.Forms.RadioButton()
        Me.Group拡張属性 = New System.Windows.Forms.GroupBox()
        Me.Txt備考 = New System.Windows.Forms.TextBox()
        Me.備考 = New System.Windows.Forms.Label()
        Me.BtnCANCEL2 = New System.Windows.Forms.Button()
        Me.Labelタイプ = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Group拡張属性.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(373, 467)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(68, 34)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Text = "ＯＫ"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'ListV_L
        '
        Me.ListV_L.HideSelection = False
        Me.ListV_L.Location = New System.Drawing.Point(5, 104)
        Me.ListV_L.Name = "ListV_L"
        Me.ListV_L.Size = New System.Drawing.Size(280, 180)
        Me.ListV_L.TabIndex = 10
        Me.ListV_L.TabStop = False
        Me.ListV_L.UseCompatibleStateImageBehavior = False
        '
        'ListV_R
        '
        Me.ListV_R.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListV_R.HideSelection = False
        Me.ListV_R.Location = New System.Drawing.Point(286, 104)
        Me.ListV_R.MultiSelect = False
        Me.ListV_R.Name = "ListV_R"
        Me.ListV_R.Size = New System.Drawing.Size(280, 180)
        Me.ListV_R.TabIndex = 11
        Me.ListV_R.TabStop = False
        Me.ListV_R.UseCompatibleStateImageBehavior = False
        '
        'Lbl箱
        '
        Me.Lbl箱.AutoSize = True
        Me.Lbl箱.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl箱.Location = New System.Drawing.Point(10, 55)
        Me.Lbl箱.Name = "Lbl箱"
        Me.Lbl箱.Size = New System.Drawing.Size(29, 12)
        Me.Lbl箱.TabIndex = 12
        Me.Lbl箱.Text = "箱名"
        '
        'Textメモ
        '
        Me.Textメモ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Textメモ.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Textメモ.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Textメモ.Location = New System.Drawing.Point(286, 323)
        Me.Textメモ.Multiline = True
        Me.Textメモ.Name = "Textメモ"
        Me.Textメモ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Textメモ.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Textメモ.Size = New System.Drawing.Size(280, 138)
        Me.Textメモ.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(278, 299)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "↑ ユニーク インデクス指定"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(181, 364)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 12)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "アトリビュート追加→"
        '
        'Btn反映
        '
        Me.Btn反映.BackColor = System.Drawing.Color.Blue
        Me.Btn反映.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn反映.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn反映.ForeColor = System.Drawing.Color.White
        Me.Btn反映.Location = New System.Drawing.Point(415, 290)
        Me.Btn反映.Name = "Btn反映"
        Me.Btn反映.Size = New System.Drawing.Size(26, 27)
        Me.Btn反映.TabIndex = 2
        Me.Btn反映.TabStop = False
        Me.Btn反映.Text = "↑"
        Me.Btn反映.UseVisualStyleBackColor = False
        '
        'Txt名称
        '
        Me.Txt名称.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt名称.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txt名称.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Txt名称.Location = New System.Drawing.Point(57, 51)
        Me.Txt名称.Name = "Txt名称"
        Me.Txt名称.Size = New System.Drawing.Size(509, 22)
        Me.Txt名称.TabIndex = 1
        '
        'Btn除外
        '
        Me.Btn除外.BackColor = System.Drawing.Color.Red
        Me.Btn除外.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn除外.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn除外.ForeColor = System.Drawing.Color.White
        Me.Btn除外.Location = New System.Drawing.Point(448, 290)
        Me.Btn除外.Name = "Btn除外"
        Me.Btn除外.Size = New System.Drawing.Size(26, 27)
        Me.Btn除外.TabIndex = 16
        Me.Btn除外.TabStop = False
        Me.Btn除外.Text = "↓"
        Me.Btn除外.UseVisualStyleBackColor = False
        '
        'Txtアイデン
        '
        Me.Txtアイデン.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txtアイデン.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Txtアイデン.Location = New System.Drawing.Point(5, 323)
        Me.Txtアイデン.Name = "Txtアイデン"
        Me.Txtアイデン.Size = New System.Drawing.Size(275, 22)
        Me.Txtアイデン.TabIndex = 3
        '
        'Label_ID
        '
        Me.Label_ID.AutoSize = True
        Me.Label_ID.Location = New System.Drawing.Point(3, 308)
        Me.Label_ID.Name = "Label_ID"
        Me.Label_ID.Size = New System.Drawing.Size(89, 12)
        Me.Label_ID.TabIndex = 5
        Me.Label_ID.Text = "個体指定子追加"
        '
        'Btn反映I
        '
        Me.Btn反映I.BackColor = System.Drawing.Color.Blue
        Me.Btn反映I.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn反映I.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn反映I.ForeColor = System.Drawing.Color.White
        Me.Btn反映I.Location = New System.Drawing.Point(153, 293)
        Me.Btn反映I.Name = "Btn反映I"
        Me.Btn反映I.Size = New System.Drawing.Size(26, 27)
        Me.Btn反映I.TabIndex = 17
        Me.Btn反映I.TabStop = False
        Me.Btn反映I.Text = "↑"
        Me.Btn反映I.UseVisualStyleBackColor = False
        '
        'Radioリソース
        '
        Me.Radioリソース.AutoSize = True
        Me.Radioリソース.Location = New System.Drawing.Point(70, 6)
        Me.Radioリソース.Name = "Radioリソース"
        Me.Radioリソース.Size = New System.Drawing.Size(58, 16)
        Me.Radioリソース.TabIndex = 18
        Me.Radioリソース.TabStop = True
        Me.Radioリソース.Text = "リソース"
        Me.Radioリソース.UseVisualStyleBackColor = True
        '
        'Radioイベント
        '
        Me.Radioイベント.AutoSize = True
        Me.Radioイベント.Location = New System.Drawing.Point(134, 6)
        Me.Radioイベント.Name = "Radioイベント"
        Me.Radioイベント.Size = New System.Drawing.Size(59, 16)
        Me.Radioイベント.TabIndex = 19
        Me.Radioイベント.TabStop = True
        Me.Radioイベント.Text = "イベント"
        Me.Radioイベント.UseVisualStyleBackColor = True
        '
        'Radioターボ
        '
        Me.Radioターボ.AutoSize = True
        Me.Radioターボ.Location = New System.Drawing.Point(277, 6)
        Me.Radioターボ.Name = "Radioターボ"
        Me.Radioターボ.Size = New System.Drawing.Size(85, 16)
        Me.Radioターボ.TabIndex = 20
        Me.Radioターボ.TabStop = True
        Me.Radioターボ.Text = "導出テーブル"
        Me.Radioターボ.UseVisualStyleBackColor = True
        '
        'Radio概念
        '
        Me.Radio概念.AutoSize = True
        Me.Radio概念.Location = New System.Drawing.Point(199, 6)
        Me.Radio概念.Name = "Radio概念"
        Me.Radio概念.Size = New System.Drawing.Size(48, 16)
        Me.Radio概念.TabIndex = 21
        Me.Radio概念.TabStop = True
        Me.Radio概念.Text = "クラス"
        Me.Radio概念.UseVisualStyleBackColor = True
        '
        'Radio未分類
        '
        Me.Radio未分類.AutoSize = True
        Me.Radio未分類.Location = New System.Drawing.Point(8, 6)
        Me.Radio未分類.Name = "Radio未分類"
        Me.Radio未分類.Size = New System.Drawing.Size(59, 16)
        Me.Radio未分類.TabIndex = 22
        Me.Radio未分類.TabStop = True
        Me.Radio未分類.Text = "未分類"
        Me.Radio未分類.UseVisualStyleBackColor = True
        '
        'Radio後で
        '
        Me.Radio後で.AutoSize = True
        Me.Radio後で.Location = New System.Drawing.Point(366, 6)
        Me.Radio後で.Name = "Radio後で"
        Me.Radio後で.Size = New System.Drawing.Size(76, 16)
        Me.Radio後で.TabIndex = 23
        Me.Radio後で.TabStop = True
        Me.Radio後で.Text = "後で決める"
        Me.Radio後で.UseVisualStyleBackColor = True
        '
        'Txt物理
        '
        Me.Txt物理.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt物理.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txt物理.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt物理.Location = New System.Drawing.Point(57, 76)
        Me.Txt物理.Name = "Txt物理"
        Me.Txt物理.Size = New System.Drawing.Size(509, 22)
        Me.Txt物理.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "物理名"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Chk実装
        '
        Me.Chk実装.AutoSize = True
        Me.Chk実装.Location = New System.Drawing.Point(14, 360)
        Me.Chk実装.Name = "Chk実装"
        Me.Chk実装.Size = New System.Drawing.Size(60, 16)
        Me.Chk実装.TabIndex = 6
        Me.Chk実装.Text = "非実装"
        Me.Chk実装.UseVisualStyleBackColor = True
        '
        'ChkT中心
        '
        Me.ChkT中心.AutoSize = True
        Me.ChkT中心.Location = New System.Drawing.Point(14, 382)
        Me.ChkT中心.Name = "ChkT中心"
        Me.ChkT中心.Size = New System.Drawing.Size(55, 16)
        Me.ChkT中心.TabIndex = 7
        Me.ChkT中心.Text = "T中心"
        Me.ChkT中心.UseVisualStyleBackColor = True
        '
        'Chk自動
        '
        Me.Chk自動.AutoSize = True
        Me.Chk自動.Checked = True
        Me.Chk自動.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk自動.Location = New System.Drawing.Point(14, 404)
        Me.Chk自動.Name = "Chk自動"
        Me.Chk自動.Size = New System.Drawing.Size(48, 16)
        Me.Chk自動.TabIndex = 24
        Me.Chk自動.Text = "自動"
        Me.Chk自動.UseVisualStyleBackColor = True
        '
        'Radio名称
        '
        Me.Radio名称.AutoSize = True
        Me.Radio名称.Location = New System.Drawing.Point(449, 6)
        Me.Radio名称.Name = "Radio名称"
        Me.Radio名称.Size = New System.Drawing.Size(47, 16)
        Me.Radio名称.TabIndex = 25
        Me.Radio名称.TabStop = True
        Me.Radio名称.Text = "名称"
        Me.Radio名称.UseVisualStyleBackColor = True
        '
        'But開始終了日
        '
        Me.But開始終了日.Location = New System.Drawing.Point(200, 467)
        Me.But開始終了日.Name = "But開始終了日"
        Me.But開始終了日.Size = New System.Drawing.Size(80, 29)
        Me.But開始終了日.TabIndex = 26
        Me.But開始終了日.Text = "開始・終了日"
        Me.But開始終了日.UseVisualStyleBackColor = True
        '
        'Radio計算項目
        '
        Me.Radio計算項目.AutoSize = True
        Me.Radio計算項目.Location = New System.Drawing.Point(22, 28)
        Me.Radio計算項目.Name = "Radio計算項目"
        Me.Radio計算項目.Size = New System.Drawing.Size(87, 16)
        Me.Radio計算項目.TabIndex = 27
        Me.Radio計算項目.TabStop = True
        Me.Radio計算項目.Text = "計算項目(D)"
        Me.Radio計算項目.UseVisualStyleBackColor = True
        '
        'Radio一般項目
        '
        Me.Radio一般項目.AutoSize = True
        Me.Radio一般項目.Location = New System.Drawing.Point(22, 6)
        Me.Radio一般項目.Name = "Radio一般項目"
        Me.Radio一般項目.Size = New System.Drawing.Size(71, 16)
        Me.Radio一般項目.TabIndex = 28
        Me.Radio一般項目.TabStop = True
        Me.Radio一般項目.Text = "一般項目"
        Me.Radio一般項目.UseVisualStyleBackColor = True
        '
        'Radio重複項目
        '
        Me.Radio重複項目.AutoSize = True
        Me.Radio重複項目.Location = New System.Drawing.Point(21, 47)
        Me.Radio重複項目.Name = "Radio重複項目"
        Me.Radio重複項目.Size = New System.Drawing.Size(87, 16)
        Me.Radio重複項目.TabIndex = 29
        Me.Radio重複項目.TabStop = True
        Me.Radio重複項目.Text = "重複項目(C)"
        Me.Radio重複項目.UseVisualStyleBackColor = True
        '
        'Group拡張属性
        '
        Me.Group拡張属性.Controls.Add(Me.Radio一般項目)
        Me.Group拡張属性.Controls.Add(Me.Radio重複項目)
        Me.Group拡張属性.Controls.Add(Me.Radio計算項目)
        Me.Group拡張属性.Location = New System.Drawing.Point(137, 382)
        Me.Group拡張属性.Name = "Group拡張属性"
        Me.Group拡張属性.Size = New System.Drawing.Size(118, 79)
        Me.Group拡張属性.TabIndex = 30
        Me.Group拡張属性.TabStop = False
        '
        'Txt備考
        '
        Me.Txt備考.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt備考.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txt備考.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Txt備考.Location = New System.Drawing.Point(5, 507)
        Me.Txt備考.Multiline = True
        Me.Txt備考.Name = "Txt備考"
        Me.Txt備考.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt備考.Size = New System.Drawing.Size(561, 135)
        Me.Txt備考.TabIndex = 31
        '
        '備考
        '
        Me.備考.AutoSize = True
        Me.備考.Location = New System.Drawing.Point(3, 492)
        Me.備考.Name = "備考"
        Me.備考.Size = New System.Drawing.Size(29, 12)
        Me.備考.TabIndex = 32
        Me.備考.Text = "備考"
        '
        'BtnCANCEL2
        '
        Me.BtnCANCEL2.Location = New System.Drawing.Point(471, 467)
        Me.BtnCANCEL2.Name = "BtnCANCEL2"
        Me.BtnCANCEL2.Size = New System.Drawing.Size(68, 34)
        Me.BtnCANCEL2.TabIndex = 6
        Me.BtnCANCEL2.Text = "CANCEL"
        Me.BtnCANCEL2.UseVisualStyleBackColor = True
        '
        'Labelタイプ
        '
        Me.Labelタイプ.AutoSize = True
        Me.Labelタイプ.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Labelタイプ.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Labelタイプ.Location = New System.Drawing.Point(56, 30)
        Me.Labelタイプ.Name = "Labelタイプ"
        Me.Labelタイプ.Size = New System.Drawing.Size(164, 16)
        Me.Labelタイプ.TabIndex = 33
        Me.Labelタイプ.Text = "ここに箱タイプ名を表示"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 12)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "箱タイプ"
        '
        'Formプロパティ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(571, 662)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Labelタイプ)
        Me.Controls.Add(Me.BtnCANCEL2)
        Me.Controls.Add(Me.備考)
        Me.Controls.Add(Me.Txt備考)
        Me.Controls.Add(Me.Group拡張属性)
        Me.Controls.Add(Me.But開始終了日)
        Me.Controls.Add(Me.Radio名称)
        Me.Controls.Add(Me.Chk自動)
        Me.Controls.Add(Me.ChkT中心)
        Me.Controls.Add(Me.Chk実装)
        Me.Controls.Add(Me.Radio後で)
        Me.Controls.Add(Me.Radio未分類)
        Me.Controls.Add(Me.Radio概念)
        Me.Controls.Add(Me.Radioターボ)
        Me.Controls.Add(Me.Radioイベント)
        Me.Controls.Add(Me.Radioリソース)
        Me.Controls.Add(Me.Btn反映I)
        Me.Controls.Add(Me.Label_ID)
        Me.Controls.Add(Me.Txtアイデン)
        Me.Controls.Add(Me.Btn除外)
        Me.Controls.Add(Me.Txt物理)
        Me.Controls.Add(Me.Txt名称)
        Me.Controls.Add(Me.Btn反映)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Textメモ)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Lbl箱)
        Me.Controls.Add(Me.ListV_R)
        Me.Controls.Add(Me.ListV_L)
        Me.Controls.Add(Me.BtnOK)
        Me.Name = "Formプロパティ"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "プロパティ"
        Me.Group拡張属性.ResumeLayout(False)
        Me.Group拡張属性.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnOK As Button
    Friend WithEvents ListV_L As ListView
    Friend WithEvents ListV_R As ListView
    Friend WithEvents Lbl箱 As Label
    Friend WithEvents Textメモ As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Btn反映 As Button
    Friend WithEvents Txt名称 As TextBox
    Friend WithEvents Btn除外 As Button
    Friend WithEvents Txtアイデン As TextBox
    Friend WithEvents Label_ID As Label
    Friend WithEvents Btn反映I As Button
    Friend WithEvents Radioリソース As RadioButton
    Friend WithEvents Radioイベント As RadioButton
    Friend WithEvents Radioターボ As RadioButton
    Friend WithEvents Radio概念 As RadioButton
    Friend WithEvents Radio未分類 As RadioButton
    Friend WithEvents Radio後で As RadioButton
    Friend WithEvents Txt物理 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Chk実装 As CheckBox
    Friend WithEvents ChkT中心 As CheckBox
    Friend WithEvents Chk自動 As CheckBox
    Friend WithEvents Radio名称 As RadioButton
    Friend WithEvents But開始終了日 As Button
    Friend WithEvents Radio計算項目 As RadioButton
    Friend WithEvents Radio一般項目 As RadioButton
    Friend WithEvents Radio重複項目 As RadioButton
    Friend WithEvents Group拡張属性 As GroupBox
    Friend WithEvents Txt備考 As TextBox
    Friend WithEvents 備考 As Label
    Friend WithEvents BtnCANCEL2 As Button
    Friend WithEvents Labelタイプ As Label
    Friend WithEvents Label5 As Label
End Class
