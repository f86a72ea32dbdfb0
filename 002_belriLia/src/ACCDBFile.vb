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
			Dim Provider As String = New String("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & FullName & ";Persist Security Info=False;")
			Dim Bando As New OleDbConnection(Provider)
			Bando.Open() ' Opening of the database connection
			' Create a table containing the table names 
			NamesTable = Bando.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing)
			If NamesTable IsNot Nothing OrElse NamesTable.Rows.Count > 0 Then
				' The following actions are successively carried out for each table: 
				For Indice As Integer = 0 To NamesTable.Rows.Count - 1
					Dim TableName As String = NamesTable.Rows(Indice).Item("table_name").ToString
					'Extract data from a table member (it is the following 
					'program structure that reads out the data from the table)
					Dim Sql As String = "SELECT * FROM [" & TableName & "]"
					Dim olecmd As New OleDbDataAdapter(Sql, Bando)
					' A table that cannot be read is skipped, so Dataset may hold only some tables
					' while Load still returns True.
					Try
						' Place the data in a DataSet
						olecmd.Fill(Dataset, TableName) ' The 2nd parameter is the (internal) tablename  
					Catch ex As Exception
					End Try
				Next
			End If
			Bando.Close() ' Closing the database connection 

		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function

End Class
