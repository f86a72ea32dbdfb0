Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Starts belriLia's example program as its user does and runs a scenario beside it. The program runs
''' its own Main in an application domain of its own, so it has its own product name and fresh shared
''' state; the process's first argument is set to the program's file, so Application.StartupPath is its
''' folder with PrgData (under Mono it comes from that argument). The scenario runs in the program's
''' domain, answers its message boxes and presses its buttons on the forms' own threads. The program's threads
''' share one processor: belriLia's worker threads still set labels and buttons across threads, which under
''' Mono (unlike Windows) races with the painting thread and now and then breaks the drawing.
''' </summary>
Public Class ExampleRun
    Inherits MarshalByRefObject

    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, argv() As String) As Integer
    End Function

    <DllImport("libc")>
    Private Shared Function sched_setaffinity(pid As Integer, size As IntPtr, ByRef mask As ULong) As Integer
    End Function

    Shared ReadOnly Bin As String = Path.GetDirectoryName(New Uri(GetType(ExampleRun).Assembly.CodeBase).LocalPath)

    ''' <summary>The service folder the program uses: lanvinorFifa13 in the documents folder.</summary>
    Shared ReadOnly Property ServiceFolder As String
        Get
            Return Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "lanvinorFifa13")
        End Get
    End Property

    ''' <summary>
    ''' Writes the settings the program reads at start (game folder and language), or none for a first start,
    ''' starts the program, runs the scenario and ends the program if the scenario left it open. A host form
    ''' of the test's own runs instead of the example without an entry assembly: Mono then names its files
    ''' after the calling assembly, belriLia (belriLia.ini, belriLia.log).
    ''' </summary>
    Shared Sub Run(game As String, scenario As Action, Optional withSettings As Boolean = True, Optional host As Type = Nothing)
        Dim ini As String = Path.Combine(ServiceFolder, If(host Is Nothing, "belriLiaExample", "belriLia") & ".ini")
        Directory.CreateDirectory(ServiceFolder)
        File.Delete(ini)
        If withSettings Then File.WriteAllLines(ini, {"[Settings]", "DefaultLanguage=1", "DefaultPath=" & game, "GameVersion=13"})
        Dim args() As String = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, {Path.Combine(Bin, "belriLiaExample.exe")})
        Dim domain As AppDomain = AppDomain.CreateDomain("belriLiaExample", Nothing, Bin, Nothing, False)
        domain.SetData("Game", game)
        Try
            Dim failure As String = CType(domain.CreateInstanceAndUnwrap(GetType(ExampleRun).Assembly.FullName, GetType(ExampleRun).FullName), ExampleRun).RunHere(scenario, host?.AssemblyQualifiedName)
            If failure IsNot Nothing Then Throw New Xunit.Sdk.XunitException(failure)
        Finally
            mono_runtime_set_main_args(args.Length, args)
        End Try
    End Sub

    Function RunHere(scenario As Action, host As String) As String
        sched_setaffinity(0, New IntPtr(8), 1UL)
        Dim ui As New Thread(Sub()
                                 If host Is Nothing Then AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(Bin, "belriLiaExample.exe")) Else Application.Run(Activator.CreateInstance(Type.GetType(host)))
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Dim failure As String = Nothing
        Try
            scenario()
        Catch ex As Exception
            failure = ex.ToString
        End Try
        Dim form As i68FifaForm = Application.OpenForms.OfType(Of i68FifaForm).FirstOrDefault
        If Not ui.Join(0) AndAlso form IsNot Nothing Then
            Dim quit As New Thread(AddressOf form.ExitApplication)
            quit.Start()
        End If
        If Not ui.Join(20000) AndAlso failure Is Nothing Then failure = "the program did not end"
        Return failure
    End Function

    ''' <summary>The game folder the program was started on.</summary>
    Shared ReadOnly Property Game As String
        Get
            Return AppDomain.CurrentDomain.GetData("Game")
        End Get
    End Property

    ''' <summary>The program's main form, once it is open.</summary>
    Shared ReadOnly Property Program As belriLiaExample.ExampleForm
        Get
            Return Application.OpenForms.OfType(Of belriLiaExample.ExampleForm).FirstOrDefault
        End Get
    End Property

    Shared Sub WaitFor(condition As Func(Of Boolean), what As String)
        Dim until As Date = Now.AddSeconds(30)
        Do Until condition()
            If Now > until Then Throw New TimeoutException("waited for " & what)
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Waits until the program is Waiting and its worker (the start or a job) has ended.</summary>
    Shared Sub WaitForWaiting()
        WaitFor(Function() Program IsNot Nothing AndAlso Program.CurrentStatus = i68FifaForm.FormStatusModes.Waiting AndAlso
                    Not Program.trdWork.IsAlive, "Waiting")
    End Sub

    ''' <summary>Answers the next message box the program shows with the given button; returns its title.</summary>
    Shared Function Answer(result As DialogResult) As String
        Dim box As i68MsgBox = Nothing
        WaitFor(Function()
                    box = Application.OpenForms.OfType(Of i68MsgBox).FirstOrDefault(Function(b) b.Visible)
                    Return box IsNot Nothing
                End Function, "a message box")
        Dim title As String = CType(GetType(i68MsgBox).GetProperty("lblTitle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box), Control).Text
        box.Invoke(Sub() box.DialogResult = result)
        Return title
    End Function

    ''' <summary>Clicks a button as the user does: only an enabled one, on its form's thread.</summary>
    Shared Sub Press(button As Control)
        Dim form As Form = button.FindForm
        form.Invoke(Sub()
                        Assert.True(button.Enabled, button.Name & " is disabled; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType.Name & If(f.Enabled, "", " (disabled)") & If(f.Visible, " (visible)", "") & If(TypeOf f Is i68MsgBox, CType(GetType(i68MsgBox).GetProperty("lblTitle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Control).Text, ""))))
                        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
                    End Sub)
    End Sub

    ''' <summary>Runs an action on the program's form thread, as the host's own code would.</summary>
    Shared Sub OnForm(action As Action)
        Program.Invoke(action)
    End Sub

End Class
