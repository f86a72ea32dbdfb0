Imports System.IO
Imports System.Data.Oledb

''' <summary>
''' Loads every table of an Access database into Dataset, one DataTable per table, named after it.
''' </summary>
Public Class ACCDBFile

	Public Sub New()
		Dataset = New DataSet
	End Sub

	Public Property FileName As String

	Public Property Path As String

	Public Property FullName As String

	Public Property NamesTable As DataTable

	Public Property Dataset As DataSet
	Private dsAccess As New DataSet

	''' <summary>
	''' Path and FileName are joined with a backslash. Returns False if the file is absent or the
	''' connection fails, and True otherwise.
	''' </summary>
	Public Function Load() As Boolean
		Try
			FullName = Path & "\" & FileName
			If File.Exists(FullName) = False Then Return False
			' The ACE OLE DB provider exists only on Windows: mdbtools reads the file here (AceProvider).
			' Create a table containing the table names 
			NamesTable = AceProvider.AccessTableNames(FullName)
			If NamesTable IsNot Nothing OrElse NamesTable.Rows.Count > 0 Then
				' The following actions are successively carried out for each table: 
				For Indice As Integer = 0 To NamesTable.Rows.Count - 1
					Dim TableName As String = NamesTable.Rows(Indice).Item("table_name").ToString
					'Extract data from a table member (it is the following 
					'program structure that reads out the data from the table)
					' A table that cannot be read is skipped, so Dataset may hold only some tables
					' while Load still returns True.
					Try
						' Place the data in a DataSet
						Dataset.Merge(AceProvider.ReadAccessTable(FullName, TableName))
					Catch ex As Exception
					End Try
				Next
			End If

		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function

End Class
