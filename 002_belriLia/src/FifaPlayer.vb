''' <summary>
''' Copies one player's data from the shared i68GameManager.Database tables into properties, and
''' writes parts of it back. GetMainData finds the Players row by ID, then calls GetNames and
''' GetCountryData to fill the name texts from PlayerNames and the nationality and national team id
''' from Nations. GetTeamLinks needs NationalTeamID set first. It splits the player's
''' teamplayerlinks rows into a national team flag, a world team flag and the TeamLinks list.
''' UpdateJerseyNumber and UpdateTeamLinks depend on that same split and the same artificialkey
''' order to pair list entries with rows. UpdateData writes the name ids, nationality and birthdate
''' back to the Players row.
''' </summary>
Public Class FifaPlayer
    Property ID As Integer
    Property FirstNameID As Integer
    Property LastNameID As Integer
    Property JerseyNameID As Integer
    Property CommonNameID As Integer
    Property FirstName As String
    Property LastName As String
    Property JerseyName As String
    Property CommonName As String
    Property FullName As String
    Property ShortName As String
    Property CountryID As Integer
    Property Nationality As String
    Property NationalTeamID As Integer
    Property Birthdate As DateTime
    Property PreferredPosition1 As Integer
    Property PreferredPosition2 As Integer
    Property PreferredPosition3 As Integer
    Property PreferredPosition4 As Integer
    ''' <summary>
    ''' GetTeamLinks only sets these three flags and never resets them. So a player object keeps
    ''' flag values from any earlier call.
    ''' </summary>
    Property IsFreeAgent As Boolean = True
    Property IsInNationalTeam As Boolean = False
    Property IsInWorldTeam As Boolean = False
    ''' <summary>
    ''' Filled by GetTeamLinks with only the links to teams other than the national team and 111072,
    ''' in artificialkey order. The Update methods index into the list by that same order.
    ''' </summary>
    Property TeamLinks As List(Of FifaPlayerLink) = New List(Of FifaPlayerLink)
    Property CurrentJerseyNumber As Integer
    Property CurrentPosition As Integer
    ''' <summary>
    ''' Returns False only when an exception is raised. If no Nations row matches CountryID, it
    ''' still returns True, and Nationality and NationalTeamID keep their earlier values.
    ''' </summary>
    Public Function GetCountryData() As Boolean
        Try
            Dim CountryView As DataView
            CountryView = New DataView(i68GameManager.Database.Tables("Nations"))
            CountryView.RowFilter = "nationid=" + CStr(CountryID)
            ' CurrentRows leaves out deleted rows, so a deleted nation row is never used.
            CountryView.RowStateFilter = DataViewRowState.CurrentRows
            If CountryView.Count > 0 Then
                Nationality = CountryView(0)("NationName")
                NationalTeamID = CountryView(0)("TeamID")
                ' A TeamID of 3145 is replaced with 105035. GetTeamLinks and the Update methods
                ' compare link rows against the replaced value.
                If NationalTeamID = 3145 Then NationalTeamID = 105035
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Does nothing if no Players row has this ID. GetNames runs only after the four name ids are
    ''' set, and GetCountryData only after CountryID is set, because each lookup reads those
    ''' properties. Their Boolean results are ignored.
    ''' </summary>
    Public Sub GetMainData()
        Dim FinderString As String
        FinderString = "playerid=" + ID.ToString
        Dim DatabaseFinder = i68GameManager.Database.Tables("Players").Select(FinderString)
        Dim RecordIndex As Integer
        If DatabaseFinder.Length > 0 Then
            RecordIndex = i68GameManager.Database.Tables("Players").Rows.IndexOf(DatabaseFinder(0))
            FirstNameID = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("FirstNameID")
            LastNameID = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("LastNameID")
            JerseyNameID = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("PlayerJerseyNameID")
            CommonNameID = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("CommonNameID")
            Call GetNames()
            ' Birthdate is converted with ConvertGregorianCountertoDate on reading. UpdateData
            ' uses ConvertDatetoGregorianCounter to write it back.
            Birthdate = ConvertGregorianCountertoDate(i68GameManager.Database.Tables("Players").Rows(RecordIndex)("Birthdate"))
            CountryID = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("Nationality")
            Call GetCountryData()
            PreferredPosition1 = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("PreferredPosition1")
            PreferredPosition2 = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("PreferredPosition2")
            PreferredPosition3 = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("PreferredPosition3")
            PreferredPosition4 = i68GameManager.Database.Tables("Players").Rows(RecordIndex)("PreferredPosition4")
        End If
    End Sub

    ''' <summary>
    ''' Fetches all four names with one filter. Each row is tested against every id, so when two ids
    ''' are equal (for example CommonNameID = LastNameID), one row fills both properties. An id with
    ''' no row leaves its property unchanged.
    ''' </summary>
    Public Function GetNames() As Boolean
        Try
            Dim NameView As DataView
            NameView = New DataView(i68GameManager.Database.Tables("PlayerNames"))
            NameView.RowFilter = "nameid = " + CStr(LastNameID) + " OR nameid = " + CStr(FirstNameID) + " OR nameid = " + CStr(CommonNameID) + " OR nameid = " + CStr(JerseyNameID)

            NameView.RowStateFilter = DataViewRowState.CurrentRows

            For Each NameEntry As DataRowView In NameView
                If NameEntry("NameID") = LastNameID Then
                    LastName = NameEntry("Name")
                End If
                If NameEntry("NameID") = FirstNameID Then
                    FirstName = NameEntry("Name")
                End If
                If NameEntry("NameID") = CommonNameID Then
                    CommonName = NameEntry("Name")
                End If
                If NameEntry("NameID") = JerseyNameID Then
                    JerseyName = NameEntry("Name")
                End If
            Next
            ' For example, LastName "Smith" and FirstName "John" give FullName "Smith John" and
            ' ShortName "Smith J.".
            FullName = LastName + " " + FirstName
            ShortName = LastName + " " + Left(FirstName, 1) + "."
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Clears TeamLinks, then builds one FifaPlayerLink per current link row of this player.
    ''' PlayerID is set before ReadData. Returns False only when an exception is raised, possibly
    ''' leaving TeamLinks partly filled.
    ''' </summary>
    Public Function GetTeamLinks() As Boolean
        Try
            Dim LinkView As DataView
            Dim Link As FifaPlayerLink
            LinkView = New DataView(i68GameManager.Database.Tables("teamplayerlinks"))
            LinkView.RowFilter = "playerid = '" + CStr(ID) + "'"
            LinkView.Sort = "artificialkey"
            LinkView.RowStateFilter = DataViewRowState.CurrentRows
            TeamLinks.Clear()
            If LinkView.Count > 0 Then
                For Each LinkEntry As DataRowView In LinkView
                    Link = New FifaPlayerLink
                    Link.PlayerID = ID
                    Link.ReadData(LinkEntry)
                    ' National team and 111072 links only set a flag and are not stored. So entry
                    ' i of TeamLinks lines up with the i-th other row. A single club link is
                    ' enough to clear IsFreeAgent.
                    If Link.TeamID = NationalTeamID Then
                        IsInNationalTeam = True
                    ElseIf Link.TeamID = 111072 Then '111072 is the WorldTeam
                        IsInWorldTeam = True
                    Else
                        TeamLinks.Add(Link)
                        IsFreeAgent = False
                    End If
                Next
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes TeamLinks back to the link rows other than the national and world team ones, pairing them by position in
    ''' artificialkey order.
    ''' Returns False on any exception, for example when there are more rows than TeamLinks entries.
    ''' </summary>
    Public Function UpdateJerseyNumber() As Boolean
        Try
            Dim LinkView As DataView
            LinkView = New DataView(i68GameManager.Database.Tables("teamplayerlinks"))
            LinkView.RowFilter = "playerid = '" + CStr(ID) + "'"
            LinkView.Sort = "artificialkey"
            LinkView.RowStateFilter = DataViewRowState.CurrentRows
            If LinkView.Count > 0 Then

                Dim index As Integer = 0
                For Each LinkEntry As DataRowView In LinkView
                    ' This skip test must match the one in GetTeamLinks. If NationalTeamID changes
                    ' between the two calls, different rows are skipped and entries get saved into
                    ' the wrong rows.
                    If LinkEntry("teamid") = NationalTeamID Or LinkEntry("teamid") = 111072 Then Continue For
                    TeamLinks(index).SaveData(LinkEntry)
                    index += 1
                Next
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Has the same body as UpdateJerseyNumber. Each link row that is not national or 111072 gets
    ''' SaveData from the TeamLinks entry at the same position. It returns False when an exception
    ''' is raised, for example when there are fewer entries than such rows. Rows saved before the
    ''' exception keep their new values.
    ''' </summary>
    Public Function UpdateTeamLinks() As Boolean
        Try
            Dim LinkView As DataView
            LinkView = New DataView(i68GameManager.Database.Tables("teamplayerlinks"))
            LinkView.RowFilter = "playerid = '" + CStr(ID) + "'"
            LinkView.Sort = "artificialkey"
            LinkView.RowStateFilter = DataViewRowState.CurrentRows
            If LinkView.Count > 0 Then

                Dim index As Integer = 0
                For Each LinkEntry As DataRowView In LinkView
                    If LinkEntry("teamid") = NationalTeamID Or LinkEntry("teamid") = 111072 Then Continue For
                    TeamLinks(index).SaveData(LinkEntry)
                    index += 1
                Next
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function



    ''' <summary>
    ''' Writes back only the four name ids, CountryID and the converted Birthdate. Name texts and
    ''' preferred positions are not saved. If no Players row matches ID, nothing happens.
    ''' </summary>
    Sub UpdateData()
        Dim FinderString As String
        FinderString = "playerid=" + ID.ToString
        Dim DatabaseFinder = i68GameManager.Database.Tables("Players").Select(FinderString)
        Dim RecordIndex As Integer
        If DatabaseFinder.Length > 0 Then
            RecordIndex = i68GameManager.Database.Tables("Players").Rows.IndexOf(DatabaseFinder(0))

            i68GameManager.Database.Tables("Players").Rows(RecordIndex)("FirstNameID") = FirstNameID
            i68GameManager.Database.Tables("Players").Rows(RecordIndex)("LastNameID") = LastNameID
            i68GameManager.Database.Tables("Players").Rows(RecordIndex)("PlayerJerseyNameID") = JerseyNameID
            i68GameManager.Database.Tables("Players").Rows(RecordIndex)("CommonNameID") = CommonNameID
            i68GameManager.Database.Tables("Players").Rows(RecordIndex)("Nationality") = CountryID
            i68GameManager.Database.Tables("Players").Rows(RecordIndex)("Birthdate") = ConvertDatetoGregorianCounter(Birthdate)
        End If
    End Sub
End Class
