' Prepares the form's working environment at start, checks the detected game version, deletes file
' references for the chosen job, and shuts the application down. InitializeSystem builds a
' per-version service folder under My Documents, starts the log, keeps one-time backups of the .bh
' indexes, loads the game file list and opens optional helpers. DeleteReferences walks the files
' picked by the cbJobs selection and removes their references from those archives whose checkbox
' slot is selected. ExitApplication calls CloseSystem for cleanup before closing on the form's
' thread. Every method reads its texts from the shared LanguageReader and falls back to an English
' default when a key reads empty.
Imports System.IO
Imports System.Threading

Partial Public Class i68FifaForm
    Inherits System.Windows.Forms.Form

#Region "Form Members"

#End Region

#Region "Form Methods"
    ''' <summary>
    ''' Builds the label text from the OS and game version, then decides the result. In strict mode
    ''' the intended version must equal the installed one; otherwise any installed version up to the
    ''' intended one passes. BEFORE_FIFA_06 fails in both modes.
    ''' </summary>
    Public Function CheckGameVersion() As Boolean
        Dim resReader As INIFile

        ' LanguageReader is shared, so SectionName and KeyName are set again before each ReadKey.
        resReader = LanguageReader
        resReader.SectionName = "MainWords"
        resReader.KeyName = "Detected"
        Dim detected As String = resReader.ReadKey()
        If detected = "" Then detected = "detected"

        resReader.KeyName = "Found"
        Dim found As String = resReader.ReadKey()
        If found = "" Then found = "found at"
        resReader = Nothing

        Dim message As String = Manager.OS & " OS " & detected & vbCrLf
        Select Case Manager.GameVersionOn
            Case i68GameManager.GameVersions.FIFA06 To i68GameManager.GameVersions.FIFA10
                message = message & "Old FIFA " & i68Functions.FindNumbersintheString(i68GameManager.GamePath)(0) & " " & found
            Case Is > i68GameManager.GameVersions.FIFA10
                ' The first number returned for the game path is taken as the installed version.
                ' If it differs from GameVersionOn, the second number is tried instead; when there
                ' is none, the exception is swallowed and the first number is kept.
                Dim installedVersion As Integer = i68Functions.FindNumbersintheString(i68GameManager.GamePath)(0)
                If Not (installedVersion = Manager.GameVersionOn) Then
                    Try
                        installedVersion = i68Functions.FindNumbersintheString(i68GameManager.GamePath)(1)
                    Catch ex As Exception

                    End Try
                End If

                If Manager.IsDemoVersion = False Then
                    message = message & "FIFA " & installedVersion & " " & found
                Else
                    message = message & "DEMO " & installedVersion & " " & found
                End If
            ' Any version below the FIFA06 to FIFA10 range, including BEFORE_FIFA_06, lands here
            ' and triggers an exit.
            Case Else
                Sentinel.ShowMessage(4, Manager.GameVersionOn)
                Me.ExitApplication()

        End Select

        ' A path of 25 characters or fewer stays on the same line after a space. Longer paths
        ' start a new line so the label wraps cleanly.
        If Not IsNothing(i68GameManager.GamePath) Then
            If Len(i68GameManager.GamePath) <= 25 Then
                message = message & " " & i68GameManager.GamePath
            Else
                message = message & vbCrLf & i68GameManager.GamePath
            End If
            Me.MainLabelText = message
        End If

        If Manager.IsGameVersionStrict = True And Manager.GameVersionFor = Manager.GameVersionOn And Manager.GameVersionOn <> i68GameManager.GameVersions.BEFORE_FIFA_06 Then
            Return True
        ElseIf Manager.IsGameVersionStrict = False And Manager.GameVersionFor >= Manager.GameVersionOn And Manager.GameVersionOn <> i68GameManager.GameVersions.BEFORE_FIFA_06 Then
            Return True
        Else
            Sentinel.ShowMessage(5, Manager.GameVersionFor)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Shows the farewell text, releases the Photoshop worker, and empties the service folder. It
    ''' then writes the ini, runs exit cleaning and patches the start logo, each only when its flag
    ''' is set.
    ''' </summary>
    Public Overridable Sub CloseSystem()
        Dim resReader As INIFile
        resReader = LanguageReader
        resReader.SectionName = "MainWords"
        resReader.KeyName = "Greetings"
        Dim greet As String = resReader.ReadKey()
        If greet = "" Then greet = "Bye!"
        resReader = Nothing

        Me.MainLabelText = greet

        ' Errors while restoring or disposing the Photoshop worker are ignored so that shutdown
        ' still reaches the file cleanup.
        If Me.RequiresPhotoshop = True Then
            Try
                If Not IsNothing(PSWorker) Then
                    PSWorker.RestoreActionsPalette()
                    PSWorker.Dispose()
                End If
            Catch ex As Exception

            End Try
        End If

        ' Only .log and .ini files survive, so the log and settings remain after exit. The first
        ' failed delete shows alert 16 and leaves the remaining files in place.
        Try
            If Directory.Exists(Manager.ServicePath) Then
                Dim serviceFolder As New DirectoryInfo(Manager.ServicePath)
                Dim serviceFiles() As FileInfo

                serviceFiles = serviceFolder.GetFiles
                For Each item As FileInfo In serviceFiles
                    If item.Extension <> ".log" And item.Extension <> ".ini" Then
                        item.Delete()
                    End If
                Next
            End If
        Catch ex As Exception
            Manager.ShowAlertMessage(16, "")
        End Try

        If HasIniFile Then WriteIniFile()
        If needExitCleaning Then RemoveApplicationFiles()
        ' Overwrites the game's start bitmap, whose name comes from the enum member name; for
        ' example, FIFA10 gives Game\FIFA10.bmp.
        If needLogoPatching = True Then
            If File.Exists(Manager.ResourcesPath & "\i68StartLogo.bmp") Then
                System.IO.File.Copy(Manager.ResourcesPath & "\i68StartLogo.bmp", i68GameManager.GamePath & "\Game\" & Manager.GameVersionOn.ToString & ".bmp", True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gathers the files for the selected job, asks Manager which archives hold each one, and
    ''' deletes the reference from every archive whose slot is selected. It reports progress on
    ''' bbBar and the log.
    ''' </summary>
    Public Sub DeleteReferences()
        Me.CurrentStatus = FormStatusModes.Working
        Dim resReader As INIFile
        resReader = LanguageReader
        resReader.SectionName = "MainWords"
        resReader.KeyName = "RefCleaning1"
        Dim refCleaning1 As String = resReader.ReadKey
        If refCleaning1 = "" Then refCleaning1 = "Deleting references"

        resReader.KeyName = "RefCleaning2"
        Dim refCleaning2 As String = resReader.ReadKey
        If refCleaning2 = "" Then refCleaning2 = "for edited files..."

        resReader.KeyName = "EditedFilesList"
        Dim fileListPhrase As String = resReader.ReadKey
        If fileListPhrase = "" Then fileListPhrase = "Creating edited files list..."


        resReader.KeyName = "Deleting"
        Dim delWord As String = resReader.ReadKey
        If delWord = "" Then delWord = "Deleting"

        resReader.KeyName = "From"
        Dim fromWord As String = resReader.ReadKey
        If fromWord = "" Then fromWord = "from"

        resReader.KeyName = "OperationFailed"
        Dim failedPhrase As String = resReader.ReadKey
        If failedPhrase = "" Then failedPhrase = "Operation failed."

        resReader = Nothing

        Me.MainLabelText = refCleaning1 & vbCrLf & refCleaning2
        Me.CurrentOperationLabelText = fileListPhrase
        Dim fileList As New List(Of String)

        ' The index is shifted down by one. Item 0 gives -1 and falls to Case Else, which lists
        ' every file under Game. Item 1 gives case 0 and collects nothing. Item 3 gives case 2,
        ' the kit, kit number and jersey font models.
        Select Case cbJobs.SelectedIndex - 1
            Case 0
            Case 1
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game", ".rx3", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\ui\artassets", ".big", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\ui\", ".dds", fileList)
            Case 2
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\kit", ".rx3", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\kitnumbers", ".rx3", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\jerseyfonts", ".rx3", fileList)
            Case 3
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\ui\imgAssets\crest", ".dds", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\ui\imgAssets\crest16x16", ".dds", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\ui\imgAssets\crest32x32", ".dds", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\ui\imgAssets\crest50x50", ".dds", fileList)
            Case 4
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\faces", ".rx3", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\hair", ".rx3", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\hairlod", ".rx3", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\heads", ".rx3", fileList)
            Case 5
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\flag", ".rx3", fileList)
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\sceneassets\banner", ".rx3", fileList)
            Case 6
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game\data\fifarna", ".lua", fileList)
            Case Else
                i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game", fileList)
        End Select

        Me.WriteLogLine(fileListPhrase)
        Me.WriteLogLine(refCleaning1 & " " & refCleaning2)
        Me.CurrentOperationLabelText = refCleaning1 & "..."

        Dim FileEnumerator As Integer

        ' The bar counts files: file n owns the slice from n to n+1, so the step range is set anew
        ' for each file.
        Me.bbBar.Value = 0
        Me.bbBar.Delay = 0
        Me.bbBar.Maximum = fileList.Count

        For FileEnumerator = 0 To fileList.Count - 1
            ' The shared interruption flag is checked before each file. References already removed
            ' stay removed.
            If i68FifaForm.isWorkInterrupted Then Exit For

            bbBar.StepMinimum = FileEnumerator
            bbBar.StepMaximum = FileEnumerator + 1

            ' Strips GamePath plus \Game\ to get the archive-relative name. For example, with
            ' GamePath C:\F, the entry C:\F\Game\data\x.rx3 (20 characters) minus the 10-character
            ' prefix leaves data\x.rx3. Every list entry must start with that prefix.
            Dim bigName As String = Microsoft.VisualBasic.Right(fileList(FileEnumerator), Len(fileList(FileEnumerator)) - Len(i68GameManager.GamePath & "\Game\"))

            ' One file may live in several archives; each returned entry names its archive in
            ' BigName and is handled separately.
            Dim foundedList As List(Of PatchFile) = Manager.FindFifaEAFiles(bigName)
            For pathEnum As Integer = 0 To foundedList.Count - 1
                Dim currPath As String = foundedList(pathEnum).BigName
                Dim fileref = ""

                If IsNothing(currPath) = False Then
                    Dim justName As String = System.IO.Path.GetFileName(currPath)

                    ' Maps the archive name to a checkbox slot: data0 to data7 use slots 0 to 7,
                    ' datax uses 8, the four 2dheads archives use 9, cards0 uses 10, patch and
                    ' patch_cards use 11, and any other archive uses 12. An unselected slot jumps
                    ' to GoOut, skipping the log line, the deletion, DoEvents and the pause.
                    Select Case justName
                        Case "datax.big"
                            If isBHSelected(8) = False Then GoTo GoOut
                        Case "data0.big"
                            If isBHSelected(0) = False Then GoTo GoOut
                        Case "data1.big"
                            If isBHSelected(1) = False Then GoTo GoOut
                        Case "data2.big"
                            If isBHSelected(2) = False Then GoTo GoOut
                        Case "data3.big"
                            If isBHSelected(3) = False Then GoTo GoOut
                        Case "data4.big"
                            If isBHSelected(4) = False Then GoTo GoOut
                        Case "data5.big"
                            If isBHSelected(5) = False Then GoTo GoOut
                        Case "data6.big"
                            If isBHSelected(6) = False Then GoTo GoOut
                        Case "data7.big"
                            If isBHSelected(7) = False Then GoTo GoOut
                        Case "2dheads0.big", "2dheads1.big", "2dheads2.big", "2dheads3.big"
                            If isBHSelected(9) = False Then GoTo GoOut
                        Case "cards0.big"
                            If isBHSelected(10) = False Then GoTo GoOut
                        Case "patch.big", "patch_cards.big"
                            If isBHSelected(11) = False Then GoTo GoOut
                        Case Else
                            If isBHSelected(12) = False Then GoTo GoOut
                    End Select
                    ' Replaces the last four characters (.big) with .bh for the log text only, so
                    ' data0.big is logged as data0.bh. DeleteFileReference still receives the .big
                    ' path.
                    fileref = Microsoft.VisualBasic.Left(currPath, Len(currPath) - 4) & ".bh"

                    Me.WriteLogLine(delWord & " " & bigName & " " & fromWord & " " & fileref)
                    Manager.DeleteFileReference(currPath, bigName)
                End If

                ' Lets pending window messages run so the progress bar and labels repaint during
                ' the loop.
                Application.DoEvents()

                ' Pause per processed archive entry: 5 ms for up to 20 files, 3 ms for 21 to 50,
                ' and none above that. For example, 30 files each found in 2 archives give 60
                ' pauses of 3 ms, about 180 ms.
                If fileList.Count <= 20 Then
                    System.Threading.Thread.Sleep(5)
                ElseIf fileList.Count >= 21 And fileList.Count <= 50 Then
                    System.Threading.Thread.Sleep(3)
                Else
                End If

GoOut:
            Next
        Next

        isAlreadyMessaged = False

        Me.WriteLogLine("***************************")
        ' Date.Now is passed through ToString and Parse, which drops fractions of a second.
        ' StartProcess is converted back from its string form, so the logged span has whole
        ' seconds; a start at 10:00:00 and an end at 10:02:05 log 00:02:05: done.
        Dim dateNow As Date = Date.Now
        Dim timeNow As Date = Date.Parse(dateNow.ToString)
        Dim dateDiff As TimeSpan = timeNow.Subtract(StartProcess.ToString)
        Me.WriteLogLine(dateDiff.ToString & ": done")
        Me.WriteLogLine("***************************")
        Me.Wait()
    End Sub
    ''' <summary>
    ''' Runs the steps in order: status Closing, CloseSystem, the end log line, a full bar and the
    ''' No cursor. It then asks the form's thread to exit, aborts the worker thread and calls
    ''' Application.Exit. Errors from the invoke or the abort are swallowed so that the final
    ''' Application.Exit still runs.
    ''' </summary>
    Public Sub ExitApplication()
        Me.CurrentStatus = FormStatusModes.Closing
        Me.Wait()

        Me.CloseSystem()
        Me.Wait()

        Me.WriteLogLine("***************************")
        Me.WriteLogLine(Date.Now.ToString() & ": end")
        Me.bbBar.Value = 100

        Me.Cursor = System.Windows.Forms.Cursors.No

        Try
            If Not IsNothing(Me) Then
                ' Closed, with the application, on the form's own thread: ExitApplication mostly runs
                ' on a worker thread, where Mono would close and dispose the forms across threads.
                Me.Invoke(New MethodInvoker(AddressOf Application.Exit))
            End If

            If Not IsNothing(trdWork) Then trdWork.Abort()
        Catch ex As Exception

        End Try

        Application.Exit()
    End Sub
    ''' <summary>
    ''' Opacity drops from 0.99 in steps of 0.05 over 20 frames, ending at 0.04. The 50 ms pause
    ''' applies only without a background image, giving roughly one second in that case.
    ''' </summary>
    Public Sub FadeOut()
        For transparency = 99 To 0 Step -5
            Opacity = transparency / 100
            If BackgroundImage Is Nothing Then Threading.Thread.Sleep(50)
            Refresh()
        Next
    End Sub
    ''' <summary>
    ''' The order matters: ServicePath must exist before the log is created, and the log before any
    ''' WriteLogLine. BackupPath and DatabaseFileName must be set before the database backup copies
    ''' into it.
    ''' </summary>
    Public Overridable Sub InitializeSystem()
        Dim resReader As INIFile
        resReader = LanguageReader
        resReader.SectionName = "StatusStrings"
        resReader.KeyName = "Initializing"
        Dim initialize As String = resReader.ReadKey()
        If initialize = "" Then initialize = "Starting application..."

        resReader.SectionName = "MainWords"
        resReader.KeyName = "ApplicationStarted"
        Dim started As String = resReader.ReadKey()
        If started = "" Then started = "Application succesfully initialized."

        resReader.KeyName = "OperationSucceeded"
        Dim succeeded As String = resReader.ReadKey()
        If succeeded = "" Then succeeded = "Operation succeeded."

        resReader.KeyName = "OperationFailed"
        Dim failed As String = resReader.ReadKey()
        If failed = "" Then failed = "Operation failed."

        resReader.KeyName = "GamePath"
        Dim gpmsg As String = resReader.ReadKey()
        If gpmsg = "" Then gpmsg = "Current working path: "

        resReader.KeyName = "RORemoving"
        Dim RoMsg As String = resReader.ReadKey()
        If RoMsg = "" Then RoMsg = "Removing read only attribute"

        resReader = Nothing

        ' Setup moves the bar within 0 to 55 and widens the range to 99 at the end.
        Me.bbBar.Delay = 50
        Me.bbBar.StepMinimum = 0
        Me.bbBar.StepMaximum = 55
        If isWorkInterrupted Then
            Exit Sub
        End If

        Manager.GetResourcesPath()

        ' Each game version gets its own folder, for example Documents\lanvinorFIFA10.
        Manager.ServicePath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\lanvinor" & Manager.GameVersionOn.ToString

        If Directory.Exists(Manager.ServicePath) = False Then
            Try
                Directory.CreateDirectory(Manager.ServicePath)
            Catch ex As Exception
                Sentinel.ShowMessage(111)
            End Try
        Else
            ' An existing folder is emptied except for files whose name starts with lanvinor and
            ' has an .ini extension. The previous log is therefore removed and rewritten below.
            Try
                Dim programFolderContent As New ArrayList
                programFolderContent = i68Functions.CreateFolderFilesList(Manager.ServicePath, ".*")

                For Each aFile As String In programFolderContent
                    If Not (Microsoft.VisualBasic.Left(Path.GetFileName(aFile), 8) = "lanvinor" And Path.GetExtension(aFile) = ".ini") Then
                        File.Delete(aFile)
                    End If
                Next
            Catch ex As Exception
                Sentinel.ShowMessage(112)
            End Try
        End If

        ' The log is named after the product and overwritten at each start. Skipping it in
        ' DesignMode keeps the designer from writing files.
        If Me.DesignMode = False Then
            Dim logWriter As New StreamWriter(Manager.ServicePath & "\" & Application.ProductName & ".log", False)
            logWriter.WriteLine(Date.Now.ToString() & ": begin")
            logWriter.WriteLine("***************************")
            logWriter.WriteLine(initialize)
            logWriter.WriteLine(gpmsg & " " & i68GameManager.GamePath)
            logWriter.Close()
        End If

        ' If the game folder is read-only, the attribute must be removable or the application
        ' exits. Otherwise data0.big alone is checked, and a read-only data0.big also ends the
        ' run.
        If i68Functions.IsReadOnly(i68GameManager.GamePath) = True Then
            Me.WriteLogLine(RoMsg)
            If i68Functions.RemoveReadOnlyAttribute(i68GameManager.GamePath) = False Then
                Me.WriteLogLine(failed)
                Sentinel.ShowMessage(113)
                Me.ExitApplication()
            Else
                Me.WriteLogLine(succeeded)
            End If
        Else
            If i68Functions.IsReadOnly(i68GameManager.GamePath & "\Game\data0.big") Then
                Me.WriteLogLine(failed)
                Sentinel.ShowMessage(113)
                Me.ExitApplication()
            Else
                Me.WriteLogLine(succeeded)
            End If
        End If

        ' Each .bh index is copied once to a hidden .lanvinor file beside it. The copy is made
        ' only when none exists, so the first backup survives later runs. After a new backup, the
        ' matching .big index is regenerated.
        Dim listEa3dFiles As New List(Of String)
        ' A .bh file that is busy gets no backup on this run. The hidden attribute is applied
        ' whether or not the backup already existed. Any exception ends the whole loop with
        ' message 251.
        If i68Functions.CreatePathFilesList(i68GameManager.GamePath & "\Game", ".bh", listEa3dFiles) = True Then
            Try
                For Each aPath As String In listEa3dFiles
                    If i68Functions.IsBusy(aPath) = False Then
                        Dim bbPath As String = System.IO.Path.GetDirectoryName(aPath) & "\" & IO.Path.GetFileNameWithoutExtension(aPath) & ".lanvinor"
                        If Not System.IO.File.Exists(bbPath) Then
                            System.IO.File.Copy(aPath, bbPath, False)
                            Dim bigPath As String = System.IO.Path.GetDirectoryName(aPath) & "\" & IO.Path.GetFileNameWithoutExtension(aPath) & ".big"
                            If Manager.RegenerateIndexFile(bigPath) = False Then Sentinel.ShowMessage(115)
                        End If
                        i68Functions.SetHiddenAttribute(bbPath)
                    Else
                        Sentinel.ShowMessage(201, aPath)
                    End If
                Next
            Catch ex As Exception
                Sentinel.ShowMessage(251)
            End Try
        End If

        ' Without the game file list the run cannot continue, so an abort marker is logged before
        ' exiting.
        If Not Manager.GetFifaFilesList() Then
            Me.WriteLogLine("***************************")
            Me.WriteLogLine(Date.Now.ToString() & ": abort")
            Sentinel.ShowMessage(114)
            Me.ExitApplication()
        End If

        Manager.BackupPath = Manager.ServicePath & "\Backups"
        If Directory.Exists(Manager.BackupPath) = False Then
            Try
                Directory.CreateDirectory(Manager.BackupPath)
            Catch ex As Exception
                Sentinel.ShowMessage(111)
            End Try
        End If

        ' The default ini is copied from the resources only when the service folder has none, so
        ' existing settings are kept.
        If File.Exists(Manager.ServicePath & "\" & Application.ProductName & ".ini") = False Then
            If System.IO.File.Exists(Manager.ResourcesPath & "\" & Application.ProductName & ".ini") = True Then
                System.IO.File.Copy(Manager.ResourcesPath & "\" & Application.ProductName & ".ini", Manager.ServicePath & "\" & Application.ProductName & ".ini", True)
            End If
        End If

        ' Work files are copied only when missing. The cleanup above deletes them at every start,
        ' however, so in practice they are refreshed each run.
        Dim wrkFilesList As New List(Of String)
        i68Functions.CreatePathFilesList(Manager.ResourcesPath & "\WorkFiles", wrkFilesList)
        For Each Item As String In wrkFilesList
            If File.Exists(Manager.ServicePath & "\" & Path.GetFileName(Item)) = False Then
                System.IO.File.Copy(Item, Manager.ServicePath & "\" & Path.GetFileName(Item), True)
            End If
        Next

        If RequiresRinaldo Then
            OpenRinaldoEnvironment()
        End If

        ' These paths are set even without RequiresDatabase, because the needDBBackup copy below
        ' reads DatabaseFileName.
        Manager.DatabaseFileName = i68GameManager.GamePath & "\Game\data\db\fifa_ng_db.db"
        Manager.DatabaseXMLFileName = i68GameManager.GamePath & "\Game\data\db\fifa_ng_db-meta.xml"

        If RequiresDatabase Then
            OpenDBFile()
            IsDatabaseChanged = False
        End If

        ' Unlike the one-time .bh backups, the database backup is overwritten at every start.
        If needDBBackup Then
            Dim bkpPath As String = Manager.BackupPath & "\" & System.IO.Path.GetFileNameWithoutExtension(Manager.DatabaseFileName) & ".lanvinor"
            System.IO.File.Copy(Manager.DatabaseFileName, bkpPath, True)
        End If

        If RequiresPhotoshop Then
            StartPSApplication()
        End If

        ' Opens the rest of the bar for the final steps; an interruption here skips the success
        ' lines in the log.
        Me.bbBar.StepMaximum = 99
        If isWorkInterrupted Then
            Exit Sub
        End If
        Me.WriteLogLine(started)
        Me.WriteLogLine("***************************")
    End Sub
#End Region

End Class
