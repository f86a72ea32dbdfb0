''' <summary>
''' Holds one formation row: its ids, its name and eleven position values, which ReadData copies
''' from a DataRow.
''' </summary>
Public Class FifaFormation
    Property FormationID As Integer
    Property TeamID As Integer
    Property RelativeID As Integer
    Property Name As String
    Property Positions As Integer()
    Sub New()
        ' Sizes Positions to indices 0 through 10, that is eleven slots, one for each column
        ' position0 to position10.
        ReDim Positions(10)
    End Sub
    Public Sub ReadData(ByVal record As DataRow)
        FormationID = record("formationid")
        TeamID = record("teamid")
        RelativeID = record("relativeformationid")
        Name = record("formationname")
        For X As Integer = 0 To 10
            Positions(X) = record("position" + X.ToString)
        Next X
    End Sub
End Class
