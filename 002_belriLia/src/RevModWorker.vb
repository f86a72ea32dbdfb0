' Runs the rm13.exe tool to insert a Lua script into a working file. CopyFiles puts rm13.exe and
' WorkingFile into WorkingPath, ExecuteScript runs rm13.exe -insert there with bare file names,
' and DeleteFiles removes the two copies, so the calls belong in that order. Each method reports
' failure as False instead of raising.
Imports belriLia.i68Functions
Imports System.IO
Imports System.Diagnostics
Imports System.Windows.Forms
Imports FifaLibrary11
Public Class RevModWorker

    Public Property FifaPath As String
    Public Property ProgramPath As String
    Public Property WorkingPath As String
    Public Property LuaFile As String
    Public Property WorkingFile As String

    ''' <summary>
    ''' Copies only files that exist; a missing rm13.exe or WorkingFile is skipped and the result is
    ''' still True.
    ''' </summary>
    Public Function CopyFiles()

        Try

            If IO.File.Exists(ProgramPath & "\rm13.exe") = True Then
                File.Copy(ProgramPath & "\rm13.exe", WorkingPath & "\rm13.exe", True)
            End If

            If IO.File.Exists(WorkingFile) = True Then
                File.Copy(WorkingFile, WorkingPath & "\" & IO.Path.GetFileName(WorkingFile), True)
            End If


            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

    Public Function DeleteFiles()

        Try

            ' Leaves a file in place when IsBusy reports it as busy, and still returns True.
            If IsBusy(WorkingPath & "\rm13.exe") = False Then
                IO.File.Delete(WorkingPath & "\rm13.exe")
            End If

            If IsBusy(WorkingPath & "\" & Path.GetFileName(WorkingFile)) = False Then
                IO.File.Delete(WorkingPath & "\" & Path.GetFileName(WorkingFile))
            End If

            Return True

        Catch ex As Exception

            Return False

        End Try


    End Function

    Public Function ExecuteScript()

        Dim ScriptFile As String = WorkingPath & "\" & LuaFile
        Dim TargetFile As String = Path.GetFileName(WorkingFile)

        ' Only file names are passed, for example -insert script.lua data.db, so LuaFile and the
        ' working copy must sit in the working directory.
        Dim Command As String = "-insert "
        Command += LuaFile & " " & Path.GetFileName(WorkingFile)

        Try

            Dim Proceso As New Process

            Proceso.StartInfo.FileName = "rm13.exe"
            Proceso.StartInfo.Arguments = Command
            Proceso.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
            ' In VB a Nothing string compares equal to "", so an unset WorkingPath also falls back
            ' to ProgramPath.
            If WorkingPath <> "" Then
                Proceso.StartInfo.WorkingDirectory = WorkingPath
            Else
                Proceso.StartInfo.WorkingDirectory = ProgramPath
            End If

            Proceso.Start()
            ' DoEvents keeps the form responsive while polling for exit.
            Do Until Proceso.HasExited
                Application.DoEvents()
            Loop

            ' Only exit code 0 counts as success.
            If Proceso.ExitCode = 0 Then
                Return True
            End If

            Return False

        Catch ex As Exception
            Return False
        End Try


    End Function

End Class
