' Builds and shows the form's right-click menus and loads a file buffer into the model. Each
' PopUp_ builder adds items to one ContextMenuStrip and attaches Click handlers, and its matching
' …click method later sets Enabled, Text, Visible and Name from the current selection, assigns
' that strip to ContextMenuStrip and shows it at the cursor. The builders have to run before their
' click counterparts, because the click methods only change items that are already in the strips.
' ibuf_LOAD checks the buffer's header, resets the model, and hands each tagged record to a
' matching fget_ reader until an end tag, an unknown tag or the end of the data.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Security.AccessControl


Partial Public Class ICATer
    Inherits Form

    ''' <summary>
    ''' Fills cms箱右 with its items and submenus and wires their handlers. Each call appends the
    ''' items and attaches the handlers again, so the strip's contents depend on how often this
    ''' runs.
    ''' </summary>
    Private Sub PopUp_箱右()


        cms箱右.Items.Add(Pm_プロパティ)


        AddHandler Pm_プロパティ.Click, AddressOf Pm_プロパティClicked


        cms箱右.Items.Add(Pm_箱名)
        Pm_箱名.DropDownItems.Add(Pm_箱名付与)
        Pm_箱名.DropDownItems.Add(Pm_一括箱名)


        AddHandler Pm_箱名付与.Click, AddressOf Pm_箱名付与Clicked
        AddHandler Pm_一括箱名.Click, AddressOf Pm_一括箱名Clicked


        cms箱右.Items.Add(Pm_タイプ)
        Pm_タイプ.DropDownItems.Add(Psm_リソース)
        Pm_タイプ.DropDownItems.Add(Psm_イベント)
        Pm_タイプ.DropDownItems.Add(Psm_未分類)
        Pm_タイプ.DropDownItems.Add(Psm_ターボ)
        Pm_タイプ.DropDownItems.Add(Psm_後で決)
        Pm_タイプ.DropDownItems.Add(Psm_スーパ)
        Pm_タイプ.DropDownItems.Add(Psm_名称)


        AddHandler Psm_リソース.Click, AddressOf Psm_リソースClicked
        AddHandler Psm_イベント.Click, AddressOf Psm_イベントClicked
        AddHandler Psm_未分類.Click, AddressOf Psm_未分類Clicked
        AddHandler Psm_ターボ.Click, AddressOf Psm_ターボClicked
        AddHandler Psm_後で決.Click, AddressOf Psm_後で決Clicked
        AddHandler Psm_スーパ.Click, AddressOf Psm_スーパClicked
        AddHandler Psm_名称.Click, AddressOf Psm_名称Clicked


        cms箱右.Items.Add(Pm_箱サイズ)
        Pm_箱サイズ.DropDownItems.Add(Psm_最適化)
        Pm_箱サイズ.DropDownItems.Add(Psm_最適化整列)
        Pm_箱サイズ.DropDownItems.Add(Psm_幅合わせ)
        Pm_箱サイズ.DropDownItems.Add(Psm_高さ合わせ)
        Pm_箱サイズ.DropDownItems.Add(Psm_最小化)
        Pm_箱サイズ.DropDownItems.Add(Psm_箱名最大化)
        Pm_箱サイズ.DropDownItems.Add(Psm_箱名最小化)


        AddHandler Psm_最小化.Click, AddressOf Psm_最小化Clicked
        AddHandler Psm_箱名最大化.Click, AddressOf Psm_箱名最大化Clicked
        AddHandler Psm_箱名最小化.Click, AddressOf Psm_箱名最小化Clicked


        cms箱右.Items.Add(Pm_整列)
        Pm_整列.DropDownItems.Add(Pm_極X整列)
        Pm_整列.DropDownItems.Add(Pm_極Y整列)
        Pm_整列.DropDownItems.Add(Pm_X整列)
        Pm_整列.DropDownItems.Add(Pm_Y整列)
        Pm_整列.DropDownItems.Add(Pm_等間隔)


        AddHandler Pm_極X整列.Click, AddressOf Pm_極X整列Clicked
        AddHandler Pm_極Y整列.Click, AddressOf Pm_極Y整列Clicked
        AddHandler Pm_X整列.Click, AddressOf Pm_X整列Clicked
        AddHandler Pm_Y整列.Click, AddressOf Pm_Y整列Clicked
        AddHandler Pm_等間隔.Click, AddressOf Pm_等間隔Clicked


        cms箱右.Items.Add(Pm_セパレータ1)
        cms箱右.Items.Add(Pm_再帰作成)
        cms箱右.Items.Add(Pm_サブセット)
        cms箱右.Items.Add(Pm_MO作成)
        cms箱右.Items.Add(Pm_HDRDTL作成)
        cms箱右.Items.Add(Pm_VE作成)


        AddHandler Pm_再帰作成.Click, AddressOf Pm_再帰作成Clicked
        AddHandler Pm_サブセット.Click, AddressOf Pm_サブセットClicked
        AddHandler Pm_MO作成.Click, AddressOf Pm_MO作成Clicked
        AddHandler Pm_HDRDTL作成.Click, AddressOf Pm_HDRDTL作成Clicked
        ' Pm_VE作成 is wired to Pm_VEVClicked, as it stands.
        AddHandler Pm_VE作成.Click, AddressOf Pm_VEVClicked


        cms箱右.Items.Add(Pm_セパレータ2)
        cms箱右.Items.Add(Pm_非実装)
        cms箱右.Items.Add(Pm_強制実装非実装)
        Pm_強制実装非実装.DropDownItems.Add(Psm_非実装)
        Pm_強制実装非実装.DropDownItems.Add(Psm_実装)
        Pm_強制実装非実装.DropDownItems.Add(Psm_物理非実装)
        Pm_強制実装非実装.DropDownItems.Add(Psm_物理実装)


        AddHandler Psm_非実装.Click, AddressOf Psm_非実装_Clicked
        AddHandler Psm_実装.Click, AddressOf Psm_実装_Clicked
        AddHandler Psm_物理非実装.Click, AddressOf Psm_物理非実装_Clicked
        AddHandler Psm_物理実装.Click, AddressOf Psm_物理実装_Clicked


        cms箱右.Items.Add(Pm_繋ぎ変え)
        AddHandler Pm_繋ぎ変え.Click, AddressOf Pm_繋ぎ変え_Clicked


        cms箱右.Items.Add(Pm_強制入力)
        Pm_強制入力.DropDownItems.Add(Psm_Re再生RP)
        Pm_強制入力.DropDownItems.Add(Psm_Re再生AD)
        Pm_強制入力.DropDownItems.Add(Psm_Re再生CL)
        Pm_強制入力.DropDownItems.Add(Psm_ID全てCL)


        AddHandler Psm_Re再生RP.Click, AddressOf Psm_Re再生RP_Clicked
        AddHandler Psm_Re再生AD.Click, AddressOf Psm_Re再生AD_Clicked
        AddHandler Psm_Re再生CL.Click, AddressOf Psm_Re再生CL_Clicked
        AddHandler Psm_ID全てCL.Click, AddressOf Psm_ID全てCL_Clicked


        cms箱右.Items.Add(Pm_T中心)
        AddHandler Pm_T中心.Click, AddressOf Pm_T中心Clicked


        cms箱右.Items.Add(Pm_セパレータ3)
        cms箱右.Items.Add(Pm_ATRLIST)
        cms箱右.Items.Add(Pm_AListCSV)
        ' Pm_AListCSV uses the same handler as Psm_AListCSV in cms空右. Pm_DDLCSV gets its handler
        ' here before it is added to the strip a few lines below; the order of AddHandler and
        ' Items.Add has no effect on dispatch.
        AddHandler Pm_AListCSV.Click, AddressOf Psm_AListCSV_Clicked
        AddHandler Pm_DDLCSV.Click, AddressOf Psm_DDLCSV_Clicked


        cms箱右.Items.Add(Pm_FDオプション)
        cms箱右.Items.Add(Pm_FD出力)
        AddHandler Pm_FDオプション.Click, AddressOf Pm_FDオプション_Clicked
        AddHandler Pm_FD出力.Click, AddressOf Psm_FD出力_Clicked
        cms箱右.Items.Add(Pm_DDLCSV)
        AddHandler Pm_ATRLIST.Click, AddressOf Pm_ATRLISTClicked


        cms箱右.Items.Add(Pm_URLアクション)


        Pm_URLアクション.DropDownItems.Add(Psm_URLアクション1)
        Pm_URLアクション.DropDownItems.Add(Psm_URLアクション2)
        Pm_URLアクション.DropDownItems.Add(Psm_URLアクション3)


        ' All three URL items share one handler, so the handler has to tell them apart from its
        ' sender.
        AddHandler Psm_URLアクション1.Click, AddressOf Psm_URLアクションClicked
        AddHandler Psm_URLアクション2.Click, AddressOf Psm_URLアクションClicked
        AddHandler Psm_URLアクション3.Click, AddressOf Psm_URLアクションClicked


        cms箱右.Items.Add(Pm_箱削除)
        AddHandler Pm_箱削除.Click, AddressOf Pm_箱削除Clicked


        ' b_DBG is read only when the strip is built, so changing it later does not add or remove
        ' these items.
        If b_DBG = True Then
            cms箱右.Items.Add(Pm_セパレータ4)
            cms箱右.Items.Add(Pm_画面生成)
            cms箱右.Items.Add(Pm_線整列)
            AddHandler Pm_画面生成.Click, AddressOf Pm_画面生成Clicked
            AddHandler Pm_線整列.Click, AddressOf Pm_線整列Clicked
        End If


        ' These handlers belong to items added earlier in this method; attaching them after the
        ' debug block changes nothing for those items.
        AddHandler Pm_非実装.Click, AddressOf Pm_非実装Clicked
        AddHandler Psm_幅合わせ.Click, AddressOf Psm_幅合わせClicked
        AddHandler Psm_高さ合わせ.Click, AddressOf Psm_高さ合わせClicked
        AddHandler Psm_最適化.Click, AddressOf Psm_最適化Clicked
        AddHandler Psm_最適化整列.Click, AddressOf Psm_最適化整列Clicked


    End Sub

    ''' <summary>
    ''' Resets the items of cms箱右 for the current selection before showing it. N_選箱A(0) is read as
    ''' the number of selected boxes, and N_選箱A(1), (2) and (3) as the indexes of the first three
    ''' selected boxes. Everything starts enabled, then the checks below narrow it down.
    ''' </summary>
    Private Sub PopUp_箱右click()


        ' Assigning the form's ContextMenuStrip means later right-clicks on the form open this
        ' strip until another …click method replaces it.
        ContextMenuStrip = cms箱右
        Pm_プロパティ.Enabled = True

        Pm_VE作成.Enabled = True
        Pm_MO作成.Enabled = True
        ' The attribute list item is offered only when iget_属 returns an index of 0 or more for
        ' the first selected box; -1 or lower disables it.
        i_属 = iget_属(N_選箱A(1), i_属性区分)
        If i_属 > -1 Then

            Pm_ATRLIST.Enabled = True
        Else

            Pm_ATRLIST.Enabled = False
        End If


        Pm_サブセット.Enabled = True
        Pm_再帰作成.Enabled = True

        Pm_HDRDTL作成.Enabled = True

        Pm_箱削除.Enabled = True

        Pm_タイプ.Enabled = True

        Pm_箱サイズ.Enabled = True
        Psm_最小化.Enabled = True
        Psm_箱名最大化.Enabled = True
        Psm_箱名最小化.Enabled = True

        ' Alignment and the width and height matching need at least two boxes. With N_選箱A(0) = 1
        ' all three are disabled, and with 2 they are enabled.
        If N_選箱A(0) > 1 Then
            Pm_整列.Enabled = True
            Psm_高さ合わせ.Enabled = True
            Psm_幅合わせ.Enabled = True
        Else
            Pm_整列.Enabled = False
            Psm_高さ合わせ.Enabled = False
            Psm_幅合わせ.Enabled = False
        End If


        ' These children are always enabled, but they can be reached only when their parent Pm_整列
        ' is enabled above.
        Pm_X整列.Enabled = True
        Pm_Y整列.Enabled = True

        Pm_等間隔.Enabled = True
        Pm_極X整列.Enabled = True
        Pm_極Y整列.Enabled = True

        Pm_画面生成.Enabled = True

        Pm_URLアクション.Enabled = True
        ' Each of the three URL items takes its caption from the key at the same position in
        ' ICATer_env_URLアクション, and it is hidden when that key is Nothing.
        If IsNothing(ICATer_env_URLアクション.Keys(0)) = False Then
            Psm_URLアクション1.Text = ICATer_env_URLアクション.Keys(0)
        Else
            Psm_URLアクション1.Visible = False
        End If
        If IsNothing(ICATer_env_URLアクション.Keys(1)) = False Then
            Psm_URLアクション2.Text = ICATer_env_URLアクション.Keys(1)
        Else
            Psm_URLアクション2.Visible = False
        End If
        If IsNothing(ICATer_env_URLアクション.Keys(2)) = False Then
            Psm_URLアクション3.Text = ICATer_env_URLアクション.Keys(2)
        Else
            Psm_URLアクション3.Visible = False
        End If


        Pm_強制入力.Enabled = True
        ' Reconnection is off by default and is turned on only in the ic_対照表 case below.
        Pm_繋ぎ変え.Enabled = False
        ' If chk_関係有無 reports that the first selected box has relations, its type cannot be
        ' changed from this menu.
        If chk_関係有無(N_選箱A(1)) = True Then
            Pm_タイプ.Enabled = False
        End If


        ' Only the first selected box's iタイプ decides which creation items stay enabled.
        Select Case S_箱(N_選箱A(1)).iタイプ
            ' These types keep every creation item enabled.
            Case ic_リソース, ic_イベント, ic_HDR, ic_DTL, ic_VEE, ic_R_HDR, ic_R_DTL
            ' For these types the creation items and the screen generation item are all disabled.
            Case ic_ターボ, ic_概念, ic_未分類, ic_未定義, ic_名称
                Pm_VE作成.Enabled = False
                Pm_サブセット.Enabled = False
                Pm_再帰作成.Enabled = False
                Pm_HDRDTL作成.Enabled = False
                Pm_MO作成.Enabled = False
                Pm_画面生成.Enabled = False
            ' Example: with N_選箱A(0) = 3, where the first box is ic_対照表, the second ic_リソース and
            ' the third ic_VER, Pm_繋ぎ変え is enabled. Any other selection count, or a second or
            ' third box of another type, leaves it disabled.
            Case ic_対照表
                If N_選箱A(0) = 3 Then
                    Select Case S_箱(N_選箱A(2)).iタイプ
                        Case ic_リソース, ic_対照表, ic_再帰, ic_VER, ic_R_HDR, ic_R_DTL
                            Select Case S_箱(N_選箱A(3)).iタイプ
                                Case ic_リソース, ic_対照表, ic_再帰, ic_VER, ic_R_HDR, ic_R_DTL
                                    Pm_繋ぎ変え.Enabled = True
                            End Select
                    End Select
                End If
            ' Any type not listed above loses only the header/detail creation item.
            Case Else
                Pm_HDRDTL作成.Enabled = False
        End Select


        ' MousePosition is in screen coordinates, which is what Show(Point) expects, so the menu
        ' opens at the cursor.
        cms箱右.Show(MousePosition)
    End Sub

    ''' <summary>
    ''' Fills cms空右 with the file, edit, view, tool, settings and print menus and wires their
    ''' handlers. Export items such as Psm_AListCSV, Psm_DDLCSV and Psm_FD出力 share their handlers
    ''' with the matching items in cms箱右.
    ''' </summary>
    Private Sub PopUp_空右()

        cms空右.Items.Add(Pm_ファイル)


        Pm_ファイル.DropDownItems.Add(Psm_読み込み)
        Pm_ファイル.DropDownItems.Add(Psm_再読込)
        Pm_ファイル.DropDownItems.Add(Psm_新規作成)
        Pm_ファイル.DropDownItems.Add(Psm_保存)
        Pm_ファイル.DropDownItems.Add(Psm_名付保存)


        Pm_ファイル.DropDownItems.Add(Pm_エクスポート)
        Pm_エクスポート.DropDownItems.Add(Psm_AListCSV)
        Pm_エクスポート.DropDownItems.Add(Psm_EListCSV)
        Pm_エクスポート.DropDownItems.Add(Psm_DDLCSV)
        Pm_エクスポート.DropDownItems.Add(Psm_FD出力)

        Pm_ファイル.DropDownItems.Add(Pm_インポート)
        Pm_インポート.DropDownItems.Add(Psm_Get_PhysicalListCSV)

        Pm_インポート.DropDownItems.Add(Psm_F統合)


        cms空右.Items.Add(Pm_編集)
        Pm_編集.DropDownItems.Add(Psm_メモ)
        Pm_編集.DropDownItems.Add(Psm_箱作成)

        Pm_編集.DropDownItems.Add(Psm_関係接続)


        Pm_編集.DropDownItems.Add(Psm_検索)


        cms空右.Items.Add(Pm_表示)
        Pm_表示.DropDownItems.Add(Psm_強調表示)
        Pm_表示.DropDownItems.Add(Psm_物名表示)
        Pm_表示.DropDownItems.Add(Psm_物理表示)
        Pm_表示.DropDownItems.Add(Psm_メモ表示)
        Pm_表示.DropDownItems.Add(Psm_NULL色表示)
        Pm_表示.DropDownItems.Add(Psm_箱色表示)
        Pm_表示.DropDownItems.Add(Psm_ミニマップ)


        cms空右.Items.Add(Pm_ツール)
        Pm_ツール.DropDownItems.Add(Psm_物理チェック)


        cms空右.Items.Add(Pm_設定)

        Pm_設定.DropDownItems.Add(Psm_画板拡大)
        Pm_設定.DropDownItems.Add(Psm_kR継承)

        cms空右.Items.Add(Pm_印刷)
        Pm_印刷.DropDownItems.Add(Psm_印刷)
        Pm_印刷.DropDownItems.Add(Psm_印刷プレビュー)
        Pm_印刷.DropDownItems.Add(Psm_印刷設定)

        ' The Psm_SYSTEM submenu is added only when b_DBG is true at build time.
        If b_DBG = True Then
            Pm_設定.DropDownItems.Add(Psm_SYSTEM)
            Psm_SYSTEM.DropDownItems.Add(Psm_箱No表示)
            Psm_SYSTEM.DropDownItems.Add(Psm_線No表示)
            Psm_SYSTEM.DropDownItems.Add(Psm_Node表示)
            Psm_SYSTEM.DropDownItems.Add(Psm_m座標表示)
            Psm_SYSTEM.DropDownItems.Add(Psm_clar表示)
            Psm_SYSTEM.DropDownItems.Add(Psm_DBG)
        End If


        AddHandler Psm_読み込み.Click, AddressOf Psm_読み込みClicked
        AddHandler Psm_再読込.Click, AddressOf Psm_再読込Clicked
        AddHandler Psm_保存.Click, AddressOf Psm_保存Clicked
        AddHandler Psm_名付保存.Click, AddressOf Psm_名付保存Clicked
        AddHandler Psm_新規作成.Click, AddressOf Psm_新規作成Clicked
        AddHandler Psm_AListCSV.Click, AddressOf Psm_AListCSV_Clicked
        AddHandler Psm_EListCSV.Click, AddressOf Psm_EListCSV_Clicked
        AddHandler Psm_F統合.Click, AddressOf Psm_F統合Clicked
        AddHandler Psm_箱作成.Click, AddressOf Psm_箱作成Clicked
        AddHandler Psm_関係接続.Click, AddressOf Psm_関係接続Clicked


        AddHandler Psm_検索.Click, AddressOf Psm_検索Clicked


        AddHandler Psm_メモ.Click, AddressOf Psm_メモClicked


        AddHandler Psm_印刷.Click, AddressOf Menu印刷_Click
        AddHandler Psm_印刷プレビュー.Click, AddressOf Menu印刷プレビュー_Click
        AddHandler Psm_印刷設定.Click, AddressOf 印刷設定ToolStripMenuItem_Click

        AddHandler Psm_ミニマップ.Click, AddressOf Menuミニマップ_Click
        AddHandler Psm_強調表示.Click, AddressOf Psm_強調表示_Click

        AddHandler Psm_物名表示.Click, AddressOf Psm_物名表示_Click


        AddHandler Psm_物理表示.Click, AddressOf Psm_物理表示_Click


        AddHandler Psm_メモ表示.Click, AddressOf Psm_メモ表示_Click

        AddHandler Psm_NULL色表示.Click, AddressOf Psm_NULL色表示_Click

        AddHandler Psm_箱色表示.Click, AddressOf Psm_箱色表示_Click

        AddHandler Psm_物理チェック.Click, AddressOf Psm_物理チェック_Click
        AddHandler Psm_Get_PhysicalListCSV.Click, AddressOf Psm_Get_PhysicalListCSV_Click


        AddHandler Psm_DDLCSV.Click, AddressOf Psm_DDLCSV_Clicked

        AddHandler Psm_FD出力.Click, AddressOf Psm_FD出力_Clicked

        AddHandler Psm_画板拡大.Click, AddressOf Psm_画板拡大_Click

        AddHandler Psm_kR継承.Click, AddressOf Psm_kR継承_Click


        ' These handlers are attached whether or not b_DBG added their items, so they take effect
        ' only when those items are in the menu.
        AddHandler Psm_箱No表示.Click, AddressOf Psm_箱No表示_Click

        AddHandler Psm_線No表示.Click, AddressOf Psm_線No表示_Click
        AddHandler Psm_Node表示.Click, AddressOf Psm_Node表示_Click


        AddHandler Psm_m座標表示.Click, AddressOf Psm_m座標表示_Click
        AddHandler Psm_clar表示.Click, AddressOf Psm_clar表示_Click

        AddHandler Psm_DBG.Click, AddressOf Psm_DBG_Click


    End Sub

    ''' <summary>
    ''' Fills cms線右 with the reroute, straight-line, property and colour items, plus a submenu that
    ''' lists the boxes joined by the selected relation.
    ''' </summary>
    Private Sub PopUp_線右()

        cms線右.Items.Add(Pm_極結線再)
        cms線右.Items.Add(Pm_結線再)
        cms線右.Items.Add(Pm_直線)
        cms線右.Items.Add(Pm_関係箱表示)

        Pm_関係箱表示.DropDownItems.Add(Psm_箱名先)
        Pm_関係箱表示.DropDownItems.Add(Psm_箱名後)
        Pm_関係箱表示.DropDownItems.Add(Psm_箱名生)

        cms線右.Items.Add(Pm_線プロパティ)
        cms線右.Items.Add(Pm_線色)
        AddHandler Pm_極結線再.Click, AddressOf Pm_極結線再Clicked
        AddHandler Pm_結線再.Click, AddressOf Pm_結線再Clicked
        AddHandler Pm_直線.Click, AddressOf Pm_直線Clicked
        AddHandler Pm_線プロパティ.Click, AddressOf Pm_線プロパティClicked
        AddHandler Pm_線色.Click, AddressOf Pm_線色Clicked

        AddHandler Psm_箱名先.Click, AddressOf Psm_箱名先Clicked
        AddHandler Psm_箱名後.Click, AddressOf Psm_箱名後Clicked
        AddHandler Psm_箱名生.Click, AddressOf Psm_箱名生Clicked
    End Sub
    ''' <summary>
    ''' Fills cmsメモ右 with the edit, colour, font and alignment items and wires their handlers.
    ''' </summary>
    Private Sub PopUp_メモ右()
        cmsメモ右.Items.Add(Pm_メモ編集)
        cmsメモ右.Items.Add(Pm_メモ色)
        cmsメモ右.Items.Add(Pm_メモフォント)
        cmsメモ右.Items.Add(Pm_メモ整列)

        Pm_メモ整列.DropDownItems.Add(Psm_メモ整列上)
        Pm_メモ整列.DropDownItems.Add(Psm_メモ整列左)



        AddHandler Pm_メモ編集.Click, AddressOf Pm_メモ編集Clicked
        AddHandler Pm_メモ色.Click, AddressOf Pm_メモ色Clicked
        AddHandler Pm_メモフォント.Click, AddressOf Pm_メモフォントClicked

        AddHandler Psm_メモ整列上.Click, AddressOf Psm_メモ整列上Clicked
        AddHandler Psm_メモ整列左.Click, AddressOf Psm_メモ整列左Clicked


    End Sub

    Private Sub PopUp_空右click()
        ' ICATer_条無継承 is tested as a bit flag in ICATer_env. The caption shows the current state
        ' and the state a click would switch to.
        If (ICATer_env And ICATer_条無継承) <> 0 Then
            Psm_kR継承.Text = "(R)無条件継承 On ⇒ Off"
        Else
            Psm_kR継承.Text = "(R)無条件継承 Off ⇒ On"

        End If


        ContextMenuStrip = cms空右
        cms空右.Show(MousePosition)
    End Sub

    ''' <summary>
    ''' Prepares cms線右 for the line under the cursor and shows it.
    ''' </summary>
    Private Sub PopUp_線右click()
        ContextMenuStrip = cms線右
        get_関係線(L_選関係, L_選箱, L_選線, S_選Node)
        ' A negative L_選関係 after get_関係線 disables the related-box submenu and leaves its items'
        ' old text in place.
        If L_選関係 > -1 Then
            Pm_関係箱表示.Enabled = True
            Psm_箱名先.Text = S_箱(S_関係(L_選関係).i箱情報(0).Nobox).cBox名
            ' Each item keeps the box number in Name, converted to a string under Option Strict
            ' Off, next to the box name in Text.
            Psm_箱名先.Name = S_関係(L_選関係).i箱情報(0).Nobox

            Psm_箱名後.Text = S_箱(S_関係(L_選関係).i箱情報(1).Nobox).cBox名
            Psm_箱名後.Name = S_関係(L_選関係).i箱情報(1).Nobox

            ' Only relations of type ic_対照表 or ic_対応表 have a third box in i箱情報(2), so the third
            ' item is shown just for them.
            Select Case S_関係(L_選関係).i関係タイプ
                Case ic_対照表, ic_対応表
                    Psm_箱名生.Visible = True
                    Psm_箱名生.Text = S_箱(S_関係(L_選関係).i箱情報(2).Nobox).cBox名
                    Psm_箱名生.Name = S_関係(L_選関係).i箱情報(2).Nobox
                Case Else
                    Psm_箱名生.Visible = False
            End Select

        Else
            Pm_関係箱表示.Enabled = False

        End If
        cms線右.Show(MousePosition)
    End Sub

    ''' <summary>
    ''' cmsメモ右 needs no state changes and is shown as built.
    ''' </summary>
    Private Sub PopUp_メモ右click()
        ContextMenuStrip = cmsメモ右
        cmsメモ右.Show(MousePosition)
    End Sub

    ''' <summary>
    ''' Fills cms属右 with the attribute property item and the four toggle items.
    ''' </summary>
    Private Sub PopUp_属右()

        cms属右.Items.Add(Pm_属プロパティ)
        cms属右.Items.Add(Pm_属一般切替)
        cms属右.Items.Add(Pm_属複写切替)
        cms属右.Items.Add(Pm_属導出切替)
        cms属右.Items.Add(Pm_NOTNULL切替)


        AddHandler Pm_属プロパティ.Click, AddressOf Pm_属プロパティClicked
        AddHandler Pm_属一般切替.Click, AddressOf Pm_属一般切替Clicked
        AddHandler Pm_属複写切替.Click, AddressOf Pm_属複写切替Clicked
        AddHandler Pm_属導出切替.Click, AddressOf Pm_属導出切替Clicked
        AddHandler Pm_NOTNULL切替.Click, AddressOf Pm_NOTNULL切替Clicked
    End Sub
    ''' <summary>
    ''' Re-enables all five attribute items each time before showing the strip.
    ''' </summary>
    Private Sub PopUp_属右click()

        ContextMenuStrip = cms属右
        Pm_属プロパティ.Enabled = True
        Pm_属一般切替.Enabled = True
        Pm_属複写切替.Enabled = True
        Pm_属導出切替.Enabled = True
        Pm_NOTNULL切替.Enabled = True

        cms属右.Show(MousePosition)

    End Sub
    '読み込み
    '**************************************************************************
    Private Sub Menu読み込み_Click(sender As Object, e As EventArgs) Handles Menu読み込み.Click
        ' The menu's load command goes through File_読み込み.
        File_読み込み()

    End Sub
    '***************************************************************************
    '     概要  :モデビファイル読込を行う
    '   戻り  :なし
    '   問題点:なし
    '***************************************************************************
    Private Sub ibuf_LOAD(ByRef buf As Sbuf)
        ' Reads a whole file image from buf.buf, whose used length is buf.nbyt. ip is the read
        ' position used by get_buf_i and each fget_ reader.
        Dim NByte As Integer
        Dim ip As Integer
        Dim iVer As Integer
        Dim iRev As Integer


        ' Records start at byte 20, after the fixed header. A rejected header ends the load before
        ' anything is read or cleared.
        ip = 19
        ip += 1
        ' iget_file_hdr returns the end of the readable data. -1 means a newer file version, and 0
        ' or any other negative value means the format is not recognised.
        NByte = iget_file_hdr(buf.buf, buf.nbyt)
        ' Both rejections clear c_filename, so no file name stays set after a failed load.
        If NByte = -1 Then

            MsgBox("ファイルのバージョンがUpしてます。 exe をモデビホームページからダウンロードしてバージョンUpして下さい > " & c_filename)
            c_filename = ""
            Exit Sub
        ElseIf NByte <= 0 Then

            MsgBox("ファイル形式が違います >" & c_filename)
            c_filename = ""
            Exit Sub
        End If

        ' The version and revision come from fixed header offsets and are passed to each record
        ' reader.
        iVer = buf.buf(ix_ver)
        iRev = buf.buf(ix_rev)
        ' The model is reset only after the header has been accepted, so every record is read into
        ' an empty model.
        ICATer_n初期化()
        ' The loop ends only when ip reaches NByte. Progress therefore depends on the calls inside
        ' the loop moving ip forward.
        Do While ip < NByte
            ' A 4-byte tag at ip decides which reader handles the next record.
            Select Case get_buf_i(buf, ip, 4)


                Case io_箱

                    fget_箱(buf, ip, iVer, iRev)


                Case io_属性

                    fget_属性(buf, ip, iVer, iRev)
                Case io_関係

                    fget_関係(buf, ip, iVer, iRev)
                Case io_メモ

                    fget_メモ(buf, ip, iVer, iRev)
                Case io_印刷

                    fget_印刷(buf, ip, iVer, iRev)
                    ' Print settings read from the file are applied right away, before the
                    ' remaining records are read.
                    set_印刷設定()
                Case io_設定
                    fget_設定(buf, ip, iVer, iRev)

                ' An end tag stops the load, and any bytes after it are ignored.
                Case io_終了
                    ip = NByte
                ' An unknown tag also ends the loop, so records after it are not read, and the
                ' model keeps whatever was read up to that point.
                Case Else
                    ip = NByte
            End Select
        Loop
    End Sub
End Class
