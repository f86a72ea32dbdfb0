''' <summary>L8: the game database through the form's jobs and i68GameManager.</summary>
Public Class DatabaseTests

    Private Function ShoeType() As Integer
        Return CInt(i68GameManager.Database.Tables("players").Rows(0)("shoetypecode"))
    End Function

    <Fact>
    Public Sub Fifa11DatabaseIsExtractedOpenedSavedAndUndone()
        Dim m As i68GameManager = NewGame(i68GameManager.GameVersions.Fifa11)
        Dim form As belriLiaExample.ExampleForm = NewForm()
        RunJob(AddressOf form.OpenDBFile)
        Assert.True(m.DatabaseIsOpen)
        Assert.Equal(1, ShoeType())
        Assert.Equal(2, BhHashes(GameFolder & "/Game/data0.bh").Where(Function(h) h = 0).Count)

        Assert.True(m.SetDBValue("players", "playerid", "1001", "shoedesigncode", "1", "shoetypecode", "7"))
        RunJob(AddressOf form.UpdateDBFile)
        Assert.Equal(7, CInt(m.OpenDatabase(m.DatabaseFileName, m.DatabaseXMLFileName).Tables("players").Rows(0)("shoetypecode")))

        m.SetDBValue("players", "playerid", "1001", "shoedesigncode", "1", "shoetypecode", "9")
        RunJob(AddressOf form.UndoDBFile)
        Assert.Equal(7, ShoeType())
    End Sub

    <Fact>
    Public Sub Fifa11WithoutItsArchiveTheDatabaseIsLeftAlone()
        NewGame(i68GameManager.GameVersions.Fifa11)
        File.Delete(GameFolder & "/Game/data0.big")
        Dim form As belriLiaExample.ExampleForm = NewForm()
        Assert.Equal(2, RunJob(AddressOf form.OpenDBFile).Count)
        Assert.False(form.canModifyDB)
        Assert.False(File.Exists(i68FifaForm.Manager.DatabaseFileName))
    End Sub

    <Fact>
    Public Sub Fifa13DatabaseIsCopiedAndTheBackupRestored()
        Dim m As i68GameManager = NewGame(i68GameManager.GameVersions.Fifa13)
        Dim form As belriLiaExample.ExampleForm = NewForm()
        RunJob(AddressOf form.OpenDBFile)
        Assert.True(m.DatabaseIsOpen)
        Assert.Equal(2, BhHashes(GameFolder & "/Game/data0.bh").Where(Function(h) h = 0).Count)

        File.Copy(m.DatabaseFileName, m.BackupPath & "\fifa_ng_db.lanvinor")
        File.WriteAllText(m.DatabaseFileName, "broken")
        i68GameManager.Database = Nothing
        form.trdWork = New Threading.Thread(Sub() Return)
        RunJob(AddressOf form.StartDBRestoring, until:=Function() form.CurrentStatus = i68FifaForm.FormStatusModes.Waiting)
        Assert.True(m.DatabaseIsOpen)
        Assert.Equal(1, ShoeType())
    End Sub

End Class
