''' <summary>L4-L7: mod files and index maintenance through the base form's jobs, as the example program runs them.</summary>
Public Class ModFileTests

    <Fact>
    Public Sub CheckFilesClassifiesAndLogsEachModFile()
        NewGame(i68GameManager.GameVersions.Fifa13)
        Dim form As belriLiaExample.ExampleForm = NewForm()
        Dim list As List(Of i68FifaForm.PatchFile) = NewMod(form)
        Dim font As String = form.ModsPath & "/font.ttf" ' the bare font prefix: no number follows it
        File.WriteAllText(font, "")
        list.Add(New i68FifaForm.PatchFile With {.SourceName = font, .FileInfo = New FileInfo(font)})
        ' CheckFiles marks each PatchFile in list in place, so the later Find calls read the flags
        ' set on these same objects.
        RunJob(Sub() form.CheckFiles(list, form.ModsPath))

        Dim kit As i68FifaForm.PatchFile = Find(list, "kit_1_0_0.rx3")
        Assert.True(kit.IsBHIndexedFile)
        ' The kit's target is a full path under the game folder, written with backslash
        ' separators.
        Assert.Equal(GameFolder & "\Game\data\sceneassets\kit\kit_1_0_0.rx3", kit.FifaName)
        Assert.True(Find(list, "teamkits.dbt").IsDBCommandFile)
        Assert.True(Find(list, "boots.dbc").IsDBCommandFile)
        Assert.True(Find(list, "x.rmc").IsRMODCommandFile)
        Assert.True(Find(list, "readme.txt").IsUnknownFile)
        ' Both unmatched files end up unknown, and each gets its own "Unknown file found" log
        ' line.
        Assert.True(Find(list, "font.ttf").IsUnknownFile)
        Dim log As String = LogText()
        Assert.Contains("File found in the .big archives: kit_1_0_0.rx3", log)
        Assert.Contains("Identified database table", log)
        Assert.Contains("Identified db commands file", log)
        Assert.Contains("Identified rev.mod commands file", log)
        Assert.Contains("Unknown file found: readme.txt", log)
        Assert.Contains("Unknown file found: font.ttf", log)
    End Sub

    <Fact>
    Public Sub InstallFilesAppliesTheModAndUninstallFilesTakesItBack()
        Dim m As i68GameManager = NewGame(i68GameManager.GameVersions.Fifa13)
        Dim form As belriLiaExample.ExampleForm = NewForm()
        ' The database is opened before the install, because the install's table edits are read
        ' back later through i68GameManager.Database.
        RunJob(AddressOf form.OpenDBFile)
        NewMod(form)
        Dim game As String = GameFolder & "/Game/"

        RunExampleJob(form, 1)
        ' Job 1 installs the mod. The kit entry now holds the mod's bytes {9, 9}, and the loose
        ' Lua file holds the mod's text.
        Assert.Equal({9, 9}, File.ReadAllBytes(game & KitEntry).Select(Function(b) CInt(b)))
        Assert.Equal("-- y mod", File.ReadAllText(game & LooseLuaEntry))
        ' Every hash in data0.bh is zero after the install; the third test ties zeroed hashes to
        ' deleted file references.
        Assert.All(BhHashes(game & "data0.bh"), Sub(h) Assert.Equal(0UL, h))
        Dim kits As DataTable = i68GameManager.Database.Tables("teamkits")
        ' The mod's database edits are applied: the teamkit row for teamtechid 2 gets 634, and the
        ' first player's shoetypecode becomes 5.
        Assert.Equal(634, kits.Select("teamtechid = 2").Single()("teamkitid"))
        Assert.Equal(5, i68GameManager.Database.Tables("players").Rows(0)("shoetypecode"))
        ' The rev.mod script is appended after the original "-- x" line, while the backup copy
        ' keeps only the original text.
        Assert.Equal("-- x" & vbLf & "-- rev mod", File.ReadAllText(game & LuaEntry))
        Assert.True(File.Exists(m.BackupPath & "/fifa_ng_db.db"))
        Assert.Equal("-- x" & vbLf, File.ReadAllText(m.BackupPath & "/x.lua"))

        Assert.True(form.btnDBUpdate.Enabled)

        ' Job 2 takes the mod back: the installed kit entry is deleted, and the loose Lua file
        ' gets its earlier content again.
        RunExampleJob(form, 2)
        Assert.False(File.Exists(game & KitEntry))
        Assert.Equal("-- y before", File.ReadAllText(game & LooseLuaEntry))
    End Sub

    <Fact>
    Public Sub IndexesAreRestoredRegeneratedAndReferencesDeleted()
        Dim m As i68GameManager = NewGame(i68GameManager.GameVersions.Fifa13)
        Dim form As belriLiaExample.ExampleForm = NewForm()
        Dim bh As String = GameFolder & "/Game/data0.bh"
        ' The saved copy in FifaFiles is what the restore job copies back over the game's index.
        File.Copy(bh, PrgData & "/FifaFiles/data0.bh")

        ' The game's copies hold {1} and the saved copies hold {2}, so after the restore a byte
        ' match shows exactly which indexes were restored.
        For Each other As String In {"data1.bh", "data2.bh"}
            File.WriteAllBytes(GameFolder & "/Game/" & other, {1})
            File.WriteAllBytes(PrgData & "/FifaFiles/" & other, {2})
        Next
        ' Deleting a reference makes data0.bh differ from its saved copy, so a restored data0.bh
        ' can be told apart from an untouched one.
        m.DeleteFileReference(0, KitEntry)
        RunExampleJob(form, 3)
        ' The default selection takes the first two indexes in the folder's order: the restore counts them.
        Assert.Equal({True, True, False}, Directory.GetFiles(GameFolder & "/Game", "*.bh").Select(Function(f) File.ReadAllBytes(f).SequenceEqual(File.ReadAllBytes(PrgData & "/FifaFiles/" & Path.GetFileName(f)))))
        Assert.True(File.Exists(GameFolder & "/Game/data0.lanvinor"))

        m.DeleteFileReference(0, KitEntry)
        ' Job 4 regenerates the index, after which no zero hash is left in data0.bh.
        RunExampleJob(form, 4)
        Assert.DoesNotContain(0UL, BhHashes(bh))

        ' The two entries are written as loose files under Game, and GetFifaFilesList rescans so
        ' that job 0 sees them.
        For Each entry As String In {LuaEntry, KitEntry}
            Directory.CreateDirectory(Path.GetDirectoryName(GameFolder & "/Game/" & entry))
            File.WriteAllText(GameFolder & "/Game/" & entry, "")
        Next
        m.GetFifaFilesList()
        RunExampleJob(form, 0)
        ' Of the five hashes, only the third and fourth are zeroed by job 0; the others stay
        ' non-zero.
        Assert.Equal({False, False, True, True, False}, BhHashes(bh).Select(Function(h) h = 0))
    End Sub

End Class
