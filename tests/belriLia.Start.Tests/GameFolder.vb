Imports System.Text

''' <summary>
''' Makes a game folder as belriLia finds it: &lt;root&gt;\FIFA 13\Game\data0.big holding a few entries, its
''' index data0.bh (made by fifafs-win -makebh, so stubs/bin must be on PATH) and the database
''' Game\data\db\fifa_ng_db.db with fifa_ng_db-meta.xml, in the layout of FifaLibrary's DbFile stand-in
''' (the rows as DataSet XML without schema, the tables as a DataSet XML schema).
''' </summary>
Public Module GameFolder

    Public Const DatabaseFile As String = "Game/data/db/fifa_ng_db.db"
    Public Const MetaFile As String = "Game/data/db/fifa_ng_db-meta.xml"

    ''' <summary>
    ''' A new game folder in a new temporary folder; returns its path, which ends in "FIFA 13".
    ''' </summary>
    Function NewGameFolder() As String
        Dim game As String = Path.Combine(Path.GetTempPath, "game" & Guid.NewGuid.ToString("N"), "FIFA 13")
        Directory.CreateDirectory(Path.Combine(game, "Game/data/db"))
        WriteBig(Path.Combine(game, "Game/data0.big"), New Dictionary(Of String, Byte()) From {
            {"data/sceneassets/kit/kit_1_0_0.rx3", {1, 2, 3, 4}},
            {"data/ui/imgassets/crest/l1.dds", {5, 6, 7}},
            {"data/fifarna/lua/assets/x.lua", Encoding.ASCII.GetBytes("-- x" & vbLf)}})
        Process.Start("fifafs-win", "-makebh """ & Path.Combine(game, "Game/data0.big") & """").WaitForExit()
        WriteDatabase(game, NewDatabase())
        Return game
    End Function

    ''' <summary>A small database: teams (teamid, teamname, assetid) and two team-player links out of team order.</summary>
    Function NewDatabase() As DataSet
        Dim db As New DataSet("fifa_ng_db")
        Dim teams As DataTable = db.Tables.Add("teams")
        teams.Columns.Add("teamid", GetType(Integer))
        teams.Columns.Add("teamname", GetType(String))
        teams.Columns.Add("assetid", GetType(Integer))
        teams.Rows.Add(1, "First Team", 1)
        teams.Rows.Add(2, "Second Team", 2)
        Dim links As DataTable = db.Tables.Add("teamplayerlinks")
        For Each c As String In {"artificialkey", "teamid", "playerid", "position", "jerseynumber"}
            links.Columns.Add(c, GetType(Integer))
        Next
        links.Rows.Add(0, 2, 20, 3, 9)
        links.Rows.Add(1, 1, 10, 5, 7)
        Return db
    End Function

    Sub WriteDatabase(game As String, db As DataSet)
        db.WriteXmlSchema(Path.Combine(game, MetaFile))
        db.WriteXml(Path.Combine(game, DatabaseFile), XmlWriteMode.IgnoreSchema)
    End Sub

    Function ReadDatabase(game As String) As DataSet
        Dim db As New DataSet
        db.ReadXmlSchema(Path.Combine(game, MetaFile))
        db.ReadXml(Path.Combine(game, DatabaseFile), XmlReadMode.IgnoreSchema)
        Return db
    End Function

End Module
