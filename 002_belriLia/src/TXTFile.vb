Imports System.IO
Imports System.Text

Public Class TXTFile

	''' <summary>
	''' Each value is the character code of the delimiter, turned into the split character with
	''' ChrW, so Tab = 9 splits on a tab.
	''' </summary>
	Public Enum CharDelimiter
		Asterisk = 42
		BackSlash = 92
		Colon = 58
		Comma = 44
		SemiColon = 59
		Slash = 47
		Space = 32
		Tab = 9
		[nothing] = 0
	End Enum


	''' <summary>
	''' Zip-Name with Extension
	''' </summary>
	Public Property [FileName] As String

	''' <summary>
	''' The path of the selected compress file
	''' </summary>
	Public Property [Path] As String

	''' <summary>
	''' The full path and the selected compress file
	''' </summary>
	Public Property [FullName] As String

	''' <summary>
	''' It informs if the File is compressed
	''' </summary>
	Public Property [IsCompressed] As Boolean

	''' <summary>
	''' First Line is Heading
	''' </summary>
	Public Property [HasHeader] As Boolean = True

	''' <summary>
	''' The delimiter as the split character
	''' </summary>
	Public Property [FieldDelimiter] As CharDelimiter = CharDelimiter.Tab

	''' <summary>
	''' The encoding set
	''' </summary>
	Public Property [EncodingSet] As String = "ANSI"

	Public Property Table As DataTable = New DataTable

	''' <summary>
	''' Spellings not listed, such as "utf8" in lower case, fall through to the ANSI reader.
	''' </summary>
	Public Function LoadTable() As Boolean
		Select Case EncodingSet
			Case "Ansi", "ansi", "ANSI", "PlainText"
				Return ReadANSITable() IsNot Nothing
			Case "Unicode", "unicode", "UNICODE", "UTF8", "UTF8Encoding"
				Return ReadUnicodeTable() IsNot Nothing
			Case Else
				Return ReadANSITable() IsNot Nothing
		End Select
	End Function

	''' <summary>
	''' It checks if the String can be find in the File
	''' </summary>
	''' <param name="SearchingString">String for Searching</param>
	''' <returns>If the String was found True is given back</returns>
	Public Function SearchString(SearchingString As String) As Boolean
		' The reader is opened before the Try, so a missing or locked file raises an exception
		' instead of returning False.
		Dim sr As New StreamReader(FullName)
		Try
			Dim Line As String
			Do While sr.Peek <> -1
				Line = sr.ReadLine()
				If InStr(Line, SearchingString) <> 0 Then
					sr.Close()
					Return True
				End If
			Loop
			sr.Close()
			Return False
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' It checks if the String can be find in the File
	''' </summary>
	''' <param name="SearchingString">String for Searching</param>
	''' <returns>Returns the first found line</returns>
	Public Function SearchStringLine(SearchingString As String) As String
		Dim sr As New StreamReader(FullName)
		Try
			Dim Line As String
			Do While sr.Peek <> -1
				Line = sr.ReadLine()
				If InStr(Line, SearchingString) <> 0 Then
					sr.Close()
					Return Line
				End If
			Loop
			sr.Close()
			Return Nothing
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' It checks if the String can be find in the File
	''' </summary>
	''' <param name="SearchingString">String for Searching</param>
	''' <returns>Returns the all found lines</returns>
	Public Function SearchStringLines(SearchingString As String) As ArrayList
		' Returns an empty list when no line matches, and Nothing when reading fails part way.
		Dim sr As New StreamReader(FullName)
		Dim Lines As ArrayList = New ArrayList
		Try
			Dim Line As String
			Dim n As Integer
			Do While sr.Peek <> -1
				Line = sr.ReadLine()
				n = InStr(Line, SearchingString)
				If InStr(Line, SearchingString) <> 0 Then Lines.Add(Line)
			Loop
			sr.Close()
			Return Lines
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Lines are appended to the caller's list; on failure the lines read so far remain in it.
	''' </summary>
	Public Function Read(Lines As List(Of String)) As Boolean
		Try
			Dim sr As New StreamReader(FullName)
			Do While sr.Peek <> -1
				Lines.Add(sr.ReadLine)
			Loop

			sr.Close()
			sr.Dispose()
		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function


	''' <summary>
	''' The first line fixes the column count as delimiters plus one: "a\tb\tc" gives 3 columns. A
	''' later line with fewer delimiters makes Substring fail and returns Nothing; extra delimiters
	''' stay in the last field.
	''' </summary>
	Private Function ReadANSITable() As DataTable
		Try
			Dim sr As New StreamReader(Path & "\" & FileName)
			Dim line As String = sr.ReadLine
			If line Is Nothing Then
				Return Nothing
			End If

			Dim nTokens As Integer = 1
			Dim i As Integer
			For i = 0 To line.Length - 1
				If line.Substring(i, 1) = ChrW(FieldDelimiter) Then nTokens += 1
			Next

			Table = New DataTable()
			Table.Clear()
			Table.BeginLoadData()

			Dim col As New DataColumn()
			For i = 0 To nTokens - 1
				Table.Columns.Add()
			Next

			Dim sLine As Integer = 0
			' A one-line file never enters the loop, leaving default column names and no rows.
			Do While sr.Peek <> -1
				' The first pass reuses the line already read for counting.
				If sLine <> 0 Then line = sr.ReadLine
				Dim tok As String() = New String(nTokens - 1) {}
				Dim pos As Integer = 0
				For i = 0 To nTokens - 2
					Dim iEnd As Integer = line.IndexOf(ChrW(FieldDelimiter), pos)
					Dim l As Integer = iEnd - pos
					Dim tokstr As String = line.Substring(pos, l)

					' update pos marker for beginning of next field
					' (may be past end of record)
					pos = iEnd + 1
					tok(i) = tokstr
					If sLine = 0 AndAlso HasHeader Then Table.Columns(i).ColumnName = tok(i)
				Next

				' table is constructed with one column per member
				' of split array 
				Dim tokstr1 As String = line.Substring(pos)
				tok(nTokens - 1) = tokstr1
				' After the For loop i equals nTokens - 1, so this names the last column.
				If sLine = 0 And HasHeader Then Table.Columns(i).ColumnName = tokstr1
				If sLine > 0 Or HasHeader = False Then
					Dim r As DataRow = Table.NewRow()
					r.ItemArray = tok
					Table.Rows.Add(r)
				End If
				sLine = 1
			Loop

			Table.EndLoadData()
			sr.Close()

		Catch ex As Exception
			Return Nothing
		End Try
		Return Table

	End Function


	''' <summary>
	''' The tab is always the delimiter here. Table must already hold columns named like the header
	''' fields, in order, or False is returned before Table is cleared.
	''' </summary>
	Private Function NewReadUnicodeTable() As Boolean
		Try
			If IO.File.Exists(Path & "\" & FileName) = False Then Return False

			Dim SrU = New StreamReader(Path & "\" & FileName)
		Catch ex As Exception
		End Try

		Dim sr As New StreamReader(Path & "\" & FileName)
		Dim line As String = sr.ReadLine
		If line = Nothing Then Return False

		Dim nTokens As Integer = 1
		Dim i As Integer = 0
		Do
			If line.Substring(i, 1) = vbTab Then nTokens += 1
			i += 1
		Loop While i < line.Length

		'read heading line 
		Dim Columns() As String = ReadCsv(line, nTokens)
		Dim iCol As Integer = 0
		Do While iCol < Columns.Length
			If Columns(iCol) = Table.Columns(iCol).ColumnName Then
				iCol += 1
			Else
				sr.Close()
				Return False
			End If
		Loop

		Table.Clear()
		Table.BeginLoadData()
		Do While sr.Peek <> -1
			line = sr.ReadLine
			Dim data() As String = ReadCsv(line, nTokens)
			Dim r As DataRow = Table.NewRow()
			r.ItemArray = data
			Table.Rows.Add(r)
		Loop

		Table.EndLoadData()
		sr.Close()
		Return True

	End Function

	''' <summary>
	''' Splits on tabs into exactly nTokens fields, the last taking the rest of the line, turning
	''' literal \n into CRLF and \t into a tab and dropping \r.
	''' </summary>
	Private Function ReadCsv(line As String, nTokens As Integer) As String()
		Dim tok(nTokens - 1) As String

		' pos marks beginning of new token in line
		Dim pos As Integer = 0, i As Integer = 0
		Do
			' endMarker will mark the position of the delimiter
			Dim iEnd As Integer = line.IndexOf(vbTab, pos)

			' tokstr has field entry
			Dim l As Integer = iEnd - pos
			Dim tokstr As String = line.Substring(pos, l)

			' update pos marker for beginning of next field
			' (may be past end of record)
			pos = iEnd + 1

			tokstr = tokstr.Replace("\n", vbCrLf)
			tokstr = tokstr.Replace("\r", "")
			tokstr = tokstr.Replace("\t", vbTab)
			tok(i) = tokstr
			i += 1
		Loop While (i < nTokens - 1)

		'read last token
		Dim tokstr1 As String = line.Substring(pos)

		tokstr1 = tokstr1.Replace("\n", vbCrLf)
		tokstr1 = tokstr1.Replace("\r", "")
		tokstr1 = tokstr1.Replace("\t", vbTab)
		tok(nTokens - 1) = tokstr1
		Return tok
	End Function

	''' <summary>
	''' The first line is always the header here, whatever HasHeader says. A duplicate header name
	''' makes the rename fail and the method return Nothing.
	''' </summary>
	Public Function ReadUnicodeTable() As DataTable
		Dim lastPos As Integer = -1
		Try
			If IO.File.Exists(Path & "\" & FileName) = False Then Return Nothing

			Dim SR = New StreamReader(Path & "\" & FileName)
			Dim StringLine = SR.ReadLine
			If StringLine Is Nothing Then Return Nothing

			Dim i As Integer
			Dim nTokens As Integer = 1

			Dim Lines As New List(Of String)

			For i = 0 To StringLine.Length - 1
				If StringLine.Substring(i, 1) = ChrW(FieldDelimiter) Then
					nTokens += 1
					Lines.Add(StringLine.Substring(lastPos + 1, i - lastPos - 1))
					lastPos = i
				End If
			Next
			Lines.Add(StringLine.Substring(lastPos + 1, i - lastPos - 1))


			Table = New DataTable
			Table.Clear()
			Table.BeginLoadData()

			Dim col As New DataColumn
			For i = 0 To nTokens - 1
				Table.Columns.Add()
				Table.Columns(i).ColumnName = Lines(i)
			Next

			Dim sLine As Integer = 0
			Do While SR.Peek <> -1
				If sLine <> 0 Then StringLine = SR.ReadLine
				Dim tok() As String = New String(nTokens - 1) {}
				Dim pos As Integer = 0

				For i = 0 To nTokens - 2
					Dim iEnd As Integer = StringLine.IndexOf(ChrW(FieldDelimiter), pos)
					Dim l As Integer = iEnd - pos
					Dim tokstr As String = StringLine.Substring(pos, l)
					' update pos marker for beginning of next field
					' (may be past end of record)
					pos = iEnd + 1
					' Literal \n and \r become LF and CR, and \t becomes the delimiter character
					' rather than always a tab.
					tok(i) = tokstr.Replace("\n", Microsoft.VisualBasic.vbLf).Replace("\r", Microsoft.VisualBasic.vbCr).Replace("\t", ChrW(FieldDelimiter))

					If sLine = 0 Then Table.Columns(i).ColumnName = tok(i)
				Next

				' table is constructed with one column per member
				' of split array 
				Dim tokstr1 As String = StringLine.Substring(pos).Replace("\n", Microsoft.VisualBasic.vbLf).Replace("\r", Microsoft.VisualBasic.vbCr).Replace("\t", ChrW(FieldDelimiter))
				tok(nTokens - 1) = tokstr1

				If sLine = 0 Then Table.Columns(i).ColumnName = tokstr1

				If sLine > 0 Then
					Dim r As DataRow = Table.NewRow()
					r.ItemArray = tok
					Table.Rows.Add(r)
				End If
				sLine += 1
			Loop

			Table.EndLoadData()
			SR.Close()
		Catch ex As Exception
			Return Nothing
		End Try
		Return Table
	End Function

End Class
