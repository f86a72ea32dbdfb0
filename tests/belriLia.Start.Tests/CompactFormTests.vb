''' <summary>
''' L3 for the compact form: a host of the test's own on i68FifaCompactForm reaches Waiting; the jobs combo
''' sets CurrentJob, GO raises GoButtonClick, EXIT raises ExitButtonClick and quits.
''' </summary>
Public Class CompactFormTests

    ''' <summary>A host as a program makes one: the example's flags, its tooltips at Load, GO and EXIT handled.</summary>
    Public Class CompactHost
        Inherits i68FifaCompactForm
        Public ReadOnly Tips As New ToolTip
        Public GoJob As Integer = -1, ExitRaised As Boolean

        Public Sub New()
            HasIniFile = True
            RequiresDatabase = True
            needDBBackup = True
            cbJobs.Items.AddRange(New Object() {"First job", "Second job"})
        End Sub

        Private Sub Host_Load(sender As Object, e As EventArgs) Handles Me.Load
            SetMainToolTips(Tips)
        End Sub

        Private Sub Host_Go(sender As Object, e As EventArgs) Handles Me.GoButtonClick
            GoJob = CurrentJob
        End Sub

        Private Sub Host_Exit(sender As Object, e As EventArgs) Handles Me.ExitButtonClick
            ExitRaised = True
        End Sub
    End Class

    Shared ReadOnly Property Host As CompactHost
        Get
            Return Application.OpenForms.OfType(Of CompactHost).FirstOrDefault
        End Get
    End Property

    <Fact>
    Public Sub GoRunsTheChosenJobAndExitQuits()
        Try
            ExampleRun.Run(NewGameFolder(), AddressOf Scenario, host:=GetType(CompactHost))
        Finally
            File.Delete(Path.Combine(ExampleRun.ServiceFolder, "belriLia.ini"))
            File.Delete(Path.Combine(ExampleRun.ServiceFolder, "belriLia.log"))
        End Try
    End Sub

    Shared Sub Scenario()
        ExampleRun.Answer(DialogResult.Yes)
        ExampleRun.WaitFor(Function() Host IsNot Nothing AndAlso Host.CurrentStatus = i68FifaForm.FormStatusModes.Waiting AndAlso
                               Not Host.trdWork.IsAlive, "Waiting")
        Dim form As CompactHost = Host
        Assert.Equal("Starts the selected procedure.", form.Tips.GetToolTip(form.btnGo))
        form.Invoke(Sub() form.cbJobs.SelectedIndex = 1)
        ExampleRun.Press(form.btnGo)
        Assert.Equal(1, form.GoJob)
        ExampleRun.Press(form.btnExit)
        ExampleRun.WaitFor(Function() Host Is Nothing, "the window to close")
        Assert.True(form.ExitRaised)
        Assert.EndsWith(": end", File.ReadAllLines(Path.Combine(ExampleRun.ServiceFolder, "belriLia.log")).Last)
    End Sub

End Class
