' Load reads an Excel workbook into the public DataSet and reports success as a Boolean. It
' resolves FullName from Path and FileName when unset, and returns False if the file is missing.
' It then reads all sheets through AceProvider and merges each sheet named in the schema table.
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

    Public Function Load() As Boolean
        Try
            If Me.FullName = "" Then Me.FullName = Me.Path & "\" & Me.FileName

            If Not System.IO.File.Exists(Me.FullName) Then
                Return False
            End If

            ' The ACE OLE DB provider exists only on Windows: ExcelDataReader reads the sheets here
            ' (AceProvider), the first row of each giving the column names.
            Dim dsSheets As DataSet = AceProvider.ReadWorkbook(Me.FullName)

            NamesTable = AceProvider.SchemaTable(dsSheets)

            If Not NamesTable Is Nothing OrElse NamesTable.Rows.Count > 0 Then
                For i As Integer = 0 To NamesTable.Rows.Count - 1
                    ' Each "table_name" value is used as the key for looking up that sheet's table
                    ' in dsSheets.
                    Dim SheetName As String = NamesTable.Rows(i)("table_name").ToString()
                    ' DataSet is never cleared, so calling Load again merges into the same tables.
                    Me.DataSet.Merge(dsSheets.Tables(SheetName))
                Next
            End If
        Catch ex As Exception
            ' Tables merged before the failure stay in DataSet.
            Return False
        End Try

        Return True
    End Function

#End Region

End Class
