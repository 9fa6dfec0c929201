''' <summary>The 表示 menu's toggles: each caption tells the state of its bit, also when redrawn by set_表示状態.</summary>
Public Class DisplayToggleTests

    <Fact>
    Public Sub CaptionsTellTheStateAfterEachToggle()
        Using w As New ICATerRun()
            For Each t In {("ToolStripMenuItem実装強調表示", &H20), ("ToolStripMenuItemNULL可項目強調表示", 8), ("ToolStripMenuItemメモ表示非表示", 4)}
                Dim item As ToolStripMenuItem = w.Prop(t.Item1)
                For k As Integer = 1 To 2
                    item.PerformClick()
                    Dim bOn As Boolean = (w.Get("ICATer_SYSTEM") And t.Item2) <> 0
                    Assert.Equal(bOn, item.Text.Contains(" ON"))
                    w.Run("set_表示状態")
                    Assert.Equal(bOn, item.Text.Contains(" ON"))
                Next
            Next
        End Using
    End Sub

End Class
