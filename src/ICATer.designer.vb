Partial Class ICATer
    Inherits System.Windows.Forms.Form

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ICATer))
        Me.Text名称入力 = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Menuファイル = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu読み込み = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu名前付保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu印刷 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu印刷プレビュー = New System.Windows.Forms.ToolStripMenuItem()
        Me.印刷設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu編集 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu箱作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu関係 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menuメモ追記 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Print画板 = New System.Drawing.Printing.PrintDocument()
        Me.Preview画板 = New System.Windows.Forms.PrintPreviewDialog()
        Me.Dialog画板 = New System.Windows.Forms.PrintDialog()
        Me.PageSetup画板 = New System.Windows.Forms.PageSetupDialog()
        Me.Picture箱 = New System.Windows.Forms.PictureBox()
        Me.L原点表示 = New System.Windows.Forms.Label()
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemファイル = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem開く = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem再読込 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem新規作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem上書き保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem名前を付けて保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.エクスポートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemアトリビュート一覧出力 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱一覧出力 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDDL出力 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem楽々連携FD出力 = New System.Windows.Forms.ToolStripMenuItem()
        Me.インポートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem物理リスト一括読込 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemファイル統合 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem印刷設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem印刷プレビュー = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem印刷 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemメモ作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem関係接続 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem再帰作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemサブセット作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMO作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMA作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemクラス作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem編集 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem元に戻す = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemやり直し = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem切り取り = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemコピー = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem貼り付け = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem削除 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱複製 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱複製ターボ化 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱名クリップボード保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemアトリビュートクリップボード保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemクリップボードから箱名一括設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem検索 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemすべて選択 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemT線中心固定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OToolStripMenuItem書式 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemサイズ変更 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem最適化 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem最適化整列 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem最大幅合わせ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem最大高さ合わせ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem最小化 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem箱名最大化 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱名最小化 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem整列 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem極整列左 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem極整列上 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem左揃え = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem上揃え = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem等間隔 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem結線色一括変更 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱物理名表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem物理名表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem物理表示切替 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem実装強調表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemメモ表示非表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNULL可項目強調表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem箱色 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemミニマップ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemズーム拡大 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemズーム縮小 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemツール = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem物理チェック = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem画板サイズ変更 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemR無条件継承OnOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemヘルプ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemヘルプ表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemバージョン情報 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Picture箱, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Text名称入力
        '
        Me.Text名称入力.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Text名称入力.Location = New System.Drawing.Point(552, 7)
        Me.Text名称入力.Name = "Text名称入力"
        Me.Text名称入力.Size = New System.Drawing.Size(74, 19)
        Me.Text名称入力.TabIndex = 6
        Me.Text名称入力.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menuファイル, Me.Menu編集})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 24)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(617, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Menuファイル
        '
        Me.Menuファイル.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu読み込み, Me.Menu保存, Me.Menu名前付保存, Me.Menu印刷, Me.Menu印刷プレビュー, Me.印刷設定ToolStripMenuItem})
        Me.Menuファイル.Name = "Menuファイル"
        Me.Menuファイル.Size = New System.Drawing.Size(67, 20)
        Me.Menuファイル.Text = "ファイル(F)"
        Me.Menuファイル.Visible = False
        '
        'Menu読み込み
        '
        Me.Menu読み込み.Name = "Menu読み込み"
        Me.Menu読み込み.Size = New System.Drawing.Size(161, 22)
        Me.Menu読み込み.Text = "開く"
        '
        'Menu保存
        '
        Me.Menu保存.Name = "Menu保存"
        Me.Menu保存.Size = New System.Drawing.Size(161, 22)
        Me.Menu保存.Text = "上書き保存"
        '
        'Menu名前付保存
        '
        Me.Menu名前付保存.Name = "Menu名前付保存"
        Me.Menu名前付保存.Size = New System.Drawing.Size(161, 22)
        Me.Menu名前付保存.Text = "名前を付けて保存"
        '
        'Menu印刷
        '
        Me.Menu印刷.Name = "Menu印刷"
        Me.Menu印刷.Size = New System.Drawing.Size(161, 22)
        Me.Menu印刷.Text = "印刷"
        '
        'Menu印刷プレビュー
        '
        Me.Menu印刷プレビュー.Name = "Menu印刷プレビュー"
        Me.Menu印刷プレビュー.Size = New System.Drawing.Size(161, 22)
        Me.Menu印刷プレビュー.Text = "印刷プレビュー"
        '
        '印刷設定ToolStripMenuItem
        '
        Me.印刷設定ToolStripMenuItem.Name = "印刷設定ToolStripMenuItem"
        Me.印刷設定ToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.印刷設定ToolStripMenuItem.Text = "印刷設定"
        '
        'Menu編集
        '
        Me.Menu編集.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu箱作成, Me.Menu関係, Me.Menuメモ追記})
        Me.Menu編集.Name = "Menu編集"
        Me.Menu編集.Size = New System.Drawing.Size(57, 20)
        Me.Menu編集.Text = "編集(E)"
        Me.Menu編集.Visible = False
        '
        'Menu箱作成
        '
        Me.Menu箱作成.Name = "Menu箱作成"
        Me.Menu箱作成.Size = New System.Drawing.Size(137, 22)
        Me.Menu箱作成.Text = "箱作成"
        '
        'Menu関係
        '
        Me.Menu関係.Name = "Menu関係"
        Me.Menu関係.Size = New System.Drawing.Size(137, 22)
        Me.Menu関係.Text = "関係接続(R)"
        '
        'Menuメモ追記
        '
        Me.Menuメモ追記.Name = "Menuメモ追記"
        Me.Menuメモ追記.Size = New System.Drawing.Size(137, 22)
        Me.Menuメモ追記.Text = "メモ追記(A)"
        '
        'Print画板
        '
        '
        'Preview画板
        '
        Me.Preview画板.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Preview画板.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Preview画板.ClientSize = New System.Drawing.Size(400, 300)
        Me.Preview画板.Document = Me.Print画板
        Me.Preview画板.Enabled = True
        Me.Preview画板.Icon = CType(resources.GetObject("Preview画板.Icon"), System.Drawing.Icon)
        Me.Preview画板.Name = "Preview画板"
        Me.Preview画板.Visible = False
        '
        'Dialog画板
        '
        Me.Dialog画板.Document = Me.Print画板
        Me.Dialog画板.UseEXDialog = True
        '
        'PageSetup画板
        '
        Me.PageSetup画板.Document = Me.Print画板
        '
        'Picture箱
        '
        Me.Picture箱.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Picture箱.Location = New System.Drawing.Point(5, 27)
        Me.Picture箱.Name = "Picture箱"
        Me.Picture箱.Size = New System.Drawing.Size(603, 422)
        Me.Picture箱.TabIndex = 0
        Me.Picture箱.TabStop = False
        '
        'L原点表示
        '
        Me.L原点表示.AutoSize = True
        Me.L原点表示.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L原点表示.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.L原点表示.Location = New System.Drawing.Point(2, 27)
        Me.L原点表示.Name = "L原点表示"
        Me.L原点表示.Size = New System.Drawing.Size(31, 16)
        Me.L原点表示.TabIndex = 8
        Me.L原点表示.Text = "1-1"
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemファイル, Me.ToolStripMenuItem作成, Me.ToolStripMenuItem編集, Me.OToolStripMenuItem書式, Me.ToolStripMenuItem表示, Me.ToolStripMenuItemツール, Me.ToolStripMenuItem設定, Me.ToolStripMenuItemヘルプ})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(617, 24)
        Me.MenuStrip2.TabIndex = 9
        Me.MenuStrip2.Text = "編集"
        '
        'ToolStripMenuItemファイル
        '
        Me.ToolStripMenuItemファイル.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem開く, Me.ToolStripMenuItem再読込, Me.ToolStripMenuItem新規作成, Me.ToolStripMenuItem上書き保存, Me.ToolStripMenuItem名前を付けて保存, Me.エクスポートToolStripMenuItem, Me.インポートToolStripMenuItem, Me.ToolStripSeparator8, Me.ToolStripMenuItem印刷設定, Me.ToolStripMenuItem印刷プレビュー, Me.ToolStripMenuItem印刷})
        Me.ToolStripMenuItemファイル.Name = "ToolStripMenuItemファイル"
        Me.ToolStripMenuItemファイル.Size = New System.Drawing.Size(67, 20)
        Me.ToolStripMenuItemファイル.Text = "ファイル(&F)"
        '
        'ToolStripMenuItem開く
        '
        Me.ToolStripMenuItem開く.Name = "ToolStripMenuItem開く"
        Me.ToolStripMenuItem開く.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem開く.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem開く.Text = "開く(&O)"
        '
        'ToolStripMenuItem再読込
        '
        Me.ToolStripMenuItem再読込.Name = "ToolStripMenuItem再読込"
        Me.ToolStripMenuItem再読込.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.ToolStripMenuItem再読込.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem再読込.Text = "再読込(&R)"
        '
        'ToolStripMenuItem新規作成
        '
        Me.ToolStripMenuItem新規作成.Name = "ToolStripMenuItem新規作成"
        Me.ToolStripMenuItem新規作成.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem新規作成.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem新規作成.Text = "新規作成(&N)"
        '
        'ToolStripMenuItem上書き保存
        '
        Me.ToolStripMenuItem上書き保存.Name = "ToolStripMenuItem上書き保存"
        Me.ToolStripMenuItem上書き保存.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem上書き保存.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem上書き保存.Text = "上書き保存(&S)"
        '
        'ToolStripMenuItem名前を付けて保存
        '
        Me.ToolStripMenuItem名前を付けて保存.Name = "ToolStripMenuItem名前を付けて保存"
        Me.ToolStripMenuItem名前を付けて保存.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem名前を付けて保存.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem名前を付けて保存.Text = "名前を付けて保存(&A)"
        '
        'エクスポートToolStripMenuItem
        '
        Me.エクスポートToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemアトリビュート一覧出力, Me.ToolStripMenuItem箱一覧出力, Me.ToolStripMenuItemDDL出力, Me.ToolStripMenuItem楽々連携FD出力})
        Me.エクスポートToolStripMenuItem.Name = "エクスポートToolStripMenuItem"
        Me.エクスポートToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.エクスポートToolStripMenuItem.Text = "エクスポート"
        '
        'ToolStripMenuItemアトリビュート一覧出力
        '
        Me.ToolStripMenuItemアトリビュート一覧出力.Name = "ToolStripMenuItemアトリビュート一覧出力"
        Me.ToolStripMenuItemアトリビュート一覧出力.Size = New System.Drawing.Size(179, 22)
        Me.ToolStripMenuItemアトリビュート一覧出力.Text = "アトリビュート一覧出力"
        '
        'ToolStripMenuItem箱一覧出力
        '
        Me.ToolStripMenuItem箱一覧出力.Name = "ToolStripMenuItem箱一覧出力"
        Me.ToolStripMenuItem箱一覧出力.Size = New System.Drawing.Size(179, 22)
        Me.ToolStripMenuItem箱一覧出力.Text = "箱一覧出力"
        '
        'ToolStripMenuItemDDL出力
        '
        Me.ToolStripMenuItemDDL出力.Name = "ToolStripMenuItemDDL出力"
        Me.ToolStripMenuItemDDL出力.Size = New System.Drawing.Size(179, 22)
        Me.ToolStripMenuItemDDL出力.Text = "DDL出力"
        '
        'ToolStripMenuItem楽々連携FD出力
        '
        Me.ToolStripMenuItem楽々連携FD出力.Name = "ToolStripMenuItem楽々連携FD出力"
        Me.ToolStripMenuItem楽々連携FD出力.Size = New System.Drawing.Size(179, 22)
        Me.ToolStripMenuItem楽々連携FD出力.Text = "楽々連携FD出力"
        '
        'インポートToolStripMenuItem
        '
        Me.インポートToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem物理リスト一括読込, Me.ToolStripMenuItemファイル統合})
        Me.インポートToolStripMenuItem.Name = "インポートToolStripMenuItem"
        Me.インポートToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.インポートToolStripMenuItem.Text = "インポート"
        '
        'ToolStripMenuItem物理リスト一括読込
        '
        Me.ToolStripMenuItem物理リスト一括読込.Name = "ToolStripMenuItem物理リスト一括読込"
        Me.ToolStripMenuItem物理リスト一括読込.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItem物理リスト一括読込.Text = "物理リスト一括読込"
        '
        'ToolStripMenuItemファイル統合
        '
        Me.ToolStripMenuItemファイル統合.Name = "ToolStripMenuItemファイル統合"
        Me.ToolStripMenuItemファイル統合.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemファイル統合.Text = "ファイル統合"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(245, 6)
        '
        'ToolStripMenuItem印刷設定
        '
        Me.ToolStripMenuItem印刷設定.Name = "ToolStripMenuItem印刷設定"
        Me.ToolStripMenuItem印刷設定.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem印刷設定.Text = "印刷設定"
        '
        'ToolStripMenuItem印刷プレビュー
        '
        Me.ToolStripMenuItem印刷プレビュー.Name = "ToolStripMenuItem印刷プレビュー"
        Me.ToolStripMenuItem印刷プレビュー.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem印刷プレビュー.Text = "印刷プレビュー"
        '
        'ToolStripMenuItem印刷
        '
        Me.ToolStripMenuItem印刷.Name = "ToolStripMenuItem印刷"
        Me.ToolStripMenuItem印刷.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem印刷.Size = New System.Drawing.Size(248, 22)
        Me.ToolStripMenuItem印刷.Text = "印刷"
        '
        'ToolStripMenuItem作成
        '
        Me.ToolStripMenuItem作成.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem箱作成, Me.ToolStripMenuItemメモ作成, Me.ToolStripMenuItem関係接続, Me.ToolStripSeparator3, Me.ToolStripMenuItem再帰作成, Me.ToolStripMenuItemサブセット作成, Me.ToolStripMenuItemMO作成, Me.ToolStripMenuItemMA作成, Me.ToolStripMenuItemクラス作成})
        Me.ToolStripMenuItem作成.Name = "ToolStripMenuItem作成"
        Me.ToolStripMenuItem作成.Size = New System.Drawing.Size(58, 20)
        Me.ToolStripMenuItem作成.Text = "作成(&C)"
        '
        'ToolStripMenuItem箱作成
        '
        Me.ToolStripMenuItem箱作成.Name = "ToolStripMenuItem箱作成"
        Me.ToolStripMenuItem箱作成.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItem箱作成.Text = "箱作成"
        '
        'ToolStripMenuItemメモ作成
        '
        Me.ToolStripMenuItemメモ作成.Name = "ToolStripMenuItemメモ作成"
        Me.ToolStripMenuItemメモ作成.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItemメモ作成.Text = "メモ作成"
        '
        'ToolStripMenuItem関係接続
        '
        Me.ToolStripMenuItem関係接続.Name = "ToolStripMenuItem関係接続"
        Me.ToolStripMenuItem関係接続.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItem関係接続.Text = "関係接続"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(140, 6)
        '
        'ToolStripMenuItem再帰作成
        '
        Me.ToolStripMenuItem再帰作成.Name = "ToolStripMenuItem再帰作成"
        Me.ToolStripMenuItem再帰作成.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItem再帰作成.Text = "再帰作成"
        '
        'ToolStripMenuItemサブセット作成
        '
        Me.ToolStripMenuItemサブセット作成.Name = "ToolStripMenuItemサブセット作成"
        Me.ToolStripMenuItemサブセット作成.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItemサブセット作成.Text = "サブセット作成"
        '
        'ToolStripMenuItemMO作成
        '
        Me.ToolStripMenuItemMO作成.Name = "ToolStripMenuItemMO作成"
        Me.ToolStripMenuItemMO作成.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItemMO作成.Text = "MO作成"
        '
        'ToolStripMenuItemMA作成
        '
        Me.ToolStripMenuItemMA作成.Name = "ToolStripMenuItemMA作成"
        Me.ToolStripMenuItemMA作成.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItemMA作成.Text = "MA作成"
        '
        'ToolStripMenuItemクラス作成
        '
        Me.ToolStripMenuItemクラス作成.Name = "ToolStripMenuItemクラス作成"
        Me.ToolStripMenuItemクラス作成.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItemクラス作成.Text = "クラス作成"
        '
        'ToolStripMenuItem編集
        '
        Me.ToolStripMenuItem編集.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem元に戻す, Me.ToolStripMenuItemやり直し, Me.ToolStripSeparator2, Me.ToolStripMenuItem切り取り, Me.ToolStripMenuItemコピー, Me.ToolStripMenuItem貼り付け, Me.ToolStripMenuItem削除, Me.ToolStripMenuItem箱複製, Me.ToolStripMenuItem箱複製ターボ化, Me.ToolStripMenuItem箱名クリップボード保存, Me.ToolStripMenuItemアトリビュートクリップボード保存, Me.ToolStripMenuItemクリップボードから箱名一括設定, Me.ToolStripSeparator4, Me.ToolStripMenuItem検索, Me.ToolStripMenuItemすべて選択, Me.ToolStripSeparator1, Me.ToolStripMenuItemT線中心固定})
        Me.ToolStripMenuItem編集.Name = "ToolStripMenuItem編集"
        Me.ToolStripMenuItem編集.Size = New System.Drawing.Size(57, 20)
        Me.ToolStripMenuItem編集.Text = "編集(&E)"
        '
        'ToolStripMenuItem元に戻す
        '
        Me.ToolStripMenuItem元に戻す.Name = "ToolStripMenuItem元に戻す"
        Me.ToolStripMenuItem元に戻す.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem元に戻す.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem元に戻す.Text = "元に戻す"
        '
        'ToolStripMenuItemやり直し
        '
        Me.ToolStripMenuItemやり直し.Name = "ToolStripMenuItemやり直し"
        Me.ToolStripMenuItemやり直し.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemやり直し.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItemやり直し.Text = "やり直し"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(266, 6)
        '
        'ToolStripMenuItem切り取り
        '
        Me.ToolStripMenuItem切り取り.Name = "ToolStripMenuItem切り取り"
        Me.ToolStripMenuItem切り取り.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem切り取り.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem切り取り.Text = "切り取り"
        '
        'ToolStripMenuItemコピー
        '
        Me.ToolStripMenuItemコピー.Name = "ToolStripMenuItemコピー"
        Me.ToolStripMenuItemコピー.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemコピー.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItemコピー.Text = "コピー"
        '
        'ToolStripMenuItem貼り付け
        '
        Me.ToolStripMenuItem貼り付け.Name = "ToolStripMenuItem貼り付け"
        Me.ToolStripMenuItem貼り付け.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem貼り付け.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem貼り付け.Text = "貼り付け"
        '
        'ToolStripMenuItem削除
        '
        Me.ToolStripMenuItem削除.Name = "ToolStripMenuItem削除"
        Me.ToolStripMenuItem削除.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ToolStripMenuItem削除.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem削除.Text = "削除"
        '
        'ToolStripMenuItem箱複製
        '
        Me.ToolStripMenuItem箱複製.Name = "ToolStripMenuItem箱複製"
        Me.ToolStripMenuItem箱複製.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem箱複製.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem箱複製.Text = "箱複製"
        '
        'ToolStripMenuItem箱複製ターボ化
        '
        Me.ToolStripMenuItem箱複製ターボ化.Name = "ToolStripMenuItem箱複製ターボ化"
        Me.ToolStripMenuItem箱複製ターボ化.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem箱複製ターボ化.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem箱複製ターボ化.Text = "箱複製(ターボ化)"
        '
        'ToolStripMenuItem箱名クリップボード保存
        '
        Me.ToolStripMenuItem箱名クリップボード保存.Name = "ToolStripMenuItem箱名クリップボード保存"
        Me.ToolStripMenuItem箱名クリップボード保存.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem箱名クリップボード保存.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem箱名クリップボード保存.Text = "箱名クリップボード保存"
        '
        'ToolStripMenuItemアトリビュートクリップボード保存
        '
        Me.ToolStripMenuItemアトリビュートクリップボード保存.Name = "ToolStripMenuItemアトリビュートクリップボード保存"
        Me.ToolStripMenuItemアトリビュートクリップボード保存.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemアトリビュートクリップボード保存.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItemアトリビュートクリップボード保存.Text = "アトリビュートクリップボード保存"
        '
        'ToolStripMenuItemクリップボードから箱名一括設定
        '
        Me.ToolStripMenuItemクリップボードから箱名一括設定.Name = "ToolStripMenuItemクリップボードから箱名一括設定"
        Me.ToolStripMenuItemクリップボードから箱名一括設定.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemクリップボードから箱名一括設定.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItemクリップボードから箱名一括設定.Text = "クリップボードから箱名一括設定"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(266, 6)
        '
        'ToolStripMenuItem検索
        '
        Me.ToolStripMenuItem検索.AccessibleName = ""
        Me.ToolStripMenuItem検索.Name = "ToolStripMenuItem検索"
        Me.ToolStripMenuItem検索.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem検索.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItem検索.Text = "検索(&F)"
        '
        'ToolStripMenuItemすべて選択
        '
        Me.ToolStripMenuItemすべて選択.Name = "ToolStripMenuItemすべて選択"
        Me.ToolStripMenuItemすべて選択.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemすべて選択.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItemすべて選択.Text = "すべて選択"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(266, 6)
        '
        'ToolStripMenuItemT線中心固定
        '
        Me.ToolStripMenuItemT線中心固定.Name = "ToolStripMenuItemT線中心固定"
        Me.ToolStripMenuItemT線中心固定.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemT線中心固定.Size = New System.Drawing.Size(269, 22)
        Me.ToolStripMenuItemT線中心固定.Text = "T線中心固定"
        '
        'OToolStripMenuItem書式
        '
        Me.OToolStripMenuItem書式.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemサイズ変更, Me.ToolStripMenuItem整列, Me.ToolStripMenuItem結線色一括変更})
        Me.OToolStripMenuItem書式.Name = "OToolStripMenuItem書式"
        Me.OToolStripMenuItem書式.Size = New System.Drawing.Size(60, 20)
        Me.OToolStripMenuItem書式.Text = "書式(&O)"
        '
        'ToolStripMenuItemサイズ変更
        '
        Me.ToolStripMenuItemサイズ変更.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem最適化, Me.ToolStripMenuItem最適化整列, Me.ToolStripSeparator11, Me.ToolStripMenuItem最大幅合わせ, Me.ToolStripMenuItem最大高さ合わせ, Me.ToolStripSeparator10, Me.ToolStripMenuItem最小化, Me.ToolStripSeparator9, Me.ToolStripMenuItem箱名最大化, Me.ToolStripMenuItem箱名最小化})
        Me.ToolStripMenuItemサイズ変更.Name = "ToolStripMenuItemサイズ変更"
        Me.ToolStripMenuItemサイズ変更.Size = New System.Drawing.Size(158, 22)
        Me.ToolStripMenuItemサイズ変更.Text = "サイズ変更"
        '
        'ToolStripMenuItem最適化
        '
        Me.ToolStripMenuItem最適化.Name = "ToolStripMenuItem最適化"
        Me.ToolStripMenuItem最適化.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem最適化.Size = New System.Drawing.Size(189, 22)
        Me.ToolStripMenuItem最適化.Text = "最適化"
        '
        'ToolStripMenuItem最適化整列
        '
        Me.ToolStripMenuItem最適化整列.Name = "ToolStripMenuItem最適化整列"
        Me.ToolStripMenuItem最適化整列.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem最適化整列.Size = New System.Drawing.Size(189, 22)
        Me.ToolStripMenuItem最適化整列.Text = "最適化＆整列"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(186, 6)
        '
        'ToolStripMenuItem最大幅合わせ
        '
        Me.ToolStripMenuItem最大幅合わせ.Name = "ToolStripMenuItem最大幅合わせ"
        Me.ToolStripMenuItem最大幅合わせ.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem最大幅合わせ.Size = New System.Drawing.Size(189, 22)
        Me.ToolStripMenuItem最大幅合わせ.Text = "最大幅合わせ"
        '
        'ToolStripMenuItem最大高さ合わせ
        '
        Me.ToolStripMenuItem最大高さ合わせ.Name = "ToolStripMenuItem最大高さ合わせ"
        Me.ToolStripMenuItem最大高さ合わせ.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem最大高さ合わせ.Size = New System.Drawing.Size(189, 22)
        Me.ToolStripMenuItem最大高さ合わせ.Text = "最大高さ合わせ"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(186, 6)
        '
        'ToolStripMenuItem最小化
        '
        Me.ToolStripMenuItem最小化.Name = "ToolStripMenuItem最小化"
        Me.ToolStripMenuItem最小化.Size = New System.Drawing.Size(189, 22)
        Me.ToolStripMenuItem最小化.Text = "最小化"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(186, 6)
        '
        'ToolStripMenuItem箱名最大化
        '
        Me.ToolStripMenuItem箱名最大化.Name = "ToolStripMenuItem箱名最大化"
        Me.ToolStripMenuItem箱名最大化.Size = New System.Drawing.Size(189, 22)
        Me.ToolStripMenuItem箱名最大化.Text = "箱名最大化"
        '
        'ToolStripMenuItem箱名最小化
        '
        Me.ToolStripMenuItem箱名最小化.Name = "ToolStripMenuItem箱名最小化"
        Me.ToolStripMenuItem箱名最小化.Size = New System.Drawing.Size(189, 22)
        Me.ToolStripMenuItem箱名最小化.Text = "箱名最小化"
        '
        'ToolStripMenuItem整列
        '
        Me.ToolStripMenuItem整列.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem極整列左, Me.ToolStripMenuItem極整列上, Me.ToolStripMenuItem左揃え, Me.ToolStripMenuItem上揃え, Me.ToolStripMenuItem等間隔})
        Me.ToolStripMenuItem整列.Name = "ToolStripMenuItem整列"
        Me.ToolStripMenuItem整列.Size = New System.Drawing.Size(158, 22)
        Me.ToolStripMenuItem整列.Text = "整列"
        '
        'ToolStripMenuItem極整列左
        '
        Me.ToolStripMenuItem極整列左.Name = "ToolStripMenuItem極整列左"
        Me.ToolStripMenuItem極整列左.Size = New System.Drawing.Size(174, 22)
        Me.ToolStripMenuItem極整列左.Text = "極整列：左←"
        '
        'ToolStripMenuItem極整列上
        '
        Me.ToolStripMenuItem極整列上.Name = "ToolStripMenuItem極整列上"
        Me.ToolStripMenuItem極整列上.Size = New System.Drawing.Size(174, 22)
        Me.ToolStripMenuItem極整列上.Text = "極整列：上↑"
        '
        'ToolStripMenuItem左揃え
        '
        Me.ToolStripMenuItem左揃え.Name = "ToolStripMenuItem左揃え"
        Me.ToolStripMenuItem左揃え.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem左揃え.Size = New System.Drawing.Size(174, 22)
        Me.ToolStripMenuItem左揃え.Text = "左揃え(&L)"
        '
        'ToolStripMenuItem上揃え
        '
        Me.ToolStripMenuItem上揃え.Name = "ToolStripMenuItem上揃え"
        Me.ToolStripMenuItem上揃え.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem上揃え.Size = New System.Drawing.Size(174, 22)
        Me.ToolStripMenuItem上揃え.Text = "上揃え(&T)"
        '
        'ToolStripMenuItem等間隔
        '
        Me.ToolStripMenuItem等間隔.Name = "ToolStripMenuItem等間隔"
        Me.ToolStripMenuItem等間隔.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem等間隔.Size = New System.Drawing.Size(174, 22)
        Me.ToolStripMenuItem等間隔.Text = "等間隔"
        '
        'ToolStripMenuItem結線色一括変更
        '
        Me.ToolStripMenuItem結線色一括変更.Name = "ToolStripMenuItem結線色一括変更"
        Me.ToolStripMenuItem結線色一括変更.Size = New System.Drawing.Size(158, 22)
        Me.ToolStripMenuItem結線色一括変更.Text = "結線色一括変更"
        '
        'ToolStripMenuItem表示
        '
        Me.ToolStripMenuItem表示.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem箱物理名表示, Me.ToolStripMenuItem物理名表示, Me.ToolStripSeparator7, Me.ToolStripMenuItem物理表示切替, Me.ToolStripMenuItem実装強調表示, Me.ToolStripMenuItemメモ表示非表示, Me.ToolStripMenuItemNULL可項目強調表示, Me.ToolStripMenuItem箱色, Me.ToolStripSeparator5, Me.ToolStripMenuItemミニマップ, Me.ToolStripSeparator6, Me.ToolStripMenuItemズーム拡大, Me.ToolStripMenuItemズーム縮小})
        Me.ToolStripMenuItem表示.Name = "ToolStripMenuItem表示"
        Me.ToolStripMenuItem表示.Size = New System.Drawing.Size(58, 20)
        Me.ToolStripMenuItem表示.Text = "表示(&V)"
        '
        'ToolStripMenuItem箱物理名表示
        '
        Me.ToolStripMenuItem箱物理名表示.Name = "ToolStripMenuItem箱物理名表示"
        Me.ToolStripMenuItem箱物理名表示.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItem箱物理名表示.Text = "箱物理名表示"
        '
        'ToolStripMenuItem物理名表示
        '
        Me.ToolStripMenuItem物理名表示.Name = "ToolStripMenuItem物理名表示"
        Me.ToolStripMenuItem物理名表示.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItem物理名表示.Text = "物理名表示"
        '
        'ToolStripMenuItem物理表示切替
        '
        Me.ToolStripMenuItem物理表示切替.Name = "ToolStripMenuItem物理表示切替"
        Me.ToolStripMenuItem物理表示切替.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItem物理表示切替.Text = "物理表示切替                 Shift+S"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItem実装強調表示
        '
        Me.ToolStripMenuItem実装強調表示.Name = "ToolStripMenuItem実装強調表示"
        Me.ToolStripMenuItem実装強調表示.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItem実装強調表示.Text = "実装強調切替                 Shift+X"
        '
        'ToolStripMenuItemメモ表示非表示
        '
        Me.ToolStripMenuItemメモ表示非表示.Name = "ToolStripMenuItemメモ表示非表示"
        Me.ToolStripMenuItemメモ表示非表示.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemメモ表示非表示.Text = "メモ表示切替                   Shift+M"
        '
        'ToolStripMenuItemNULL可項目強調表示
        '
        Me.ToolStripMenuItemNULL可項目強調表示.Name = "ToolStripMenuItemNULL可項目強調表示"
        Me.ToolStripMenuItemNULL可項目強調表示.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemNULL可項目強調表示.Text = "NULL可項目強調切替   Shift+N"
        '
        'ToolStripMenuItem箱色
        '
        Me.ToolStripMenuItem箱色.Name = "ToolStripMenuItem箱色"
        Me.ToolStripMenuItem箱色.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItem箱色.Text = "箱色表示切替                 Shift+D"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItemミニマップ
        '
        Me.ToolStripMenuItemミニマップ.Name = "ToolStripMenuItemミニマップ"
        Me.ToolStripMenuItemミニマップ.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemミニマップ.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemミニマップ.Text = "ミニマップ"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItemズーム拡大
        '
        Me.ToolStripMenuItemズーム拡大.Name = "ToolStripMenuItemズーム拡大"
        Me.ToolStripMenuItemズーム拡大.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemズーム拡大.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemズーム拡大.Text = "ズーム(拡大)"
        '
        'ToolStripMenuItemズーム縮小
        '
        Me.ToolStripMenuItemズーム縮小.Name = "ToolStripMenuItemズーム縮小"
        Me.ToolStripMenuItemズーム縮小.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemズーム縮小.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemズーム縮小.Text = "ズーム(縮小)"
        '
        'ToolStripMenuItemツール
        '
        Me.ToolStripMenuItemツール.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem物理チェック})
        Me.ToolStripMenuItemツール.Name = "ToolStripMenuItemツール"
        Me.ToolStripMenuItemツール.Size = New System.Drawing.Size(60, 20)
        Me.ToolStripMenuItemツール.Text = "ツール(&T)"
        '
        'ToolStripMenuItem物理チェック
        '
        Me.ToolStripMenuItem物理チェック.Name = "ToolStripMenuItem物理チェック"
        Me.ToolStripMenuItem物理チェック.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripMenuItem物理チェック.Text = "物理チェック"
        '
        'ToolStripMenuItem設定
        '
        Me.ToolStripMenuItem設定.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem画板サイズ変更, Me.ToolStripMenuItemR無条件継承OnOff})
        Me.ToolStripMenuItem設定.Name = "ToolStripMenuItem設定"
        Me.ToolStripMenuItem設定.Size = New System.Drawing.Size(57, 20)
        Me.ToolStripMenuItem設定.Text = "設定(&S)"
        '
        'ToolStripMenuItem画板サイズ変更
        '
        Me.ToolStripMenuItem画板サイズ変更.Name = "ToolStripMenuItem画板サイズ変更"
        Me.ToolStripMenuItem画板サイズ変更.Size = New System.Drawing.Size(194, 22)
        Me.ToolStripMenuItem画板サイズ変更.Text = "画板サイズ変更"
        '
        'ToolStripMenuItemR無条件継承OnOff
        '
        Me.ToolStripMenuItemR無条件継承OnOff.Name = "ToolStripMenuItemR無条件継承OnOff"
        Me.ToolStripMenuItemR無条件継承OnOff.Size = New System.Drawing.Size(194, 22)
        Me.ToolStripMenuItemR無条件継承OnOff.Text = "(R)無条件継承On⇔Off"
        '
        'ToolStripMenuItemヘルプ
        '
        Me.ToolStripMenuItemヘルプ.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemヘルプ表示, Me.ToolStripMenuItemバージョン情報})
        Me.ToolStripMenuItemヘルプ.Name = "ToolStripMenuItemヘルプ"
        Me.ToolStripMenuItemヘルプ.Size = New System.Drawing.Size(65, 20)
        Me.ToolStripMenuItemヘルプ.Text = "ヘルプ(&H)"
        '
        'ToolStripMenuItemヘルプ表示
        '
        Me.ToolStripMenuItemヘルプ表示.Name = "ToolStripMenuItemヘルプ表示"
        Me.ToolStripMenuItemヘルプ表示.Size = New System.Drawing.Size(158, 22)
        Me.ToolStripMenuItemヘルプ表示.Text = "ヘルプの表示(&H)"
        '
        'ToolStripMenuItemバージョン情報
        '
        Me.ToolStripMenuItemバージョン情報.Name = "ToolStripMenuItemバージョン情報"
        Me.ToolStripMenuItemバージョン情報.Size = New System.Drawing.Size(158, 22)
        Me.ToolStripMenuItemバージョン情報.Text = "バージョン情報(&A)"
        '
        'ICATer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(617, 462)
        Me.Controls.Add(Me.L原点表示)
        Me.Controls.Add(Me.Text名称入力)
        Me.Controls.Add(Me.Picture箱)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.MenuStrip2)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "ICATer"
        Me.Text = "ICATer"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Picture箱, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
