' Holds the instance state and constant tables of a Windows Forms diagram editor. Its model lives
' in arrays (S_箱, S_属性, S_関係, S_メモ), each beside an n_ counter that is kept apart from the array's
' length. Option constants are distinct powers of two, so they combine into single Integers such
' as ICATer_env and ICATer_SYSTEM. Many lookup arrays share the same small integer codes as
' indexes, so one code selects matching entries across several tables. Fonts, brushes, pens and
' menu items are built when the form is constructed, and field initialisers run top to bottom,
' which matters where one field is set from another.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ICATer
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------
    Const File_Format_Ver = 0  'Ver.0.xx~
    Const File_Format_rev = 14
    ''' <summary>
    ''' Evaluated once per form instance, when field initialisers run during construction. The
    ''' result is the literal prefix followed directly by ICATer_Ver; the only separator is the
    ''' trailing space inside the literal.
    ''' </summary>
    Private cLipborde_Ver As String = "ICATer Clipboard " & ICATer_Ver
    Private cICATer_Ver As String
    ''' <summary>
    ''' Starts with the platform's directory separator ('\' on Windows), so concatenating it to a
    ''' folder path that has no trailing separator yields a full file path. Appending it to a path
    ''' that already ends in a separator doubles the separator.
    ''' </summary>
    Private cenvFILE As String = System.IO.Path.DirectorySeparatorChar & "MODEBI2.env"
    Private b_DBG As Boolean
    ''' <summary>
    ''' No initialiser, so it starts at 0, which has none of the ICATer_ option bits set.
    ''' </summary>
    Private ICATer_env As Integer
    ''' <summary>
    ''' Each option is a distinct bit (1, 2, 4, 8), so several can be held in one Integer with Or
    ''' and tested with And. For example, 1 Or 4 gives 5; then 5 And 4 is nonzero, while 5 And 2 is
    ''' 0.
    ''' </summary>
    Private Const ICATer_紙枠表示 = 1
    Private Const ICATer_結線紙枠 = 2
    Private Const ICATer_保存ダロ = 4
    Private Const ICATer_条無継承 = 8
    ''' <summary>
    ''' These two bits sit far above the low option bits 1 to 8, so they can share one Integer with
    ''' them without overlapping. For example, &amp;H100000 Or 8 keeps both flags readable.
    ''' </summary>
    Private Const ICATer_DDL_FKEY = &H100000 '2^20
    Private Const ICATer_DDL_非実 = &H200000 '2^21

    ''' <summary>
    ''' Keyed by String. Adding a key that is already present throws ArgumentException, and reading
    ''' a missing key through the indexer throws KeyNotFoundException, so lookups that may miss need
    ''' ContainsKey or TryGetValue.
    ''' </summary>
    Private ICATer_env_URLアクション As New Dictionary(Of String, ClassEnvURLアクション)
    '=========================================================================
    Const ix_ver = 18
    Const ix_rev = 2
    Private ix_len() As Integer = {0, 1, 3, 4, 5, 6, 7, 8, 9, 10}
    Private ix_rand() As Integer = {11, 12, 13, 14, 15, 16, 17, 19}


    ''' <summary>
    ''' Two constants on one line, separated by the statement separator colon. 0 and 1 are also the
    ''' only valid indexes of the two-element Long arrays declared with upper bound 1 further down.
    ''' </summary>
    Public Const ip_X = 0 : Public Const ip_Y = 1
    Const b_有効 = True
    Const b_無効 = False


    Dim cMyname As String = "ICATer"
    Dim c_filename As String


    Public c_ID As String   'ID文字列
    Private cMetext As String    'メッセージ用文字列
    ''' <summary>
    ''' A one-character string holding the double-quote mark, which is awkward to write inline
    ''' inside a VB string literal.
    ''' </summary>
    Private c_DqM As String = ControlChars.Quote
    ''' <summary>
    ''' Created as part of constructing this form, so there is one instance per editor form, and it
    ''' lives as long as the form holds the reference.
    ''' </summary>
    Private fm_関係付 As New form関係付け   '2021-10-21  β音対策 関係_相関付け
    Private ICATer_SYSTEM As Integer '表示切替
    ''' <summary>
    ''' Six distinct bits from &amp;H1 to &amp;H20. For example, &amp;H2 Or &amp;H8 gives &amp;HA
    ''' (10); testing &amp;HA And &amp;H4 then yields 0, so that option reads as off.
    ''' </summary>
    Private Const ICATer_物名表示 = &H1
    Private Const ICATer_物理表示 = &H2
    Private Const ICATer_メモ表示 = &H4
    Private Const ICATer_NULL色表示 = &H8
    Private Const ICATer_箱色表示 = &H10
    Private Const ICATer_強調表示 = &H20
    Public Const c_空白 = " "
    Private i_スクロール As Integer   'スクロール回数
    Private m_スクロ始点 As Point
    Private m_スクロ終点 As Point
    ''' <summary>
    ''' Each modifier key has its own Boolean, so any combination of Ctrl, Shift and Alt can be true
    ''' at once.
    ''' </summary>
    Private bkey_Ctl As Boolean
    Private bkey_Sft As Boolean
    Private bkey_Alt As Boolean
    ''' <summary>
    ''' 1654 and 1169 are the same numbers as the A3 landscape entry of i_サイズ. The limits therefore
    ''' work out to 4962 by 2338, three of those widths across and two of those heights down.
    ''' </summary>
    Private MAX_図X As Long = 3 * 1654
    Private MAX_図Y As Long = 2 * 1169
    Private MAX_用紙縦 As Integer
    Private MAX_用紙横 As Integer
    Public i_行追加 As Integer
    Public i_列追加 As Integer
    Private MAX_箱 As Integer             'ソート用
    Private MAX_関係 As Integer           'ソート用
    Private MAX_属性 As Integer            'ソート用
    Private MAX_メモ As Integer          'ソート用
    Const MIN_高 = 24                'ソート用
    Const MIN_IH = 22
    Const MIN_幅 = 50          'ソート用
    Const MIN_長 = 20          'ソート用
    Const MIN_グリッド = 4
    ''' <summary>
    ''' MIN_足H and MIN_足Q are exactly half and a quarter of MIN_足: 12 / 2 = 6 and 12 / 4 = 3.
    ''' </summary>
    Const MIN_足 = 12
    Const MIN_足H = 6
    Const MIN_足Q = 3
    ''' <summary>
    ''' The ! suffix makes both literals Single, the same type as facter. On facter's scale, where
    ''' 1.0 is 100%, 0.05 corresponds to 5% and 2.0 to 200%.
    ''' </summary>
    Const MIN_df = 0.05!
    Const MAX_df = 2.0!
    '------------------------------------------------------------------------------------------
    Private Font_区分 As New Font(c_ST_font, 9, FontStyle.Regular)
    Private Font_Box As New Font(c_ST_font, 9, FontStyle.Regular)
    Private Font_非強調 As New Font(c_ST_font, 9, FontStyle.Regular)
    Private Font_印刷Box名 As New Font(c_ST_font, 10, FontStyle.Regular)
    Private Font_Box名 As New Font(c_ST_font, 10, FontStyle.Bold)
    Private Font_DBG As New Font(c_ST_font, 9, FontStyle.Regular)
    Private Font_印刷区分 As New Font(c_ST_font, 9, FontStyle.Regular)
    Private Brush_区分 As New SolidBrush(Color.Black)
    Private Brush_Box As New SolidBrush(Color.Black)
    Private Brush_Box白黒 As New SolidBrush(Color.Black)
    Private Brush_対応表 As New SolidBrush(Color.Black)
    Private Brush_反転 As New SolidBrush(Color.White)
    Private Brush_DBG As New SolidBrush(Color.Black)
    Private Brush_印刷区分 As New SolidBrush(Color.Black)
    Private Brush_白黒 As New SolidBrush(Color.White)
    Private Brush_非強調 As New SolidBrush(Color.Gray)
    Private Brush_NULL可 As New SolidBrush(Color.Blue)
    ''' <summary>
    ''' Declared without New, so this and Brush_複写 are Nothing until assigned. Drawing with either
    ''' before that raises NullReferenceException.
    ''' </summary>
    Private Brush_導出 As SolidBrush
    Private Brush_複写 As SolidBrush
    Private pen_線 As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Refers to c_L色初期値, which is declared further down. This compiles because constants are
    ''' resolved at compile time, unlike field initialisers, which run in textual order.
    ''' </summary>
    Private pen_L色初期値 As New Pen(iget_Color(c_L色初期値), 1)
    Private pen_非強調線 As New Pen(Color.Gray, 1)  'メモ
    Private pen_非実装 As New Pen(Color.Black, 1)
    Private pen_非実装白黒 As New Pen(Color.Black, 1)
    Private pen_物理非実装 As New Pen(Color.Black, 1)
    Private pen_色線 As New Pen(Color.Black, 1)    '線
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned, unlike the pens around it.
    ''' </summary>
    Private pen_字 As Pen    '線
    Private pen_fd As New Pen(Color.Black, 1)    'FD
    Private pen_紙 As New Pen(Color.Gray, 1)    '紙
    Private pen_赤線 As New Pen(Color.Red, 3)
    ''' <summary>
    ''' 8421504 is &amp;H808080: every byte is 128, the same triple as the grey row of i_色_標準.
    ''' c_sL色初期値 holds the identical value.
    ''' </summary>
    Const c_L色初期値 = 8421504 'Gray:リレーション：線初期色・白黒線色color.Gra
    Const c_sL色初期値 = 8421504 'Gray:標準色:スーパーセットの箱
    Const i_tol = 4     'ノードの精度
    Const i_1A高 = 16
    Const i_1A幅 = 14 * 1
    ''' <summary>
    ''' Public fields rather than Const, so any code holding the form can replace these texts at run
    ''' time.
    ''' </summary>
    Public c_開日 As String = "適用開始日"
    Public c_終日 As String = "適用終了日"
    ''' <summary>
    ''' Short suffix strings that all begin with an underscore. They are Public Const, so other code
    ''' can compare against them without an instance.
    ''' </summary>
    Public Const c_nkey As String = "_nk"
    Public Const c_nocp As String = "_nc"
    Public Const c_nost As String = "_ns"
    Public Const c_hc As String = "_hc"
    Public Const c_lc As String = "_lc"
    Private i_保存 As Integer   'MDI保存
    Private i_処理 As Integer   'mdi処理
    ''' <summary>
    ''' A VB array declared with (MAX_buf) gets upper bound 50, so i_ix and S_buf each hold 51
    ''' elements, indexed 0 to 50.
    ''' </summary>
    Private Const MAX_buf = 50
    Private IX_buf As Integer   'buf数
    Private MAX_処理 As Integer   'mdi処理 for save/load
    Private i_ix(MAX_buf) As Integer
    Private S_buf(MAX_buf) As Sbuf
    ''' <summary>
    ''' Sequential codes, not bit flags: io_関係 (3) equals io_箱 Or io_属性, so these must be compared
    ''' with =, never tested with And. io_終了 is 255.
    ''' </summary>
    Const io_箱 = &H1   '箱_属_関_イ_メ
    Const io_属性 = &H2
    Const io_関係 = &H3
    Const io_メモ = &H4
    Const io_印刷 = &H5
    Const io_設定 = &H6
    Const io_終了 = &HFF
    Private iwin_X As Integer  'x焦点
    Private iwin_Y As Integer   'Y焦点
    Private P表示原点 As S絶対座標系        '今の焦点x,y～表示(ux)ベース
    Private P表示範囲 As S絶対座標系        '表示画面(ux)
    ''' <summary>
    ''' Starts at -1 while P原点保存 is not allocated, so no element of P原点保存 may be read until the
    ''' array is ReDim'd.
    ''' </summary>
    Private n_原点保存 As Integer = -1
    Private P原点保存() As S絶対座標系
    ''' <summary>
    ''' facter starts at 1.0 (100%). ifacter has no initialiser and starts at 0.0; a Single division
    ''' by 0.0 gives Infinity rather than an exception.
    ''' </summary>
    Private facter As Single = 1.0!         '倍率f=1.0が100%(初期)
    Private ifacter As Single         '倍率f=1.0が100%(初期)
    Private bWクリック As Boolean

    ''' <summary>
    ''' Initialised to an empty array rather than Nothing, so its Length is 0 and a For Each over it
    ''' simply runs zero times.
    ''' </summary>
    Public c検索文字() As String = {}
    Public S_印刷 As S印刷
    ''' <summary>
    ''' Upper bound 1 gives two elements each, indexes 0 and 1, matching the values of ip_X and
    ''' ip_Y.
    ''' </summary>
    Private L_mi範囲(1) As Long
    Private L_mx範囲(1) As Long
    Private L_印刷X As Long
    Private L_印刷Y As Long
    Public b_map印刷(,) As Boolean
    Public b_map保存(,) As Boolean
    Public map_行 As Integer
    Public map_列 As Integer
    Public map_行旧 As Integer
    Public map_列旧 As Integer
    '------------------------------------------------------------------------------------------
    '         -用紙設定
    '------------------------------------------------------------------------------------------
    Public b_PDF印刷 As Boolean
    ''' <summary>
    ''' Sizes from ip_A4 = 0 to ip_A0 = 4 match the first index of i_サイズ, and ip_横 = 0 and ip_縦 = 1
    ''' match its second index.
    ''' </summary>
    Const ip_A4 = 0
    Const ip_A3 = 1
    Const ip_A2 = 2
    Const ip_A1 = 3
    Const ip_A0 = 4
    Const ip_横 = 0
    Const ip_縦 = 1
    ''' <summary>
    ''' Laid out as (size, orientation, pair). For example, i_サイズ(ip_A4, ip_横, 0) is 1169 and
    ''' i_サイズ(ip_A4, ip_横, 1) is 827, and the ip_縦 entry swaps them. Each size's short side equals
    ''' the long side of the size before it: A3's 1169 equals A4's 1169, and A2's 1654 equals A3's
    ''' 1654.
    ''' </summary>
    Private i_サイズ(,,) As Integer = {{{1169, 827}, {827, 1169}}, {{1654, 1169}, {1169, 1654}}, {{2339, 1654}, {1654, 2339}}, {{3311, 2339}, {2339, 3311}}, {{4681, 3311}, {3311, 4681}}}
    '------------------------------------------------------------------------------------------
    '         -箱
    '------------------------------------------------------------------------------------------
    Public S_箱(0) As S箱
    Public n_箱 As Integer
    Private n_削除箱 As Integer     '2020-11-28
    Private i_属性区分 As Integer
    Private i_属 As Integer
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned.
    ''' </summary>
    Private ToolTip属性 As ToolTip
    Public Const ic_ID = 0
    Public Const ic_IR = 1
    Public Const ic_AT = 2
    Public Const ic_一般 = 32
    Public Const b_実装 = True   '----------- 実装識別子---------------------
    Public Const b_非実 = False
    Public Const b_同一 = True   '----------- 物理名識別ーーーーーーーーーーーーー
    Public Const b_相違 = False
    Public Const b_上実 = True   '----------- 上下実装識別-------------------------
    Public Const b_下実 = False
    ''' <summary>
    ''' ic_上下実 is 3, which equals ic_上実 Or ic_下実 (1 Or 2), so And with either of those bits reports
    ''' true for it.
    ''' </summary>
    Public Const ic_上実 = 1
    Public Const ic_下実 = 2
    Public Const ic_上下実 = 3
    Public Const b_中心 = True   '------------- 属性中央揃え -----------------------
    Public Const b_可変 = False
    ''' <summary>
    ''' Note the sense: b_NotNull is False and b_Null is True, so a True flag here means nulls are
    ''' allowed.
    ''' </summary>
    Public Const b_NotNull = False
    Public Const b_Null = True

    Public Const ic_箱 = 0
    Public Const ic_LR = 1
    Public Const ic_属 = 2 '------------- 属性縦左揃え -----------------------
    Public Const ic_L = 0
    Public Const ic_R = 1
    '--------------------------------------------------------------------------
    Public S_属性() As S属性
    Public n_属性 As Integer
    Private n_削属性 As Integer '2020-11-28~~
    ''' <summary>
    ''' Three lines joined by vbCrLf. The text pairs the three answers of a Yes/No/Cancel prompt
    ''' with the (C) item, the (D) item and the general item, in that order.
    ''' </summary>
    Public Const c項目msg As String = " 重複項目は『はい』  :(C)" & vbCrLf &
                                      " 計算項目は『いいえ』:(D)" & vbCrLf &
                                      " 一般項目は『キャンセル』"

    Const ic_整数 = 11
    Const ic_長整数 = 12
    Const ic_実数 = 13
    Const ic_倍実数 = 14
    Const ic_文字列 = 15
    Const ic_日時 = 18

    '-- DDL CSV記述フォーマット ------------------------------------------------
    ' CRUD,ドメイン名,物理名,お客さま名称,長さ,少数桁,UniqueIndex,NotNull
    '2022-05-13
    Public Const c_COMMA As String = ","
    ''' <summary>
    ''' Text tokens that contain no comma and no line break themselves, so one can stand in for
    ''' c_COMMA or c_改行 inside a single CSV field without splitting it.
    ''' </summary>
    Private Const c_COMMA変換 As String = "ICATer_CTLCD_COMMA"
    Public Const c_改行 As String = vbCrLf
    Private Const c_改行変換 As String = "ICATer_CTLCD_CrLf"
    '-- ATR CSV記述フォーマット ------------------------------------------------
    'アトリビュートリスト出力（全項目）
    Private Const c_No As String = "No."
    Private Const c_Box_NM As String = "箱名"
    Private Const c_Box_物 As String = "箱物理名"
    Private Const c_Box_note As String = "箱備考"
    Private Const c_FD_Opt As String = "FDオプション"
    Private Const c_区分根拠 As String = "区分根拠"
    Private Const c_Atr_NM As String = "アトリビュート名"
    Private Const c_Atr_物 As String = "アトリビュート物理名"
    Private Const c_ドメイン名 As String = "ドメイン名"
    Private Const c_サイズ As String = "データサイズ"
    Private Const c_少数桁 As String = "少数桁"
    Private Const c_Unidx As String = "UniqueIndex"
    Private Const c_Nnull As String = "NotNull"
    Private Const c_属性 As String = "属性"
    Private Const c_Box_No As String = "箱ID"
    Private Const c_Atr_No As String = "AtrID"
    Private Const c_実装 As String = "実装"
    Private Const c_タイプ As String = "タイプ"
    Private Const c_タイプID As String = "タイプID"
    Private Const c_note As String = "備考"
    Private Const c_ドメイン As String = "ドメインID"
    Private Const c_前提 As String = "前提"
    Private Const c_ロック As String = "ロック"
    Private Const c_計算式 As String = "計算式"
    Private Const c_Box_lst As String = "★箱リスト★"
    Private Const c_Atr個別_lst As String = "★個別アトリビュートリスト★"
    Private Const c_Atr共通_lst As String = "★共通アトリビュートリスト★"
    ''' <summary>
    ''' Built entirely from constants at compile time. It has nine columns, 箱名 through 区分根拠, ending
    ''' with c_改行, so the order of the pieces fixes each column's position.
    ''' </summary>
    Private Const c_Box_lst_Hdr As String = c_Box_NM & c_COMMA & c_Box_物 & c_COMMA & c_実装 & c_COMMA & c_タイプ & c_COMMA &
                                            c_Box_No & c_COMMA & c_タイプID & c_COMMA & c_Box_note & c_COMMA & c_FD_Opt & c_COMMA &
                                            c_区分根拠 & c_改行
    ''' <summary>
    ''' Counts twenty columns, from c_Box_NM to c_FD_Opt, which equals nc_CSV. Changing the column
    ''' list without changing nc_CSV breaks that equality.
    ''' </summary>
    Private Const c_Atr個別_lst_Hdr As String = c_Box_NM & c_COMMA & c_Box_物 & c_COMMA & c_Atr_NM & c_COMMA & c_Atr_物 & c_COMMA &
                                                c_ドメイン名 & c_COMMA & c_サイズ & c_COMMA & c_少数桁 & c_COMMA & c_Unidx & c_COMMA &
                                                c_Nnull & c_COMMA & c_属性 & c_COMMA & c_Box_No & c_COMMA & c_Atr_No & c_COMMA &
                                                c_タイプ & c_COMMA & c_実装 & c_COMMA & c_note & c_COMMA & c_前提 & c_COMMA &
                                                c_ロック & c_COMMA & c_計算式 & c_COMMA & c_Box_note & c_COMMA & c_FD_Opt & c_改行
    ''' <summary>
    ''' Five columns, ending in c_ドメイン (ドメインID) rather than c_ドメイン名.
    ''' </summary>
    Private Const c_Atr共通_lst_Hdr As String = c_Atr_NM & c_COMMA & c_サイズ & c_COMMA & c_少数桁 & c_COMMA & c_Atr_No & c_COMMA &
                                                c_ドメイン & c_改行
    ''' <summary>
    ''' csv_data is declared as a two-dimensional array without bounds, so it is Nothing until
    ''' ReDim'd.
    ''' </summary>
    Private Const nc_CSV = 20                               '2021-07-10
    Private csv_data(,) As String                           '2021-07-10
    Private Const ircsv_Hdr As Integer = 1
    Private Const ircsv_Dat As Integer = 2                  '2021-07-10
    ' リスト作成バグの訂正(0090 2021-5-10  5:02 ‎Monday, ‎May ‎10, ‎2021)
    Private nエラー件数 As Integer                          '2021-07-10
    '------------------------------------------------------------------------------------------------------------------
    Private Const c_NotNull As String = "×"
    Private Const c_Null As String = "○"
    Private n_基本属性 As Integer
    Private c_基本属性(,) As String
    '------------------------------------------------------------------------------------------
    '         -関連 --
    '------------------------------------------------------------------------------------------
    Public S_関係() As S関係
    Public n_関係 As Integer
    Private n_削関係 As Integer   '2020-11-28
    Private L_関係 As S関係
    ''' <summary>
    ''' Starts at -1, a value that lies outside every array index, unlike L_選箱, which starts at 0.
    ''' </summary>
    Private L_選関係 As Integer = -1
    Private L_選箱 As Integer
    Private S_選Node() As Sノード
    Private L_選線 As Integer
    Private L_サブセット As Integer
    '------------------------------------------------------------------------------------------
    '         -クラス間通信-
    '------------------------------------------------------------------------------------------
    Const b_OK = True
    Const b_NG = False
    Public Const b_有 As Boolean = True
    Public Const b_無 As Boolean = False
    '---------------------------------------------------
    '  ノードの意味定義
    '---------------------------------------------------
    Public Const n_Node = 14  'ノードの数

    ''' <summary>
    ''' n_Node中 is exactly half of n_Node: 14 / 2 = 7.
    ''' </summary>
    Public Const n_Node中 = 7  'ノードの数
    Const in_未使 = 0    ' 未使用
    Const in_始点 = 1    ' 関係の始点
    Const in_中点 = 2    ' 説明表示部
    Const in_終点 = 3    ' 関係の終点
    Const in_相対 = 4    ' 均等配置　　
    Const in_絶対 = 5    '
    Const in_箱基 = 6    '
    Const in_箱足 = 7    '
    ''' <summary>
    ''' ic_先 to ic_線 run 0 to 3, and ic_他 is -1, outside that range.
    ''' </summary>
    Const ic_先 = 0    ' 中心より先行、後続選択
    Const ic_後 = 1
    Const ic_生 = 2    ' 中心より先行、後続選択
    Const ic_線 = 3
    Const ic_他 = -1
    '---------------------------------------------------
    '  箱足情報定義
    '---------------------------------------------------
    Const iv_Xo = 0
    Const iv_Yo = 1
    Const iv_幅 = 2
    Const iv_高 = 3
    Const iv_Dx = 4
    Const iv_Dy = 5
    ''' <summary>
    ''' Four rows by six columns. The row count matches the four side codes ic_辺右 to ic_辺下 (0 to 3),
    ''' and the column count matches iv_Xo to iv_Dy. In every row exactly one of the first two
    ''' entries is nonzero: row 0 has Xo = 1, row 1 has Yo = -1, row 2 has Xo = -1, row 3 has Yo =
    ''' 1.
    ''' </summary>
    Dim i_足方向(,) As Integer = {{1, 0, 1, 0, 0, 1}, {0, -1, 0, 0, 1, 0}, {-1, 0, 0, 0, 0, 1}, {0, 1, 0, 1, 1, 0}}
    '------------------------------------------------------------------------------------------
    '         -タイプ 2021-05-14c
    '                                    +--これ以降３個追加　総足す
    '                                    |
    '          -4---------------10------------------------14-----------17------
    '          |               |                                        |
    '          1               6                                        1
    '          |               |                                        |
    '          1---リソース     1                                        1
    '          |               |                                        |
    '          |---イベント     |--MO---これ以降２個追加　総足す          |--HDR
    '          |---対照表   ----|    |                                   |
    '          |---対応表   ----|    |                                   |
    '          |---再帰     ----|    |                                   |
    '          7                16
    '          |               |
    '          1---未分類      1---SP
    '                          |
    '                          |---セット
    '          1               17                 1
    '          |               |                  |
    '          1---ZZーアトリビュート               1----R-HDR
    '                                             |
    '                                             1----R-DTL
    '------------------------------------------------------------------------------------------
    Public Const ic_不明 = -1   ' -1
    ''' <summary>
    ''' Type codes run from 0 to 19 with no gaps: twenty values, which is the length of c_タイプ名称,
    ''' c_表記号, and the row count of both colour tables.
    ''' </summary>
    Public Const ic_リソース = 0    ' 0
    Public Const ic_イベント = 1    ' 1
    Public Const ic_対照表 = 2   ' 2
    Public Const ic_対応表 = 3   ' 3
    Public Const ic_再帰 = 4   ' 4
    Public Const ic_HDR = 5   ' 5
    Public Const ic_DTL = 6   ' 6
    Public Const ic_VER = 7   ' 7
    Public Const ic_VEE = 8   ' 8
    Public Const ic_VE = 9   ' 9
    Public Const ic_SPセット = 10   ' A
    Public Const ic_SBセット = 11   ' B
    Public Const ic_MO = 12   ' C
    Public Const ic_ターボ = 13   ' D
    Public Const ic_概念 = 14   ' E
    Public Const ic_未分類 = 15   ' F
    Public Const ic_未定義 = 16   ' G
    Public Const ic_名称 = 17   ' H
    Public Const ic_R_HDR = 18   ' I
    Public Const ic_R_DTL = 19   ' J
    '------------------------------------------------------------------------------------------
    Public Const ic_先行 = 30
    Public Const ic_関係 = 32
    Private i_タイプ() As Integer
    Private e_タイプ() As Integer
    ''' <summary>
    ''' Indexed by the ic_ type codes. For example, ic_SPセット = 10 gives スーパーセット here, SP in c_表記号,
    ''' and {128, 128, 128} in i_色_標準.
    ''' </summary>
    Public c_タイプ名称() As String = {"リソース", "イベント", "対照表", "対応表", "再帰", "イベントヘッダ", "イベントディテール", "リソース的VE", "イベント的VE", "VE", "スーパーセット", "サブセット", "MO", "導出テーブル", "クラス", "未分類", "未定義", "名称ファイル", "リソースヘッダ", "リソースディテール"}
    Public c_表記号() As String = {"R", "E", "対照表", "対応表", "再帰", "HDR", "DTL", "VER", "VEE", "VE", "SP", "SB", "MO", "ターボ", "概念", "未分類", "未定義", "名称", "R_HDR", "R_DTL"}
    ''' <summary>
    ''' Arrays are reference types, so this assignment makes c_FD記号 and c_タイプ名称 name one shared
    ''' array, and changing an element through either is seen through both. It also relies on
    ''' c_タイプ名称 being initialised first; moving this field above it would leave c_FD記号 Nothing.
    ''' </summary>
    Private c_FD記号() As String = c_タイプ名称  'タイプの辞書をここへ。
    Private c_FDタイプ() As String = {"リソース", "イベント", "その他"}
    Private Const ic_無 = 0
    Private Const ic_有 = 1
    Private i_nm有無() As Integer   'Node名
    Const b_未 = False '
    Const b_固 = True  '
    Private b_nm固定() As Boolean 'Node名
    Public Const ic_0 = 0
    Public Const ic_1 = 1
    Public Const ic_m = 9
    Private i_nm() As Integer    'Node名字熊份類
    Public i_色(,) As Integer   '元の色
    ''' <summary>
    ''' Twenty rows of R, G, B values in 0 to 255, one row per type code. For example, row ic_イベント =
    ''' 1 is {255, 224, 255}.
    ''' </summary>
    Public i_色_標準(,) As Integer = {{255, 255, 224}, {255, 224, 255}, {224, 255, 224}, {224, 255, 224}, {255, 255, 224}, {255, 224, 255}, {255, 224, 255}, {224, 240, 255}, {224, 240, 255}, {224, 240, 255}, {128, 128, 128}, {224, 224, 224}, {224, 240, 255}, {240, 230, 255}, {224, 240, 255}, {255, 240, 224}, {255, 240, 224}, {240, 230, 255}, {255, 255, 224}, {255, 255, 224}}   '標準色
    ''' <summary>
    ''' Every row is {255, 255, 255}, so every type code maps to white in this table.
    ''' </summary>
    Public i_色_白黒(,) As Integer = {{255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}, {255, 255, 255}}   'printer  R,G,B,R,G,B,...番、 Node名、の順
    '------------------------------------------------------------------------------------------
    '         -メモ
    '------------------------------------------------------------------------------------------
    Public S_メモ() As Sメモ

    Public n_メモ As Integer

    Private csv_buf As Sbuf

    '------------------------------------------------------------------------------------------
    '       クリップボード ホスト登録
    '       S_クリップボード  <- Sbuf
    '------------------------------------------------------------------------------------------
    Private S_クリップボード As Object
    Private S_クリップボードV As Object
    '-----------------------------------------------------------------------------------------
    'A-----bufferに対する操作 -----
    Private n_add箱 As Integer
    Private n_add属性 As Integer
    Private n_add関係 As Integer
    Private n_addメモ As Integer

    ''' <summary>
    ''' Each line declares an array, its count and, where present, an S新旧ID array together. S_新メモ
    ''' has no matching ID array.
    ''' </summary>
    Private S_新箱() As S箱, n_新箱 As Integer, ID_新箱() As S新旧ID
    Private S_新属性() As S属性, n_新属性 As Integer, ID_新属性() As S新旧ID
    Private S_新関係() As S関係, n_新関係 As Integer, ID_新関係() As S新旧ID
    Private S_新メモ() As Sメモ, n_新メモ As Integer

    Private L_mi(1) As Long
    Private L_mx(1) As Long

    '-----------------------------------------------------------------------------------------
    '       MODE      Const
    '-----------------------------------------------------------------------------------------
    Const j_フリー = 0
    Const j_箱作成 = 1
    Const i_VE作成 = 2
    Const i_MO作成 = 3    '
    Const i_SS作成 = 4    '
    Const i_RC作成 = 5    '
    Const i_HD作成 = 6    '
    Const i_AA作成 = 7    '
    Const j_関係付 = 8
    Const j_複選択 = 9    '
    Const j_箱選択 = 10    'Click起動後、
    Const j_線変形 = 11    'Click起動後、
    Const j_AA移動 = 12    '複数Area
    Const j_AA修正 = 13  '
    Const j_箱名修 = 14  '
    Const j_属性修 = 15  '
    Const j_項移動 = 16  'm_項移動
    Const j_複移動 = 17   'm_複移動
    Const j_単移動 = 18   'm_単移動
    Const j_図移動 = 19   'm_図移動
    Const j_箱変形 = 20    'Click起動後、箱
    Const j_clik箱 = 22
    Const j_clik線 = 23
    Const j_clik項 = 24
    Const j_clikAA = 26
    Const i_R_HD作成 = 30     '
    ''' <summary>
    ''' The two mouse bits sit far above every mode number, so either can be combined with a mode
    ''' and stripped again. For example, j_箱選択 Or j_マウス左 is &amp;H10000A, and &amp;H10000A And
    ''' &amp;HFFFFF gives back 10.
    ''' </summary>
    Const j_マウス右 = &H200000
    Const j_マウス左 = &H100000
    '---------------------------
    Private i_Comモード As Integer   '0:標準模、箱追加
    Private i_Comモード保存 As Integer   'mode保存
    Private i_Comマウス As Integer    'マウス位置
    Private N_選箱A() As Integer
    Private N_選項A() As Integer
    Private N_選関A() As Integer
    Private N_選メA() As Integer
    Private ID_選辺 As Integer
    Private n_選箱 As Integer    '複数選択数
    Private N_選位置 As Integer    '選位置番号
    Private N_選線 As Integer    '選関係番号
    Private m_drg始点 As Point
    Private m_drg終点 As Point
    Private id_変X As Integer
    Private id_変Y As Integer
    Private id_変幅 As Integer
    Private id_変高 As Integer
    Private id_変H As Integer
    Private id_変V As Integer
    Const ic_辺無 = -1
    ''' <summary>
    ''' The four side codes run counter-clockwise from right (0) to down (3), so (side + 2) Mod 4
    ''' gives the opposite side: 0 to 2, and 1 to 3. ic_辺横 and ic_辺縦 skip 4, and the corners take 7
    ''' to 10.
    ''' </summary>
    Public Const ic_辺右 = 0     'symbol定義
    Public Const ic_辺上 = 1
    Public Const ic_辺左 = 2
    Public Const ic_辺下 = 3
    Const ic_辺横 = 5
    Const ic_辺縦 = 6
    Const ic_左上 = 7
    Const ic_左下 = 8
    Const ic_右上 = 9
    Const ic_右下 = 10
    Private ic_辺A() As Integer
    ''' <summary>
    ''' The sign of the value gives the position: -1 for left, 0 for centre, 1 for right.
    ''' </summary>
    Const ic_位左 = -1
    Const ic_位中 = 0
    Const ic_位右 = 1

    '------------------------------------------------------------------------------------------

    Private Pm_セパレータ1 As New ToolStripSeparator
    Private Pm_セパレータ2 As New ToolStripSeparator
    Private Pm_セパレータ3 As New ToolStripSeparator
    Private Pm_セパレータ4 As New ToolStripSeparator
    Private Pm_プロパティ As New ToolStripMenuItem("プロパティ")
    Private Pm_VE作成 As New ToolStripMenuItem("クラス作成")
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned, unlike the items around it.
    ''' </summary>
    Private Psm_VEV As ToolStripMenuItem
    Private Pm_MO作成 As New ToolStripMenuItem("MO作成")
    Private Pm_サブセット As New ToolStripMenuItem("サブセット作成")
    Private Pm_再帰作成 As New ToolStripMenuItem("再帰作成")
    Private Pm_HDRDTL作成 As New ToolStripMenuItem("MA作成")
    Private Pm_ATRLIST As New ToolStripMenuItem("アトリビュートリスト")
    Private Pm_箱削除 As New ToolStripMenuItem("削除")
    Private Pm_AListCSV As New ToolStripMenuItem("アトリビュート一覧出力")
    Private Pm_DDLCSV As New ToolStripMenuItem("DDL出力")
    Private Pm_FDオプション As New ToolStripMenuItem("FDオプション")
    Private Pm_FD出力 As New ToolStripMenuItem("楽々連携FD出力")
    Private Pm_強制入力 As New ToolStripMenuItem("強制入力")
    Private Psm_Re再生RP As New ToolStripMenuItem("(R)再生：置換")
    Private Psm_Re再生AD As New ToolStripMenuItem("(R)再生：追加")
    Private Psm_Re再生CL As New ToolStripMenuItem("(R)再生：クリア")
    Private Psm_ID全てCL As New ToolStripMenuItem("ID全てクリア")
    Private Pm_非実装 As New ToolStripMenuItem("実装⇔非実装")
    Private Pm_強制実装非実装 As New ToolStripMenuItem("強制実装非実装")
    Private Psm_非実装 As New ToolStripMenuItem("非実装")
    Private Psm_実装 As New ToolStripMenuItem("実装")
    Private Psm_物理非実装 As New ToolStripMenuItem("物理非実装")
    Private Psm_物理実装 As New ToolStripMenuItem("物理実装")
    Private Pm_タイプ As New ToolStripMenuItem("タイプ")
    Private Psm_リソース As New ToolStripMenuItem("リソース")
    Private Psm_イベント As New ToolStripMenuItem("イベント")
    Private Psm_未分類 As New ToolStripMenuItem("未分類")
    Private Psm_ターボ As New ToolStripMenuItem("導出テーブル")
    Private Psm_後で決 As New ToolStripMenuItem("後で決める")
    Private Psm_スーパ As New ToolStripMenuItem("クラス")
    Private Psm_名称 As New ToolStripMenuItem("名称")
    Private Pm_T中心 As New ToolStripMenuItem("T線中心固定")
    Private Pm_線整列 As New ToolStripMenuItem("線整列")
    Private Pm_整列 As New ToolStripMenuItem("整列")
    Private Pm_極X整列 As New ToolStripMenuItem("極整列：左←")
    Private Pm_極Y整列 As New ToolStripMenuItem("極整列：上↑")
    Private Pm_X整列 As New ToolStripMenuItem("左揃え")
    Private Pm_Y整列 As New ToolStripMenuItem("上揃え")
    Private Pm_等間隔 As New ToolStripMenuItem("等間隔")
    Private Pm_箱サイズ As New ToolStripMenuItem("サイズ変更")
    Private Psm_最適化 As New ToolStripMenuItem("最適化")
    Private Psm_最適化整列 As New ToolStripMenuItem("最適化＆整列")
    Private Psm_幅合わせ As New ToolStripMenuItem("最大幅合わせ")
    Private Psm_高さ合わせ As New ToolStripMenuItem("最大高さ合わせ")
    Private Psm_最小化 As New ToolStripMenuItem("最小化")
    Private Psm_箱名最大化 As New ToolStripMenuItem("箱名最大化")
    Private Psm_箱名最小化 As New ToolStripMenuItem("箱名最小化")
    Private Pm_箱名 As New ToolStripMenuItem("箱名")
    Private Pm_箱名付与 As New ToolStripMenuItem("箱名付与")
    Private Pm_一括箱名 As New ToolStripMenuItem("クリップボードから箱名一括設定")
    Private Pm_繋ぎ変え As New ToolStripMenuItem("繋ぎ変え")
    Private Pm_画面生成 As New ToolStripMenuItem("画面生成")
    Private Pm_URLアクション As New ToolStripMenuItem("URLアクション")
    ''' <summary>
    ''' Constructed without a caption, like Psm_kR継承 and the Psm_箱名先, 後 and 生 items.
    ''' </summary>
    Private Psm_URLアクション1 As New ToolStripMenuItem
    Private Psm_URLアクション2 As New ToolStripMenuItem
    Private Psm_URLアクション3 As New ToolStripMenuItem
    Private Pm_属プロパティ As New ToolStripMenuItem("プロパティ")
    Private Pm_属一般切替 As New ToolStripMenuItem("一般項目")
    Private Pm_属導出切替 As New ToolStripMenuItem("計算項目(D)")
    Private Pm_属複写切替 As New ToolStripMenuItem("重複項目(C)")
    Private Pm_NOTNULL切替 As New ToolStripMenuItem("NotNull切替")
    Private Pm_ファイル As New ToolStripMenuItem("ファイル")
    Private Pm_編集 As New ToolStripMenuItem("編集")
    Private Pm_印刷 As New ToolStripMenuItem("印刷")
    Private Pm_ツール As New ToolStripMenuItem("ツール")
    Private Pm_インポート As New ToolStripMenuItem("インポート")
    Private Pm_エクスポート As New ToolStripMenuItem("エクスポート")
    Private Pm_設定 As New ToolStripMenuItem("設定")
    Private Pm_表示 As New ToolStripMenuItem("表示")
    Private Psm_読み込み As New ToolStripMenuItem("開く")
    Private Psm_再読込 As New ToolStripMenuItem("再読込")   ' 2022-05-08
    Private Psm_保存 As New ToolStripMenuItem("上書き保存")
    Private Psm_名付保存 As New ToolStripMenuItem("名前を付けて保存")
    Private Psm_新規作成 As New ToolStripMenuItem("新規作成")
    Private Psm_AListCSV As New ToolStripMenuItem("アトリビュート一覧出力")
    Private Psm_EListCSV As New ToolStripMenuItem("箱一覧出力")
    Private Psm_F統合 As New ToolStripMenuItem("ファイル統合")
    Private Psm_メモ As New ToolStripMenuItem("メモ作成")
    Private Psm_箱作成 As New ToolStripMenuItem("箱作成")
    Private Psm_関係接続 As New ToolStripMenuItem("関係接続")
    Private Psm_検索 As New ToolStripMenuItem("検索")
    Private Psm_印刷 As New ToolStripMenuItem("印刷")
    Private Psm_印刷プレビュー As New ToolStripMenuItem("印刷プレビュー")
    Private Psm_印刷設定 As New ToolStripMenuItem("印刷設定")
    Private Psm_ミニマップ As New ToolStripMenuItem("ミニマップ")
    Private Psm_物理チェック As New ToolStripMenuItem("物理チェック")
    Private Psm_Get_PhysicalListCSV As New ToolStripMenuItem("物理リスト一括読込")
    Private Psm_DDLCSV As New ToolStripMenuItem("DDL出力")
    Private Psm_FD出力 As New ToolStripMenuItem("楽々連携FD出力")
    Private Psm_強調表示 As New ToolStripMenuItem("実装強調切替")
    Private Psm_物名表示 As New ToolStripMenuItem("箱物理名表示")
    Private Psm_物理表示 As New ToolStripMenuItem("物理名表示")
    Private Psm_メモ表示 As New ToolStripMenuItem("メモ表示切替")
    Private Psm_NULL色表示 As New ToolStripMenuItem("NULL可項目強調切替")
    Private Psm_箱色表示 As New ToolStripMenuItem("箱色表示切替")

    Private Psm_画板拡大 As New ToolStripMenuItem("画板サイズ変更")
    Private Psm_kR継承 As New ToolStripMenuItem
    Private Psm_SYSTEM As New ToolStripMenuItem("SYSTEM")
    Private Psm_箱No表示 As New ToolStripMenuItem("箱No表示")
    Private Psm_線No表示 As New ToolStripMenuItem("線No表示")
    Private Psm_Node表示 As New ToolStripMenuItem("Node表示")
    Private Psm_m座標表示 As New ToolStripMenuItem("座標表示")
    Private Psm_clar表示 As New ToolStripMenuItem("表示クリア")
    Private Psm_DBG As New ToolStripMenuItem("DBG")
    Private Pm_直線 As New ToolStripMenuItem("直線")
    Private Pm_結線再 As New ToolStripMenuItem("結線再計算")
    Private Pm_極結線再 As New ToolStripMenuItem("極結線再計算")
    Private Pm_関係箱表示 As New ToolStripMenuItem("関係箱表示")
    Private Psm_箱名先 As New ToolStripMenuItem
    Private Psm_箱名後 As New ToolStripMenuItem
    Private Psm_箱名生 As New ToolStripMenuItem
    Private Pm_線プロパティ As New ToolStripMenuItem("プロパティ")
    Private Pm_線色 As New ToolStripMenuItem("線色")
    Private Pm_メモ編集 As New ToolStripMenuItem("メモ編集")
    Private Pm_メモ色 As New ToolStripMenuItem("メモ色")
    Private Pm_メモフォント As New ToolStripMenuItem("メモフォント")
    Private Pm_メモ整列 As New ToolStripMenuItem("整列")
    Private Psm_メモ整列上 As New ToolStripMenuItem("上揃え")
    Private Psm_メモ整列左 As New ToolStripMenuItem("左揃え")
    ''' <summary>
    ''' Five separate context menus, each created per form instance.
    ''' </summary>
    Private cms箱右 As New ContextMenuStrip
    Private cms属右 As New ContextMenuStrip
    Private cms線右 As New ContextMenuStrip
    Private cmsメモ右 As New ContextMenuStrip
    Private cms空右 As New ContextMenuStrip

    ''' <summary>
    ''' Section codes 0 and 11 to 20 are contiguous after 11, one code per file named in the
    ''' trailing comments.
    ''' </summary>
    Const if_Ver = 0           'Version file
    Const if_ウインドウ = 11   '
    Const if_印刷情報 = 12  'c_baseFNAME & "print.dat"
    Const if_箱 = 13   'c_baseFNAME & "boxcsv.csv"
    Const if_アトリビュート = 14   'c_baseFNAME & "atrcsv.csv" 2021-5-30
    Const if_箱属性 = 15   'c_baseFNAME & "boxatcsv.csv"
    Const if_スパーセット = 16  'c_baseFNAME & "supersetcsv.csv"
    Const if_関係 = 17   'c_baseFNAME & "relatecsv.csv"
    Const if_ノード = 18   'c_baseFNAME & "nodecsv.csv"
    Const if_タイプ = 19
    Const if_メモ = 20   'c_baseFNAME & "menocsv.csv"
    Const i_倍率変更率 = 20   '2021-06-08 倍率変更率


    '2021-09-22
    Const ic_Ora = 0
    Const ic_DB2 = 1

    ''' <summary>
    ''' cDD_形式(n_DD形式) gives seven elements (0 to 6), the same count as cFD_DD記号 and as each row of
    ''' cDD_対応形式. n_DDドメイン = 9 is the upper bound of the ten domain names.
    ''' </summary>
    Const n_DD形式 = 6
    Const n_DDドメイン = 9
    Const ic_CH形式 = 0
    Const ic_TS形式 = 3

    Public cDD_Sドメイン記号() As String = {"文字列", "コード", "整数", "日付", "長整数", "実数", "タイムスタンプ", "日時", "長文字列", "バイナリ"}    'ドメインの辞書をここへ。
    ''' <summary>
    ''' Two rows of ten, aligned with cDD_Sドメイン記号. Row 1 holds values 0 to 5, each a valid column of
    ''' cDD_対応形式 and index of cFD_DD記号. For example, タイムスタンプ (index 6) has 3, which picks TIMESTAMP
    ''' and DT, and 3 is also ic_TS形式.
    ''' </summary>
    Public iDD_Sドメイン記号(,) As Integer = {{100, 110, 200, 300, 210, 220, 320, 310, 400, 410}, {0, 0, 1, 2, 1, 1, 3, 2, 4, 5}}
    Public cDD_形式(n_DD形式) As String
    Private cFD_DD記号() As String = {"C", "N", "D", "DT", "C", "B", "N"}
    Private cDD_対応形式(,) As String = {{"VARCHAR2", "NUMBER", "DATE", "TIMESTAMP", "CLOB", "BLOB", "INTEGER"}, {"NVARCHAR", "NUMBER", "DATE", "TIMESTAMP", "CLOB", "BLOB", "INTEGER"}}

    ''' <summary>
    ''' An IContainer field of the kind the Windows Forms designer uses to collect components for
    ''' disposal together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles on these fields receive their events.
    ''' Assigning a new object to such a field detaches the handlers from the old one and attaches
    ''' them to the new one.
    ''' </summary>
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem箱名最大化 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem箱名最小化 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem整列 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem極整列左 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem極整列上 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem左揃え As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem上揃え As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem等間隔 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem再帰作成 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemサブセット作成 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMO作成 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMA作成 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemクラス作成 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem結線色一括変更 As ToolStripMenuItem

End Class
