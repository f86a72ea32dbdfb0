' L10: i68GameManager's team, player, name and kit lists.
Public Class ListTests
    Private Shared Function Ids(teams As IEnumerable(Of FifaTeam)) As Integer()
        Return teams.Select(Function(t) t.ID).ToArray()
    End Function

    ' The i68 sheet: Roma and Lazio by fifaid; a row without fifaid matches Italy by short name and nation 0.
    Private Shared Sub WriteI68Sheet(file As String)
        ' Numbers are written as doubles, as a spreadsheet holds them. The third row has no fifaid
        ' and no nation value other than 0.
        WriteXlsx(file, i68Columns.Split(","c), {1.0, "AS Roma", "Associazione Sportiva Roma", "ROM", "Roma", 5.0, 27.0, 1.0},
                  {2.0, "SS Lazio", "Societa Sportiva Lazio", "LAZ", "Roma", 7.0, 27.0, 0.0}, {3.0, "Nazionale", Nothing, "Ital", Nothing, Nothing, 0.0, Nothing})
    End Sub

    <Fact>
    Sub TeamsFromDatabaseWithI68SheetSelectionAndKits()
        Dim m = OpenManager()
        WriteI68Sheet(Path.Combine(m.ResourcesPath, "i68Teams.xlsx"))
        Assert.True(m.LoadTeamListfromDBTable(True))
        ' The team names and short names come from the sheet. Team 1370 takes the third row,
        ' matched by its short name "Ital" and nation 0.
        Assert.Equal({1370, 7, 5}, Ids(m.Teams))
        Assert.Equal({"Nazionale", "SS Lazio", "AS Roma"}, m.Teams.Select(Function(t) t.MainName))
        Assert.Equal({"Ital", "LAZ", "ROM"}, m.Teams.Select(Function(t) t.ShortName))
        ' Teams(2) is Roma, whose sheet row has haslogo 1; Teams(1) is Lazio, whose row has 0.
        Assert.True(m.Teams(2).i68HasLogo And Not m.Teams(1).i68HasLogo)
        Assert.Equal(27, m.Teams(2).CountryID)

        Assert.True(m.SelectTeams(New FifaCountry With {.ID = 27}))
        Assert.Equal({7, 5}, Ids(m.Teams))
        ' With False, the names shown are the database names ("Italy", "Roma"), not the sheet's.
        Assert.True(m.SelectTeams("teamid <> 7", False))
        Assert.Equal({"Italy", "Roma"}, m.Teams.Select(Function(t) t.MainName))

        Assert.True(m.LoadKitCollectionfromDBTable())
        ' Team 1370 has kit collection 0 and team 5 has 5.
        Assert.Equal({0, 5}, m.Teams.Select(Function(t) t.KitsCollection))
        Dim kits As New List(Of FifaKit)
        Assert.True(m.LoadKitListfromDBTable(kits))
        ' Each kit is shown as its id, its team and its type name.
        Assert.Equal({"633 5 Home", "634 5 Goalie", "635 7 Home"}, kits.Select(Function(k) k.ID & " " & k.TeamID & " " & k.TypeID.ToString))
    End Sub

    <Fact>
    Sub TeamsFromEATextI68UnicodeTableAndExcelFile()
        Dim m = OpenManager()
        Dim d = TempFolder()
        WriteTxtTable(Path.Combine(d, "teams.txt"), i68GameManager.Database.Tables("teams"))
        WriteTxtTable(Path.Combine(d, "team_country.txt"), i68GameManager.Database.Tables("nations"))
        WriteTxtTable(Path.Combine(d, "nations.txt"), i68GameManager.Database.Tables("nations"))
        WriteTxtTable(Path.Combine(d, "Teamkits.txt"), i68GameManager.Database.Tables("teamkits"))
        ' The filter leaves out team 1370; the expected teams are 7 and 5.
        Assert.True(m.LoadTeamListfromEAExportedTable(d, "teamid <> '1370'", "-1"))
        Assert.Equal({7, 5}, Ids(m.Teams))
        Assert.True(m.LoadKitCollectionfromEAExportedTable(d))
        ' Read from the exported tables, team 7 has collection 1 and team 5 has 5.
        Assert.Equal({1, 5}, m.Teams.Select(Function(t) t.KitsCollection))

        Dim i68 As New DataSet
        ' Every column is declared with a "$" prefix, so all the values are strings. The filter
        ' haslogo = '1' keeps only the first row.
        AddTable(i68, "i68", "$" & i68Columns.Replace(",", ",$"), {"1", "AS Roma", "AS Roma", "ROM", "Roma", "5", "27", "1"}, {"2", "SS Lazio", "", "LAZ", "", "7", "27", "0"})
        WriteTxtTable(Path.Combine(d, "i68teams.txt"), i68.Tables(0))
        Assert.True(m.LoadTeamListfromi68UnicodeTable(d, "i68teams.txt", "haslogo = '1'"))
        Assert.Equal("5 AS Roma ROM 27 True", String.Join(" ", m.Teams.Select(Function(t) t.ID & " " & t.MainName & " " & t.ShortName & " " & t.CountryID & " " & t.i68HasLogo)))

        WriteI68Sheet(Path.Combine(d, "i68Teams.xlsx"))
        Assert.True(m.LoadTeamListfromi68ExcelFile(d, "i68Teams.xlsx", "nationid = 27"))
        Assert.Equal({7, 5}, Ids(m.Teams))
        ' Teams(0) is Lazio (team 7), whose sheet i68 id is 2.
        Assert.Equal(2.0, m.Teams(0).i68ID)
    End Sub

    ' A row without fifaid whose short name is not part of any team name, or that has no short name or no nation,
    ' changes nothing.
    <Fact>
    Sub ExtraDataByNameNeedsTheShortNameInsideTheTeamName()
        Dim m = OpenManager()
        Dim d = TempFolder()
        WriteXlsx(Path.Combine(d, "x.xlsx"), i68Columns.Split(","c), {9.0, "Juve", Nothing, "Juv", Nothing, Nothing, 0.0, 1.0},
                  {10.0, "Toro", Nothing, "Tor", Nothing, Nothing, Nothing, 0.0}, {11.0, "None", Nothing, Nothing, Nothing, Nothing, Nothing, 0.0})
        m.Teams.Add(New FifaTeam With {.ID = 9, .MainName = "Juventus"})
        m.Teams.Add(New FifaTeam With {.ID = 8, .MainName = "Torino"})
        Assert.True(m.LoadTeamsExtraDatafromi68ExcelFile(d, "x.xlsx"))
        Assert.Equal({"Juve", "Torino"}, m.Teams.Select(Function(t) t.MainName))
        Assert.Equal({True, False}, m.Teams.Select(Function(t) t.i68HasLogo))
    End Sub

    ' Issue 4: the database written by SaveDatabase through the DbFile stand-in opens again with the edit.
    <Fact>
    Sub DatabaseSavedAndOpenedAgain()
        Dim m = OpenManager()
        Assert.True(m.DatabaseIsOpen)
        i68GameManager.Database.Tables("teams").Rows(0)("teamname") = "AS Roma"
        Assert.True(m.SaveDatabase())
        ' Clearing the shared database makes OpenDatabase read the saved file again. After the
        ' reopen the edit is kept and the row is Unchanged.
        i68GameManager.Database = Nothing
        Assert.True(m.OpenDatabase())
        Assert.Equal("AS Roma", i68GameManager.Database.Tables("teams").Select("teamid = 5")(0)("teamname"))
        Assert.Equal(DataRowState.Unchanged, i68GameManager.Database.Tables("teams").Rows(0).RowState)
        Dim copy = Path.Combine(TempFolder(), "copy.db")
        Assert.True(m.SaveDatabase(i68GameManager.Database, copy))
        ' A copy saved to another path opens as a separate DataSet holding the same data.
        Dim other = m.OpenDatabase(copy, m.DatabaseXMLFileName)
        Assert.NotSame(i68GameManager.Database, other)
        Assert.Equal(151000, other.Tables("players").Rows(1)("birthdate"))
    End Sub

    <Fact>
    Sub PlayersSelectionsAndNames()
        Dim m = OpenManager()
        Assert.True(m.LoadPlayerListfromDBTable(True))
        Assert.Equal({"Rossi Mario", "Bianchi Luca", "Petrov Ivan"}, m.Players.Select(Function(p) p.FullName))
        ' The team 1370 selection returns one player.
        Assert.True(m.GetPlayersSelection("", "-1", 1370, True))
        Assert.Equal({"Bianchi Luca"}, m.Players.Select(Function(p) p.FullName))
        Assert.True(m.GetPlayersSelection("playerid < 3", "27", -1, False))
        Assert.Equal({1, 2}, m.Players.Select(Function(p) p.ID))
        ' Nation 45 and team 5 together match no player, so the call returns False.
        Assert.False(m.GetPlayersSelection("", "45", 5, False))
        Assert.True(m.SelectPlayers("birthdate > 150500"))
        Assert.Equal({2, 3}, m.Players.Select(Function(p) p.ID))
        Assert.True(m.SelectPlayers(New FifaCountry With {.ID = 45}))
        Assert.Equal({"Petrov Ivan"}, m.Players.Select(Function(p) p.FullName))
        Assert.True(m.SelectPlayers(New FifaTeam With {.ID = 5}))
        Assert.Equal({1, 2}, m.Players.Select(Function(p) p.ID))
        Assert.True(m.LoadPlayerNamesListfromDBTable())
        Assert.Equal("10 Mario", m.PlayersNames(0).ID & " " & m.PlayersNames(0).Name)
        ' Six name rows are loaded; the first one is id 10.
        Assert.Equal(6, m.PlayersNames.Count)
    End Sub
End Class
