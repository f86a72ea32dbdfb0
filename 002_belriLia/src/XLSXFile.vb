Imports System.Data.OleDb
Imports System

Public Class XLSXFile

#Region "Private Members"

    Private dsExcel As New System.Data.DataSet()

#End Region

#Region "Public Properties"

    Public Property FileName As String
    Public Property Path As String
    Public Property FullName As String
    Public Property NamesTable As DataTable

    Public Property DataSet As New DataSet

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns False when the file does not exist or anything throws; otherwise True.
    ''' </summary>
    Public Function Load() As Boolean
        Try
            ' An explicit FullName wins; a Nothing or empty FullName is built from Path and
            ' FileName.
            If Me.FullName = "" Then Me.FullName = Me.Path & "\" & Me.FileName

            If Not System.IO.File.Exists(Me.FullName) Then
                Return False
            End If

            Dim stConnetionstring As New String("Provider=Microsoft.ACE.OLEDB.12.0;Data Source='" & Me.FullName & "';Extended Properties='Excel 12.0'")
            Dim stConnection As New OleDbConnection(stConnetionstring)

            stConnection.Open()
            ' Each Tables schema row names one sheet.
            NamesTable = stConnection.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, Nothing)

            If Not NamesTable Is Nothing OrElse NamesTable.Rows.Count > 0 Then
                For i As Integer = 0 To NamesTable.Rows.Count - 1
                    Dim SheetName As String = NamesTable.Rows(i)("table_name").ToString()
                    ' Brackets keep sheet names with spaces or '$' valid as table names.
                    Dim command As String = "SELECT * FROM [" + SheetName + "]"
                    Dim da As New OleDbDataAdapter(command, stConnection)
                    ' Each sheet fills a DataSet table of the same name.
                    da.Fill(Me.DataSet, SheetName)
                Next
            End If

            stConnection.Close()
            stConnection.Dispose()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

End Class
