' Loads a referee's names, birthdate, country and league from the Referee table of
' i68GameManager.Database, keyed by ID, which must be set before GetMainData is called.
Imports belriLia.i68Functions
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data

Public Class FifaReferee
    Property ID As Integer
    Property Firstname As String
    Property Surname As String
    Property FullName As String
    Property CountryID As Integer
    Property Nationality As String
    Property LeagueID As Integer
    Property Birthdate As Date

    Public Sub GetMainData()
        Dim CoreSearch As String = "refereeid=" & ID.ToString
        Dim Records As DataRow()
        Dim Index As Integer

        Records = i68GameManager.Database.Tables("Referee").Select(CoreSearch)
        ' With no matching row, every property keeps its earlier value. Otherwise FullName is
        ' built surname first, so Surname "B" and Firstname "A" give "B A". Nationality is not set
        ' here.
        If Records.Length > 0 Then
            Index = i68GameManager.Database.Tables("Referee").Rows.IndexOf(Records(0))
            Firstname = CStr(i68GameManager.Database.Tables("Referee").Rows(Index)("firstname"))
            Surname = CStr(i68GameManager.Database.Tables("Referee").Rows(Index)("surname"))
            FullName = Surname & " " & Firstname

            Birthdate = ConvertGregorianCountertoDate(CInt(i68GameManager.Database.Tables("Referee").Rows(Index)("Birthdate")))

            CountryID = CInt(i68GameManager.Database.Tables("Referee").Rows(Index)("nationalitycode"))
            LeagueID = CInt(i68GameManager.Database.Tables("Referee").Rows(Index)("leagueid"))


        End If

    End Sub
End Class
