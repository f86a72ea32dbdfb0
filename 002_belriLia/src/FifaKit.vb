''' <summary>
''' Holds one team kit's fields and copies them to and from rows of the shared TeamKits table in
''' i68GameManager.Database. LoadDBValues needs TeamID and TypeID set first to find its row, while
''' UpdateDBValues finds its row by ID and writes every field back.
''' </summary>
Public Class FifaKit
    Public Property ID As Integer
    Public Property TeamID As Integer
    Public Property TypeID As KitType
    Public Property CollarType As Integer
    ''' <summary>
    ''' Member values are the numeric codes stored in the table's kit type column.
    ''' </summary>
    Public Enum KitType
        Home = 0
        Away = 1
        Goalie = 2
        Third = 3
        Fourth = 4
        Fifth = 5
    End Enum
    Public Function LoadDBValues()
        Dim Txt As String, rw As DataRow()
        ' For TeamID 10 and TypeID Away this builds "teamtechid=10 and teamkittypetechid=1".
        Txt = "teamtechid=" & TeamID.ToString & " and teamkittypetechid=" & CInt(TypeID).ToString
        rw = i68GameManager.Database.Tables("TeamKits").Select(Txt)
        ' Only the first matching row is read; with no match the fields stay unchanged and False
        ' is returned.
        If rw.Length > 0 Then
            Dim RowID = i68GameManager.Database.Tables("TeamKits").Rows.IndexOf(rw(0))
            ID = i68GameManager.Database.Tables("TeamKits").Rows(RowID)("ID")
            TypeID = i68GameManager.Database.Tables("teamkits").Rows(RowID)("TypeID")
            TeamID = i68GameManager.Database.Tables("teamkits").Rows(RowID)("TeamID")
            CollarType = i68GameManager.Database.Tables("teamkits").Rows(RowID)("CollarType")
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub UpdateDBValues()
        Dim RowID As Integer, Txt As String, rw As DataRow()
        Txt = "teamkitid=" & ID.ToString
        rw = i68GameManager.Database.Tables("teamkits").Select(Txt)
        ' If no row matches, rw(0) throws IndexOutOfRangeException, so ID must already exist in
        ' the table.
        RowID = i68GameManager.Database.Tables("teamkits").Rows.IndexOf(rw(0)) 'Get the row of the Kit
        'Update all Values in the Table
        i68GameManager.Database.Tables("TeamKits").Rows(RowID)("ID") = ID
        i68GameManager.Database.Tables("teamkits").Rows(RowID)("TypeID") = TypeID
        i68GameManager.Database.Tables("teamkits").Rows(RowID)("TeamID") = TeamID
        i68GameManager.Database.Tables("teamkits").Rows(RowID)("CollarType") = CollarType
    End Sub
End Class
