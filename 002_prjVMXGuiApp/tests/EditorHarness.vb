Imports System.IO
Imports System.Reflection
Imports prjVMXGuiApp

''' <summary>
''' Opens the editor the way clsStart does, on a fresh copy of the host stand-in's sample flow
''' (Sales(1) -> Sort(2) -> Summary(3), Sort -> Score(4)), and answers the dialogs it opens.
''' </summary>
Public Class EditorHarness
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly Host As vmxhost.SampleHost
    Public ReadOnly Main As frmMain
    Public ReadOnly Output As New StringWriter

    Public Sub New(Optional ByVal root As String = Nothing)
        Me.Root = If(root, Path.Combine(Path.GetTempPath(), "vmxedit-" & Guid.NewGuid().ToString("N")))
        Console.SetOut(Output)
        ' As clsStart.Main does: the install folder (the helper stand-ins) comes from the registry.
        initApp()
        Host = New vmxhost.SampleHost(Me.Root)
        Main = New frmMain(Host, Me.Root, Host.LayOut())
        Main.Show()
        Application.DoEvents()
        For Each pane In GetType(frmMain).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Select(Function(x) x.GetValue(Main)).OfType(Of Form)()
            Quiet(pane)
        Next
    End Sub

    ''' <summary>A private field of frmMain: a pane, the serializer or the current pane.</summary>
    Public Function Field(ByVal name As String) As Object
        Return Member(Main, name)
    End Function

    Public ReadOnly Property Current() As Form
        Get
            Return CType(Field("mCurrentForm"), Form)
        End Get
    End Property

    ''' <summary>
    ''' Stops the form's error providers from blinking. Mono's blink timer goes on after an error is
    ''' cleared and then fails, which a test, faster than a user, would meet in a later dialog.
    ''' </summary>
    Public Shared Sub Quiet(ByVal f As Form)
        For Each p In f.GetType().GetProperties(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) GetType(ErrorProvider).IsAssignableFrom(x.PropertyType))
            CType(p.GetValue(f), ErrorProvider).BlinkStyle = ErrorBlinkStyle.NeverBlink
        Next
    End Sub

    ''' <summary>
    ''' Adds a menu to the group pane shown at start (Summary) through the name dialog: with the
    ''' proposed name, or trying names in turn; returns the reason each refused name got.
    ''' </summary>
    Public Function AddMenu(Optional ByVal names() As String = Nothing) As List(Of String)
        Dim group As frmMenuGroup = Field("mMenuGroupForm")
        Dim errors As New List(Of String)
        Dim pending As New Queue(Of String)(If(names, {}))
        ' One name a tick: the dialog stays open while the name is refused, with the reason beside it.
        OnDialog(Sub() group.btnAddMenu.PerformClick(),
                 Sub(f)
                     Dim dlg As dlgGetItemText = f
                     Quiet(dlg)
                     If names IsNot Nothing AndAlso pending.Count < names.Length Then errors.Add(dlg.errProvider.GetError(dlg.txtItemName))
                     If pending.Count > 0 Then dlg.ItemText = pending.Dequeue()
                     ' Leaving the text box for the OK button validates it, as a click does.
                     Member(dlg, "txtItemName_Validated", dlg.txtItemName, EventArgs.Empty)
                     dlg.OK_Button.PerformClick()
                 End Sub)
        Return errors
    End Function

    ''' <summary>A private member of a pane: a field's value, or a handler called with args.</summary>
    Public Shared Function Member(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim f As FieldInfo = obj.GetType().GetField(name, flags)
        If f IsNot Nothing Then Return f.GetValue(obj)
        ' A WithEvents control is a property.
        Dim p As PropertyInfo = obj.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(obj)
        Dim result As Object = obj.GetType().GetMethod(name, flags).Invoke(obj, args)
        Application.DoEvents()
        Return result
    End Function

    ''' <summary>Clicks, or double-clicks, the label with this text in a pane's table, as a user does.</summary>
    Public Shared Function Row(ByVal pane As Object, ByVal text As String, Optional ByVal twice As Boolean = False) As Control
        Dim table As Control = CType(Member(pane, "mPanel"), Control)
        Dim lb As Control = table.Controls.Cast(Of Control)().First(Function(c) TypeOf c Is Label AndAlso c.Text = text)
        Member(lb, "OnClick", EventArgs.Empty)
        If twice Then Member(lb, "OnDoubleClick", EventArgs.Empty)
        Return lb
    End Function

    ''' <summary>Sends a notice from a pane's (or the serializer's) own observable.</summary>
    Public Shared Function Send(ByVal sender As Object, ByVal ParamArray args() As Object) As Object()
        Dim f As FieldInfo = sender.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(x) x.FieldType Is GetType(clsObservable))
        Dim result() As Object = CType(f.GetValue(sender), clsObservable).Notify(args)
        Application.DoEvents()
        Return result
    End Function

    ''' <summary>
    ''' Runs action; each modal dialog it opens is handed to answer, once a tick until it closes. The
    ''' first dialog's texts are returned, the caption and message of a message box among them.
    ''' </summary>
    Public Shared Function OnDialog(ByVal action As Action, ByVal answer As Action(Of Form)) As String
        Dim seen As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                               If f Is Nothing Then Return
                               If seen Is Nothing Then seen = Texts(f)
                               answer(f)
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return seen
    End Function

    ''' <summary>
    ''' Runs action, answering the modal dialogs it opens one after another (one opened from another
    ''' included) with the answers in turn; their texts are returned.
    ''' </summary>
    Public Shared Function OnDialogs(ByVal action As Action, ByVal ParamArray answers() As Action(Of Form)) As String
        Dim seen As New List(Of Form)
        Dim found As New List(Of String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not seen.Contains(x))
                               If f Is Nothing OrElse seen.Count >= answers.Length Then Return
                               seen.Add(f)
                               found.Add(Texts(f))
                               ' Answered after this tick, so that a dialog the answer opens gets the next one.
                               Dim answer As Action(Of Form) = answers(seen.Count - 1)
                               f.BeginInvoke(Sub() answer(f))
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return String.Join("|", found)
    End Function

    ''' <summary>A dialog's caption and texts.</summary>
    Public Shared Function Texts(ByVal f As Form) As String
        ' Mono's message box draws its message itself, so its text is read from the form's own fields.
        Return f.Text & "|" & String.Join("|", AllControls(f).Select(Function(c) c.Text).Concat(
            f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f)))))
    End Function

    ''' <summary>Clicks the dialog's button with that text (Yes, No, Cancel, OK, ...).</summary>
    Public Shared Function Click(ByVal text As String) As Action(Of Form)
        Return Sub(f) AllControls(f).OfType(Of Button)().FirstOrDefault(Function(b) b.Text = text)?.PerformClick()
    End Function

    Public Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Closes the editor answering No to the save question.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Main.Visible Then OnDialog(AddressOf Main.Close, Click("No"))
        Main.Dispose()
        Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
    End Sub
End Class
