Imports System.Data.OleDb
Imports FifaLibrary
Imports System.Threading
''' <summary>
''' This Class Holds FifaTeams Main Data
''' </summary>
''' <remarks></remarks>
Public Class FifaTeam
    Public Property ID As Integer  'The Fifa Team ID
    Public Property i68ID As Double    ' The Unique i68ID
    Public Property i68HasLogo As Boolean 'This is the indicator if the Team has a Large Logo in Db 
    Public Property MainName As String 'This is the Main lanvinor Name
    Public Property FifaName As String 'The Fifa Name (usually the same)
    ''' <summary>
    ''' The Full Team Name (according RL Manager)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LongName As String
    Public Property ShortName As String 'The Short Name (up to 3 Characters)
    Public Property City As String
    Public Property CountryID As Integer
    Public Property Formation As New FifaFormation
    'This KitsCollection is unique for Fifa.The FifaTeam has two array of KitsIndexes 
    'one with Home kits and one with Away Ones. The Kits collection is a stack were the i-th bit is turned on 
    'if the Team exactly 'has' the Kit with the same index as the i-th bit.So it can have up to 32 Kits according Fifa Rules
    'In order to modify the stack uses some lines of codes in the bottom of this class without commenting
    Public Property KitsCollection As Integer
    ''' <summary>
    ''' 100 slots indexed directly by jersey number, 0 to 99.
    ''' </summary>
    Public Property Players As FifaPlayer() = New FifaPlayer(99) {}
    ' The Current Squad Index by JerseyNumber
    Public Property PlayersCount As Integer ' The Fifa Team PlayersCount
    Public Property GoaliesCount As Integer 'The Fifa Team Goalies
   
    ''' <summary>
    ''' Checks if This Team is one of those defined as Special
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckIsSpecial() As Boolean
        Try
            ' This ID is special whatever its name. The name checks below are exact string matches
            ' against MainName.
            If ID = 111072 Then Return True
            If MainName = "Algeria" Then Return True
            If MainName = "Argentina" Then Return True
            If MainName = "Australia" Then Return True
            If MainName = "Austria" Then Return True
            If MainName = "Belgium" Then Return True
            If MainName = "Bolivia" Then Return True
            If MainName = "BosniaHerzegovina" Then Return True
            If MainName = "Brazil" Then Return True
            If MainName = "Bulgaria" Then Return True
            If MainName = "Cameroon" Then Return True
            If MainName = "Chile" Then Return True
            If MainName = "Colombia" Then Return True
            If MainName = "Croatia" Then Return True
            If MainName = "Cyprus" Then Return True
            If MainName = "CzechRepublic" Then Return True
            If MainName = "Denmark" Then Return True
            If MainName = "Ecuador" Then Return True
            If MainName = "Egypt" Then Return True
            If MainName = "England" Then Return True
            If MainName = "Finland" Then Return True
            If MainName = "France" Then Return True
            If MainName = "Georgia" Then Return True
            If MainName = "Germany" Then Return True
            If MainName = "Ghana" Then Return True
            If MainName = "Greece" Then Return True
            If MainName = "Holland" Then Return True
            If MainName = "Hungary" Then Return True
            If MainName = "India" Then Return True
            If MainName = "Iran" Then Return True
            If MainName = "Iraq" Then Return True
            If MainName = "IrelandRepublic" Then Return True
            If MainName = "Israel" Then Return True
            If MainName = "Italy" Then Return True
            If MainName = "Japan" Then Return True
            If MainName = "KoreaRepublic" Then Return True
            If MainName = "Malaysia" Then Return True
            If MainName = "Mexico" Then Return True
            If MainName = "Morocco" Then Return True
            If MainName = "Mozambique" Then Return True
            If MainName = "Nigeria" Then Return True
            If MainName = "NewZealand" Then Return True
            If MainName = "Norway" Then Return True
            If MainName = "Paraguay" Then Return True
            If MainName = "Peru" Then Return True
            If MainName = "Poland" Then Return True
            If MainName = "Portugal" Then Return True
            If MainName = "Qatar" Then Return True
            If MainName = "Romania" Then Return True
            If MainName = "Russia" Then Return True
            If MainName = "SaudiArabia" Then Return True
            If MainName = "Scotland" Then Return True
            If MainName = "Senegal" Then Return True
            If MainName = "Serbia" Then Return True
            If MainName = "Slovakia" Then Return True
            If MainName = "Slovenia" Then Return True
            If MainName = "SouthAfrica" Then Return True
            If MainName = "Spain" Then Return True
            If MainName = "Sweden" Then Return True
            If MainName = "Switzerland" Then Return True
            If MainName = "Thailand" Then Return True
            If MainName = "Tunisia" Then Return True
            If MainName = "Turkey" Then Return True
            If MainName = "Ukraine" Then Return True
            If MainName = "UnitedStates" Then Return True
            If MainName = "Uruguay" Then Return True
            If MainName = "Venezuela" Then Return True
            If MainName = "RestofWorld" Then Return True

        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function
    Function GetCrest(DDSFileName As String, StandardFileName As String) As Bitmap
        ' A DDS file on disk takes precedence over the archived crest.
        If IO.File.Exists(StandardFileName) Then
            Dim kDDSFile As New DdsFile(StandardFileName)
            Return kDDSFile.GetBitmap()
        Else
            Dim kFile As FifaFile = i68GameManager.Fat.GetArchivedFile(DDSFileName)
            If kFile Is Nothing Then Return Nothing
            Dim kDDSFile As New DdsFile(kFile)
            Return kDDSFile.GetBitmap()
        End If
    End Function
    Function GetFormation() As Boolean
        Try
            Dim kFilter As String
            Dim kRows() As DataRow
            kFilter = "teamid=" & ID.ToString
            kRows = i68GameManager.Database.Tables("Formations").Select(kFilter)
            ' Only the first formation row for the team is read. With no row, Formation keeps its
            ' current values and the function still returns True.
            If kRows.Length > 0 Then Formation.ReadData(kRows(0))
        Catch ex As Exception
            ' Any failure in the lookup or in ReadData is reported only as False.
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Gets the Main Logo from the standard file if it exists, otherwise from the archived big file
    ''' (decompressed if needed), as the first dds of the big file
    ''' </summary>
    ''' <param name="BigFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetMainLogo(BigFileName As String, StandardFileName As String) As Bitmap
        Dim kBigFile As FifaBigFile = Nothing
        ' A standard file on disk takes precedence over the archived copy.
        If IO.File.Exists(StandardFileName) Then
            kBigFile = New FifaBigFile(StandardFileName)
        Else
            Dim kFifaFile As FifaFile = i68GameManager.Fat.GetArchivedFile(BigFileName)
            If Not kFifaFile Is Nothing Then
                ' The archived file is decompressed before it is parsed as a big file.
                If kFifaFile.IsCompressed Then kFifaFile.Decompress()
                kBigFile = New FifaBigFile(kFifaFile)
            Else : Return Nothing
            End If
        End If
        Dim kFile As FifaFile
        ' Only the first DDS in the big file is used. A big file without one gives Nothing.
        kFile = kBigFile.GetFirstDds
        If kFile Is Nothing Then Return Nothing
        Dim kDDSFile As DdsFile
        kDDSFile = New DdsFile(kFile)
        Return kDDSFile.GetBitmap()
    End Function

    ''' <summary>
    ''' Gets all the Players of the Team found in the teamplayerlinks table
    ''' </summary>
    ''' <remarks></remarks>
    Function GetPlayersList() As Boolean
        Try

            ' The slots and counts start empty, so a player who left the squad is not kept.
            Players = New FifaPlayer(99) {}
            PlayersCount = 0
            GoaliesCount = 0
            Dim kView As New DataView(i68GameManager.Database.Tables("teamplayerlinks"))
            kView.RowFilter = "TeamID=" & ID.ToString
            ' CurrentRows leaves out deleted links and keeps added and modified ones, so unsaved
            ' edits show up in the squad.
            kView.RowStateFilter = DataViewRowState.CurrentRows

            For Each kRowV As DataRowView In kView
                ' Jersey number is the array slot, so it must lie in 0 to 99, otherwise the
                ' exception ends the load and returns False. Two rows with the same number leave
                ' only the later player but count both.
                Players(kRowV("jerseynumber")) = New FifaPlayer
                Players(kRowV("jerseynumber")).CurrentJerseyNumber = kRowV("jerseynumber")
                Players(kRowV("jerseynumber")).CurrentPosition = kRowV("position")
                Players(kRowV("jerseynumber")).ID = kRowV("playerid")
                Players(kRowV("jerseynumber")).GetMainData()
                ' A PreferredPosition1 of 0 is what counts a player as a goalie.
                If Players(kRowV("jerseynumber")).PreferredPosition1 = 0 Then GoaliesCount = GoaliesCount + 1
                PlayersCount = PlayersCount + 1
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' This is the renamed flag. Actual in this Game Version (from 2010)turns the specifc index bit on
    ''' </summary>
    ''' <param name="NewKitIndex"></param>
    ''' <remarks></remarks>
    Sub CreateNewKit(NewKitIndex As Integer)
        ' 2 ^ gives a Double that is converted back to Integer on assignment; index 3 adds 8, so a
        ' collection of 5 becomes 13. Each index must be added only once, because a second add
        ' carries into the next bit instead of leaving this bit set.
        KitsCollection += 2 ^ NewKitIndex
    End Sub


    Function GetLargeLogo(BigFileName As String, StandardFileName As String) As Bitmap
        Dim kEnv As New FifaEnvironment
        Dim kFat As New FifaFat
        kFat = FifaFat.Create(i68GameManager.GamePath)
        ' Here the archive is tried before the file on disk, the opposite order to GetMainLogo and
        ' GetCrest. This uses its own FifaFat built from GamePath, not i68GameManager.Fat.
        Dim kFile As FifaFile = kFat.GetArchivedFile(BigFileName)
        Dim kBigFile As FifaBigFile = Nothing
        If Not kFile Is Nothing Then
            If kFile.IsCompressed Then kFile.Decompress()
            kBigFile = New FifaBigFile(kFile)
        Else : If IO.File.Exists(StandardFileName) Then kBigFile = New FifaBigFile(StandardFileName)
        End If
        If kBigFile Is Nothing Then Return Nothing
        Dim kFifaFile As FifaFile = kBigFile.GetFirstDds()
        If kFifaFile Is Nothing Then Return Nothing
        Dim kDDSFile As New DdsFile(kFifaFile)
        Return kDDSFile.GetBitmap()
    End Function
    ''' <summary>
    ''' Gets the small logo of the Team
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetSmallLogo() As Bitmap
        Dim kTeam As New FifaLibrary11.Team(ID)
        Return kTeam.GetSmallLogo()
    End Function
    ''' <summary>
    ''' The Main Loading Sub for the FifaTeam.It takes values of the excel sheet of the lanvinor teams
    ''' and loads main values
    ''' </summary>
    ''' <remarks></remarks>
    Public Function LoadDatafromi68ExcelFile(Path As String, FileName As String) As Boolean
        Try
            Dim kSheetFile As New XLSXFile
            kSheetFile.Path = Path
            kSheetFile.FileName = FileName
            kSheetFile.Load()
            Dim kView As New DataView(kSheetFile.DataSet.Tables(0))
            For Each kRowV As DataRowView In kView
                ' InStr matches when the row's i68name is contained anywhere in MainName, not only
                ' when the two are equal. The first such row in sheet order wins and the loop
                ' stops.
                If InStr(MainName, kRowV("i68name")) Then
                    ' DBNull cells are skipped, so missing values keep what the team already had.
                    If Not IsDBNull(kRowV("i68id")) Then i68ID = kRowV("i68id")
                    ' MainName is replaced by the matched row's name, so later lookups by name use
                    ' the table's spelling.
                    If Not IsDBNull(kRowV("i68name")) Then MainName = kRowV("i68name")
                    If Not IsDBNull(kRowV("fullname")) Then LongName = kRowV("fullname")
                    If Not IsDBNull(kRowV("shortname")) Then ShortName = kRowV("shortname")
                    If Not IsDBNull(kRowV("city")) Then City = kRowV("city")
                    ' ID is overwritten from fifaid. Later database and logo calls key on this
                    ' value.
                    If Not IsDBNull(kRowV("fifaid")) Then ID = kRowV("fifaid")
                    If Not IsDBNull(kRowV("nationid")) Then CountryID = kRowV("nationid")
                    If Not IsDBNull(kRowV("haslogo")) Then i68HasLogo = kRowV("haslogo")
                    Exit For
                End If

            Next
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

    Public Function LoadDatafromi68UnicodeTable(Path As String, FileName As String) As Boolean
        Try
            Dim kTXTFile As New TXTFile
            kTXTFile.Path = Path
            kTXTFile.FileName = FileName
            kTXTFile.EncodingSet = "unicode"
            If Not kTXTFile.LoadTable() Then Return False
            Dim kView As New DataView(kTXTFile.Table)
            For Each kRowV As DataRowView In kView
                If InStr(MainName, kRowV("i68name")) Then
                    ' In the text table, blank cells keep the current values instead of clearing
                    ' them.
                    If kRowV("i68id") <> "" Then i68ID = kRowV("i68id")
                    If kRowV("i68name") <> "" Then MainName = kRowV("i68name")
                    If kRowV("fullname") <> "" Then LongName = kRowV("fullname")
                    If kRowV("shortname") <> "" Then ShortName = kRowV("shortname")
                    If kRowV("city") <> "" Then City = kRowV("city")
                    If kRowV("fifaid") <> "" Then ID = kRowV("fifaid")
                    If kRowV("nationid") <> "" Then CountryID = kRowV("nationid")
                    ' Only "1" sets the flag, and nothing here sets it back to False, so an
                    ' earlier True survives.
                    If kRowV("haslogo") = "1" Then i68HasLogo = True
                    Exit For
                End If

            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Function SetLargeLogo(lbitmap As Bitmap) As Boolean
        Try
            ' The team is looked up by ID, so ID must already hold the game's team ID before the
            ' logo is written.
            Dim kTeam As New FifaLibrary11.Team(ID)
            kTeam.SetLargeLogo(lbitmap)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Function SetSmallLogo(sbitmap As Bitmap) As Boolean
        Try
            Dim kTeam As New FifaLibrary11.Team(ID)
            kTeam.SetSmallLogo(sbitmap)
            Thread.Sleep(80)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class
