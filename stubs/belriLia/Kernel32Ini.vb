' Stand-in for the Windows INI functions of kernel32 (GetPrivateProfileString and
' WritePrivateProfileString) that INIFile calls: same names and parameters, reading and writing
' the INI file itself. Sections and keys match without regard to case, lines starting with ";"
' are comments, a file without a byte order mark is read and written in the system code page.
Imports System.IO
Imports System.Text

Friend Module Kernel32Ini

    ''' <summary>
    ''' Copies the key's value (or lpDefault when the key is missing) into lpReturnedString, at most
    ''' nSize - 1 characters, and returns the number copied.
    ''' </summary>
    Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadLines(lpFileName, Nothing)
        Dim result As String = Nothing
        Dim line As Integer = FindKey(lines, lpAppName, lpKeyName)
        If line >= 0 Then
            result = lines(line).Substring(lines(line).IndexOf("="c) + 1).Trim()
        Else
            result = If(lpDefault, "").TrimEnd()
        End If
        If result.Length > nSize - 1 Then result = result.Substring(0, Math.Max(0, nSize - 1))
        lpReturnedString.Length = 0
        lpReturnedString.Append(result)
        Return result.Length
    End Function

    ''' <summary>
    ''' Sets the key to lpString, adding the key or section when missing and the file when it does not
    ''' exist. Returns 0 on failure, 1 on success.
    ''' </summary>
    Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Try
            Dim enc As Encoding = Nothing
            Dim lines As List(Of String) = ReadLines(lpFileName, enc)
            Dim section As Integer = FindSection(lines, lpAppName)
            Dim line As Integer = FindKey(lines, lpAppName, lpKeyName)
            If line >= 0 Then
                lines(line) = lpKeyName & "=" & lpString
            ElseIf section >= 0 Then
                ' After the section's last key, before any blank lines that close it.
                Dim last As Integer = SectionEnd(lines, section)
                Do While last > section + 1 AndAlso lines(last - 1).Trim() = ""
                    last -= 1
                Loop
                lines.Insert(last, lpKeyName & "=" & lpString)
            Else
                lines.Add("[" & lpAppName & "]")
                lines.Add(lpKeyName & "=" & lpString)
            End If
            Using writer As New StreamWriter(lpFileName, False, enc)
                For Each l As String In lines
                    writer.Write(l & vbCrLf)
                Next
            End Using
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function ReadLines(ByVal fileName As String, ByRef enc As Encoding) As List(Of String)
        Dim lines As New List(Of String)
        ' The system code page, which here is UTF-8: written without a byte order mark, as Windows does.
        enc = If(TypeOf Encoding.Default Is UTF8Encoding, New UTF8Encoding(False), Encoding.Default)
        If Not File.Exists(fileName) Then Return lines
        Using reader As New StreamReader(fileName, enc, True)
            Do While reader.Peek() >= 0
                lines.Add(reader.ReadLine())
            Loop
            enc = reader.CurrentEncoding
        End Using
        Return lines
    End Function

    Private Function SectionOf(ByVal line As String) As String
        Dim t As String = line.Trim()
        If t.StartsWith("[") And t.IndexOf("]"c) > 0 Then Return t.Substring(1, t.IndexOf("]"c) - 1).Trim()
        Return Nothing
    End Function

    Private Function KeyOf(ByVal line As String) As String
        Dim t As String = line.Trim()
        If t.StartsWith(";") Or t.IndexOf("="c) < 0 Then Return Nothing
        Return t.Substring(0, t.IndexOf("="c)).Trim()
    End Function

    Private Function FindSection(ByVal lines As List(Of String), ByVal name As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            If String.Equals(SectionOf(lines(i)), name.Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The index of the next section's line, or the line count.</summary>
    Private Function SectionEnd(ByVal lines As List(Of String), ByVal section As Integer) As Integer
        For i As Integer = section + 1 To lines.Count - 1
            If SectionOf(lines(i)) IsNot Nothing Then Return i
        Next
        Return lines.Count
    End Function

    Private Function FindKey(ByVal lines As List(Of String), ByVal sectionName As String, ByVal key As String) As Integer
        Dim section As Integer = FindSection(lines, sectionName)
        If section < 0 Then Return -1
        For i As Integer = section + 1 To SectionEnd(lines, section) - 1
            If String.Equals(KeyOf(lines(i)), key.Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Module
