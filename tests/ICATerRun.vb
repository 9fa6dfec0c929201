''' <summary>
''' Opens the main window as the program does (Show raises its Load event) and reaches its private
''' routines and fields by name, as the tests drive them.
''' </summary>
Public Class ICATerRun
    Implements IDisposable

    Private Const bf As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Public ReadOnly F As ICATer

    Public Sub New()
        F = New ICATer()
        F.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Calls a routine; ByRef arguments come back in args.</summary>
    Public Function Run(name As String, ParamArray args() As Object) As Object
        Return GetType(ICATer).GetMethod(name, bf).Invoke(F, args)
    End Function

    Public Function [Get](name As String) As Object
        Return GetType(ICATer).GetField(name, bf).GetValue(F)
    End Function

    Public Sub [Set](name As String, value As Object)
        GetType(ICATer).GetField(name, bf).SetValue(F, value)
    End Sub

    ''' <summary>A control of the window (the designer's WithEvents fields are properties).</summary>
    Public Function Prop(name As String) As Object
        Return GetType(ICATer).GetProperty(name, bf).GetValue(F)
    End Function

    ''' <summary>A field of a structure (boxed).</summary>
    Public Shared Function Fld(o As Object, name As String) As Object
        Return o.GetType().GetField(name, bf).GetValue(o)
    End Function

    ''' <summary>Sets a field of a boxed structure. ValueType keeps Visual Basic from copying the box.</summary>
    Public Shared Sub SetFld(ByRef o As Object, name As String, value As Object)
        Dim v As ValueType = CType(o, ValueType)
        v.GetType().GetField(name, bf).SetValue(v, value)
        o = v
    End Sub

    Public Function Item(array As String, i As Integer) As Object
        Return CType([Get](array), Array).GetValue(i)
    End Function

    Public Sub PutItem(array As String, i As Integer, value As Object)
        CType([Get](array), Array).SetValue(value, i)
    End Sub

    ''' <summary>A new box made as the program makes one: a slot from get_箱No, then init_Box.</summary>
    Public Function NewBox(name As String, x As Integer, y As Integer, iタイプ As Integer) As Integer
        Dim n As Integer = Run("get_箱No")
        Dim a() As Object = {Item("S_箱", n), name, iタイプ, Run("iget_箱タイプ", n)}
        SetFld(a(0), "i幅高", New Integer() {200, 100})
        Run("init_Box", a)
        SetFld(a(0), "lP", New Long() {x, y})
        PutItem("S_箱", n, a(0))
        Return n
    End Function

    ''' <summary>Adds an attribute to the left (identifier) list of a box, through set_属性 and add_細属性.</summary>
    Public Sub AddAttribute(nobox As Integer, name As String)
        Dim a() As Object = {name, 0, 32}
        Run("set_属性", a)
        Dim box As Object = Item("S_箱", nobox)
        Dim b() As Object = {Fld(box, "nL"), Fld(box, "L_細属性"), a(1), "", 0, 0, 32, 0, False}
        Run("add_細属性", b)
        SetFld(box, "nL", b(0))
        SetFld(box, "L_細属性", b(1))
        PutItem("S_箱", nobox, box)
    End Sub

    ''' <summary>A relation of one to many from box n1 to box n2, as create_関係 makes it after the relation dialog.</summary>
    Public Sub Relate(n1 As Integer, n2 As Integer)
        Dim fm As Object = [Get]("fm_関係付")
        fm.im_先 = 1 : fm.im_後 = 9
        Run("create_関係", New Object() {n1, n2, 0})
    End Sub

    ''' <summary>A memo placed at a point of the board, as a click of mode 7 does after the memo dialog.</summary>
    Public Sub AddMemo(text As String, x As Integer, y As Integer)
        Dim memo As Object = DefaultForm("Formメモ")
        memo.c_メモ = text : memo.i_Font = New Font("Arial", 9) : memo.i_色 = Color.Black
        Run("create_メモ", Run("get_W2Z", New Point(x, y)))
    End Sub

    ''' <summary>The name of the attribute that item i of a box's left list points to.</summary>
    Public Function LeftAttributeName(nobox As Integer, i As Integer) As String
        Dim w細属性 As Object = CType(Fld(Item("S_箱", nobox), "L_細属性"), Array).GetValue(i)
        Return Fld(Item("S_属性", Fld(w細属性, "No属性")), "c属性名")
    End Function

    Public Function Board() As PictureBox
        Return Prop("Picture箱")
    End Function

    ''' <summary>Puts the cursor on a point of the board, where the routines read it, and raises a mouse event there.</summary>
    Public Sub Mouse(routine As String, button As MouseButtons, x As Integer, y As Integer)
        Cursor.Position = Board().PointToScreen(New Point(x, y))
        Run(routine, Board(), New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>The default instance of a dialog, which the main window's routines read.</summary>
    Public Shared Function DefaultForm(name As String) As Object
        Dim forms As Object = GetType(ICATer).Assembly.GetType("MODEBI2.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return forms.GetType().GetProperty(name).GetValue(forms)
    End Function

    ''' <summary>Sets a field of item i of a box's left list.</summary>
    Public Sub SetLeftItem(nobox As Integer, i As Integer, name As String, value As Object)
        Dim items As Array = Fld(Item("S_箱", nobox), "L_細属性")
        Dim w細属性 As Object = items.GetValue(i)
        SetFld(w細属性, name, value)
        items.SetValue(w細属性, i)
    End Sub

    ''' <summary>Makes this window the program's default instance, the ICATer that the dialogs read and write.</summary>
    Public Sub MakeDefaultInstance()
        Dim forms As Object = GetType(ICATer).Assembly.GetType("MODEBI2.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        forms.GetType().GetField("m_ICATer").SetValue(forms, F)
    End Sub

    Private answering As Timer

    ''' <summary>
    ''' Answers the next modal dialog (message box, InputBox, colour dialog or a form's ShowDialog) as the
    ''' user would: answer fills it in, then it closes with OK (also when answer fails, so no dialog is left open).
    ''' </summary>
    Public Sub Answer(answer As Action(Of Form))
        Dim ticks As New Timer() With {.Interval = 50}
        answering = ticks
        AddHandler ticks.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                If dialog Is Nothing Then Return
                ticks.Stop()
                Try
                    answer(dialog)
                Finally
                    dialog.DialogResult = DialogResult.OK
                End Try
            End Sub
        ticks.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If answering IsNot Nothing Then answering.Dispose()
        [Set]("i_保存", 0)
        F.Dispose()
    End Sub
End Class
