''' <summary>
''' Drives the external fifafs-win tool, one process per call, and waits for it to exit. The
''' properties are shared state that the parameterless methods read, so set them before each call.
''' </summary>
Public Class FifaFSWorker

    Public Property CurrentArchive As String


    ''' <summary>
    ''' Most methods append "\Game\" to this, so it should be the game folder without a trailing
    ''' separator. PrintFileList appends the archive name directly instead.
    ''' </summary>
    Public Property FifaPath As String

    Public Property ProgramPath As String

    ''' <summary>
    ''' Local folder where extracted files, list files and rebuilt header files are written.
    ''' </summary>
    Public Property WorkingPath As String

    Public Property WorkingFile As String

    Public Property ScriptName As String

    ''' <summary>
    ''' Returns a Boolean as Object. True only means the tool started and exited, because the exit
    ''' code is not read here. False means an exception was thrown, for example when fifafs-win
    ''' could not be started.
    ''' </summary>
    Public Function DecompressFile(FullFileName As String) As Object

        Try

            Dim _fullSourceFilePath As String
            Dim _parameters As String

            _fullSourceFilePath = FullFileName

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            'create little argument for the program fifafs-win
            _parameters = "-decompress "
            ' Each path is wrapped in double quotes so spaces survive as one argument. A path that
            ' itself contains a quote would split the arguments.
            _parameters = _parameters & """" & _fullSourceFilePath & """ "


            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' An empty ProgramPath leaves the default working directory in place.
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            ' DoEvents keeps the form responsive while waiting. UI events can run inside this
            ' loop, so another call on this instance may start and change the shared properties
            ' mid-wait.
            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Reads WorkingFile from the archive in FifaPath\Game and writes it into WorkingPath under its
    ''' bare file name.
    ''' </summary>
    Public Function ExtractFile() As Object

        Try

            Dim _fullBigFilePath As String
            Dim _sourceFilePath As String
            Dim _fullWritePath As String
            Dim _parameters As String


            '###############################################
            '   you have to define
            '       WorkingPath
            '       WorkingFile
            '       CurrentArchive
            '###############################################
            _fullBigFilePath = FifaPath & "\Game\" & CurrentArchive & ".big"
            _sourceFilePath = WorkingFile
            _fullWritePath = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            'create little argument for the program fifafs-win
            _parameters = "-e "
            ' Argument order is archive, entry name inside the archive, then output path.
            _parameters = _parameters & """" & _fullBigFilePath & """ " & """" & _sourceFilePath & """ """ & _fullWritePath & """"

            'delete file
            'that we want to extract now to make sure, that the file is written again
            If IO.File.Exists(_fullWritePath) Then
                ' Because the old copy is gone, the file existing after the call is the only sign
                ' that extraction worked, since True is returned either way.
                IO.File.Delete(_fullWritePath)
            End If

            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            ' This is reached even when the tool wrote nothing.
            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' FullBigFileName is used as given, so it must be a full path including ".big". WorkingPath is
    ''' still needed for the output folder.
    ''' </summary>
    Public Function ExtractFile(FullBigFileName As String) As Object

        Try

            Dim _fullBigFilePath As String
            Dim _sourceFilePath As String
            Dim _fullWritePath As String
            Dim _parameters As String


            '###############################################
            '   you have to define
            '       BigFileName
            '       WorkingFile
            '   this function is similar to the previous one
            '   the only difference is that you set the BigFileName
            '   on your own
            '###############################################
            _fullBigFilePath = FullBigFileName
            _sourceFilePath = WorkingFile
            _fullWritePath = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            'create little argument for the program fifafs-win
            _parameters = "-e "
            _parameters = _parameters & """" & _fullBigFilePath & """ " & """" & _sourceFilePath & """ """ & _fullWritePath & """"

            'delete file
            'that we want to extract now to make sure, that the file is written again
            If IO.File.Exists(_fullWritePath) Then
                IO.File.Delete(_fullWritePath)
            End If

            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()


            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' FullFileName is the exact output path, so WorkingPath is not used here.
    ''' </summary>
    Public Function ExtractFileAs(FullFileName As String) As Object

        Try

            Dim _fullBigFilePath As String
            Dim _sourceFilePath As String
            Dim _fullWritePath As String
            Dim _parameters As String


            '###############################################
            '   you have to define
            '       WorkingFile
            '       CurrentArchive
            '   you define the fullfilename that you want to write to FullFileName
            '   and if you want to you may define WorkingPath and work with the filename
            '   only
            '###############################################
            _fullBigFilePath = FifaPath & "\Game\" & CurrentArchive & ".big"
            _sourceFilePath = WorkingFile
            _fullWritePath = FullFileName

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            'create little argument for the program fifafs-win
            _parameters = "-e "
            _parameters = _parameters & """" & _fullBigFilePath & """ " & """" & _sourceFilePath & """ """ & _fullWritePath & """"

            'delete file
            'that we want to extract now to make sure, that the file is written again
            If IO.File.Exists(_fullWritePath) Then
                IO.File.Delete(_fullWritePath)
            End If

            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Neither FifaPath, CurrentArchive nor WorkingPath is used. Only WorkingFile is read from the
    ''' properties.
    ''' </summary>
    Public Function ExtractFileAs(FullBigFileName As String, FullFileName As String) As Object

        Try

            Dim _fullBigFilePath As String
            Dim _sourceFilePath As String
            Dim _fullWritePath As String
            Dim _parameters As String


            '###############################################
            '   you have to define
            '       WorkingFile
            '   you define the fullfilename that you want to write to FullFileName
            '   and the BigFileName that you want to extract from
            '   and if you want to you may define WorkingPath and work with the filename
            '   only
            '   this work like the previous function
            '   but this function gives you more freedom in the BigFileName
            '###############################################
            _fullBigFilePath = FullBigFileName
            _sourceFilePath = WorkingFile
            _fullWritePath = FullFileName

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            'create little argument for the program fifafs-win
            _parameters = "-e "
            _parameters = _parameters & """" & _fullBigFilePath & """ " & """" & _sourceFilePath & """ """ & _fullWritePath & """"

            'delete file
            'that we want to extract now to make sure, that the file is written again
            If IO.File.Exists(_fullWritePath) Then
                IO.File.Delete(_fullWritePath)
            End If

            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the header for the copy of the archive in WorkingPath, not the one under FifaPath.
    ''' </summary>
    Public Function GenerateBHFile() As Object

        Try

            Dim _fullBHFilePath As String
            Dim _fullBigFilePath As String
            Dim _parameters As String


            '###############################################
            '   you have to define
            '       WorkingPath
            '       CurrentArchive
            '###############################################
            _fullBHFilePath = WorkingPath & "\" & CurrentArchive & ".bh"
            ' Example: WorkingPath "C:\out" and CurrentArchive "data0" give "C:\out\data0.big" and
            ' "C:\out\data0.bh".
            _fullBigFilePath = WorkingPath & "\" & CurrentArchive & ".big"

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            'here you have only to call makebh for the archive
            _parameters = "-makebh "
            _parameters = _parameters & """" & _fullBigFilePath & """ "

            ' Removing the old header first means a leftover .bh cannot be taken for a freshly
            ' built one.
            If IO.File.Exists(_fullBHFilePath) Then
                IO.File.Delete(_fullBHFilePath)
            End If


            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Writes the archive's entry list to WorkingPath\CurrentArchive.txt.
    ''' </summary>
    Public Function PrintFileList() As Object

        Try
            Dim _fullListFilePath As String
            Dim _fullArchFilePath As String
            Dim _parameters As String


            '###############################################
            '   you have to define
            '       WorkingPath
            '       CurrentArchive
            '###############################################
            _fullListFilePath = WorkingPath & "\" & CurrentArchive & ".txt"
            ' No separator is inserted here. For example, FifaPath "C:\FIFA\Game\" with
            ' CurrentArchive "data0" gives "C:\FIFA\Game\data0.big".
            _fullArchFilePath = FifaPath & CurrentArchive & ".big"

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            _parameters = "-l "
            _parameters = _parameters & """" & _fullArchFilePath & """ " & """" & _fullListFilePath & """"

            ' Deleted first so the text file afterwards always comes from this run.
            If IO.File.Exists(_fullListFilePath) Then
                IO.File.Delete(_fullListFilePath)
            End If


            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

            'you can't see the shell nor the process window, but the
            'shell is visible in the TaskManager and the Process is infinit if you
            'don't change the .WorkingDirectory Property of the Processinfo class
            'when you are in debug mode you can see the subprocesses in the process list of VS
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            ' Releases the process handle. The other methods leave that to garbage collection.
            proc.Close()

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Removes WorkingFile's entry from the archive's header index. This is the only method whose
    ''' result follows the tool's exit code.
    ''' </summary>
    Public Function RemoveBHReference() As Object

        Try

            Dim _fullBigFileListPath As String
            Dim _fileName As String
            Dim _parameters As String

            '###############################################
            '   you have to define
            '       FifaPath
            '       CurrentArchive
            '       WorkingPath
            '       WorkingFile
            '###############################################
            _fullBigFileListPath = FifaPath & "\Game\" & CurrentArchive
            _fileName = WorkingFile

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            _parameters = "-delfrombh "
            _parameters = _parameters & """" & _fullBigFileListPath & """ " & """" & _fileName & """"

            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            Do Until proc.HasExited
                Application.DoEvents()
            Loop


            ' ExitCode can be read only after the process has exited, which the loop above
            ' guarantees. Any non-zero code counts as failure.
            If proc.ExitCode = 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Deletes the entry WorkingFile from the archive in FifaPath\Game. The header index is handled
    ''' separately by RemoveBHReference.
    ''' </summary>
    Public Function RemoveFile() As Object

        Try

            Dim _fullBigFilePath As String
            Dim _sourceFilePath As String
            Dim _fullWritePath As String
            Dim _parameters As String


            '###############################################
            '   you have to define
            '       WorkingPath
            '       WorkingFile
            '       CurrentArchive
            '###############################################
            _fullBigFilePath = FifaPath & "\Game\" & CurrentArchive & ".big"
            _sourceFilePath = WorkingFile
            _fullWritePath = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            '####################################
            'CREATE FIFAFS ARGUMENT
            '####################################
            'create little argument for the program fifafs-win
            _parameters = "-del "
            ' Only the archive and the entry name are passed. The tool writes no output file for
            ' this command.
            _parameters = _parameters & """" & _fullBigFilePath & """ " & """" & _sourceFilePath & """"

            Dim proc As New Process
            proc.StartInfo.FileName = "fifafs-win"
            proc.StartInfo.Arguments = _parameters
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If Not ProgramPath = "" Then
                proc.StartInfo.WorkingDirectory = ProgramPath
            End If
            proc.Start()

            Do Until proc.HasExited
                Application.DoEvents()
            Loop

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

End Class
