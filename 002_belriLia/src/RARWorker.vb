' Runs the rar command-line tool as a hidden process inside SourcePath to extract one file,
' extract a whole archive, or list an archive's contents into FileList. Each call first copies
' rar.exe into SourcePath from ProgramPath, which defaults to the application's startup folder. It
' then builds Command from WorkingArchive, so SourcePath and WorkingArchive must both be set
' beforehand.
Imports System.IO
Imports belriLia.i68Functions
Imports System.Diagnostics
Imports System.Windows.Forms
Imports FifaLibrary11

Public Class RARWorker

    Public Property Command As String
    Public Property ProgramPath As String
    Public Property ScriptList As String
    Public Property SourcePath As String
    Public Property WorkingFile As String
    Public Property WorkingArchive As String

    ''' <summary>
    ''' Receives the archive listing that ShowFileList reads back from filelist.txt.
    ''' </summary>
    Public Property FileList As New List(Of String)

    Public Function ExtractFile(ByVal FileName As String)


        Dim Proceso As New Process

        Try

            Command = "e """ & WorkingArchive & """ """ & FileName & """"

            If IsNothing(ProgramPath) Then
                ProgramPath = Application.StartupPath
            End If

            ' A missing rar.exe in ProgramPath makes File.Copy throw, which the Catch turns into
            ' False.
            If IO.File.Exists(SourcePath & "\rar.exe") = False Then
                File.Copy(ProgramPath & "\rar.exe", SourcePath & "\rar.exe", True)
            End If

            Proceso.StartInfo.FileName = "rar"
            Proceso.StartInfo.Arguments = Command
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Proceso.StartInfo.WorkingDirectory = SourcePath
            Proceso.Start()
            Proceso.WaitForExit()

            Proceso.Close()

            Return True

        Catch ex As Exception

            Proceso.Close()

            Return False

        End Try

    End Function

    Public Function ExtractFiles()

        Dim Proceso As New Process

        Try

            ' x with -ep2 keeps the full stored paths, and -o+ overwrites existing files without
            ' asking.
            Command = "x -ep2 -o+ """ & WorkingArchive & """"


            If IsNothing(ProgramPath) Then
                ProgramPath = Application.StartupPath
            End If

            If IO.File.Exists(SourcePath & "\rar.exe") = False Then
                File.Copy(ProgramPath & "\rar.exe", SourcePath & "\rar.exe", True)
            End If

            Proceso.StartInfo.FileName = "rar"
            Proceso.StartInfo.Arguments = Command
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Proceso.StartInfo.WorkingDirectory = SourcePath
            Proceso.Start()
            Proceso.WaitForExit()

            Proceso.Close()

            Return True

        Catch ex As Exception

            Proceso.Dispose()

            Return False

        End Try

    End Function

    Public Function ShowFileList()

        Try

            ' -logf writes the listing to filelist.txt in SourcePath, where it is read back below.
            Command = "l -logf=filelist.txt """ & WorkingArchive & """"


            If IsNothing(ProgramPath) Then
                ProgramPath = Application.StartupPath
            End If

            If IO.File.Exists(SourcePath & "\rar.exe") = False Then
                File.Copy(ProgramPath & "\rar.exe", SourcePath & "\rar.exe", True)
            End If

            Dim Proceso As New Process

            Proceso.StartInfo.FileName = "rar"
            Proceso.StartInfo.Arguments = Command
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Proceso.StartInfo.WorkingDirectory = SourcePath
            Proceso.Start()

            ' Polls HasExited until rar ends so the log file is complete before it is read; the
            ' loop does no work between checks.
            Do Until Proceso.HasExited

            Loop

            Dim TXT As New TXTFile
            TXT.FullName = SourcePath & "\filelist.txt"

            TXT.Read(FileList)

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

End Class
