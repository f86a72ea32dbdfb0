' L12: i68DBCommander's jobs on the game database, each writing its log.
Public Class CommanderTests
    ''' <summary>
    ''' Runs DataTable.Select with the filter and sort expressions on the shared
    ''' i68GameManager.Database, then joins the named columns of each row with ":". For example,
    ''' playerid 2 with shoetypecode 45 gives "2:45". An empty filter or sort selects all rows in
    ''' the table's own order.
    ''' </summary>
    Private Shared Function Values(table As String, filter As String, sort As String, ParamArray columns As String()) As String()
        Return i68GameManager.Database.Tables(table).Select(filter, sort).Select(Function(r) String.Join(":", columns.Select(Function(c) r(c)))).ToArray()
    End Function

    <Fact>
    Sub CommandFileAssignsPlayerBoots()
        Dim c = Commander()
        Dim f = Path.Combine(TempFolder(), "boots.dbc")
        ' The first two lines are the same command written in different case and with different
        ' separators; "other" is not a known command and changes nothing. Player 99 does not
        ' exist.
        IO.File.WriteAllLines(f, {"AssignPlayerBoot 2, 45", "assignplayerboot 99 1", "other 1 2"})
        c.ScanCommandFile(f)
        ' Only player 2 is changed: boot 45, colour codes 30 and 31, design 0.
        Assert.Equal({"2:45:30:31:0"}, Values("players", "shoetypecode > 0", "", "playerid", "shoetypecode", "shoecolorcode1", "shoecolorcode2", "shoedesigncode"))
        Assert.Contains("Record updated 2, 45.", LogText())
        Assert.Contains("Record not found 99", LogText())
        ' Carriage returns are removed, so the check on the log's last two lines holds with either
        ' kind of line ending.
        Assert.EndsWith("Operation succeeded." & vbLf & "***************************" & vbLf, LogText().Replace(vbCr, ""))
    End Sub

    ' Kits from the service database and from a .dbt table (as InstallFiles loads it), then renumbered.
    <Fact>
    Sub KitsMergedAndSorted()
        Dim service = BuildDatabase()
        Dim sk = service.Tables("teamkits")
        ' The service teamkits keeps two rows. Row 0 is the kit matched to main kit 633, with
        ' CollarType 9 and service id 650. Row 1 is a copy given new values and teamtechid 7.
        sk.Rows.RemoveAt(2) : sk.Rows.RemoveAt(1)
        sk.Rows(0)("CollarType") = 9
        sk.Rows.Add(sk.Rows(0).ItemArray)
        sk.Rows(1).ItemArray = {700, 1, 700, 1, 7, 4}
        sk.Rows(1)("teamtechid") = 7
        sk.Rows(0)("teamkitid") = 650 ' the matched kit keeps the main id 633, the new one takes the first free id
        Dim c = Commander(service)
        c.MergeKitsTable()
        ' The matched kit updates 633 with CollarType 9; the team 7 kit is added under id 1.
        Assert.Equal({"1:7:1:4", "633:5:0:9"}, Values("teamkits", "CollarType > 1", "teamkitid", "teamkitid", "teamtechid", "teamkittypetechid", "CollarType"))

        Dim dbt As New DataSet
        ' The .dbt holds two kits: team 7 with type 3, and team 5 with type 2 and CollarType 8.
        AddTable(dbt, "teamkits", "teamkitid,teamtechid,teamkittypetechid,CollarType", {1, 7, 3, 2}, {2, 5, 2, 8})
        Dim d = TempFolder()
        WriteTxtTable(Path.Combine(d, "teamkits.dbt"), dbt.Tables(0))
        Dim txt As New TXTFile With {.Path = d, .FileName = "teamkits.dbt", .EncodingSet = "unicode"}
        txt.LoadTable()
        ' With the team argument 5, only team 5's kit is merged: it ends on id 634 with CollarType
        ' 8, and no kit of type 3 is added.
        c.MergeKitsTable(txt.Table, True, 5)
        Assert.Equal({"634:5:2:8"}, Values("teamkits", "CollarType = 8", "", "teamkitid", "teamtechid", "teamkittypetechid", "CollarType"))
        Assert.Empty(Values("teamkits", "teamkittypetechid = 3", ""))
        c.MergeKitsTable(txt.Table, True)
        ' Without a team argument, the team 7 type 3 kit is added as id 636, with powid -1.
        Assert.Equal({"636:7:3:2:-1"}, Values("teamkits", "teamkittypetechid = 3", "", "teamkitid", "teamtechid", "teamkittypetechid", "CollarType", "powid"))
        Assert.Contains("New record added 636, 7 , 3.", LogText())

        c.SortKitsTable()
        ' Ids are renumbered from 633 in order of team and then kit type: (5,0) 633, (5,2) 634,
        ' (7,0) 635, (7,1) 636, (7,3) 637.
        Assert.Equal({"633:5:0", "634:5:2", "635:7:0", "636:7:1", "637:7:3"}, Values("teamkits", "", "teamkitid", "teamkitid", "teamtechid", "teamkittypetechid"))
        Assert.Contains("Sorting table", LogText())
    End Sub

    ' Clean (Leopardi goes, with his link), merge a new and a known referee, then renumber with the links following.
    <Fact>
    Sub RefereesCleanedMergedAndSorted()
        Dim c = Commander()
        c.CleanRefereesTable()
        ' Cleaning leaves referees 1 and 3 with their league links.
        Assert.Equal({"1", "3"}, Values("referee", "", "refereeid", "refereeid"))
        Assert.Equal({"1:31", "3:1"}, Values("leaguerefereelinks", "", "refereeid", "refereeid", "leagueid"))
        Dim dbt As New DataSet
        AddTable(dbt, "referee", "refereeid,$firstname,$surname,leagueid,nationalitycode,birthdate", {10, "Howard", "Webb", 13, 14, 144000}, {11, "Pierluigi", "Collina", 31, 27, 141500})
        ' The second .dbt row matches the existing referee 1, whose birthdate becomes 141500. The
        ' first row is new and is added as 280.
        c.MergeRefereesTable(dbt.Tables(0), True)
        Assert.Equal({"1:Collina:141500", "3:Frisk:143000", "280:Webb:144000"}, Values("referee", "", "refereeid", "refereeid", "surname", "birthdate"))
        Assert.Contains("new record added 280, Webb Howard.", LogText())
        c.SortRefereesTable()
        ' After renumbering, referee 280 becomes 1, old 1 becomes 2 and 3 stays 3; every row gets
        ' shoedesigncode 0 and shoecolorcode2 31.
        Assert.Equal({"1:Webb:0:31", "2:Collina:0:31", "3:Frisk:0:31"}, Values("referee", "", "refereeid", "refereeid", "surname", "shoedesigncode", "shoecolorcode2"))
        ' Each link follows its referee's new id, so league 13 moves to referee 1 and league 31 to
        ' referee 2.
        Assert.Equal({"1:13", "2:31", "3:1"}, Values("leaguerefereelinks", "", "refereeid", "refereeid", "leagueid"))
    End Sub

    ' Links and names rewritten in key order: row i takes the i-th link (team, position) or name (id) with id i.
    <Fact>
    Sub LinksAndNamesRewritten()
        Dim c = Commander()
        Dim db = i68GameManager.Database
        db.Tables("teamplayerlinks").Rows.Add(7, 5, 3, 3, 20)
        db.Tables("playernames").Rows.Add(1, "Totti", 0)
        c.RewriteTeamPlayerLinksTable(db)
        ' The added link keeps its team 5 and its values 3 and 3, but its key is rewritten to 1.
        Assert.Equal({"0:5:1:0", "1:5:3:3", "2:5:2:25", "3:1370:2:25"}, db.Tables("teamplayerlinks").Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r(0), r(1), r(2), r(3))))
        c.RewriteNamesTable(db)
        ' The name added with id 1 ends up as id 0 after the rewrite.
        Assert.Equal({"0:Totti", "1:Mario", "6:Petrov"}, Values("playernames", "nameid in (0, 1, 6)", "nameid", "nameid", "name"))
        Assert.Contains("done.", LogText())
    End Sub

    ' Service names merged into the main ids, main names copied to the service, edited names of a CC player applied.
    <Fact>
    Sub NamesMergedImportedAndEditedNamesApplied()
        Dim service = BuildDatabase()
        service.Tables("playernames").Clear()
        ' The service names are replaced by ids 10 and 11. The edited names cover player 2 and
        ' player 99, who is not in the database.
        service.Tables("playernames").Rows.Add(10, "Mario", 0)
        service.Tables("playernames").Rows.Add(11, "Totti", 0)
        AddTable(service, "EditedPlayerNames", "PlayerID,$Firstname,$Surname,$PlayerJerseyName,$CommonName", {2, "Luca", "Toni", "Toni", "Lucone"}, {99, "X", "Y", "Y", ""})
        Dim c = Commander(service)
        c.MergeNamesTable()
        ' Id 10 already holds the same name in the main table; id 11 is added there.
        Assert.Equal({"1:Rossi", "10:Mario", "11:Totti"}, Values("playernames", "nameid < 12", "nameid", "nameid", "name"))
        ' Player 1's first name id is 10.
        Assert.Equal({"1:10:1:1"}, Values("players", "playerid = 1", "", "playerid", "firstnameid", "lastnameid", "playerjerseynameid"))
        Assert.Contains("Aggiunto nuovo nome: id 11  name Totti", LogText())

        c.ImportNamesTable()
        ' Importing copies the main names into the service table, so ids 1, 2 and 5 carry the main
        ' names.
        Assert.Equal({"1:Rossi", "2:Luca", "5:Petrov", "11:Totti"}, service.Tables("playernames").Select("nameid in (1, 2, 5, 11)", "nameid").Select(Function(r) r(0) & ":" & r(1)))

        c.MergeCCEditedNamesTable()
        ' Surname and jersey name have the same text, so both use the new id 21763; the common
        ' name gets 21764. Both new names carry commentaryid 900000.
        Assert.Equal({"2:12:21763:21763:21764"}, Values("players", "playerid = 2", "", "playerid", "firstnameid", "lastnameid", "playerjerseynameid", "commonnameid"))
        Assert.Equal({"21763:Toni:900000", "21764:Lucone:900000"}, Values("playernames", "nameid > 20000", "nameid", "nameid", "name", "commentaryid"))
        ' Player 99 has no row and is only logged.
        Assert.Contains("X Y [ID 99]; calciatore non individuato", LogText())
    End Sub

    ' CC players: the team form leaves out players of other teams, the full form imports the new one with his names.
    <Fact>
    Sub CCPlayersImported()
        Dim service = BuildDatabase()
        service.Tables("players").Rows.Add(4, 0, 0, 0, 0, 160000, 27, 0, 0, 0, 0, 0, 0, 0, 0)
        ' Player 4 is linked to team 7 only.
        service.Tables("teamplayerlinks").Rows.Add(9, 7, 4, 0, 1, 0, 0, 0, 0, 0, 0, 3, 0, 3, 0)
        AddTable(service, "EditedPlayerNames", "PlayerID,$Firstname,$Surname,$PlayerJerseyName", {1, "Mario", "Rossi", "Rossi"}, {4, " Gigi", "Buffon", "Buffon"})
        Dim c = Commander(service)
        ' With team 5 as the argument, player 4 is skipped and logged.
        c.ImportCCPlayersTable(5)
        Assert.Empty(Values("players", "playerid = 4", ""))
        Assert.Contains("4 - Gigi Buffon, non fa parte della squadra selezionata", LogText())
        c.ImportCCPlayersTable()
        ' Player 4 is added with new name ids 21764 and 21765; the jersey name reuses the
        ' surname's id.
        Assert.Equal({"4:21764:21765:21765:160000"}, Values("players", "playerid = 4", "", "playerid", "firstnameid", "lastnameid", "playerjerseynameid", "birthdate"))
        ' The leading space of " Gigi" is gone from the stored name.
        Assert.Equal({"21764:Gigi", "21765:Buffon"}, Values("playernames", "nameid in (21764, 21765)", "nameid", "nameid", "name"))
        Assert.Contains("Calciatore aggiunto nel database principale", LogText())
    End Sub

    ' A player in the 70000-80000 range with player 1's names and birthdate is a sure double; players without any
    ' link get a free-agent link under the next free key.
    <Fact>
    Sub DoublePlayersFoundAndFreeAgentsLinked()
        Dim c = Commander()
        ' Player 70001 gets name ids 10 and 11 and birthdate 150000, the values that make a sure
        ' double of player 1.
        c.MainDatabase.Tables("players").Rows.Add(70001, 10, 11, 11, 0, 150000, 27, 0, 0, 0, 0, 0, 0, 0, 0)
        c.FindDoublePlayers()
        Dim log = LogText().Replace(vbCr, "")
        Assert.Contains("70001 - 1, aggiunti alla lista duplicati sicuri", log)
        Assert.Contains("DUPLICATI CERTI" & vbLf & "Rossi Mario, id 70001" & vbLf & "idsquadra:" & vbLf & "Rossi Mario, id 1" & vbLf & "idsquadra: 5", log)
        c.CheckFreeAgentsLinks()
        ' Player 3 keeps its free-agent link under key 3; player 70001 gets a new one under key 4,
        ' with position 29 and jersey 99.
        Assert.Equal({"3:111592:3:29:99", "4:111592:70001:29:99"}, Values("teamplayerlinks", "teamid = 111592", "artificialkey", "artificialkey", "teamid", "playerid", "position", "jerseynumber"))
        Assert.Contains("70001, link aggiunto nella tabella teamplayerlinks, artificialkey 4", LogText())
    End Sub
End Class
