''' <summary>
''' belriLia's example program: its main form hosts the base form i68FifaFullForm and does the host's
''' part only. It sets before Load what a host sets, lists the base form's own jobs in cbJobs and, on
''' GO, runs the chosen one on a worker thread, from Working back to Waiting.
''' </summary>
Public Class ExampleForm
    Inherits i68FifaFullForm

    ''' <summary>
    ''' The folder of mod files that the install and uninstall jobs read: Mods beside the program.
    ''' </summary>
    Public ModsPath As String = Application.StartupPath & "\Mods"

    Private ReadOnly Tips As New ToolTip

    Public Sub New()
        HasIniFile = True
        RequiresDatabase = True
        needDBBackup = True
        ' The first entry is DeleteReferences' own "every file under Game" choice: it reads
        ' cbJobs.SelectedIndex - 1, and -1 lists every loose file.
        cbJobs.Items.Clear()
        cbJobs.Items.AddRange(New Object() {"Delete references of the loose files", "Install the mod files", "Uninstall the mod files",
                                            "Restore the indexes", "Regenerate the indexes", "Load the players", "Load the teams"})
        cbJobs.SelectedIndex = 0
    End Sub

    Private Sub ExampleForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load, Me.FlagButtonClick
        SetMainToolTips(Tips)
    End Sub

    Private Sub ExampleForm_GoButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GoButtonClick
        trdWork = New Threading.Thread(AddressOf RunJob)
        trdWork.IsBackground = False
        trdWork.Start()
    End Sub

    ''' <summary>
    ''' Runs the job chosen in cbJobs through the library's public methods.
    ''' </summary>
    Public Sub RunJob()
        CurrentStatus = FormStatusModes.Working
        Select Case CurrentJob
            Case 0
                DeleteReferences()
            Case 1, 2
                Dim names As New List(Of String)
                Dim files As New List(Of PatchFile)
                i68Functions.CreatePathFilesList(ModsPath, names)
                For Each name As String In names
                    files.Add(New PatchFile With {.SourceName = name, .FileInfo = New IO.FileInfo(name)})
                Next
                CheckFiles(files, ModsPath)
                If CurrentJob = 1 Then InstallFiles(files) Else UninstallFiles(files)
            Case 3
                RestoreIndexes()
            Case 4
                RegenerateIndexes()
            Case 5
                LoadPlayers()
            Case 6
                LoadTeams()
        End Select
        isWorkCompleted = Not isWorkInterrupted
        CurrentStatus = FormStatusModes.Waiting
    End Sub
End Class
