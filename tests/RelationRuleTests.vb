''' <summary>The rules that connecting two boxes rests on: the relation type and the existing-relation check.</summary>
Public Class RelationRuleTests

    <Fact>
    Public Sub RelationTypeFollowsBoxTypesAndCardinality()
        Using w As New ICATerRun()
            Dim fm As Object = w.Get("fm_関係付")
            ' Each tuple is (first argument, second argument, im_先, im_後, expected result) for
            ' iget_関係タイプ. For example, (1, 1, 9, 1, 30) sets im_先 9 and im_後 1 and expects
            ' iget_関係タイプ(1, 1) to return 30.
            For Each c In {(0, 0, 9, 9, 2), (1, 1, 9, 9, 3), (1, 1, 9, 1, 30), (1, 1, 1, 9, 31), (0, 1, 1, 1, 32), (0, 9, 1, 9, 9), (15, 0, 1, 9, 16)}
                fm.im_先 = c.Item3 : fm.im_後 = c.Item4
                Assert.Equal(c.Item5, w.F.iget_関係タイプ(c.Item1, c.Item2))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ExistingRelationIsFoundInEitherOrder()
        Using w As New ICATerRun()
            Dim n1 As Integer = w.NewBox("顧客", 100, 100, 0)
            Dim n2 As Integer = w.NewBox("受注", 500, 100, 1)
            Dim n3 As Integer = w.NewBox("商品", 100, 400, 0)
            w.Relate(n1, n2)
            w.Run("i処理_PUSH", True)
            ' The array holds both boxes and a result slot. With the reversed pair n2, n1, chk_関係
            ' still finds the relation, returns False and leaves 0 in slot 2. The unrelated pair
            ' n1, n3 returns True and writes -1 there.
            Dim a() As Object = {n2, n1, 0}
            Assert.False(w.Run("chk_関係", a))
            Assert.Equal(0, a(2))
            a = {n1, n3, 0}
            Assert.True(w.Run("chk_関係", a))
            Assert.Equal(-1, a(2))
            ' chk_関係有無 checks one box: n2, an end of the relation, gives True, and n3, which has
            ' none, gives False.
            Assert.True(w.Run("chk_関係有無", n2))
            Assert.False(w.Run("chk_関係有無", n3))
        End Using
    End Sub

End Class
