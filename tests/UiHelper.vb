Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test body on one UI thread, and answers the message boxes and dialogs that the
''' program shows on its own while the body runs.
''' </summary>
Friend Module Ui
    ''' <summary>
    ''' Flags for the private instance members that the tests reach by reflection.
    ''' </summary>
    Friend Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' A hidden form owned by the UI thread; it is created once and kept across tests, and its
    ''' Invoke runs each test body.
    ''' </summary>
    Private host As Form
    ''' <summary>
    ''' Forms already answered, so the 50 ms timer never answers the same form twice.
    ''' </summary>
    Private handled As New HashSet(Of Form)
    ''' <summary>
    ''' Queued pairs of a form test and an action, checked in the order they were added; each pair
    ''' is used once.
    ''' </summary>
    Private answers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    ' The texts of the message boxes shown, and the button that answers them.
    Friend Messages As New List(Of String)
    ''' <summary>
    ''' Each message box is answered by the button whose text equals this value's name, such as
    ''' "OK"; Run resets it before each body.
    ''' </summary>
    Friend Reply As DialogResult = DialogResult.OK

    ''' <summary>
    ''' The first call starts an STA background thread whose message loop lasts for the rest of the
    ''' run; ready blocks until host exists so that Invoke can reach it.
    ''' </summary>
    Friend Sub Run(ByVal body As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim thread As New Thread(Sub()
                                         host = New Form()
                                         ' Reading Handle forces the window to be created, which
                                         ' Invoke needs.
                                         Dim handle = host.Handle
                                         ' Created on the UI thread, so Tick also runs there and
                                         ' keeps firing while a modal dialog runs its own loop.
                                         Dim timer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
                                         AddHandler timer.Tick, AddressOf AnswerDialogs
                                         ready.Set()
                                         Application.Run()
                                     End Sub)
            thread.SetApartmentState(ApartmentState.STA)
            thread.IsBackground = True
            thread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          ' Forms left over from an earlier test are disposed, and
                                          ' the per-test state is reset before the body runs.
                                          For Each left As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot host).ToArray()
                                              left.Dispose()
                                          Next
                                          Messages.Clear() : answers.Clear() : Reply = DialogResult.OK
                                          Try
                                              body()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub))
        If failure IsNot Nothing Then Console.Error.WriteLine("MESSAGES: " & String.Join(" | ", Messages))
        ' Messages are printed first for diagnosis; ExceptionDispatchInfo rethrows on the test
        ' thread and keeps the original stack trace.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>The next form of type T that shows is handed to act.</summary>
    Friend Sub Answer(Of T As Form)(ByVal act As Action(Of T))
        answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T))))
    End Sub

    ''' <summary>The next file dialog is answered with this path.</summary>
    Friend Sub AnswerFile(ByVal path As String)
        ' Matches the file dialog by its type name, puts the path into each editable combo box,
        ' and clicks its accept button.
        answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType().Name = "DialogForm",
            Sub(f)
                For Each box As ComboBox In f.Controls.OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    box.Text = path
                Next
                DirectCast(f.AcceptButton, Button).PerformClick()
            End Sub))
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not form.Visible OrElse handled.Contains(form) Then Continue For
            ' Message boxes are recognised by type name, and their text is read from a private
            ' field.
            If form.GetType().Name = "MessageBoxForm" Then
                handled.Add(form)
                Messages.Add(CStr(form.GetType().GetField("msgbox_text", Hidden).GetValue(form)))
                Dim buttons = form.Controls.OfType(Of Button)()
                ' Falls back to the first button when none has the Reply text.
                Dim choice = If(buttons.FirstOrDefault(Function(b) b.Text = Reply.ToString()), buttons.First())
                ' The click is queued rather than made inline, so the tick handler returns before
                ' the dialog closes.
                host.BeginInvoke(New MethodInvoker(AddressOf choice.PerformClick))
            Else
                Dim answer = answers.FirstOrDefault(Function(a) a.Key(form))
                ' A form with no matching answer is left alone and checked again on the next tick.
                If answer.Key Is Nothing Then Continue For
                handled.Add(form)
                answers.Remove(answer)
                host.BeginInvoke(New MethodInvoker(Sub() answer.Value.Invoke(form)))
            End If
        Next
    End Sub

    ''' <summary>Starts the main form as the program's start does, and shows it.</summary>
    Friend Function StartMainForm() As frmMain
        ' Calls the protected OnCreateMainForm as the application framework does at startup, then
        ' reads MainForm.
        Dim app As New EXIFviewer.My.MyApplication()
        app.GetType().GetMethod("OnCreateMainForm", Hidden).Invoke(app, Nothing)
        Dim form = DirectCast(app.GetType().GetProperty("MainForm", Hidden Or BindingFlags.Public).GetValue(app), frmMain)
        form.Show()
        ' Lets the form's load and show handlers run before the form is returned.
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Pumps messages until the condition holds or the time runs out.</summary>
    ' <summary>Closes the main form and lets it go, so the next start makes a new one.</summary>
    Friend Sub Finish(ByVal form As Form)
        form.Close()
        ' Close may leave the form undisposed, so it is disposed here to keep it out of the next
        ' test.
        If Not form.IsDisposed Then form.Dispose()
    End Sub

    ''' <summary>
    ''' Pumps messages and sleeps 10 ms between checks; the last check is returned, so the result is
    ''' True if the condition holds at the deadline.
    ''' </summary>
    Friend Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 10000) As Boolean
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return condition()
    End Function

    ''' <summary>A private member; a WithEvents control is a property.</summary>
    Friend Function Field(ByVal owner As Object, ByVal name As String) As Object
        ' Properties, public or private, are looked up before private fields.
        Dim prop = owner.GetType().GetProperty(name, Hidden Or BindingFlags.Public)
        If prop IsNot Nothing Then Return prop.GetValue(owner)
        Return owner.GetType().GetField(name, Hidden).GetValue(owner)
    End Function

    Friend Sub Click(ByVal owner As Object, ByVal handler As String)
        ' Calls the named private handler directly, with owner as the sender and EventArgs.Empty
        ' as the event data.
        owner.GetType().GetMethod(handler, Hidden).Invoke(owner, New Object() {owner, EventArgs.Empty})
    End Sub
End Module
