' Maps one row of the teamplayerlinks table, which ties a player to a team with a jersey number
' and a position, and rearranges those rows in the shared i68GameManager.Database. ReadData and
' SaveData copy fields to and from a DataRowView. UpdateData writes the jersey, position and team
' back to the row whose artificialkey equals KeyID. AquireJerseyNumber and AquirePosition change
' this link, and possibly another player's link on the same team, then save both through
' UpdateData. AquirePosition picks that other player with FindBestReplace and FindGoodReplace,
' which each return the first matching entry of the team's player array.
Imports belriLia.i68Functions
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data

Public Class FifaPlayerLink
    ''' <summary>
    ''' Holds the artificialkey column. UpdateData finds the row by this value alone, so it must
    ''' match an existing row before either Aquire method runs.
    ''' </summary>
    Property KeyID As Integer
    Property TeamID As Integer

    Property PlayerID As Integer
    Property PlayerPosition As Integer
    Property PlayerJerseyNumber As Integer

    Property TeamName As String


    Public Sub ReadData(record As DataRowView)
        PlayerID = record.Item("playerid")
        KeyID = record.Item("artificialkey")
        PlayerJerseyNumber = record.Item("jerseynumber")
        PlayerPosition = record.Item("position")
        TeamID = record.Item("teamid")

    End Sub


    ''' <summary>
    ''' Writes all five columns, including playerid and artificialkey, which UpdateData leaves
    ''' untouched.
    ''' </summary>
    Public Sub SaveData(record As DataRowView)
        record.Item("playerid") = PlayerID
        record.Item("artificialkey") = KeyID
        record.Item("jerseynumber") = PlayerJerseyNumber
        record.Item("position") = PlayerPosition
        record.Item("teamid") = TeamID
    End Sub

    Public Sub UpdateData()
        Dim CoreSearch As String = "artificialkey=" & KeyID
        Dim Records As DataRow()
        Dim Index As Integer
        Records = i68GameManager.Database.Tables("teamplayerlinks").Select(CoreSearch)
        ' If no row matches, Records is empty and Records(0) throws; both Aquire methods catch
        ' this and return False.
        Index = i68GameManager.Database.Tables("teamplayerlinks").Rows.IndexOf(Records(0))

        i68GameManager.Database.Tables("teamplayerlinks").Rows(Index)("jerseynumber") = PlayerJerseyNumber
        i68GameManager.Database.Tables("teamplayerlinks").Rows(Index)("position") = PlayerPosition
        i68GameManager.Database.Tables("teamplayerlinks").Rows(Index)("teamid") = TeamID

    End Sub

    ''' <summary>
    ''' Gives this link NewNumber or the next free number on Team, using Team.Players as an array
    ''' indexed by jersey number, then saves it. Returns False if any step throws.
    ''' </summary>
    Public Function AquireJerseyNumber(ByVal Team As FifaTeam, ByVal NewNumber As Integer, ByVal Overwrite As Boolean) As Boolean
        Try
            Dim OldNumber As Integer = PlayerJerseyNumber
            Dim ActualIndex As Integer = NewNumber
            ' Scans upward from NewNumber for an empty slot and wraps from 99 back to 1. For
            ' example, with 98 and 99 taken and 1 empty, ActualIndex ends at 1.
            Do While Not IsNothing(Team.Players(ActualIndex))
                ActualIndex += 1
                If ActualIndex > 99 Then
                    ActualIndex = 1
                End If
            Loop


            ' The current holder of NewNumber is found by its link whose TeamID matches this
            ' link's, and that link gets this link's old number, so the two players swap numbers;
            ' ActualIndex is ignored here.
            If Overwrite Then
                If Not IsNothing(Team.Players(NewNumber)) Then
                    Team.Players(NewNumber).GetTeamLinks()
                    For Each CurrLink As FifaPlayerLink In Team.Players(NewNumber).TeamLinks
                        If CurrLink.TeamID = TeamID Then
                            CurrLink.PlayerJerseyNumber = OldNumber
                            CurrLink.UpdateData()
                            Exit For
                        End If
                    Next
                End If

                PlayerJerseyNumber = NewNumber
            Else
                ' An occupied NewNumber is never taken here; the first free number found above is
                ' used instead.
                PlayerJerseyNumber = ActualIndex
            End If

            ' Only database rows change; Team.Players is not updated to reflect the new numbers.
            UpdateData()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Trades positions with another player on Team, trying search targets in a fixed order until
    ''' one returns a player. CurrentPlayer supplies the preferred positions used as fallbacks. Both
    ''' links are saved through UpdateData, and False is returned if anything throws.
    ''' </summary>
    Public Function AquirePosition(ByVal CurrentPlayer As FifaPlayer, ByVal Team As FifaTeam) As Boolean
        Dim CurrentPlayer2 As New FifaPlayer
        Dim CurrentLink As New FifaPlayerLink

        Try
            Select Case PlayerPosition
                ' First looks for someone currently at this link's position, then at each of
                ' CurrentPlayer's four preferences. Only after that does it use the looser
                ' FindGoodReplace on the first two preferences.
                Case 0 To 27
                    CurrentPlayer2 = FindBestReplace(PlayerPosition, Team.Players)

                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindBestReplace(CurrentPlayer.PreferredPosition1, Team.Players)
                    End If
                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindBestReplace(CurrentPlayer.PreferredPosition2, Team.Players)
                    End If
                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindBestReplace(CurrentPlayer.PreferredPosition3, Team.Players)
                    End If
                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindBestReplace(CurrentPlayer.PreferredPosition4, Team.Players)
                    End If
                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindGoodReplace(CurrentPlayer.PreferredPosition1, Team.Players, False)
                    End If
                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindGoodReplace(CurrentPlayer.PreferredPosition2, Team.Players, False)
                    End If

                Case 28
                    CurrentPlayer2 = FindGoodReplace(CurrentPlayer.PreferredPosition1, Team.Players, False)
                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindGoodReplace(CurrentPlayer.PreferredPosition2, Team.Players, False)
                    End If
                ' SubOnly is set here, so players currently at 1 to 27 are never picked.
                Case 29
                    CurrentPlayer2 = FindGoodReplace(CurrentPlayer.PreferredPosition1, Team.Players, True)
                    If IsNothing(CurrentPlayer2) Then
                        CurrentPlayer2 = FindGoodReplace(CurrentPlayer.PreferredPosition2, Team.Players, True)
                    End If
            End Select


            If Not IsNothing(CurrentPlayer2) Then
                CurrentPlayer2.GetTeamLinks()
                For Each CurrentLink In CurrentPlayer2.TeamLinks
                    If CurrentLink.TeamID = Team.ID Then
                        Dim PosHolder As Integer = PlayerPosition
                        PlayerPosition = CurrentLink.PlayerPosition
                        ' When this link already belongs to Team, the two swap positions; for
                        ' example, 12 and 3 become 3 and 12. For a link on another team, the
                        ' replacement is moved to 29 instead.
                        If TeamID = Team.ID Then
                            CurrentLink.PlayerPosition = PosHolder
                        Else
                            CurrentLink.PlayerPosition = 29
                        End If
                        CurrentLink.UpdateData()
                        Exit For
                    End If
                Next
            Else
                ' With no replacement, this link moves to 29 and no other row changes.
                PlayerPosition = 29
            End If
            UpdateData()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns the first non-empty player whose CurrentPosition equals SearchingPosition and whose
    ''' ID differs from PlayerID. Returns Nothing if none matches or the loop throws.
    ''' </summary>
    Public Function FindBestReplace(ByVal SearchingPosition As Integer, ByVal TeamPlayers As FifaPlayer()) As FifaPlayer
        Try
            For Each CurrentPlayer As FifaPlayer In TeamPlayers
                If Not IsNothing(CurrentPlayer) Then
                    If CurrentPlayer.CurrentPosition = SearchingPosition Then
                        If Not CurrentPlayer.ID = PlayerID Then
                            Return CurrentPlayer
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Return Nothing
        End Try


        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first player in array order that passes any of the checks below, not the closest
    ''' fit overall. Empty entries and PlayerID are skipped, and Nothing is returned if no player
    ''' passes or an exception occurs.
    ''' </summary>
    Public Function FindGoodReplace(ByVal SearchingPosition As Integer, ByVal TeamPlayers As FifaPlayer(), ByVal SubOnly As Boolean) As FifaPlayer
        Try
            For Each CurrentPlayer As FifaPlayer In TeamPlayers
                If Not IsNothing(CurrentPlayer) Then
                    Select Case CurrentPlayer.CurrentPosition
                        ' A player currently at 1 to 27 qualifies only without SubOnly, and only
                        ' when already at SearchingPosition while neither of their first two
                        ' preferences is that position.
                        Case 1 To 27
                            If Not SubOnly Then
                                If CurrentPlayer.CurrentPosition = SearchingPosition And Not CurrentPlayer.PreferredPosition1 = SearchingPosition And Not CurrentPlayer.PreferredPosition2 = SearchingPosition Then
                                    If Not CurrentPlayer.ID = PlayerID Then
                                        Return CurrentPlayer
                                    End If
                                End If

                            End If
                        ' Every other current position, including 0, 28 and 29, gets three checks.
                        ' The first two need an exact preference match, and the last needs only a
                        ' match within the same group.
                        Case Else
                            If CurrentPlayer.CurrentPosition = 28 And Not SubOnly Then
                                If CurrentPlayer.PreferredPosition1 = SearchingPosition Or CurrentPlayer.PreferredPosition2 = SearchingPosition Or CurrentPlayer.PreferredPosition3 = SearchingPosition Or CurrentPlayer.PreferredPosition4 = SearchingPosition Then
                                    If Not CurrentPlayer.ID = PlayerID Then
                                        Return CurrentPlayer
                                    End If
                                End If
                            End If
                            ' This check ignores SubOnly: a match on the second, third or fourth
                            ' preference qualifies when the first preference differs.
                            If Not CurrentPlayer.PreferredPosition1 = SearchingPosition Then
                                If CurrentPlayer.PreferredPosition2 = SearchingPosition Or CurrentPlayer.PreferredPosition3 = SearchingPosition Or CurrentPlayer.PreferredPosition4 = SearchingPosition Then
                                    If Not CurrentPlayer.ID = PlayerID Then
                                        Return CurrentPlayer
                                    End If
                                End If

                            End If

                            Select Case SearchingPosition
                                ' Both branches return the same player, so for a search of 0, any
                                ' player who reaches this point and is not PlayerID is returned,
                                ' whatever their preferences.
                                Case 0
                                    If CurrentPlayer.PreferredPosition1 = 0 Or CurrentPlayer.PreferredPosition2 = 0 Or CurrentPlayer.PreferredPosition3 = 0 Or CurrentPlayer.PreferredPosition4 = 0 Then
                                        If Not CurrentPlayer.ID = PlayerID Then
                                            Return CurrentPlayer
                                        End If
                                    End If
                                    If Not CurrentPlayer.ID = PlayerID Then
                                        Return CurrentPlayer
                                    End If
                                Case 1 To 8
                                    ' And binds tighter than Or, so each pair of bounds is tested
                                    ' per preference. For example, preferences 14, 3, 22 and 25
                                    ' pass, because 3 lies in 1 to 9.
                                    If CurrentPlayer.PreferredPosition1 > 0 And CurrentPlayer.PreferredPosition1 < 10 Or CurrentPlayer.PreferredPosition2 > 0 And CurrentPlayer.PreferredPosition2 < 10 Or CurrentPlayer.PreferredPosition3 > 0 And CurrentPlayer.PreferredPosition3 < 10 Or CurrentPlayer.PreferredPosition4 > 0 And CurrentPlayer.PreferredPosition4 < 10 Then
                                        If Not CurrentPlayer.ID = PlayerID Then
                                            Return CurrentPlayer
                                        End If
                                    End If
                                Case 9 To 19
                                    ' Searches for 9 to 19 accept preferences from 10 to 19; a
                                    ' preference of 9 is only accepted by the range above.
                                    If CurrentPlayer.PreferredPosition1 > 9 And CurrentPlayer.PreferredPosition1 < 20 Or CurrentPlayer.PreferredPosition2 > 9 And CurrentPlayer.PreferredPosition2 < 20 Or CurrentPlayer.PreferredPosition3 > 9 And CurrentPlayer.PreferredPosition3 < 20 Or CurrentPlayer.PreferredPosition4 > 9 And CurrentPlayer.PreferredPosition4 < 20 Then
                                        If Not CurrentPlayer.ID = PlayerID Then
                                            Return CurrentPlayer
                                        End If
                                    End If
                                Case 20 To 27
                                    If CurrentPlayer.PreferredPosition1 > 19 And CurrentPlayer.PreferredPosition1 < 28 Or CurrentPlayer.PreferredPosition2 > 19 And CurrentPlayer.PreferredPosition2 < 28 Or CurrentPlayer.PreferredPosition3 > 19 And CurrentPlayer.PreferredPosition3 < 28 Or CurrentPlayer.PreferredPosition4 > 19 And CurrentPlayer.PreferredPosition4 < 28 Then
                                        If Not CurrentPlayer.ID = PlayerID Then
                                            Return CurrentPlayer
                                        End If
                                    End If
                            End Select
                    End Select
                End If
            Next


        Catch ex As Exception
            Return Nothing
        End Try


        Return Nothing
    End Function

End Class
