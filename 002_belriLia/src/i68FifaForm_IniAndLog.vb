' Saves the form's settings to a per-user INI file and appends text lines to a log file under the
' service path. The INI writer reports failure through its return value, and the log writer drops
' its errors.
Imports System.Data.OleDb
Imports System.IO
Partial Public Class i68FifaForm
    Inherits Form

    Public Overridable Function WriteIniFile() As Object
        Dim DefaultFile As New INIFile
        With DefaultFile
            ' The folder name includes GameVersionFor, so each game version gets its own INI file.
            .FileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\lanvinor" & Manager.GameVersionFor.ToString & "\" & Application.ProductName & ".ini"
        End With
        ' This call comes before the Try, so an exception it throws reaches the caller instead of
        ' returning False.
        i68Functions.RemoveHiddenAttribute(DefaultFile.FileName)
        Try
            With DefaultFile
                .SectionName = "Settings"
                .KeyName = "DefaultLanguage"
                .WriteKey(CurrentLanguage)
                .KeyName = "DefaultPath"
                ' If GamePath is Nothing, no DefaultPath value is written.
                If Not IsNothing(i68GameManager.GamePath) Then
                    .WriteKey(i68GameManager.GamePath)
                End If
                .KeyName = "GameVersion"
                .WriteKey(Manager.GameVersionOn)
            End With
        Catch
            ' Any exception while writing gives a boxed False, and success gives a boxed True.
            Return False
        End Try
        Return True
    End Function

    Partial Public Class AlertBox
        Public Property Info As String
        Public Property MessageCode As Integer
        Private Property Text As String
        Private Property Title As String
        Private Property Style As String
    End Class

    Public Shared Sub WriteLogLine(ByVal Text As String)
        Try
            ' The True argument opens the file in append mode, adding to an existing log or
            ' creating one.
            Dim objWriter As New System.IO.StreamWriter(Manager.ServicePath & "\" & Application.ProductName & ".log", True, System.Text.Encoding.UTF8)
            objWriter.WriteLine(Text)
            objWriter.Close()
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub
End Class
