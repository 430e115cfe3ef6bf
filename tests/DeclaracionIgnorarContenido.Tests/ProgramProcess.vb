Imports System.Reflection
Imports Xunit.Sdk
Imports MyProject = DeclaracionIgnorarContenido.My.MyProject

' The tests share one display, its keyboard and its pointer: one runs at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test in a process of its own, started from this assembly: Application.StartupPath is then
''' this folder, where the build copies the reports as it does beside the program, each test gets new
''' default instances of the forms, and End ends only that process. The helpers below drive the forms there.
''' </summary>
Public Module ProgramProcess
    Private childTest As String

    <STAThread>
    Public Function Main(args As String()) As Integer
        childTest = args(0)
        Dim dot = childTest.LastIndexOf("."c)
        Dim testClass = GetType(ProgramProcess).Assembly.GetType(childTest.Substring(0, dot))
        Try
            testClass.GetMethod(childTest.Substring(dot + 1)).Invoke(Activator.CreateInstance(testClass), Nothing)
            Return 0
        Catch ex As TargetInvocationException
            Console.Error.WriteLine(ex.InnerException)
            Return 1
        End Try
    End Function

    ''' <summary>Starts the calling test's process and fails when it fails; in that process, runs the body.</summary>
    Public Sub InProgram(body As Action)
        Dim caller = New StackFrame(1).GetMethod()
        Dim name = caller.DeclaringType.FullName & "." & caller.Name
        If name = childTest Then
            body()
            Return
        End If
        Dim start As New ProcessStartInfo("mono", """" & New Uri(GetType(ProgramProcess).Assembly.CodeBase).LocalPath & """ " & name) With {
            .UseShellExecute = False, .RedirectStandardError = True}
        Using child = Process.Start(start)
            Dim errors = child.StandardError.ReadToEndAsync()
            If Not child.WaitForExit(60000) Then child.Kill()
            child.WaitForExit()
            If child.ExitCode <> 0 Then Throw New XunitException("The test's process failed: " & errors.Result)
        End Using
    End Sub

    ''' <summary>
    ''' Shows the main window's default instance, as the application framework does, with the pointer
    ''' over it, and waits until the window manager makes it the active window, which keys go to.
    ''' </summary>
    Public Function StartProgram() As frmDeclaracionIgnorarContenido
        Dim form = MyProject.Forms.frmDeclaracionIgnorarContenido
        form.Show()
        Cursor.Position = form.PointToScreen(New Point(form.ClientSize.Width \ 2, form.ClientSize.Height \ 2))
        For i = 1 To 50
            Settle()
            If System.Windows.Forms.Form.ActiveForm Is form Then Exit For
        Next
        Return form
    End Function

    Public Function Preview() As frmVistaPreviaDeclaracionIgnorarContenido
        Return MyProject.Forms.frmVistaPreviaDeclaracionIgnorarContenido
    End Function

    Public Function PreviewDorso() As frmVistaPreviaDeclaracionIgnorarContenidoDorso
        Return MyProject.Forms.frmVistaPreviaDeclaracionIgnorarContenidoDorso
    End Function

    ''' <summary>
    ''' Lets the window system deliver what is pending, in a message loop as Application.Run runs it:
    ''' only such a loop, not DoEvents, moves the focus on a Tab key.
    ''' </summary>
    Public Sub Settle()
        Using context As New ApplicationContext(), timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub() context.ExitThread()
            timer.Start()
            Application.Run(context)
        End Using
    End Sub

    ''' <summary>Clicks a button as a person does; a picture or caption gets its Click event.</summary>
    Public Sub ClickOn(control As Control)
        If TypeOf control Is Button Then
            DirectCast(control, Button).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
        End If
        Settle()
    End Sub

    ''' <summary>Types text into a field as a person does, with real keys; then the focus moves on, if leaveTo is given.</summary>
    Public Sub TypeInto(field As TextBox, text As String, Optional leaveTo As Control = Nothing)
        KeysInto(field, "type --delay 20 """ & text & """", leaveTo)
    End Sub

    ''' <summary>Presses keys (xdotool's names, such as Return) in a field, as TypeInto types.</summary>
    Public Sub Press(field As TextBox, keys As String, Optional leaveTo As Control = Nothing)
        KeysInto(field, "key --delay 20 " & keys, leaveTo)
    End Sub

    ' SendKeys under Mono raises no KeyUp, which the form handles, so the keys come from the X server through xdotool.
    Private Sub KeysInto(field As TextBox, xdotool As String, leaveTo As Control)
        field.Focus()
        Settle()
        Process.Start("xdotool", xdotool).WaitForExit()
        Settle()
        If leaveTo IsNot Nothing Then
            leaveTo.Focus()
            Settle()
        End If
    End Sub

    ''' <summary>
    ''' Runs an action while a timer answers each modal window it opens; returns what each showed: a
    ''' message box its text (Mono keeps it in msgbox_text), any other window its title.
    ''' </summary>
    Public Function AnswerDialogs(answer As DialogResult, action As Action) As List(Of String)
        Dim seen As New List(Of String), answered As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso answered.Add(f)).ToList()
                        Dim message = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        seen.Add(If(message Is Nothing, dialog.Text, CStr(message.GetValue(dialog))))
                        dialog.DialogResult = answer
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>The rendered report's textboxes, one a line, in the report's order.</summary>
    Public Function ReportLines(viewer As Control) As String()
        Return viewer.Text.Split({Environment.NewLine}, StringSplitOptions.None)
    End Function
End Module
