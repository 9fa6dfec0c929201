''' <summary>
''' Opens the main window as the program does (its default instance, which the dialogs read; Show
''' raises its Load event) and reaches its private routines and fields by name, as the tests drive them.
''' </summary>
Public Class ICATerRun
    Implements IDisposable

    Private Const bf As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Public ReadOnly F As ICATer
    Private pending As New Queue(Of Func(Of Form, DialogResult))
    Private ReadOnly answerTimer As New Timer() With {.Interval = 50}
    Private ReadOnly answered As New List(Of Form)

    ''' <summary>
    ''' Mono's file dialog opens in the folder it keeps in ~/.mono/mwf_config and stops with a message box
    ''' where that folder is gone, so the tests start it afresh.
    ''' </summary>
    Shared Sub New()
        Dim config As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".mono", "mwf_config")
        If IO.File.Exists(config) Then IO.File.Delete(config)
    End Sub

    Public Sub New()
        F = DefaultForm("ICATer")
        F.Show()
        Application.DoEvents()
        AddHandler answerTimer.Tick, AddressOf AnswerShownDialog
        answerTimer.Start()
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

    ''' <summary>A field of a box.</summary>
    Public Function BoxField(nobox As Integer, name As String) As Object
        Return Fld(Item("S_箱", nobox), name)
    End Function

    ''' <summary>Item i of a box's left (identifier) list.</summary>
    Public Function LeftItem(nobox As Integer, i As Integer) As Object
        Return CType(BoxField(nobox, "L_細属性"), Array).GetValue(i)
    End Function

    ''' <summary>The name of the attribute that item i of a box's left list points to.</summary>
    Public Function LeftAttributeName(nobox As Integer, i As Integer) As String
        Return Fld(Item("S_属性", Fld(LeftItem(nobox, i), "No属性")), "c属性名")
    End Function

    Public Function Board() As PictureBox
        Return Prop("Picture箱")
    End Function

    ''' <summary>Puts the cursor on a point of the board, where the routines read it, and raises a mouse event there.</summary>
    Public Sub Mouse(routine As String, button As MouseButtons, x As Integer, y As Integer)
        Cursor.Position = Board().PointToScreen(New Point(x, y))
        Run(routine, Board(), New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>A right click on a point of the board, after the move there that a user makes.</summary>
    Public Sub RightClick(x As Integer, y As Integer)
        Mouse("Picture箱_MouseMove", MouseButtons.None, x, y)
        Mouse("Picture箱_MouseClick", MouseButtons.Right, x, y)
    End Sub

    ''' <summary>Clicks a menu item: one of the main menu (a control) or of a right-click menu (a field).</summary>
    Public Sub Click(item As String)
        Dim p As PropertyInfo = GetType(ICATer).GetProperty(item, bf)
        CType(If(p IsNot Nothing, p.GetValue(F), [Get](item)), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>The default instance of a dialog, which the main window's routines read.</summary>
    Public Shared Function DefaultForm(name As String) As Object
        Return MyForms().GetType().GetProperty(name).GetValue(MyForms())
    End Function

    ''' <summary>A control of a dialog.</summary>
    Public Shared Function Control(dialog As Form, name As String) As Object
        Return dialog.GetType().GetProperty(name, bf).GetValue(dialog)
    End Function

    Private Shared Function MyForms() As Object
        Return GetType(ICATer).Assembly.GetType("MODEBI2.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>
    ''' Answers the modal dialogs that the next job opens, one answer each in turn, as a user would: a timer on the
    ''' window's thread, started with the window, finds each dialog once it shows (also one that an answer opens) and
    ''' closes it with what its answer returns (an answer may set the dialog's fields first). A dialog left without an
    ''' answer is cancelled, so no test waits on a dialog for ever.
    ''' </summary>
    Public Sub Answer(ParamArray answers() As Func(Of Form, DialogResult))
        pending = New Queue(Of Func(Of Form, DialogResult))(answers)
    End Sub

    Private Sub AnswerShownDialog(sender As Object, e As EventArgs)
        answered.RemoveAll(Function(f) Not f.Visible)
        Dim shown As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f))
        If shown Is Nothing Then Return
        answered.Add(shown)
        Dim answer As Func(Of Form, DialogResult) = If(pending.Count > 0, pending.Dequeue(), Function(f) DialogResult.Cancel)
        shown.BeginInvoke(Sub() shown.DialogResult = answer(shown))
    End Sub

    ''' <summary>The answer to a file dialog: the name typed into its file name box, then its Save or Open button.</summary>
    Public Shared Function FileAnswer(name As String) As Func(Of Form, DialogResult)
        Return Function(dialog)
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = name
                   CType(dialog.AcceptButton, Button).PerformClick()
                   Return dialog.DialogResult
               End Function
    End Function

    ''' <summary>Sets a field of item i of a box's left list.</summary>
    Public Sub SetLeftItem(nobox As Integer, i As Integer, name As String, value As Object)
        Dim w細属性 As Object = LeftItem(nobox, i)
        SetFld(w細属性, name, value)
        CType(BoxField(nobox, "L_細属性"), Array).SetValue(w細属性, i)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerTimer.Dispose()
        [Set]("i_保存", 0)
        MyForms().GetType().GetProperty("ICATer").SetValue(MyForms(), Nothing)
    End Sub
End Class
