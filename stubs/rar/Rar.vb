' Stand-in for the command-line archiver rar (rar.exe) that belriLia's RARWorker starts. It knows the three
' commands RARWorker passes, reading the archive through the NuGet package SharpCompress, and works in the
' current folder as rar does:
'   e <archive> <name>              extract the entry <name> (full path or bare file name) without its folders
'   x -ep2 -o+ <archive>            extract every entry with its folders, overwriting
'   l -logf=<list file> <archive>   write the entry names, one a line, to the list file (RARWorker reads it back)
' Exit code 0 on success, 1 on failure (also when "e" finds no entry of that name).
Imports SharpCompress.Common
Imports SharpCompress.Readers

Module Rar

    Function Main(args() As String) As Integer
        Try
            Dim switches = args.Skip(1).Where(Function(a) a.StartsWith("-")).ToList
            Dim names = args.Skip(1).Where(Function(a) Not a.StartsWith("-")).ToList
            Dim command As String = args(0).ToLower
            Dim here As String = Directory.GetCurrentDirectory
            Dim options As New ExtractionOptions With {.Overwrite = True, .ExtractFullPath = (command = "x")}
            Dim listed As New List(Of String)
            Dim found As Boolean = False

            Using reader As IReader = ReaderFactory.Open(names(0))
                Do While reader.MoveToNextEntry()
                    Dim key As String = reader.Entry.Key.Replace("\", "/")
                    If reader.Entry.IsDirectory Then Continue Do
                    Select Case command
                        Case "l"
                            listed.Add(key)
                        Case "x"
                            reader.WriteEntryToDirectory(here, options)
                        Case "e"
                            Dim wanted As String = names(1).Replace("\", "/")
                            If String.Equals(key, wanted, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Path.GetFileName(key), wanted, StringComparison.OrdinalIgnoreCase) Then
                                reader.WriteEntryToFile(Path.Combine(here, Path.GetFileName(key)), options)
                                found = True
                            End If
                        Case Else
                            Throw New ArgumentException("unknown command " & command)
                    End Select
                Loop
            End Using

            Select Case command
                Case "l"
                    Dim logf As String = switches.First(Function(s) s.ToLower.StartsWith("-logf="))
                    File.WriteAllLines(Path.Combine(here, logf.Substring(6)), listed)
                Case "e"
                    If Not found Then
                        Console.Error.WriteLine("No files to extract")
                        Return 1
                    End If
            End Select
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("rar: " & ex.Message)
            Return 1
        End Try
    End Function

End Module
