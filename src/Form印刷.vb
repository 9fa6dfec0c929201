' Lets the user pick which pages of a print grid to output, set the zoom, monochrome and PDF
' options, and preview the layout before printing. The ShowDialog overload seeds the zoom combo
' and monochrome check, and picking a zoom writes it to ICATer.S_印刷 and runs chg_倍率 to size one
' page cell in pixels. The paint and click handlers both depend on that cell size. Page selection
' lives in ICATer.b_map印刷 over rows 0..map_行 and columns 0..map_列, shared with the caller. The
' returned DialogResult is OK for print, Yes for preview, or Cancel.
Option Explicit On
Public Class Form印刷

#Region "変数定義"
    Dim i_用紙サイズ As Integer
    ''' <summary>
    ''' Pixel width and height of one page cell on the preview, set by chg_倍率; both the painter and
    ''' the click-to-cell mapping use them.
    ''' </summary>
    Dim i_用紙X As Integer
    Dim i_用紙Y As Integer
    ''' <summary>
    ''' Scale from map units to preview pixels, the smaller of the width and height fits so the
    ''' whole grid fits.
    ''' </summary>
    Dim fct As Single
    ''' <summary>
    ''' Zoom as a fraction, e.g. combo text "80" gives 0.8.
    ''' </summary>
    Dim p_facter As Single

#End Region

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim i, j As Integer

        ' Cancel is the default so that with no page selected the caller gets Cancel; the scan
        ' stops at the first selected page and returns OK.
        DialogResult = Windows.Forms.DialogResult.Cancel
        With ICATer
            For i = 0 To .map_行
                For j = 0 To .map_列
                    If .b_map印刷(i, j) = True Then
                        DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                        Exit Sub
                    End If
                Next
            Next
        End With
        Me.Close()
    End Sub

    Private Sub BtnCANCEL_Click(sender As Object, e As EventArgs) Handles BtnCANCEL.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Btnプレビュー_Click(sender As Object, e As EventArgs) Handles Btnプレビュー.Click
        ' Yes tells the caller to show a print preview rather than print.
        DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()

    End Sub


    '-----------------------------------------------------------------------
    'リストの全選択ボタンクリック
    '
    Private Sub RBtn_全選択_CheckedChanged(sender As Object, e As EventArgs) Handles RBtn_全選択.CheckedChanged
        ' CheckedChanged fires on unchecking as well as checking, so only the button being checked
        ' resets the pages; choosing another button keeps the pages chosen.
        If RBtn_全選択.Checked Then
            reset_map(ICATer.b_map印刷, ICATer.map_行, ICATer.map_列, True)
            Picture画板.Refresh()
        End If
    End Sub
    '-----------------------------------------------------------------------
    'リストの全解除チェックボックス
    '
    Private Sub RBtn_全解除_CheckedChanged(sender As Object, e As EventArgs) Handles RBtn_全解除.CheckedChanged
        If RBtn_全解除.Checked Then
            reset_map(ICATer.b_map印刷, ICATer.map_行, ICATer.map_列, False)
            Picture画板.Refresh()
        End If
    End Sub


    Private Sub Picture画板_Click(sender As Object, e As EventArgs) Handles Picture画板.Click
        Dim ppp As Point
        Dim i_行, i_列 As Integer

        ppp = Picture画板.PointToClient(Cursor.Position)
        ' Integer division maps the click to a cell, e.g. i_用紙Y = 50 and Y = 120 gives row 2.
        i_行 = Int(ppp.Y / i_用紙Y)
        i_列 = Int(ppp.X / i_用紙X)
        With ICATer
            If (0 <= .map_行) And (i_行 <= .map_行) And (0 <= i_列) And (i_列 <= .map_列) Then
                .b_map印刷(i_行, i_列) = Not .b_map印刷(i_行, i_列)   'マップクリック
            End If
        End With
        Picture画板.Refresh()
        ' Passes the raw click pixel position, row coordinate first, after the toggle.
        ICATer.ミニマップ指定座標表示(ppp.Y, ppp.X)
    End Sub

    Private Sub Combo倍率_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo倍率.SelectedIndexChanged
        ' CInt and CDbl parse the combo text, so it must be numeric.
        ICATer.S_印刷.i印刷倍率 = CInt(Combo倍率.Text)
        ICATer.S_印刷.Pfacter = CDbl(Combo倍率.Text) / 100
        p_facter = ICATer.S_印刷.Pfacter
        ' The print range is refreshed before chg_倍率, so cell sizing reads ICATer's state after
        ' get_印刷範囲 runs.
        ICATer.get_印刷範囲()
        Call chg_倍率()
        Picture画板.Refresh()
    End Sub

    Private Sub chg_倍率()
        Dim fctx, fcty As Single
        With ICATer
            ' Example: a 400x300 box, page size 200x280, two columns and one row gives fctx =
            ' 400/400 = 1.0 and fcty = 300/280 ≈ 1.07, so fct = 1.0 and cells are 200x280.
            fctx = Picture画板.Size.Width / (ICATer.iget_iサイズ(0) * (.map_列 + 1))
            fcty = Picture画板.Size.Height / (ICATer.iget_iサイズ(1) * (.map_行 + 1))
            If fcty > fctx Then
                fct = fctx
            Else
                fct = fcty
            End If
        End With
        '-----------------------------------------------
        '       １ページの用紙座標を求める
        '-----------------------------------------------
        i_用紙Y = CInt(ICATer.iget_iサイズ(1) * fct)
        ' CInt rounds, so cell edges can drift by a pixel from the scaled size.
        i_用紙X = CInt(ICATer.iget_iサイズ(0) * fct)
    End Sub

    Overloads Function ShowDialog(ByVal Owner As IWin32Window, ByVal i用紙サイズ As Integer, ByRef facter As Single) As DialogResult
        i_用紙サイズ = i用紙サイズ
        p_facter = facter
        RBtn_PDF.Checked = False
        ' Buckets the factor to a combo index, e.g. 0.75 selects index 3 and anything above 0.9
        ' selects 5; changing SelectedIndex raises SelectedIndexChanged, which runs the scaling.
        If facter <= 0.5 Then
            Combo倍率.SelectedIndex = 0
        ElseIf facter <= 0.6 Then
            Combo倍率.SelectedIndex = 1
        ElseIf facter <= 0.7 Then
            Combo倍率.SelectedIndex = 2
        ElseIf facter <= 0.8 Then
            Combo倍率.SelectedIndex = 3
        ElseIf facter <= 0.9 Then
            Combo倍率.SelectedIndex = 4
        Else
            Combo倍率.SelectedIndex = 5
        End If

        If ICATer.S_印刷.b白黒 = True Then
            Check白黒.Checked = True
        Else
            Check白黒.Checked = False
        End If

        Return MyBase.ShowDialog(Owner)

    End Function
    ''' <summary>
    ''' Arrays are reference types, so although bmap is ByVal, the writes land in ICATer's own
    ''' array.
    ''' </summary>
    Private Sub reset_map(ByVal bmap(,) As Boolean, ByVal map行 As Integer, ByVal map列 As Integer, ByVal bdt As Boolean)
        Dim i, j As Integer

        For i = 0 To map行
            For j = 0 To map列
                bmap(i, j) = bdt
            Next
        Next
    End Sub


    Private Sub Picture画板_Paint(sender As Object, e As PaintEventArgs) Handles Picture画板.Paint
        Dim i, j As Integer
        Dim sx, sy As Long
        Dim bw, bh As Integer
        Dim psx, psy As Integer
        Dim PX() As Long
        Dim PY() As Long
        Dim pr_max As Integer
        Dim pen As New Pen(Color.Black, 1.0F)
        Dim pen_tkr As New Pen(Color.Black, 1.0F)
        Dim SB_SkyBlue As SolidBrush
        Dim SB_Snow As SolidBrush
        Dim fnt As Font
        Dim MB As SolidBrush


        pen.DashStyle = Drawing2D.DashStyle.Dash

        SB_SkyBlue = New SolidBrush(Color.SkyBlue)
        SB_Snow = New SolidBrush(Color.Snow)
        fnt = New Font("Arial", 9.0F, FontStyle.Bold)
        MB = New SolidBrush(System.Drawing.Color.FromArgb(128, Color.Black))
        With ICATer

            '---------------------------------------------
            '         マップを表示　印刷予定を表示
            '---------------------------------------------
            For i = 0 To .map_行
                For j = 0 To .map_列
                    If .b_map印刷(i, j) Then
                        e.Graphics.FillRectangle(SB_SkyBlue, j * i_用紙X, i * i_用紙Y, i_用紙X, i_用紙Y)
                    End If
                Next
            Next
            ' Grid height is clamped to the last visible pixel so the bottom border stays inside
            ' the box.
            psy = i_用紙Y * (.map_行 + 1)
            If psy >= Picture画板.Size.Height Then
                psy = Picture画板.Size.Height - 1
            End If
            psx = i_用紙X * (.map_列 + 1)
            If psx >= Picture画板.Size.Width Then
                psx = Picture画板.Size.Width - 1
            End If
            ' Loops run one past the last row and column to draw the closing lines; a line past
            ' the clamp is drawn at the clamped edge instead.
            For i = 0 To .map_行 + 1
                If psy < (i * i_用紙Y) Then
                    e.Graphics.DrawLine(pen, 0, psy, psx, psy)
                Else
                    e.Graphics.DrawLine(pen, 0, i * i_用紙Y, psx, i * i_用紙Y)
                End If
                For j = 0 To .map_列 + 1
                    If psx < (j * i_用紙X) Then
                        e.Graphics.DrawLine(pen, psx, 0, psx, psy)
                    Else
                        e.Graphics.DrawLine(pen, j * i_用紙X, 0, j * i_用紙X, psy)
                    End If
                Next
            Next
            ' Boxes are drawn only when bget_pr_箱 returns true, with position and size returned
            ' through its ByRef arguments scaled by fct.
            For i = 0 To .n_箱
                If .bget_pr_箱(i, fct, sx, sy, bw, bh) Then
                    e.Graphics.DrawRectangle(pen_tkr, sx, sy, bw, bh)
                End If
            Next
            '--------------------------------
            '        関係を描く
            '--------------------------------

            For i = 0 To .n_関係


                'シンボル用
                If .bget_pr_Pt(i, fct, PX, PY, pr_max, False) Then
                    For j = 1 To pr_max
                        e.Graphics.DrawLine(pen_tkr, PX(j - 1), PY(j - 1), PX(j), PY(j))
                    Next
                End If

                'シンボル用
                If .bget_pr_Pt(i, fct, PX, PY, pr_max, True) Then
                    For j = 1 To pr_max
                        e.Graphics.DrawLine(pen_tkr, PX(j - 1), PY(j - 1), PX(j), PY(j))
                    Next
                End If

            Next
        End With
        pen.Dispose()
        pen_tkr.Dispose()
        SB_SkyBlue.Dispose()
        SB_Snow.Dispose()
        fnt.Dispose()
        MB.Dispose()
        e.Dispose()
    End Sub

    Private Sub Check白黒_CheckedChanged(sender As Object, e As EventArgs) Handles Check白黒.CheckedChanged
        If Check白黒.Checked = True Then
            ' Mirrors the checkbox straight into the shared print settings, with no confirm step.
            ICATer.S_印刷.b白黒 = True
        Else
            ICATer.S_印刷.b白黒 = False
        End If

    End Sub

    Private Sub RBtn_PDF_CheckedChanged(sender As Object, e As EventArgs) Handles RBtn_PDF.CheckedChanged
        ' ShowDialog unchecks this on every open, which clears b_PDF印刷 through this handler if it
        ' was set.
        If RBtn_PDF.Checked Then
            ICATer.b_PDF印刷 = True
        Else
            ICATer.b_PDF印刷 = False
        End If

    End Sub
End Class
