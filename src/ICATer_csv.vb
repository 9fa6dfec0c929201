' Exports the diagram's boxes and attributes as CSV, reads such CSV files back, and loads the
' startup environment file of space-separated labels. Export handlers build rows in an Sbuf with
' add_buf_csv, ask for a file name, write the buffer with Class共通.Write_ファイル and offer to open the
' result. Each exported file begins with a marker row whose first field (c_Box_lst, c_Atr個別_lst or
' c_Atr共通_lst) is what CSV_File_読み込み compares to decide how to apply the rows. The attribute list
' holds two sections, each after its own marker and header row: per-box rows of 20 columns, then
' five-column common attribute rows.
Imports System.IO
Partial Public Class ICATer		'2.13
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Fallback font face used when a "フォント名:" line in the env file has nothing after the label.
	''' </summary>
	Private Const c_ST_font As String = "MS ゴシック"

	'V1.07n,箱名,箱物理名,実装,タイプ,箱ID,タイプID,箱備考,FDオプション --> ,区分根拠 add 2.219
	'V1.07n,箱名,箱物理名,アトリビュート名,アトリビュート物理名,ドメイン名,データサイズ,少数桁,UniqueIndex,NotNull,属性,箱ID,AtrID,タイプ,実装,備考,前提,ロック,計算式,箱備考
	'2.219

	Private Const j_clik空 As Integer = 21			'2.14

	''' <summary>
	''' Writes one row per valid box in the order of c_Box_lst_Hdr. Invalid boxes are skipped but
	''' keep their index, so the box ID column shows the S_箱 index and is not renumbered.
	''' </summary>
	Private Sub Psm_EListCSV_Clicked(sender As Object, e As EventArgs)	'箱リストI/O 2.22
		Dim fcsv As Sbuf
		Dim filename, c_lbl As String
		Dim i, n, iret As Integer
		Dim Py As Date = Date.Now

		Call init_buf(fcsv)

		' The first field of this row is what CSV_File_読み込み tests to recognize a box list; the
		' rest of the row is a version tag.
		add_buf_csv(fcsv, c_Box_lst & ",2.230104" & c_改行)		'V1.07t dbg 2.2301

		add_buf_csv(fcsv, c_Box_lst_Hdr)		'V1.07n

		n = 0		'V1.00 2.19
		If n_箱 > 0 Then
			For i = 1 To n_箱
				If S_箱(i).b有効 Then
					If S_箱(i).b実装区分 Then
						c_lbl = "実"
					Else
						c_lbl = "非"
					End If
					n += 1		'V1.00 2.19
					' Names and free-text fields pass through ec_制御文字 before being appended, while
					' physical names and numbers are written as they are; a raw comma in a field
					' would shift later columns when the row is split on commas again.
					add_buf_csv(fcsv, ec_制御文字(S_箱(i).cBox名))
					add_buf_csv(fcsv, "," & S_箱(i).c表箱名)			'c27
					add_buf_csv(fcsv, "," & c_lbl)				'2.121
					add_buf_csv(fcsv, "," & c_表記号(S_箱(i).iタイプ))		'2.121
					add_buf_csv(fcsv, "," & CStr(i))				'V1.07n,箱Id追加
					add_buf_csv(fcsv, "," & CStr(S_箱(i).iタイプ))			'V1.07n,タイプId追加
					add_buf_csv(fcsv, "," & ec_制御文字(S_箱(i).c備考))		'','改行の暫定変換'V1.07n,caget(i).c定義
					add_buf_csv(fcsv, "," & ec_制御文字(S_箱(i).cFDオプション))		'','改行の暫定変換'V1.07n,caget(i).FDオプション
					add_buf_csv(fcsv, "," & ec_制御文字(S_箱(i).c区分根拠))		'',2.219
					add_buf_csv(fcsv, c_改行)

				End If
			Next
		End If
		' The default name drops the last four characters of c_filename (for example ".abc", so
		' "sample.abc" gives "sample_Elist" plus the ten-digit yyMMddHHmm stamp); c_filename must
		' be at least four characters long.
		filename = get_ファイル名("開くファイルを選択してください", "csv", True, c_filename.Substring(0, c_filename.Length - 4) & "_Elist" & Py.ToString("yyMMddHHmm"))		'2.121

		If Not filename = "" Then		'変更99 2.19
			Call Class共通.Write_ファイル(filename, fcsv.buf, fcsv.nbyt, iret)
			' The open prompt appears only when Write_ファイル reports 0 in iret; any other code skips
			' it without a message.
			If iret = 0 Then		'2.229
				If MsgBox("箱リストを出力しました。" & vbCrLf & filename & vbCrLf & vbCrLf & "関連付けされたアプリケーションでcsvファイルを開きますか？", _
				MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
					System.Diagnostics.Process.Start(filename)
				End If
			End If

		End If

		Call PopUp_右false()		'2.23

	End Sub

	''' <summary>
	''' Picks boxes in one of two ways: if N_選箱A(0) holds a selection count, the boxes at
	''' N_選箱A(1..count) are exported whatever their validity or type; otherwise every valid,
	''' implemented box of the allowed types is. Each box gets its left-side detail rows, then its
	''' right-side rows, then one row per base item.
	''' </summary>
	Private Sub Psm_AListCSV_Clicked(sender As Object, e As EventArgs)
		Dim filecsv_sbuf As Sbuf
		Dim filename As String
		Dim i, j As Integer
		Dim Py As Date = Date.Now

		Call init_buf(filecsv_sbuf)
		Call add_buf_csv(filecsv_sbuf, c_Atr個別_lst & ",2.230104" & c_改行)		'V1.07t dbg 2.2301
		Call add_buf_csv(filecsv_sbuf, c_Atr個別_lst_Hdr)		'V1.07n

		If N_選箱A(0) > 0 Then				'V1.07m２．箱選択 2.22
			For j = 1 To N_選箱A(0)
				Call set_AList個別1REC(filecsv_sbuf, N_選箱A(j), S_箱(N_選箱A(j)).nL, S_箱(N_選箱A(j)).L_細属性)
				Call set_AList個別1REC(filecsv_sbuf, N_選箱A(j), S_箱(N_選箱A(j)).nR, S_箱(N_選箱A(j)).R_細属性)
				Call set_AList基本項目(filecsv_sbuf, N_選箱A(j))		'2.230
			Next

		ElseIf n_箱 > 0 Then
			For j = 1 To n_箱
				If S_箱(j).b有効 And S_箱(j).b実装区分 Then
					Select Case S_箱(j).iタイプ
						' Types ic_リソース through ic_概念, plus ic_名称, fall through to export; any
						' other type skips the box.
						Case ic_リソース To ic_概念, ic_名称
						Case Else
							Continue For
					End Select

					Call set_AList個別1REC(filecsv_sbuf, j, S_箱(j).nL, S_箱(j).L_細属性)
					Call set_AList個別1REC(filecsv_sbuf, j, S_箱(j).nR, S_箱(j).R_細属性)
					Call set_AList基本項目(filecsv_sbuf, j)		'2.230
				End If
			Next
		End If

		' The common section follows in the same file under its own marker row, which
		' CSV_File_読み込み scans for to split the file into its two sections.
		Call add_buf_csv(filecsv_sbuf, c_Atr共通_lst & ",2.230104" & c_改行)		'2.121 ☆共通アトリビュートリスト☆
		Call add_buf_csv(filecsv_sbuf, c_Atr共通_lst_Hdr)		'V1.07n,アトリビュート名,データサイズ,少数桁,AtrID,ドメインID

		' n_属性 is the highest index of S_属性, not a count, hence the >= 0 test; a negative value
		' means there are no attributes.
		If n_属性 >= 0 Then
			For j = 0 To n_属性
				If S_属性(j).b有効 Then
					Call set_AList共通1REC(filecsv_sbuf, j, S_属性(j))
				End If
			Next
		End If

		filename = get_ファイル名("保存ファイル名を指定してください", "csv", True, c_filename.Substring(0, c_filename.Length - 4) & "_Alist" & Py.ToString("yyMMddHHmm"))		'2.121

		If Not filename = "" Then		'2.121
			Call Class共通.Write_ファイル(filename, filecsv_sbuf.buf, filecsv_sbuf.nbyt, i)
			If i = 0 Then		'2.229
				If MsgBox("アトリビュートリストを出力しました。" & vbCrLf & filename & vbCrLf & vbCrLf & "関連付けされたアプリケーションでcsvファイルを開きますか？", _
				MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
					System.Diagnostics.Process.Start(filename)
				End If
			End If
		End If

		Call clear_箱()						'V1.07p memory clear
		Call PopUp_右false()

	End Sub

	''' <summary>
	''' nAtr is a count: entries 0 to nAtr-1 of W細属性 are written, so 0 writes nothing and the array
	''' must hold at least nAtr items.
	''' </summary>
	Private Sub set_AList個別1REC(ByRef csvbuf As Sbuf, nobox As Integer, nAtr As Integer, W細属性() As S細属性)
		Dim j As Integer
		If nAtr > -1 Then
			For j = 0 To nAtr - 1		'2.171
				set_AListCSV(csvbuf, nobox, W細属性(j))
			Next
		End If

	End Sub

	''' <summary>
	''' Name, size, scale and domain come from the shared S_属性 entry at W細属性.No属性, while physical
	''' name, uniqueness, NOT NULL, key kind and rule notes come from the per-box entry; the box's
	''' remark and FD option end the 20-column row.
	''' </summary>
	Private Sub set_AListCSV(ByRef csvbuf As Sbuf, nobox As Integer, W細属性 As S細属性)	'2.230

		Dim c_lbl, c_uix As String

		add_buf_csv(csvbuf, ec_制御文字(S_箱(nobox).cBox名))
		add_buf_csv(csvbuf, "," & S_箱(nobox).c表箱名)			'c27
		add_buf_csv(csvbuf, "," & ec_制御文字(S_属性(W細属性.No属性).c属性名))	'',29,'改行の暫定変換 C.LF -> &yen n
		add_buf_csv(csvbuf, "," & W細属性.c物理名称)		'V1.07n
		add_buf_csv(csvbuf, "," & cDD_Sドメイン記号(iget_ドメインidix(S_属性(W細属性.No属性).idドメイン)))
		add_buf_csv(csvbuf, "," & CStr(S_属性(W細属性.No属性).iサイズ))		'V1.07n
		add_buf_csv(csvbuf, "," & CStr(S_属性(W細属性.No属性).i少数桁))		'V1.07n

		' The UniqueIndex column stays empty for 0: iUix 2 writes ",2" and iUix 0 writes ",".
		c_uix = ","		'2.219
		'V1.07n
		If W細属性.iUix <> 0 Then			'2.219
			c_uix = c_uix & CStr(W細属性.iUix)
		End If
		add_buf_csv(csvbuf, c_uix)

		If W細属性.bNotNull = False Then		'2.219
			c_uix = ",×"
		Else
			c_uix = ",○"
		End If
		add_buf_csv(csvbuf, c_uix)

		' 属性区分 0 prints as ID and 1 as Re; a derived or copied extended attribute replaces that
		' mark, so a derived ID attribute prints "(D)".
		Select Case W細属性.i属性区分
			Case 0
				c_lbl = ",ID"
			Case 1
				c_lbl = ",Re"
			Case Else
				c_lbl = ","
		End Select
		Select Case W細属性.i拡張属性
			Case ic_導出
				c_lbl = ",(D)"
			Case ic_複写
				c_lbl = ",(C)"
		End Select
		add_buf_csv(csvbuf, c_lbl)

		add_buf_csv(csvbuf, "," & CStr(nobox))			'V1.07n,箱Id追加
		add_buf_csv(csvbuf, "," & CStr(W細属性.No属性))			'V1.07n,AtrId追加
		add_buf_csv(csvbuf, "," & c_表記号(S_箱(nobox).iタイプ))			'V1.07n,統一表記,タイプものになってるか？2.230 add
		If S_箱(nobox).b実装区分 Then		'2.219
			c_lbl = "実"
		Else
			c_lbl = "非"
		End If
		add_buf_csv(csvbuf, "," & c_lbl)

		'V1.07n
		add_buf_csv(csvbuf, "," & ec_制御文字(S_属性(W細属性.No属性).c備考))		'',,'改行の暫定変換
		add_buf_csv(csvbuf, "," & ec_制御文字(W細属性.c前提))		'',,'改行の暫定変換
		add_buf_csv(csvbuf, "," & ec_制御文字(W細属性.cロック))		'',,'改行の暫定変換
		add_buf_csv(csvbuf, "," & ec_制御文字(W細属性.c計算式))		'',,'改行の暫定変換
		add_buf_csv(csvbuf, "," & ec_制御文字(S_箱(nobox).c備考))		'',,'改行の暫定変換
		add_buf_csv(csvbuf, "," & ec_制御文字(S_箱(nobox).cFDオプション))	'', 'V1.07n,箱FDオプション	,'改行の暫定変換

		add_buf_csv(csvbuf, c_改行)
	End Sub

	''' <summary>
	''' Returns True when catr equals the physical name (row 1) of one of the base items loaded from
	''' the env file; with no base items it returns False.
	''' </summary>
	Private Function bck基本項目(catr As String) As Boolean				'2.230
		Dim j As Integer
		bck基本項目 = False
		If n_基本属性 > 0 Then
			For j = 0 To n_基本属性 - 1		'2.230
				If c_基本属性(1, j) = catr Then
					bck基本項目 = True
					Exit For
				End If
			Next
		End If
	End Function

	''' <summary>
	''' Adds one row per base item in the same 20-column layout as set_AListCSV so the columns stay
	''' aligned: names come from c_基本属性, size and scale are 0, NOT NULL is ×, the AtrID column is
	''' empty and the six note columns are blank.
	''' </summary>
	Private Sub set_AList基本項目(ByRef csvbuf As Sbuf, nobox As Integer)	'2.230
		Dim c_lbl As String
		Dim j As Integer
		If n_基本属性 > 0 Then
			For j = 0 To n_基本属性 - 1		'2.121
				add_buf_csv(csvbuf, ec_制御文字(S_箱(nobox).cBox名)) '箱名
				add_buf_csv(csvbuf, "," & S_箱(nobox).c表箱名)		'箱物理名		'c27
				add_buf_csv(csvbuf, "," & ec_制御文字(c_基本属性(0, j)))		'アトリビュート名,
				add_buf_csv(csvbuf, "," & ec_制御文字(c_基本属性(1, j)))		'アトリビュート物理名
				add_buf_csv(csvbuf, ",")					'V1.07n,ドメイン名	'dd
				add_buf_csv(csvbuf, "," & CStr(0))		'サイズ
				add_buf_csv(csvbuf, "," & CStr(0))		'少数桁
				add_buf_csv(csvbuf, ",")					'V1.07n,UniqueIndex('dd
				add_buf_csv(csvbuf, ",×")					'V1.07n,NotNull('dd
				add_buf_csv(csvbuf, ",")					'属性
				add_buf_csv(csvbuf, "," & CStr(nobox))
				add_buf_csv(csvbuf, ",")					'2.230
				add_buf_csv(csvbuf, "," & c_表記号(S_箱(nobox).iタイプ))		'2.121
				If S_箱(nobox).b実装区分 Then		'2.219
					c_lbl = "実"
				Else
					c_lbl = "非"
				End If
				add_buf_csv(csvbuf, "," & c_lbl)
				'V1.07n
				add_buf_csv(csvbuf, ",")
				add_buf_csv(csvbuf, ",")
				add_buf_csv(csvbuf, ",")
				add_buf_csv(csvbuf, ",")
				add_buf_csv(csvbuf, ",")
				add_buf_csv(csvbuf, ",")

				add_buf_csv(csvbuf, c_改行)
			Next
		End If

	End Sub
	''' <summary>
	''' Common row of five columns: name, size, scale, the attribute's S_属性 index as its ID, and its
	''' domain ID.
	''' </summary>
	Private Sub set_AList共通1REC(ByRef csvbuf As Sbuf, IDatr As Integer, W属性 As S属性)
		add_buf_csv(csvbuf, ec_制御文字(W属性.c属性名))			'',,'改行の暫定変換
		add_buf_csv(csvbuf, "," & CStr(W属性.iサイズ))			'V1.07n,
		add_buf_csv(csvbuf, "," & CStr(W属性.i少数桁))			'V1.07n,
		add_buf_csv(csvbuf, "," & CStr(IDatr))			'V1.07n,
		add_buf_csv(csvbuf, "," & CStr(W属性.idドメイン))		'V1.07n,

		add_buf_csv(csvbuf, c_改行)
	End Sub

	Private Sub Psm_Get_PhysicalListCSV_Click(sender As Object, e As EventArgs)'2.22 2.18
		Call get_CSV_File()		'2.24
		Call PopUp_右false()		'2.23
	End Sub

	''' <summary>
	''' Copies the seven format names of one DBMS row of cDD_対応形式 into cDD_形式; get_env_File calls it
	''' with 0 first and with 1 when "DBMS:DB2" appears.
	''' </summary>
	Private Sub set_DD形式(iDBMS As Integer)		'('15/01/14)
		'2.221
		For i As Integer = 0 To 6
			cDD_形式(i) = cDD_対応形式(iDBMS, i)
		Next
	End Sub

	''' <summary>
	''' Returns the position of a format name in cDD_形式; an unknown name also returns 0, so it
	''' cannot be told apart from the first format.
	''' </summary>
	Private Function iget_DD形式(cDD形式 As String) As Integer		'('15/01/14)
		'2.221
		For i As Integer = 0 To 6
			If cDD_形式(i) = cDD形式 Then
				Return i
			End If
		Next
		Return 0

	End Function

	''' <summary>
	''' Takes "\"-separated pieces in turn, relying on get_CSVF_1Uint to advance i, and keeps only
	''' the last, so "a\b\c.csv" yields "c.csv".
	''' </summary>
	Private Function cget_itdFile(ByRef cfilename As String) As String		'2.221
		Dim i As Integer
		Dim cfile As String

		i = 0
		cfile = ""
		Do While i <= cfilename.Length()
			cfile = get_CSVF_1Uint(cfilename, "\", i)		'2.23
		Loop
		Return (cfile)		'2.23
	End Function

	''' <summary>
	''' Copies the first nbyt bytes and decodes them with code page 932; bytes past nbyt are ignored
	''' and an empty buffer gives "".
	''' </summary>
	Public Function cget_buf_csv(ByRef cbuf As Sbuf) As String		'2.24
		Dim nbyt As Integer
		Dim i As Integer
		Dim j As Integer
		nbyt = cbuf.nbyt
		i = 0
		If nbyt > 0 Then
			Dim c_data() As Byte
			ReDim c_data(nbyt - 1)
			For j = 0 To nbyt - 1
				c_data(j) = cbuf.buf(i)
				i += 1
			Next

			Return System.Text.Encoding.GetEncoding(932).GetString(c_data)
		Else
			Return ""
		End If
	End Function
	''' <summary>
	''' Looks for the env file under the current directory, then under the user's Personal folder.
	''' Each line is split into space-separated tokens compared against the known labels; switch
	''' labels flip bits with Xor, so a label given twice turns its switch off again.
	''' </summary>
	Private Sub get_env_File()				'2.111 add
		'******************************************************
		'	docment conventions
		'格納文字		説明		備考						Format
		'デバッグ:ON		,
		'			印刷時でデバッグコードの出力		22,11,05	CSV format
		'ページ枠表示:ON	
		'																		V1.03 1.30.01
		'---			列定義	C_ST_font = font名 ----- V1.04
		'		
		'フォント名:MS ゴシック
		'---			保存時ダイアログ:ON				V5.22
		'保存時ダイアログ:ON
		'---URLアクションの書式---
		'URLアクション:ケース名　ヘッダ名　物理名		--V1.06
		'***************************************************
		'
		Dim buf As Sbuf
		Dim c_全file, c_行, W_ラベル, W_パラ1, W_パラ2 As String
		Dim Omax, Oidx As Integer

		' Defaults are applied before the search, so they remain when no file is found: DD format
		' row 0, all env flags clear and no base items.
		Call set_DD形式(0)		'2.221
		ICATer_env = 0
		n_基本属性 = 0		'2.121
		Dim c_folder As String = System.Environment.CurrentDirectory + cenvFILE

		Dim EXIstSW As Int32
		Call Class共通.Check_ファイル存在(c_folder, EXIstSW)		'V1.01 exeディレクトリからの読み出し
		If EXIstSW <> 0 Then		'V1.01
			c_folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + cenvFILE
			Call Class共通.Check_ファイル存在(c_folder, EXIstSW)
		End If
		Call Class共通.Check_ファイル存在(c_folder, EXIstSW)
		If Not EXIstSW = 0 Then
			Exit Sub
		End If

		Call Class共通.Read_ファイル(c_folder, buf.buf, buf.nbyt)

		c_全file = System.Text.Encoding.GetEncoding(932).GetString(buf.buf)	'V1.05
		Omax = c_全file.Length()
		Oidx = 0
		Do While Oidx < Omax									'');	//1
			c_行 = get_CSVF_1Uint(c_全file, c_改行, Oidx)				'V1.07b'22,11,16
			Dim W_kti As Integer = 0
			Do While W_kti <= c_行.Length()
				W_ラベル = get_CSVF_1Uint(c_行, " ", W_kti)
				Select Case W_ラベル			'2.19 add---------Env.use in Class----------------------
					Case "デバッグ:ON"	'V4.07(Debug関連)
						b_DBG = True	'V5.07
					Case "ページ枠表示:ON"	'ページ枠線制御			'V1.03 1.30.00
						ICATer_env = ICATer_env Xor ICATer_紙枠表示
					Case "結線ページ枠線:ON"	' ページ枠線制御	'V1.03 1.30.00
						ICATer_env = ICATer_env Xor ICATer_結線紙枠					'1.31.10
					Case "ページ枠線色:ブルー"	'V1.03 1.30.02
						pen_紙 = New Pen(Color.Blue, 1)
					Case "保存時ダイアログ:ON" '環境設定dialog		'V5.22
						ICATer_env = ICATer_env Xor ICATer_保存ダロ
					Case "無条件(R)継承:ON" '環境設定dialog		'22,11,06
						ICATer_env = ICATer_env Xor ICATer_条無継承

					Case "DDL_FKEY:ON"		'2.20--------- DDL fkey出力のHint 2.01 add---------------
						ICATer_env = ICATer_env Xor ICATer_DDL_FKEY				'V5.30 03.port
					Case "DDL_非実装出力:ON"		'view DD一覧から非実装定義を抑制する2.25
						ICATer_env = ICATer_env Xor ICATer_DDL_非実	'2.25

					Case "ID:個体指定子"		'V5.30 fix11
						c_ID = "個体指定子追加"

					Case "ID:アイデンティファイア"		'V5.30 fix11
						c_ID = "アイデンティファイア追加"

					Case "DBMS:DB2"		'ViewDD dbms選択 ('15/01/15)
						Call set_DD形式(1)		'2.221

					' The next token is the logical name and the rest of the line the physical
					' name; they go into rows 0 and 1 of c_基本属性, which set_AList基本項目 and bck基本項目
					' read.
					Case "箱基本項目:"		'2.121
						W_ラベル = get_CSVF_1Uint(c_行, " ", W_kti)		'2.230
						If W_kti <= c_行.Length() Then
							W_パラ1 = get_CSVF_1Uint(c_行, c_改行, W_kti)
							n_基本属性 += 1
							' ReDim Preserve can only grow the last dimension, so items are stored
							' along the second index; after three such lines the array bounds are
							' (1, 2).
							If n_基本属性 = 1 Then
								ReDim c_基本属性(1, n_基本属性 - 1)
							Else
								ReDim Preserve c_基本属性(1, n_基本属性 - 1)
							End If
							c_基本属性(0, n_基本属性 - 1) = W_ラベル
							c_基本属性(1, n_基本属性 - 1) = W_パラ1
						End If

					' Everything after the label, spaces included, becomes the face name, so "MS
					' ゴシック" stays whole; five display and print fonts are rebuilt from it at sizes
					' 9 and 10.
					Case "フォント名:"	'	//' add 20370511
						If W_kti > c_行.Length() Then	'V1.07b
							W_ラベル = c_ST_font
						Else
							W_ラベル = c_行.Substring(W_kti)	'V1.07b
						End If
						Font_区分 = New Font(W_ラベル, 9, FontStyle.Regular)
						Font_Box = New Font(W_ラベル, 9, FontStyle.Regular)
						Font_印刷Box名 = New Font(W_ラベル, 10, FontStyle.Regular)
						Font_Box名 = New Font(W_ラベル, 10, FontStyle.Bold)
						Font_印刷区分 = New Font(W_ラベル, 9, FontStyle.Regular)

					' The date is taken from the rest of the line only when something follows the
					' label; otherwise the earlier value stays.
					Case "適用開始日:"	' //' add 2.31 Modebi用設定
						If W_kti < c_行.Length() Then
							c_開日 = c_行.Substring(W_kti)
						End If

					Case "適用終了日:"	' //' add 2.31 Modebi用設定
						If W_kti < c_行.Length() Then
							c_終日 = c_行.Substring(W_kti)
						End If

					Case "実装強調表示:ON"		'V1.05A
						ICATer_SYSTEM = ICATer_SYSTEM Xor ICATer_強調表示		'V1.06.0
					Case "FWモード:ON"		'V1.00

						ICATer_env = ICATer_env Xor ICATer_FWMD_CHK		'V5.35
					'------------------------------------------22,11,05---------------
					Case "箱略称:リソースディテール"		'2.121 add
						If W_kti < c_行.Length() Then
							c_表記号(19) = c_行.Substring(W_kti)
						End If

					Case "箱略称:イベントディテール"		'2.121 add
						If W_kti < c_行.Length() Then
							c_表記号(6) = c_行.Substring(W_kti)
						End If

					Case "箱略称:リソース的VE"		'2.121 add
						If W_kti < c_行.Length() Then
							c_表記号(7) = c_行.Substring(W_kti)
						End If

					Case "箱略称:イベント的VE"		'2.121 add
						If W_kti < c_行.Length() Then
							c_表記号(8) = c_行.Substring(W_kti)
						End If

					'URLアクション:ケース名　ヘッダ名　物理名
					Case "URLアクション:"	' //' add '22,11,16
						' Expects a case name, header and physical name separated by spaces;
						' missing parameters stay "".
						W_ラベル = get_CSVF_1Uint(c_行, " ", W_kti)
						W_パラ1 = "" : W_パラ2 = ""
						If W_kti <= c_行.Length() Then
							W_パラ1 = get_CSVF_1Uint(c_行, " ", W_kti)		'dug
							W_パラ2 = get_CSVF_1Uint(c_行, " ", W_kti)		'dug
						End If
						' A case name given twice keeps the values of its last line.
						ICATer_env_URLアクション(W_ラベル) = New ClassEnvURLアクション(W_ラベル, W_パラ1, W_パラ2)	'dug

				End Select
			Loop
		Loop
	End Sub

	''' <summary>
	''' Asks for a CSV file, decodes all of it with code page 932 and hands the text to
	''' CSV_File_読み込み; nothing happens when no name comes back.
	''' </summary>
	Private Sub get_CSV_File()	'；	//1'RE file読み込み,'2.11 2.08rev '2.18
		Dim buf As Sbuf
		Dim c_filen As String

		c_filen = get_ファイル名("開くファイルを選択してください", "csv", False, "")
		If Not c_filen = "" Then
			Call Class共通.Read_ファイル(c_filen, buf.buf, buf.nbyt)
			Dim c_全file As String = System.Text.Encoding.GetEncoding(932).GetString(buf.buf)	'V1.05

			Call CSV_File_読み込み(c_全file)		'2.26

		End If
	End Sub	'''  ※処理結果：（図\）編集元にRE定義ビューを生成する

	''' <summary>
	''' Splits the text into rows on c_改行 and each row into at most 20 comma fields in
	''' csv_data(column, row), then chooses the section handlers by the first cell.
	''' </summary>
	Private Sub CSV_File_読み込み(cdt As String)		'2.26

		Dim Omax, Oidx, Cidx, xkey As Integer
		Dim c_行, c_wd As String
		Dim r As Integer = 0

		ReDim csv_data(21, r)
		Omax = cdt.Length()		'vb.6
		Oidx = 0 '2.18
		Do While Oidx < Omax
			c_行 = get_CSVF_1Uint(cdt, c_改行, Oidx)
			' ReDim Preserve can only resize the last dimension, so rows go in the second index
			' and the column count (0 to 21) stays fixed.
			ReDim Preserve csv_data(21, r)

			Cidx = 0
			xkey = 0
			' Fields past the 20th are dropped and columns 20 and 21 of csv_data are never filled;
			' a 20-column attribute row fits exactly.
			Do While Cidx <= c_行.Length() And xkey < 20
				c_wd = get_CSVF_1Uint(c_行, ",", Cidx)
				csv_data(xkey, r) = c_wd
				xkey += 1
			Loop
			r += 1
		Loop
		nエラー件数 = 0

		If csv_data(0, 0) = c_Box_lst Then '2.18 箱リスト読み込み
			Call set_物理_Box(0, r, csv_data)		'2.23 qBox選択有修正 2.18

		ElseIf csv_data(0, 0) = c_Atr個別_lst Then '2.14 アトリビュートリスト読み込み
			' The common marker row splits the file: with 12 rows and the marker on row 8,
			' set_物理_個別 gets 0 to 8 and set_物理_共通 gets 8 to 12. Without a common marker nothing is
			' applied.
			For Oidx = 0 To r - 1
				If csv_data(0, Oidx) = c_Atr共通_lst Then

					Dim nL_end As Integer = Oidx

					Call set_物理_個別(0, nL_end, csv_data)
					If r - nL_end > 0 Then	'2.171
						Call set_物理_共通(Oidx, r, csv_data)
					End If
					Exit For
				End If

			Next Oidx
		ElseIf csv_data(0, 0) = c_Atr共通_lst Then '2.14 アトリビュートリスト読み込み

			' The reverse order is split the same way, at the individual marker row.
			For Oidx = 0 To r - 1
				If csv_data(0, Oidx) = c_Atr個別_lst Then
					Dim nR_end As Integer = Oidx
					Call set_物理_共通(0, nR_end, csv_data)

					If r - nR_end > 0 Then	'2.171
						Call set_物理_個別(Oidx, r, csv_data)
					End If
				End If

			Next Oidx

		Else
			' Any other first cell stops here, so nothing is pushed and no success message
			' appears.
			MsgBox("File 形式を確認できません" & vbCrLf & "　Modebiバージョンを確認して下さい")
			Exit Sub

		End If

		' nエラー件数 is reset before the handlers run; only when it is still 0 afterwards is the
		' result pushed with i処理_PUSH and success reported.
		If nエラー件数 = 0 Then '2.18
			Call i処理_PUSH(True)	'Del 2.23 Pu sh buffer command 2.15	'''  ※処理結果：設定１．オブジェクトリスト (int i処理_bak)に情報展開
			MsgBox("正常に処理終了しました")
		End If

	End Sub	'リスト有り箱属性の抜き出し
End Class
