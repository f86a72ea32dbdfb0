''' <summary>L9: the game archives through i68GameManager, FifaFSWorker and the fifafs-win stand-in.</summary>
Public Class ArchiveTests

    <Fact>
    Public Sub ListingsLookUpsReferencesAndExtraction()
        Dim m As i68GameManager = NewGame(i68GameManager.GameVersions.Fifa13)
        Dim bh As String = GameFolder & "/Game/data0.bh"

        Assert.True(CBool(m.GetFifaFilesList()))
        Assert.Contains(KitEntry & ";11;", File.ReadAllText(Service & "/data0.txt"))
        Assert.Equal("data0.big", m.FindBigFile(KitEntry.Replace("/", "\")))
        Assert.Equal("data\sceneassets\kit\kit_1_0_0.rx3", m.FindFifaFiles("kit_1_0_0.rx3")(0))
        Assert.Equal("data0.big", m.FindFifaEAFiles(KitEntry)(0).BigName)

        Assert.True(m.DeleteFileReference("data0.big", "data\sceneassets\kit\kit_1_0_0.rx3"))
        Assert.Equal(1, BhHashes(bh).Where(Function(h) h = 0).Count)
        Assert.True(m.RegenerateIndexFile(0))
        Assert.DoesNotContain(0UL, BhHashes(bh))

        Assert.True(m.ExtractFifaFilefromDataBigFiles(KitEntry, 0))
        Assert.Equal({1, 2, 3, 4}, File.ReadAllBytes(PrgData & "/" & KitEntry).Select(Function(b) CInt(b)))

        Dim worker As New FifaFSWorker With {.ProgramPath = PrgData, .FifaPath = GameFolder, .WorkingPath = Root, .CurrentArchive = "data0", .WorkingFile = KitEntry}
        Assert.True(worker.ExtractFile())
        Assert.True(worker.ExtractFileAs(GameFolder & "\Game\data0.big", Root & "\kit.rx3"))
        Assert.Equal(11, File.ReadAllBytes(Root & "/kit_1_0_0.rx3").Length)
        Assert.Equal(File.ReadAllBytes(Root & "/kit.rx3"), File.ReadAllBytes(Root & "/kit_1_0_0.rx3"))

        Assert.True(m.CopyREVMODFiles())
        Assert.Equal("-- x" & vbLf, File.ReadAllText(GameFolder & "/Game/" & LuaEntry))
        Assert.Equal(1, BhHashes(bh).Where(Function(h) h = 0).Count)
    End Sub

End Class
