Imports System.IO.Compression
Imports Microsoft.Win32

Public Class WorkerTests

    <Fact>
    Public Sub PhotoshopWorkerSwapsThePaletteOpensADocumentAndQuits()
        Dim worker As New PhotoshopWorker
        ' GetUserDefaultsPath must run first, because it fills in UserSettingsPath, which the test
        ' then creates and writes into.
        worker.GetUserDefaultsPath()
        Directory.CreateDirectory(worker.UserSettingsPath)
        File.WriteAllText(worker.UserSettingsPath & "\Actions Palette.psp", "user")
        Dim tool As String = TempFolder()
        File.WriteAllText(Path.Combine(tool, "Actions Palette.psp"), "tool")

        ' Loading copies the tool folder's palette over the user's. The user's "user" contents
        ' must come back later on restore, so they are kept until then.
        Assert.True(worker.LoadActionsPalette(tool))
        Assert.Equal("tool", File.ReadAllText(worker.UserSettingsPath & "\Actions Palette.psp"))
        ' kit.psd is never created on disk, yet Open still leaves IsFileOpen True.
        worker.Open(Path.Combine(tool, "kit.psd"))
        Assert.True(worker.IsFileOpen)
        ' Setting CurrentLayer to 5 reads back as 1.
        worker.CurrentLayer = 5
        Assert.Equal(1, worker.CurrentLayer)
        ' Restore runs after Dispose, so putting the user's palette back must not depend on the
        ' worker staying undisposed.
        worker.Dispose()
        Assert.True(worker.RestoreActionsPalette())
        Assert.Equal("user", File.ReadAllText(worker.UserSettingsPath & "\Actions Palette.psp"))
    End Sub

    <Fact>
    Public Sub PhotoshopWorkerFindsPhotoshopFolderInTheRegistry()
        Dim name As String = "SOFTWARE\Classes\Applications\Photoshop.exe\shell\open\command"
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(name)
            ' The registry value is a quoted executable path followed by "%1". ApplicationPath
            ' keeps only the folder, with a trailing backslash.
            key.SetValue("", """C:\Adobe\Adobe Photoshop CS5\Photoshop.exe"" ""%1""")
        End Using
        Try
            Dim worker As New PhotoshopWorker
            Assert.True(worker.GetApplicationPath())
            Assert.Equal("C:\Adobe\Adobe Photoshop CS5\", worker.ApplicationPath)
        Finally
            ' The key tree is removed even if the asserts fail, so the final check sees no
            ' registry entry and GetApplicationPath returns False.
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes\Applications\Photoshop.exe")
        End Try
        Assert.False(New PhotoshopWorker().GetApplicationPath())
    End Sub

    <Fact>
    Public Sub RARWorkerExtractsOneExtractsAllAndLists()
        Dim folder As String = TempFolder()
        ' The archive sits in its own temporary folder and has a space in its name, away from
        ' SourcePath where the files are extracted.
        Dim archive As String = Path.Combine(TempFolder(), "kits mod.zip")
        Using zip As ZipArchive = ZipFile.Open(archive, ZipArchiveMode.Create)
            For Each name As String In {"data/one.txt", "data/sub/two.txt"}
                Using w As New StreamWriter(zip.CreateEntry(name).Open())
                    w.Write(name)
                End Using
            Next
        End Using
        ' A user's install has rar.exe beside the tool's files.
        File.WriteAllText(Path.Combine(folder, "rar.exe"), "")
        Dim worker As New RARWorker With {.SourcePath = folder, .WorkingArchive = archive}

        ' ExtractFile puts a single entry straight into SourcePath without its folders
        ' ("two.txt"). ExtractFiles keeps the archive's folder structure ("data/one.txt").
        Assert.True(worker.ExtractFile("data/sub/two.txt"))
        Assert.Equal("data/sub/two.txt", File.ReadAllText(Path.Combine(folder, "two.txt")))
        Assert.True(worker.ExtractFiles())
        Assert.Equal("data/one.txt", File.ReadAllText(Path.Combine(folder, "data", "one.txt")))
        Assert.True(worker.ShowFileList())
        ' FileList gives the entries in archive order, with forward slashes as stored.
        Assert.Equal({"data/one.txt", "data/sub/two.txt"}, worker.FileList)
    End Sub

    <Fact>
    Public Sub RARWorkerWithoutRarExeAnywhereFails()
        ' Neither SourcePath nor ProgramPath contains rar.exe, so extraction must return False.
        Dim worker As New RARWorker With {.SourcePath = TempFolder(), .ProgramPath = TempFolder(), .WorkingArchive = "kits.rar"}
        Assert.False(worker.ExtractFiles())
    End Sub

    <Fact>
    Public Sub RevModWorkerCopiesInsertsTheScriptAndDeletes()
        Dim program As String = TempFolder()
        Dim lua As String = TempFolder()
        Dim mods As String = TempFolder()
        File.WriteAllText(Path.Combine(program, "rm13.exe"), "")
        File.WriteAllText(Path.Combine(lua, "game.lua"), "a = 1" & vbLf)
        File.WriteAllText(Path.Combine(mods, "mod.rmc"), "b = 2")
        Dim worker As New RevModWorker With {.ProgramPath = program, .WorkingPath = lua, .LuaFile = "game.lua", .WorkingFile = Path.Combine(mods, "mod.rmc")}

        ' CopyFiles puts rm13.exe from ProgramPath and the .rmc file from its own folder into
        ' WorkingPath beside the Lua file.
        Assert.True(worker.CopyFiles())
        Assert.True(File.Exists(Path.Combine(lua, "rm13.exe")) AndAlso File.Exists(Path.Combine(lua, "mod.rmc")))
        Assert.True(worker.ExecuteScript())
        ' The script's text is added after the existing Lua content.
        Assert.Equal("a = 1" & vbLf & "b = 2", File.ReadAllText(Path.Combine(lua, "game.lua")))
        Assert.True(worker.DeleteFiles())
        ' DeleteFiles removes both copies and leaves only the Lua file in WorkingPath.
        Assert.Equal({"game.lua"}, Directory.GetFiles(lua).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub RevModWorkerFailsWhenRm13Fails()
        ' No ProgramPath is set and no rm13.exe is present, so ExecuteScript returns False.
        Dim worker As New RevModWorker With {.WorkingPath = TempFolder(), .LuaFile = "game.lua", .WorkingFile = "mod.rmc"}
        Assert.False(worker.ExecuteScript())
    End Sub

End Class
