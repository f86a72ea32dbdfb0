''' <summary>
''' L1 and L2: the example program starts on a game folder the test makes (the OS question answered),
''' reaches Waiting and quits through EXIT.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartReachesWaitingWithLogListingAndDatabase()
        ' A file matching lanvinor*.ini is placed in the service folder before the start. The
        ' scenario then checks that the start's clearing leaves it, and deletes it so it does not
        ' stay behind in the shared service folder.
        Directory.CreateDirectory(ExampleRun.ServiceFolder)
        File.WriteAllText(Path.Combine(ExampleRun.ServiceFolder, "lanvinorKept.ini"), "")
        ExampleRun.Run(NewGameFolder(), AddressOf StartScenario)
    End Sub

    Shared Sub StartScenario()
        ' Answer returns the dialog's text. The first dialog on a start with settings is the OS
        ' question, and Yes lets the start go on.
        Assert.Equal("Unsupported SO.", ExampleRun.Answer(DialogResult.Yes))
        ExampleRun.WaitForWaiting()
        Dim kept As String = Path.Combine(ExampleRun.ServiceFolder, "lanvinorKept.ini")
        Assert.True(File.Exists(kept), "the start's clearing keeps lanvinor*.ini")
        File.Delete(kept)
        Dim log() As String = File.ReadAllLines(Path.Combine(ExampleRun.ServiceFolder, "belriLiaExample.log"))
        ' The log's first line ends in ": begin". data0.txt lists kit_1_0_0.rx3 with size 4, the
        ' four bytes NewGameFolder wrote for it into data0.big.
        Assert.EndsWith(": begin", log(0))
        Assert.Contains("Application successfully initialized.", log)
        Assert.Contains("data/sceneassets/kit/kit_1_0_0.rx3;4;", File.ReadAllText(Path.Combine(ExampleRun.ServiceFolder, "data0.txt")))
        ' The start leaves a data0.lanvinor file in the game's Game folder and fifa_ng_db.lanvinor
        ' in the service folder's Backups.
        Assert.True(File.Exists(Path.Combine(ExampleRun.Game, "Game/data0.lanvinor")))
        Assert.True(File.Exists(Path.Combine(ExampleRun.ServiceFolder, "Backups/fifa_ng_db.lanvinor")))
        Assert.True(i68FifaForm.Manager.DatabaseIsOpen)
        Assert.Equal("Ready to work!", ExampleRun.Program.lblStatus.Text)
    End Sub

    ''' <summary>
    ''' A first start, without settings: the missing settings and the OS question are answered, the game
    ''' folder comes from Mono's registry (a store of the test's own) and the default settings from PrgData.
    ''' </summary>
    <Fact>
    Public Sub FirstStartFindsTheGameInTheRegistry()
        Dim game As String = NewGameFolder()
        ' MONO_REGISTRY_PATH points Mono's registry at a folder beside the game folder, so the key
        ' written below goes into the test's own store. The Finally block clears the variable so
        ' later tests are not affected.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetDirectoryName(game), "registry"))
        Try
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\EA SPORTS\FIFA 13")
                ' The value ends in a backslash, but the scenario expects GamePath without it.
                ' This matches ReadRegKey in FunctionsTests, which returns the install folder
                ' without the trailing backslash.
                key.SetValue("Install Dir", game & "\")
            End Using
            ExampleRun.Run(game, AddressOf FirstStartScenario, False)
        Finally
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Nothing)
        End Try
    End Sub

    Shared Sub FirstStartScenario()
        ' Answer takes the dialogs in the order they appear. On a first start the loading error
        ' comes before the OS question, both in Italian.
        Assert.Equal("Errore nel caricamento!", ExampleRun.Answer(DialogResult.Yes))
        Assert.Equal("Sistema operativo non supportato!", ExampleRun.Answer(DialogResult.Yes))
        ExampleRun.WaitForWaiting()
        Assert.Equal(ExampleRun.Game, i68GameManager.GamePath)
        ' After the first start the settings file holds DefaultPath "None", even though the game
        ' itself was found through the registry.
        Dim settings As New INIFile With {.FileName = Path.Combine(ExampleRun.ServiceFolder, "belriLiaExample.ini"), .SectionName = "Settings", .KeyName = "DefaultPath"}
        Assert.Equal("None", settings.ReadKey)
    End Sub

    ''' <summary>A first start that finds no game: the user picks the game folder in the browse dialog.</summary>
    <Fact>
    Public Sub FirstStartTakesTheBrowsedGameFolder()
        Dim game As String = NewGameFolder()
        ' No digit before "FIFA 13": the browse route takes the path's first number for the game version.
        Dim chosen As String = Path.Combine(Path.GetTempPath, String.Concat(Guid.NewGuid.ToString("N").Select(Function(c) If(Char.IsDigit(c), ChrW(AscW(c) + 49), c))), "FIFA 13")
        ' The whole temporary parent folder is moved, so the game folder, with its database and
        ' data0.big, ends up at the chosen path.
        Directory.Move(Path.GetDirectoryName(game), Path.GetDirectoryName(chosen))
        ExampleRun.Run(chosen, AddressOf BrowseScenario, False)
    End Sub

    Shared Sub BrowseScenario()
        ExampleRun.Answer(DialogResult.Yes)
        ExampleRun.Answer(DialogResult.Yes)
        ' After the two questions, a third message answered with OK comes before the browse
        ' dialog.
        ExampleRun.Answer(DialogResult.OK)
        Dim box As Form = Nothing
        ExampleRun.WaitFor(Function()
                               ' The browse dialog is found as the open form whose private "owner"
                               ' field holds a FolderBrowserDialog. The search depends on that
                               ' field name in the Windows Forms implementation in use.
                               box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f) Is FolderBrowserDialog)
                               Return box IsNot Nothing
                           End Function, "the browse dialog")
        CType(box.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box), FolderBrowserDialog).SelectedPath = ExampleRun.Game
        ' SelectedPath is set on the dialog object first. DialogResult is then set on the box's
        ' own thread through Invoke, which closes the modal form as if OK were pressed.
        box.Invoke(Sub() box.DialogResult = DialogResult.OK)
        ExampleRun.WaitForWaiting()
        Assert.Equal(ExampleRun.Game, i68GameManager.GamePath)
    End Sub

    <Fact>
    Public Sub ExitCleansTheServiceFolderWritesTheSettingsAndEndsTheLog()
        ExampleRun.Run(NewGameFolder(), AddressOf ExitScenario)
    End Sub

    Shared Sub ExitScenario()
        ExampleRun.Answer(DialogResult.Yes)
        ExampleRun.WaitForWaiting()
        Dim log As String = Path.Combine(ExampleRun.ServiceFolder, "belriLiaExample.log")
        ExampleRun.Press(ExampleRun.Program.btnExit)
        ' EXIT is done once the window is gone. The log then ends in ": end", and the service
        ' folder holds exactly the settings file and the log; names are sorted only so the
        ' comparison does not depend on file order.
        ExampleRun.WaitFor(Function() ExampleRun.Program Is Nothing, "the window to close")
        Assert.EndsWith(": end", File.ReadAllLines(log).Last)
        Assert.Equal({"belriLiaExample.ini", "belriLiaExample.log"}, Directory.GetFiles(ExampleRun.ServiceFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Dim settings As New INIFile With {.FileName = Path.Combine(ExampleRun.ServiceFolder, "belriLiaExample.ini"), .SectionName = "Settings", .KeyName = "DefaultPath"}
        ' The settings written on exit keep the game path as DefaultPath and "13" as GameVersion.
        Assert.Equal(ExampleRun.Game, settings.ReadKey)
        settings.KeyName = "GameVersion"
        Assert.Equal("13", settings.ReadKey)
    End Sub

End Class
