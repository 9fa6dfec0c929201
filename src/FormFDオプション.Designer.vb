<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFDオプション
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFDオプション))
        Me.Btnキャンセル = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.TxtFD端末 = New System.Windows.Forms.TextBox()
        Me.TxtFD基盤 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.初期値 = New System.Windows.Forms.Label()
        Me.Txt初期値 = New System.Windows.Forms.TextBox()
        Me.Chkキャッシュ = New System.Windows.Forms.CheckBox()
        Me.Btn自動採番 = New System.Windows.Forms.Button()
        Me.Cmb自動採番atr = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn先行イベント = New System.Windows.Forms.Button()
        Me.Btn明細テーブル = New System.Windows.Forms.Button()
        Me.BtnRec存在nk = New System.Windows.Forms.Button()
        Me.Btn最新の値 = New System.Windows.Forms.Button()
        Me.BtnAtr管理項目 = New System.Windows.Forms.Button()
        Me.Btn履歴TBL = New System.Windows.Forms.Button()
        Me.Btn一時保存TBL = New System.Windows.Forms.Button()
        Me.Btn参照制約DB = New System.Windows.Forms.Button()
        Me.Btn参照制約FD = New System.Windows.Forms.Button()
        Me.BtnTBL_SPACE = New System.Windows.Forms.Button()
        Me.BtnIDX_SPACE = New System.Windows.Forms.Button()
        Me.TTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Btnサイズ = New System.Windows.Forms.Button()
        Me.Btn未完了 = New System.Windows.Forms.Button()
        Me.Btn未着手 = New System.Windows.Forms.Button()
        Me.Txt未完了 = New System.Windows.Forms.TextBox()
        Me.Txt未着手 = New System.Windows.Forms.TextBox()
        Me.Cmb先行イベント = New System.Windows.Forms.ComboBox()
        Me.Cmb明細テーブル = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btnキャンセル
        '
        Me.Btnキャンセル.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btnキャンセル.Location = New System.Drawing.Point(800, 9)
        Me.Btnキャンセル.Name = "Btnキャンセル"
        Me.Btnキャンセル.Size = New System.Drawing.Size(71, 31)
        Me.Btnキャンセル.TabIndex = 5
        Me.Btnキャンセル.Text = "キャンセル"
        Me.Btnキャンセル.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(723, 9)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(71, 31)
        Me.BtnOK.TabIndex = 4
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'TxtFD端末
        '
        Me.TxtFD端末.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtFD端末.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtFD端末.Location = New System.Drawing.Point(14, 464)
        Me.TxtFD端末.Multiline = True
        Me.TxtFD端末.Name = "TxtFD端末"
        Me.TxtFD端末.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtFD端末.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtFD端末.Size = New System.Drawing.Size(844, 251)
        Me.TxtFD端末.TabIndex = 3
        '
        'TxtFD基盤
        '
        Me.TxtFD基盤.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtFD基盤.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtFD基盤.Location = New System.Drawing.Point(14, 143)
        Me.TxtFD基盤.Multiline = True
        Me.TxtFD基盤.Name = "TxtFD基盤"
        Me.TxtFD基盤.ReadOnly = True
        Me.TxtFD基盤.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtFD基盤.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtFD基盤.Size = New System.Drawing.Size(844, 303)
        Me.TxtFD基盤.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.初期値)
        Me.GroupBox1.Controls.Add(Me.Txt初期値)
        Me.GroupBox1.Controls.Add(Me.Chkキャッシュ)
        Me.GroupBox1.Location = New System.Drawing.Point(326, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 43)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "自動採番"
        '
        '初期値
        '
        Me.初期値.AutoSize = True
        Me.初期値.Location = New System.Drawing.Point(98, 18)
        Me.初期値.Name = "初期値"
        Me.初期値.Size = New System.Drawing.Size(41, 12)
        Me.初期値.TabIndex = 3
        Me.初期値.Text = "初期値"
        '
        'Txt初期値
        '
        Me.Txt初期値.AcceptsReturn = True
        Me.Txt初期値.Location = New System.Drawing.Point(148, 15)
        Me.Txt初期値.Name = "Txt初期値"
        Me.Txt初期値.Size = New System.Drawing.Size(81, 19)
        Me.Txt初期値.TabIndex = 2
        Me.Txt初期値.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Chkキャッシュ
        '
        Me.Chkキャッシュ.AutoSize = True
        Me.Chkキャッシュ.Location = New System.Drawing.Point(6, 18)
        Me.Chkキャッシュ.Name = "Chkキャッシュ"
        Me.Chkキャッシュ.Size = New System.Drawing.Size(86, 16)
        Me.Chkキャッシュ.TabIndex = 1
        Me.Chkキャッシュ.Text = "キャッシュする"
        Me.Chkキャッシュ.UseVisualStyleBackColor = True
        '
        'Btn自動採番
        '
        Me.Btn自動採番.Location = New System.Drawing.Point(578, 106)
        Me.Btn自動採番.Name = "Btn自動採番"
        Me.Btn自動採番.Size = New System.Drawing.Size(83, 25)
        Me.Btn自動採番.TabIndex = 22
        Me.Btn自動採番.Text = "自動採番"
        Me.TTip.SetToolTip(Me.Btn自動採番, "第一引数には、シーケンス番号を使用するフィールドを指定。INSERT時に自動的に値がセットされる。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 第二引数には、初期値を指定。未指定も可能。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 第三引数には、 NOCACHE を指定。" &
        "未指定も可能。指定した場合は、シーケンス値がキャッシュされない。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※SeiConfigでSequence.initを設定している場合、そちら" &
        "が優先される。 ")
        Me.Btn自動採番.UseVisualStyleBackColor = True
        '
        'Cmb自動採番atr
        '
        Me.Cmb自動採番atr.FormattingEnabled = True
        Me.Cmb自動採番atr.Location = New System.Drawing.Point(578, 78)
        Me.Cmb自動採番atr.Name = "Cmb自動採番atr"
        Me.Cmb自動採番atr.Size = New System.Drawing.Size(261, 20)
        Me.Cmb自動採番atr.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 449)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "FD オプション欄"
        '
        'Btn先行イベント
        '
        Me.Btn先行イベント.Location = New System.Drawing.Point(12, 72)
        Me.Btn先行イベント.Name = "Btn先行イベント"
        Me.Btn先行イベント.Size = New System.Drawing.Size(83, 25)
        Me.Btn先行イベント.TabIndex = 10
        Me.Btn先行イベント.Text = "先行イベント"
        Me.TTip.SetToolTip(Me.Btn先行イベント, "先行イベントのテーブル名 ")
        Me.Btn先行イベント.UseVisualStyleBackColor = True
        '
        'Btn明細テーブル
        '
        Me.Btn明細テーブル.Location = New System.Drawing.Point(12, 103)
        Me.Btn明細テーブル.Name = "Btn明細テーブル"
        Me.Btn明細テーブル.Size = New System.Drawing.Size(83, 25)
        Me.Btn明細テーブル.TabIndex = 11
        Me.Btn明細テーブル.Text = "明細テーブル"
        Me.TTip.SetToolTip(Me.Btn明細テーブル, "ヘッダー・デテール形式のデテールのテーブルを指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " XPD生" &
        "成の際に使用される。 ")
        Me.Btn明細テーブル.UseVisualStyleBackColor = True
        '
        'BtnRec存在nk
        '
        Me.BtnRec存在nk.Location = New System.Drawing.Point(666, 106)
        Me.BtnRec存在nk.Name = "BtnRec存在nk"
        Me.BtnRec存在nk.Size = New System.Drawing.Size(83, 25)
        Me.BtnRec存在nk.TabIndex = 12
        Me.BtnRec存在nk.Text = "Rec存在 nk"
        Me.TTip.SetToolTip(Me.BtnRec存在nk, "レコードの存在を示す NULL KEY。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
        "主キーと同じ型であること。 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "INSERT時に主キーの値がセットされる。 ")
        Me.BtnRec存在nk.UseVisualStyleBackColor = True
        '
        'Btn最新の値
        '
        Me.Btn最新の値.Location = New System.Drawing.Point(755, 106)
        Me.Btn最新の値.Name = "Btn最新の値"
        Me.Btn最新の値.Size = New System.Drawing.Size(83, 25)
        Me.Btn最新の値.TabIndex = 13
        Me.Btn最新の値.Text = "最新の値"
        Me.TTip.SetToolTip(Me.Btn最新の値, "最新の値を知りたいときに使用する。削除してもLATEST KEY はセットされている。 ")
        Me.Btn最新の値.UseVisualStyleBackColor = True
        '
        'BtnAtr管理項目
        '
        Me.BtnAtr管理項目.Location = New System.Drawing.Point(336, 40)
        Me.BtnAtr管理項目.Name = "BtnAtr管理項目"
        Me.BtnAtr管理項目.Size = New System.Drawing.Size(83, 25)
        Me.BtnAtr管理項目.TabIndex = 14
        Me.BtnAtr管理項目.Text = "Atr管理項目"
        Me.TTip.SetToolTip(Me.BtnAtr管理項目, " 更新管理項目の生成ＳＷ ")
        Me.BtnAtr管理項目.UseVisualStyleBackColor = True
        '
        'Btn履歴TBL
        '
        Me.Btn履歴TBL.Location = New System.Drawing.Point(425, 40)
        Me.Btn履歴TBL.Name = "Btn履歴TBL"
        Me.Btn履歴TBL.Size = New System.Drawing.Size(83, 25)
        Me.Btn履歴TBL.TabIndex = 15
        Me.Btn履歴TBL.Text = "履歴TBL"
        Me.TTip.SetToolTip(Me.Btn履歴TBL, "履歴保管用のテーブルの生成スイッチ。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pms_[テーブル] のテーブルを作成。" &
        Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
        " （PMS.SYS で指定可能。デフォルトはOFF）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
        " 履歴データは、Manager - Util - 履歴引落しで削除できます。")
        Me.Btn履歴TBL.UseVisualStyleBackColor = True
        '
        'Btn一時保存TBL
        '
        Me.Btn一時保存TBL.Location = New System.Drawing.Point(425, 9)
        Me.Btn一時保存TBL.Name = "Btn一時保存TBL"
        Me.Btn一時保存TBL.Size = New System.Drawing.Size(83, 25)
        Me.Btn一時保存TBL.TabIndex = 16
        Me.Btn一時保存TBL.Text = "一時保存TBL"
        Me.TTip.SetToolTip(Me.Btn一時保存TBL, "一時保存のパターンを使用する場合は必ず記述してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " （自動" &
        "で一時保存用テーブルが作成されます。）")
        Me.Btn一時保存TBL.UseVisualStyleBackColor = True
        '
        'Btn参照制約DB
        '
        Me.Btn参照制約DB.Location = New System.Drawing.Point(603, 9)
        Me.Btn参照制約DB.Name = "Btn参照制約DB"
        Me.Btn参照制約DB.Size = New System.Drawing.Size(83, 25)
        Me.Btn参照制約DB.TabIndex = 17
        Me.Btn参照制約DB.Text = "参照制約DB"
        Me.TTip.SetToolTip(Me.Btn参照制約DB, resources.GetString("Btn参照制約DB.ToolTip"))
        Me.Btn参照制約DB.UseVisualStyleBackColor = True
        '
        'Btn参照制約FD
        '
        Me.Btn参照制約FD.Location = New System.Drawing.Point(603, 40)
        Me.Btn参照制約FD.Name = "Btn参照制約FD"
        Me.Btn参照制約FD.Size = New System.Drawing.Size(83, 25)
        Me.Btn参照制約FD.TabIndex = 18
        Me.Btn参照制約FD.Text = "参照制約FD"
        Me.TTip.SetToolTip(Me.Btn参照制約FD, resources.GetString("Btn参照制約FD.ToolTip"))
        Me.Btn参照制約FD.UseVisualStyleBackColor = True
        '
        'BtnTBL_SPACE
        '
        Me.BtnTBL_SPACE.Location = New System.Drawing.Point(514, 9)
        Me.BtnTBL_SPACE.Name = "BtnTBL_SPACE"
        Me.BtnTBL_SPACE.Size = New System.Drawing.Size(83, 25)
        Me.BtnTBL_SPACE.TabIndex = 19
        Me.BtnTBL_SPACE.Text = "TBL_SPACE"
        Me.TTip.SetToolTip(Me.BtnTBL_SPACE, "データファイルを作成するテーブルスペースを指定。 /TS = %ts%_1 と書くと%ts%(" &
        "小文字)を pms.sys で指定したテーブルスペースに置換します。 同様に %tsi% も使用可能です。 ")
        Me.BtnTBL_SPACE.UseVisualStyleBackColor = True
        '
        'BtnIDX_SPACE
        '
        Me.BtnIDX_SPACE.Location = New System.Drawing.Point(514, 40)
        Me.BtnIDX_SPACE.Name = "BtnIDX_SPACE"
        Me.BtnIDX_SPACE.Size = New System.Drawing.Size(83, 25)
        Me.BtnIDX_SPACE.TabIndex = 20
        Me.BtnIDX_SPACE.Text = "IDX_SPACE"
        Me.TTip.SetToolTip(Me.BtnIDX_SPACE, "インデックスを作成するテーブルスペースを指定。 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/TSI = %ts%" &
        "_1 と書くと%ts%(小文字)を pms.sys で指定した" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "テーブルスペースに" &
        "置換します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 同様に %tsi% も使用可能です。 ")
        Me.BtnIDX_SPACE.UseVisualStyleBackColor = True
        '
        'Btnサイズ
        '
        Me.Btnサイズ.Location = New System.Drawing.Point(336, 11)
        Me.Btnサイズ.Name = "Btnサイズ"
        Me.Btnサイズ.Size = New System.Drawing.Size(83, 25)
        Me.Btnサイズ.TabIndex = 23
        Me.Btnサイズ.Text = "データサイズ"
        Me.TTip.SetToolTip(Me.Btnサイズ, "レコード件数 を指定")
        Me.Btnサイズ.UseVisualStyleBackColor = True
        '
        'Btn未完了
        '
        Me.Btn未完了.Location = New System.Drawing.Point(14, 12)
        Me.Btn未完了.Name = "Btn未完了"
        Me.Btn未完了.Size = New System.Drawing.Size(83, 25)
        Me.Btn未完了.TabIndex = 24
        Me.Btn未完了.Text = "未完了_nk"
        Me.TTip.SetToolTip(Me.Btn未完了, "後続イベントが未完了のNull Key" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        Me.Btn未完了.UseVisualStyleBackColor = True
        '
        'Btn未着手
        '
        Me.Btn未着手.Location = New System.Drawing.Point(14, 41)
        Me.Btn未着手.Name = "Btn未着手"
        Me.Btn未着手.Size = New System.Drawing.Size(83, 25)
        Me.Btn未着手.TabIndex = 25
        Me.Btn未着手.Text = "未着手_nk"
        Me.TTip.SetToolTip(Me.Btn未着手, "後続イベントが未着手のNull Kry" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.Btn未着手.UseVisualStyleBackColor = True
        '
        'Txt未完了
        '
        Me.Txt未完了.AcceptsReturn = True
        Me.Txt未完了.Location = New System.Drawing.Point(101, 14)
        Me.Txt未完了.Name = "Txt未完了"
        Me.Txt未完了.ReadOnly = True
        Me.Txt未完了.Size = New System.Drawing.Size(219, 19)
        Me.Txt未完了.TabIndex = 26
        '
        'Txt未着手
        '
        Me.Txt未着手.AcceptsReturn = True
        Me.Txt未着手.Location = New System.Drawing.Point(101, 44)
        Me.Txt未着手.Name = "Txt未着手"
        Me.Txt未着手.ReadOnly = True
        Me.Txt未着手.Size = New System.Drawing.Size(219, 19)
        Me.Txt未着手.TabIndex = 27
        '
        'Cmb先行イベント
        '
        Me.Cmb先行イベント.FormattingEnabled = True
        Me.Cmb先行イベント.Location = New System.Drawing.Point(101, 75)
        Me.Cmb先行イベント.Name = "Cmb先行イベント"
        Me.Cmb先行イベント.Size = New System.Drawing.Size(219, 20)
        Me.Cmb先行イベント.TabIndex = 28
        '
        'Cmb明細テーブル
        '
        Me.Cmb明細テーブル.FormattingEnabled = True
        Me.Cmb明細テーブル.Location = New System.Drawing.Point(101, 106)
        Me.Cmb明細テーブル.Name = "Cmb明細テーブル"
        Me.Cmb明細テーブル.Size = New System.Drawing.Size(219, 20)
        Me.Cmb明細テーブル.TabIndex = 29
        '
        'FormFDオプション
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Btnキャンセル
        Me.ClientSize = New System.Drawing.Size(883, 727)
        Me.Controls.Add(Me.Cmb明細テーブル)
        Me.Controls.Add(Me.Cmb先行イベント)
        Me.Controls.Add(Me.Txt未着手)
        Me.Controls.Add(Me.Txt未完了)
        Me.Controls.Add(Me.Btn未着手)
        Me.Controls.Add(Me.Btn未完了)
        Me.Controls.Add(Me.Btnサイズ)
        Me.Controls.Add(Me.Cmb自動採番atr)
        Me.Controls.Add(Me.Btn自動採番)
        Me.Controls.Add(Me.BtnIDX_SPACE)
        Me.Controls.Add(Me.BtnTBL_SPACE)
        Me.Controls.Add(Me.Btn参照制約FD)
        Me.Controls.Add(Me.Btn参照制約DB)
        Me.Controls.Add(Me.Btn一時保存TBL)
        Me.Controls.Add(Me.Btn履歴TBL)
        Me.Controls.Add(Me.BtnAtr管理項目)
        Me.Controls.Add(Me.Btn最新の値)
        Me.Controls.Add(Me.BtnRec存在nk)
        Me.Controls.Add(Me.Btn明細テーブル)
        Me.Controls.Add(Me.Btn先行イベント)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TxtFD基盤)
        Me.Controls.Add(Me.Btnキャンセル)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TxtFD端末)
        Me.Name = "FormFDオプション"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FDオプション作成・編集"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btnキャンセル As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Private WithEvents TxtFD端末 As System.Windows.Forms.TextBox
    Private WithEvents TxtFD基盤 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt初期値 As System.Windows.Forms.TextBox
    Friend WithEvents Chkキャッシュ As System.Windows.Forms.CheckBox
    Friend WithEvents 初期値 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Btn先行イベント As System.Windows.Forms.Button
    Friend WithEvents Btn明細テーブル As System.Windows.Forms.Button
    Friend WithEvents BtnRec存在nk As System.Windows.Forms.Button
    Friend WithEvents Btn最新の値 As System.Windows.Forms.Button
    Friend WithEvents BtnAtr管理項目 As System.Windows.Forms.Button
    Friend WithEvents Btn履歴TBL As System.Windows.Forms.Button
    Friend WithEvents Btn一時保存TBL As System.Windows.Forms.Button
    Friend WithEvents Btn参照制約DB As System.Windows.Forms.Button
    Friend WithEvents Btn参照制約FD As System.Windows.Forms.Button
    Friend WithEvents BtnTBL_SPACE As System.Windows.Forms.Button
    Friend WithEvents BtnIDX_SPACE As System.Windows.Forms.Button
    Friend WithEvents Cmb自動採番atr As System.Windows.Forms.ComboBox
    Friend WithEvents Btn自動採番 As System.Windows.Forms.Button
    Friend WithEvents TTip As System.Windows.Forms.ToolTip
    Friend WithEvents Btnサイズ As System.Windows.Forms.Button
    Friend WithEvents Btn未完了 As System.Windows.Forms.Button
    Friend WithEvents Btn未着手 As System.Windows.Forms.Button
    Friend WithEvents Txt未完了 As System.Windows.Forms.TextBox
    Friend WithEvents Txt未着手 As System.Windows.Forms.TextBox
    Friend WithEvents Cmb先行イベント As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb明細テーブル As System.Windows.Forms.ComboBox
End Class
