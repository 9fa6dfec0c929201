''' <summary>
''' Lists the boxes and attributes flagged by a physical-name check in a detail ListView, and lets
''' the user jump to each one. ShowDialog fills the list from two count-prefixed index arrays and
''' returns Cancel at once instead of blocking. Clicking a row hands its box ID, Seq and attribute
''' kind to ICATer's search display. The recheck button reruns ICATer.bchk_物理 and either closes the
''' form or rebuilds the list.
''' </summary>
Public Class Form物理チェック一覧


    Public Overloads Function ShowDialog(ByVal Owner As IWin32Window _
                                 , ByVal i箱() As Integer, ByVal i選項(,) As Integer) As DialogResult
        ' The caller has already shown the list without waiting, so that it stays open while the
        ' names are mended on the board; this fills it and answers Cancel.
        set_listAll(i箱, i選項)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Return Me.DialogResult
    End Function
    ''' <summary>
    ''' Clear removes the columns as well as the rows, so the columns are added again on every
    ''' rebuild. i項目数 starts at -1 so the first row gets index 0.
    ''' </summary>
    Private Sub set_listAll(ByVal i箱() As Integer, ByVal i選項(,) As Integer)
        With ListV検索
            .Clear()
            '
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True
            .View = View.Details
            .Columns.Add("物理名称", 200, HorizontalAlignment.Left)
            .Columns.Add("箱論理名", 200, HorizontalAlignment.Left)
            .Columns.Add("Seq", 40, HorizontalAlignment.Center)
            .Columns.Add("属性", 75, HorizontalAlignment.Center)
            .Columns.Add("箱ID", 40, HorizontalAlignment.Center)
            .Columns.Add("属性区分", 5, HorizontalAlignment.Center)

            Dim i箱Cnt As Integer
            Dim i項目数 As Integer = -1


            ' i箱(0) holds the count, and entries 1 to n are indices into ICATer.S_箱. Box rows get
            ' Seq 0 and kind 0, and their box ID column holds that index.
            For i箱Cnt = 1 To i箱(0)
                i項目数 = i項目数 + 1
                .Items.Add(ICATer.S_箱(i箱(i箱Cnt)).c表箱名, i項目数)
                .Items(i項目数).SubItems.Add(ICATer.S_箱(i箱(i箱Cnt)).cBox名)
                .Items(i項目数).SubItems.Add(0)
                .Items(i項目数).SubItems.Add("箱")
                .Items(i項目数).SubItems.Add(i箱(i箱Cnt))
                .Items(i項目数).SubItems.Add(0)
            Next i箱Cnt

            ' i選項(0,0) holds the count. For each entry k, row 0 is the box index and row 1 picks
            ' L_細属性 when 0, otherwise R_細属性. Row 2 is the zero-based attribute index, shown as Seq
            ' index+1, so index 2 shows as Seq 3.
            For i選項Cnt As Integer = 1 To i選項(0, 0)
                i項目数 = i項目数 + 1
                If i選項(1, i選項Cnt) = 0 Then
                    .Items.Add(ICATer.S_箱(i選項(0, i選項Cnt)).L_細属性(i選項(2, i選項Cnt)).c物理名称, i項目数)
                    .Items(i項目数).SubItems.Add(ICATer.S_箱(i選項(0, i選項Cnt)).cBox名)
                    .Items(i項目数).SubItems.Add(i選項(2, i選項Cnt) + 1)
                    .Items(i項目数).SubItems.Add("No.コード")
                    .Items(i項目数).SubItems.Add(i選項(0, i選項Cnt))
                    .Items(i項目数).SubItems.Add(ICATer.S_箱(i選項(0, i選項Cnt)).L_細属性(i選項(2, i選項Cnt)).i属性区分)
                Else
                    .Items.Add(ICATer.S_箱(i選項(0, i選項Cnt)).R_細属性(i選項(2, i選項Cnt)).c物理名称, i項目数)
                    .Items(i項目数).SubItems.Add(ICATer.S_箱(i選項(0, i選項Cnt)).cBox名)
                    .Items(i項目数).SubItems.Add(i選項(2, i選項Cnt) + 1)
                    .Items(i項目数).SubItems.Add("アトリビュート")
                    .Items(i項目数).SubItems.Add(i選項(0, i選項Cnt))
                    .Items(i項目数).SubItems.Add(ICATer.S_箱(i選項(0, i選項Cnt)).R_細属性(i選項(2, i選項Cnt)).i属性区分)

                End If

            Next i選項Cnt
        End With


    End Sub

    Private Sub ListV検索_Click(sender As Object, e As EventArgs) Handles ListV検索.Click
        For Each itm As ListViewItem In ListV検索.SelectedItems
            ' Column 4 is the box ID, column 2 the Seq and column 5 the attribute kind. A box ID
            ' of "0" goes to the memo search with the Seq and row text instead.
            If itm.SubItems(4).Text = "0" Then
                ICATer.検索表示メモ(CInt(itm.SubItems(2).Text), itm.Text)
            Else
                Call ICATer.検索表示(CInt(itm.SubItems(4).Text), CInt(itm.SubItems(2).Text), CInt(itm.SubItems(5).Text))

            End If
        Next


    End Sub

    Private Sub Button再確認_Click(sender As Object, e As EventArgs) Handles Button再確認.Click
        Dim i箱() As Integer
        Dim i選項(,) As Integer

        ' On True the form closes after the message; otherwise the list is rebuilt from the arrays
        ' passed to the check.
        If ICATer.bchk_物理(i箱, i選項) Then
            '修正無しなら、終了
            '無理に閉じなくても良いでしょう？
            MsgBox("おめでとうございます！" & vbCrLf & "エラーは無くなりました")
            Close()
        Else
            set_listAll(i箱, i選項)
        End If
    End Sub

    Private Sub Form物理チェック一覧_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        '一覧の大きさを合わせる
        ListV検索.Width = Me.ClientSize.Width - 20
        ' Leaves room below the list for the button plus a 30-pixel margin.
        ListV検索.Height = Me.ClientSize.Height - (Button再確認.Height + 30)


    End Sub

End Class
