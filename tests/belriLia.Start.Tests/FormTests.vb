''' <summary>
''' L3: the full form's buttons in the running example program: UPDATE and CANCEL, the language flag, GO.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' Every scenario in this class calls Started first: it answers the program's opening question
    ''' with Yes, then blocks until the form reports Waiting. The buttons are only pressed from that
    ''' state.
    ''' </summary>
    Shared Sub Started()
        ExampleRun.Answer(DialogResult.Yes)
        ExampleRun.WaitForWaiting()
    End Sub

    ''' <summary>Changes a team's name in the open database as a host's editor does.</summary>
    Shared Sub EditTeamName(name As String)
        ' The edit runs on the form's thread. SetDBValue must report success. IsDatabaseChanged
        ' and SetControls then mark an unsaved change, so that UPDATE and CANCEL react to it.
        ' After CANCEL the scenario expects btnDBUpdate to be disabled again.
        ExampleRun.OnForm(Sub()
                              Assert.True(i68FifaForm.Manager.SetDBValue("teams", "teamid", "1", "assetid", "1", "teamname", name))
                              ExampleRun.Program.IsDatabaseChanged = True
                              ExampleRun.Program.SetControls()
                          End Sub)
    End Sub

    ''' <summary>
    ''' Reads the name back from the database file on disk, not from the copy in memory, so it only
    ''' changes once UPDATE has written the file. Row 0 is team 1 in NewDatabase, the same team
    ''' EditTeamName changes.
    ''' </summary>
    Shared Function SavedTeamName() As String
        Return ReadDatabase(ExampleRun.Game).Tables("teams").Rows(0)("teamname")
    End Function

    <Fact>
    Public Sub UpdateSavesTheDatabaseAndCancelUndoesAChange()
        ExampleRun.Run(NewGameFolder(), AddressOf UpdateCancelScenario)
    End Sub

    Shared Sub UpdateCancelScenario()
        Started()
        EditTeamName("Changed Team")
        ' With this flag set before UPDATE, the saved teamplayerlinks must have player 10 in row
        ' 0. In NewDatabase that link is the second row, after the team 2 link with player 20, so
        ' the save has to reorder the links.
        ExampleRun.Program.needDBTeamLinksSort = True
        ExampleRun.Press(ExampleRun.Program.btnDBUpdate)
        ExampleRun.WaitFor(Function() SavedTeamName() = "Changed Team", "the saved database")
        Assert.Equal(10, ReadDatabase(ExampleRun.Game).Tables("teamplayerlinks").Rows(0)("playerid"))
        ' The second edit is made only after the form is back in Waiting following UPDATE.
        ExampleRun.WaitFor(Function() ExampleRun.Program.CurrentStatus = i68FifaForm.FormStatusModes.Waiting, "Waiting after UPDATE")
        EditTeamName("Unsaved Team")
        ' CANCEL must drop the "Unsaved Team" edit. Both i68GameManager.Database in memory and the
        ' file still hold "Changed Team".
        ExampleRun.Press(ExampleRun.Program.btnDBCancel)
        ExampleRun.WaitForWaiting()
        Assert.Equal("Changed Team", i68GameManager.Database.Tables("teams").Rows(0)("teamname"))
        Assert.Equal("Changed Team", SavedTeamName())
        Assert.False(ExampleRun.Program.btnDBUpdate.Enabled)
    End Sub

    <Fact>
    Public Sub FlagButtonSwitchesTheLanguageFile()
        ExampleRun.Run(NewGameFolder(), AddressOf FlagScenario)
    End Sub

    Shared Sub FlagScenario()
        Started()
        ' The flag button changes CurrentLanguage to Ita and reloads the language file from
        ' belriLiaExample1.lng to belriLiaExample0.lng. lblMain then reports the switch.
        Assert.EndsWith("PrgData\belriLiaExample1.lng", i68FifaForm.LanguageReader.FileName)
        ExampleRun.Press(ExampleRun.Program.btnFlag)
        Assert.Equal(i68FifaForm.ApplicationLanguages.Ita, ExampleRun.Program.CurrentLanguage)
        Assert.EndsWith("PrgData\belriLiaExample0.lng", i68FifaForm.LanguageReader.FileName)
        Assert.Equal("Language: Italian (texts in English).", ExampleRun.Program.lblMain.Text)
    End Sub

    <Fact>
    Public Sub GoRunsTheChosenJob()
        ExampleRun.Run(NewGameFolder(), AddressOf GoScenario)
    End Sub

    Shared Sub GoScenario()
        Started()
        ' Two layout checks come first. cbJobs must have a lower child index than bbBar, which
        ' puts it in front in the Windows Forms z-order. btnMinimize must lie entirely inside the
        ' client area.
        ExampleRun.OnForm(Sub() Assert.True(ExampleRun.Program.Controls.GetChildIndex(ExampleRun.Program.cbJobs) < ExampleRun.Program.Controls.GetChildIndex(ExampleRun.Program.bbBar)))
        ExampleRun.OnForm(Sub() Assert.True(ExampleRun.Program.ClientRectangle.Contains(ExampleRun.Program.btnMinimize.Bounds)))
        Dim bh As String = Path.Combine(ExampleRun.Game, "Game/data0.bh")
        ' data0.bh is emptied so the job has visibly rewritten it: the expected length after GO is
        ' 16 + 20 * 3 = 76 bytes.
        File.WriteAllBytes(bh, {})
        ' Job index 4 is the one whose log line reads "Regenerating BH file data0.bh".
        ExampleRun.OnForm(Sub() ExampleRun.Program.cbJobs.SelectedIndex = 4)
        ExampleRun.Press(ExampleRun.Program.btnGo)
        ExampleRun.WaitForWaiting()
        Assert.Equal(16 + 20 * 3, New FileInfo(bh).Length)
        Assert.Contains("Regenerating BH file data0.bh", File.ReadAllLines(Path.Combine(ExampleRun.ServiceFolder, "belriLiaExample.log")))
        Assert.Equal("Operation completed.", ExampleRun.Program.lblMain.Text)
    End Sub

End Class
