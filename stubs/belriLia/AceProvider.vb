' Stand-in for the Microsoft Access database engine (the ACE OLE DB provider), which exists only on
' Windows and through which XLSXFile and ACCDBFile read their files. Workbooks are read with the
' NuGet package ExcelDataReader (the sheet-to-DataSet step of its unserved ExcelDataReader.DataSet
' is written here), Access files with Debian's mdbtools (mdb-tables, mdb-export). As with ACE, each
' sheet or table becomes one DataTable of its name, the first row giving the column names, and a
' column whose cells all hold numbers (dates, booleans) gets that type.
Imports System.Globalization
Imports System.Text

Friend Module AceProvider

    ''' <summary>
    ''' Every sheet of an .xlsx or .xls workbook.
    ''' </summary>
    Function ReadWorkbook(ByVal fileName As String) As DataSet
        Dim ds As New DataSet
        Using stream As IO.Stream = IO.File.OpenRead(fileName), reader As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream)
            Do
                Dim rows As New List(Of Object())
                While reader.Read()
                    Dim cells(reader.FieldCount - 1) As Object
                    For i As Integer = 0 To cells.Length - 1
                        cells(i) = reader.GetValue(i)
                    Next
                    rows.Add(cells)
                End While
                ds.Tables.Add(MakeTable(reader.Name, rows))
            Loop While reader.NextResult()
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' The user tables of an Access file (.mdb, .accdb) in a table_name column, as the ACE Tables
    ''' schema gives them. A file that mdb-tables cannot read throws.
    ''' </summary>
    Function AccessTableNames(ByVal fileName As String) As DataTable
        Dim ds As New DataSet
        For Each name As String In RunMdbTool("mdb-tables", "-1", fileName, Nothing).Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            ds.Tables.Add(name.TrimEnd(ControlChars.Cr))
        Next
        Return SchemaTable(ds)
    End Function

    ''' <summary>
    ''' One table of an Access file; throws when mdb-export cannot read it.
    ''' </summary>
    Function ReadAccessTable(ByVal fileName As String, ByVal table As String) As DataTable
        Dim csv As String = RunMdbTool("mdb-export", "-b strip -D ""%Y-%m-%d %H:%M:%S"" -T ""%Y-%m-%d %H:%M:%S""", fileName, table)
        Return MakeTable(table, ParseCsv(csv))
    End Function

    ''' <summary>
    ''' The tables' names in a table_name column, as the ACE Tables schema gives them.
    ''' </summary>
    Function SchemaTable(ByVal ds As DataSet) As DataTable
        Dim names As New DataTable("Tables")
        names.Columns.Add("table_name", GetType(String))
        For Each t As DataTable In ds.Tables
            names.Rows.Add(t.TableName)
        Next
        Return names
    End Function

    ''' <summary>
    ''' The standard output of an mdbtools program; throws with its error output when it fails.
    ''' </summary>
    Private Function RunMdbTool(ByVal program As String, ByVal options As String, ByVal fileName As String, ByVal table As String) As String
        ' The program gets the path with this system's separator (the callers join with "\").
        fileName = fileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
        Dim info As New ProcessStartInfo(program, options & " """ & fileName & """" & If(table Is Nothing, "", " """ & table & """"))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        info.StandardOutputEncoding = Encoding.UTF8
        Using p As Process = Process.Start(info)
            Dim errors As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New IO.InvalidDataException(program & ": " & errors.Result.Trim())
            Return output
        End Using
    End Function

    ''' <summary>
    ''' mdb-export's CSV: commas, text in double quotes (doubled inside), a quoted field may span
    ''' lines, an empty unquoted field is NULL (DBNull); every other field stays text.
    ''' </summary>
    Private Function ParseCsv(ByVal csv As String) As List(Of Object())
        Dim rows As New List(Of Object())
        Dim row As New List(Of Object)
        Dim field As New StringBuilder
        Dim quoted, inQuotes As Boolean
        Dim i As Integer = 0
        Do While i < csv.Length
            Dim c As Char = csv(i)
            If inQuotes Then
                If c = """"c AndAlso i + 1 < csv.Length AndAlso csv(i + 1) = """"c Then
                    field.Append(c)
                    i += 1
                ElseIf c = """"c Then
                    inQuotes = False
                Else
                    field.Append(c)
                End If
            ElseIf c = """"c Then
                inQuotes = True
                quoted = True
            ElseIf c = ","c Or c = ControlChars.Lf Then
                row.Add(If(Not quoted And field.Length = 0, DBNull.Value, CObj(field.ToString())))
                field.Clear()
                quoted = False
                If c = ControlChars.Lf Then
                    rows.Add(row.ToArray())
                    row.Clear()
                End If
            ElseIf c <> ControlChars.Cr Then
                field.Append(c)
            End If
            i += 1
        Loop
        If row.Count > 0 Or field.Length > 0 Or quoted Then
            row.Add(If(Not quoted And field.Length = 0, DBNull.Value, CObj(field.ToString())))
            rows.Add(row.ToArray())
        End If
        Return rows
    End Function

    ''' <summary>
    ''' The first row names the columns (a blank name becomes Fn, a repeated one gets a number);
    ''' each column takes the one type its cells share: text from mdb-export counts as Integer,
    ''' Double or Date when every cell reads so. Mixed columns are text.
    ''' </summary>
    Private Function MakeTable(ByVal name As String, ByVal rows As List(Of Object())) As DataTable
        Dim table As New DataTable(name)
        If rows.Count = 0 Then Return table
        Dim width As Integer = rows.Max(Function(r) r.Length)
        For col As Integer = 0 To width - 1
            Dim header As Object = Cell(rows(0), col)
            Dim colName As String = If(IsDBNull(header) OrElse CStr(header).Trim() = "", "F" & (col + 1), CStr(header).Trim())
            Dim unique As String = colName
            Dim n As Integer = 1
            Do While table.Columns.Contains(unique)
                unique = colName & n
                n += 1
            Loop
            Dim c As Integer = col
            table.Columns.Add(unique, ColumnType(rows.Skip(1).Select(Function(r) Cell(r, c))))
        Next
        For Each row As Object() In rows.Skip(1)
            Dim values(width - 1) As Object
            For col As Integer = 0 To width - 1
                Dim value As Object = Cell(row, col)
                Dim type As Type = table.Columns(col).DataType
                values(col) = If(IsDBNull(value) OrElse value.GetType() Is type, value, ConvertCell(value, type))
            Next
            table.Rows.Add(values)
        Next
        table.AcceptChanges()
        Return table
    End Function

    Private Function Cell(ByVal row As Object(), ByVal col As Integer) As Object
        If col < row.Length AndAlso row(col) IsNot Nothing Then Return row(col)
        Return DBNull.Value
    End Function

    Private Function ColumnType(ByVal cells As IEnumerable(Of Object)) As Type
        Dim found As Type = Nothing
        Dim i As Integer, d As Double, dt As DateTime
        For Each value As Object In cells
            If IsDBNull(value) Then Continue For
            Dim t As Type = value.GetType()
            If t Is GetType(String) Then
                Dim s As String = CStr(value)
                If Integer.TryParse(s, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, i) Then
                    t = GetType(Integer)
                ElseIf Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
                    t = GetType(Double)
                ElseIf DateTime.TryParseExact(s, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, dt) Then
                    t = GetType(DateTime)
                End If
            End If
            If found Is Nothing Or found Is t Then
                found = t
            ElseIf (found Is GetType(Integer) And t Is GetType(Double)) Or (found Is GetType(Double) And t Is GetType(Integer)) Then
                found = GetType(Double)
            Else
                Return GetType(String)
            End If
        Next
        Return If(found, GetType(String))
    End Function

    Private Function ConvertCell(ByVal value As Object, ByVal type As Type) As Object
        If type Is GetType(String) Then Return Convert.ToString(value, CultureInfo.InvariantCulture)
        If type Is GetType(DateTime) Then Return DateTime.ParseExact(CStr(value), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return Convert.ChangeType(value, type, CultureInfo.InvariantCulture)
    End Function

End Module
