' L11: the record classes FifaTeam, FifaPlayer, FifaPlayerLink, FifaKit, FifaName, FifaReferee, FifaFormation.
Public Class RecordTests
    ''' <summary>
    ''' Takes the first row that matches the filter in the manager's shared database; a filter with
    ''' no match throws on the (0) index.
    ''' </summary>
    Private Shared Function Row(table As String, filter As String) As DataRow
        Return i68GameManager.Database.Tables(table).Select(filter)(0)
    End Function

    <Fact>
    Sub TeamFormationSquadKitAndSpecialCheck()
        OpenManager()
        Dim t As New FifaTeam With {.ID = 5, .MainName = "Roma", .KitsCollection = 5}
        Assert.True(t.GetFormation())
        ' Formation 3 is "4-4-2", and its eleventh slot (index 10) holds position 25.
        Assert.Equal("3 4-4-2 25", t.Formation.FormationID & " " & t.Formation.Name & " " & t.Formation.Positions(10))
        Assert.True(t.GetPlayersList())
        ' The squad has two players, one of them a goalkeeper; Players is indexed by shirt number,
        ' so slot 9 is Bianchi Luca at position 25.
        Assert.Equal("2 1 Bianchi Luca 25", t.PlayersCount & " " & t.GoaliesCount & " " & t.Players(9).FullName & " " & t.Players(9).CurrentPosition)
        Row("teamplayerlinks", "artificialkey=1")("jerseynumber") = 10 ' shirt 9 changes to 10: loaded again, 9 is empty
        Assert.True(t.GetPlayersList())
        ' After reloading, the player sits under his new number 10 and slot 9 is empty.
        Assert.True(t.Players(9) Is Nothing And t.Players(10).ID = 2)
        t.CreateNewKit(3)
        ' Collection 5 with kit 3 is expected to give collection 13.
        Assert.Equal(13, t.KitsCollection)
        Assert.False(t.CheckIsSpecial())
        t.MainName = "Italy"
        ' CheckIsSpecial depends on MainName: "Roma" is not special, "Italy" is.
        Assert.True(t.CheckIsSpecial())
    End Sub

    <Fact>
    Sub TeamDataFromI68ExcelFileAndUnicodeTable()
        Dim d = TempFolder()
        WriteXlsx(Path.Combine(d, "t.xlsx"), i68Columns.Split(","c), {4.0, "Lazio", "SS Lazio 1900", "LAZ", "Roma", 7.0, 27.0, 1.0})
        Dim t As New FifaTeam With {.MainName = "SS Lazio"}
        Assert.True(t.LoadDatafromi68ExcelFile(d, "t.xlsx"))
        ' Game ID 7 and i68 ID 4 come from different columns; "SS Lazio" is replaced by the file's
        ' "Lazio", and the 1.0 in the last column gives i68HasLogo True.
        Assert.Equal("7 4 Lazio SS Lazio 1900 LAZ 27 True", t.ID & " " & t.i68ID & " " & t.MainName & " " & t.LongName & " " & t.ShortName & " " & t.CountryID & " " & t.i68HasLogo)
        Dim i68 As New DataSet
        ' The Unicode table's column names carry a "$" prefix in front of each i68 column name.
        AddTable(i68, "i68", "$" & i68Columns.Replace(",", ",$"), {"6", "Roma", "", "ROM", "Roma", "5", "27", "0"})
        WriteTxtTable(Path.Combine(d, "t.txt"), i68.Tables(0))
        t = New FifaTeam With {.MainName = "AS Roma", .LongName = "Associazione Sportiva Roma"}
        Assert.True(t.LoadDatafromi68UnicodeTable(d, "t.txt"))
        ' The empty long name in the file leaves "Associazione Sportiva Roma" in place, "AS Roma"
        ' becomes "Roma", and "0" gives i68HasLogo False.
        Assert.Equal("5 6 Roma Associazione Sportiva Roma ROM 27 False", t.ID & " " & t.i68ID & " " & t.MainName & " " & t.LongName & " " & t.ShortName & " " & t.CountryID & " " & t.i68HasLogo)
    End Sub

    ' Crest and main/large logo from the game's archives (a crest .dds, a logo .big inside data0.big), small and
    ' large logo written and read back through FifaLibrary11.Team.
    <Fact>
    Sub TeamCrestAndLogos()
        Dim game = TempFolder()
        Directory.CreateDirectory(Path.Combine(game, "Game"))
        Dim logoBig = Big({"logo/5.dds"}, Dds(8, 4))
        ' data0.big holds a 4x2 crest and a nested .big whose own entry is the 8x4 logo, so
        ' GetMainLogo must open an archive inside an archive.
        IO.File.WriteAllBytes(Path.Combine(game, "Game", "data0.big"), Big({"data/crest/l5.dds", "data/logos/5.big"}, Dds(4, 2), logoBig))
        i68GameManager.GamePath = game
        i68GameManager.Fat = FifaLibrary.FifaFat.Create(game)
        Dim t As New FifaTeam With {.ID = 5}
        Dim missing = Path.Combine(game, "none")
        Assert.Equal(New Size(4, 2), t.GetCrest("data/crest/l5.dds", missing).Size)
        ' A path that is in neither the archive nor the given folder yields Nothing.
        Assert.Null(t.GetCrest("data/crest/l6.dds", missing))
        Assert.Equal(New Size(8, 4), t.GetMainLogo("data/logos/5.big", missing).Size)
        Assert.Null(t.GetMainLogo("data/logos/6.big", missing))
        Dim standard = Path.Combine(game, "6.big")
        IO.File.WriteAllBytes(standard, logoBig)
        ' data/logos/6.big is not in data0.big, so the logo comes from the file passed as the
        ' second argument.
        Assert.Equal(New Size(8, 4), t.GetLargeLogo("data/logos/6.big", standard).Size)

        Assert.Null(t.GetSmallLogo())
        Assert.True(t.SetLargeLogo(New Bitmap(16, 16)))
        Assert.True(t.SetSmallLogo(New Bitmap(6, 3)))
        ' SetLargeLogo writes its image as teamlogos\5_large.png under the game path, named by
        ' team ID.
        Assert.True(IO.File.Exists(Path.Combine(game, "teamlogos", "5_large.png")))
        Assert.Equal(New Size(6, 3), t.GetSmallLogo().Size)
    End Sub

    <Fact>
    Sub PlayerDataLinksAndUpdates()
        OpenManager()
        Dim p As New FifaPlayer With {.ID = 2}
        p.GetMainData()
        Assert.Equal("Bianchi Luca|Bianchi L.|Italy|1370|25", String.Join("|", p.FullName, p.ShortName, p.Nationality, p.NationalTeamID, p.PreferredPosition1))
        Assert.Equal(ConvertGregorianCountertoDate(151000), p.Birthdate)
        Assert.True(p.GetTeamLinks())
        Assert.True(p.IsInNationalTeam And Not p.IsFreeAgent)
        Assert.Equal({5}, p.TeamLinks.Select(Function(l) l.TeamID))
        p.TeamLinks(0).PlayerJerseyNumber = 7
        ' Link 1 becomes 7, while link 2, the national team's, keeps 9.
        Assert.True(p.UpdateJerseyNumber()) ' the national team link is left as it is
        Assert.Equal({7, 9}, {1, 2}.Select(Function(k) CInt(Row("teamplayerlinks", "artificialkey=" & k)("jerseynumber"))))

        p.LastNameID = 15
        p.JerseyNameID = 15
        p.CountryID = 45
        p.Birthdate = p.Birthdate.AddDays(2)
        p.UpdateData()
        ' Birthdate counter 151000 plus two days gives 151002; firstnameid keeps its loaded value
        ' 12.
        Assert.Equal({12, 15, 15, 45, 151002}, {"firstnameid", "lastnameid", "playerjerseynameid", "nationality", "birthdate"}.Select(Function(c) CInt(Row("players", "playerid=2")(c))))

        Dim g As New FifaPlayer With {.ID = 1}
        g.GetMainData()
        g.GetTeamLinks()
        g.TeamLinks(0).PlayerJerseyNumber = 12
        Assert.True(g.UpdateJerseyNumber())
        ' The goalkeeper's club link is artificial key 0.
        Assert.Equal(12, Row("teamplayerlinks", "artificialkey=0")("jerseynumber"))
        g.TeamLinks(0).PlayerPosition = 28
        Assert.True(g.UpdateTeamLinks())
        Assert.Equal(28, Row("teamplayerlinks", "artificialkey=0")("position"))
    End Sub

    <Fact>
    Sub PlayerLinkJerseyNumberAndPosition()
        OpenManager()
        Dim t As New FifaTeam With {.ID = 5}
        t.GetPlayersList()
        t.Players(1).GetTeamLinks()
        Dim l = t.Players(1).TeamLinks(0)
        ' Shirt 9 is held by Bianchi, so without the force flag the link takes the next free
        ' number, 10.
        Assert.True(l.AquireJerseyNumber(t, 9, False))
        Assert.Equal(10, Row("teamplayerlinks", "artificialkey=0")("jerseynumber"))
        ' With the flag the link takes 9, and its holder moves to the freed 10: the two numbers
        ' swap.
        Assert.True(l.AquireJerseyNumber(t, 9, True))
        Assert.Equal({9, 10}, {0, 1}.Select(Function(k) CInt(Row("teamplayerlinks", "artificialkey=" & k)("jerseynumber"))))

        ' Players(9) already plays position 25, so it is the best replacement there.
        Assert.Same(t.Players(9), l.FindBestReplace(25, t.Players))
        l.PlayerPosition = 25
        Assert.True(l.AquirePosition(t.Players(1), t))
        Assert.Equal(25, Row("teamplayerlinks", "artificialkey=0")("position"))
        l.PlayerPosition = 29
        Assert.True(l.AquirePosition(t.Players(1), t))
        Assert.Equal(29, Row("teamplayerlinks", "artificialkey=0")("position"))

        ' DefaultView(2) is the third row in view order, the national team 1370's link with key 2;
        ' ReadData and SaveData round-trip it with only the shirt number changed.
        Dim r As DataRowView = i68GameManager.Database.Tables("teamplayerlinks").DefaultView(2)
        Dim copy As New FifaPlayerLink
        copy.ReadData(r)
        copy.PlayerJerseyNumber = 3
        copy.SaveData(r)
        Assert.Equal("2 1370 3", r("artificialkey") & " " & r("teamid") & " " & r("jerseynumber"))
    End Sub

    ' The free number search runs upward from the asked one and wraps from 99 to 1.
    <Fact>
    Sub FreeJerseyNumberSearchWrapsAfter99()
        OpenManager()
        Dim t As New FifaTeam
        t.Players(99) = New FifaPlayer
        t.Players(1) = New FifaPlayer
        Dim l As New FifaPlayerLink With {.KeyID = 1, .TeamID = 5, .PlayerPosition = 25}
        ' 99 is taken and 1 is taken after wrapping, so the search stops at 2.
        Assert.True(l.AquireJerseyNumber(t, 99, False))
        Assert.Equal(2, Row("teamplayerlinks", "artificialkey=1")("jerseynumber"))
    End Sub

    ' A substitute whose preferred position lies in the searched group (9 to 19) is a good replacement; a starter
    ' elsewhere is not.
    <Fact>
    Sub GoodReplaceFallsBackToThePositionGroup()
        Dim starter As New FifaPlayer With {.ID = 7, .CurrentPosition = 5, .PreferredPosition1 = 12}
        Dim sub1 As New FifaPlayer With {.ID = 8, .CurrentPosition = 29, .PreferredPosition1 = 15}
        Dim l As New FifaPlayerLink With {.PlayerID = 1}
        Assert.Same(sub1, l.FindGoodReplace(12, {starter, sub1}, True))
        ' Position 22 lies outside the 9 to 19 group and neither player plays there, so no
        ' replacement is found.
        Assert.Null(l.FindGoodReplace(22, {starter, sub1}, False))
    End Sub

    <Fact>
    Sub KitNameRefereeRecords()
        OpenManager()
        Dim k As New FifaKit With {.TeamID = 5, .TypeID = FifaKit.KitType.Goalie}
        Assert.True(k.LoadDBValues())
        ' Team 5's goalkeeper kit is row 634, with collar type 1.
        Assert.Equal("634 1", k.ID & " " & k.CollarType)
        k.CollarType = 3
        k.UpdateDBValues()
        Assert.Equal(3, Row("teamkits", "teamkitid=634")("CollarType"))
        ' Team 7 has no away kit row, so LoadDBValues returns False.
        Assert.False(New FifaKit With {.TeamID = 7, .TypeID = FifaKit.KitType.Away}.LoadDBValues())

        Dim n As New FifaName With {.ID = 15}
        ' Delete removes the name's row from playernames.
        n.Delete()
        Assert.Empty(i68GameManager.Database.Tables("playernames").Select("nameid=15"))

        Dim ref As New FifaReferee With {.ID = 1}
        ref.GetMainData()
        ' The referee's names, country 27 and league 31 come from the referees table; the
        ' birthdate counter 141000 is converted like a player's.
        Assert.Equal("Collina Pierluigi 27 31", ref.FullName & " " & ref.CountryID & " " & ref.LeagueID)
        Assert.Equal(ConvertGregorianCountertoDate(141000), ref.Birthdate)
    End Sub
End Class
