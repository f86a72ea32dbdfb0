''' <summary>
''' Pairs a name id with its text, and deletes the matching row from the shared PlayerNames table.
''' </summary>
Public Class FifaName
    Property ID As Integer
    Property Name As String
    ''' <summary>
    ''' Removes only the first row whose nameid equals ID. If no row matches, nothing happens.
    ''' </summary>
    Public Sub Delete()
        Dim FinderString As String
        FinderString = "nameid=" + ID.ToString
        Dim DatabaseFinder = i68GameManager.Database.Tables("PlayerNames").Select(FinderString)
        If DatabaseFinder.Length > 0 Then
            i68GameManager.Database.Tables("PlayerNames").Rows.Remove(DatabaseFinder(0))
        End If
    End Sub
End Class
