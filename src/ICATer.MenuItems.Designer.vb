Partial Class ICATer
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItemNULL可項目強調表示 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemミニマップ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem物理チェック As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem箱色 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem検索 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem再読込 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem作成 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemメモ作成 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem箱作成 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem関係接続 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem元に戻す As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemやり直し As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem切り取り As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemコピー As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem貼り付け As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem削除 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem箱複製 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem箱複製ターボ化 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem箱名クリップボード保存 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemアトリビュートクリップボード保存 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemクリップボードから箱名一括設定 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemすべて選択 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemT線中心固定 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemズーム拡大 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemズーム縮小 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem印刷設定 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem印刷プレビュー As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem印刷 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem物理表示切替 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OToolStripMenuItem書式 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemサイズ変更 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem最適化 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem最適化整列 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem最大幅合わせ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem最大高さ合わせ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem最小化 As System.Windows.Forms.ToolStripMenuItem
End Class
