' Runs the form's long batch jobs: rebuilding or restoring the .bh index files that sit beside the
' game's .big archives, removing installed patch files, saving, undoing or restoring the database,
' and connecting the PSWorker. Each job sets CurrentStatus first and reads its messages from
' LanguageReader, falling back to fixed English text when a key comes back empty. It shows
' progress through MainLabelText, the log and bbBar, where StepMinimum and StepMaximum mark the
' range the bar may fill for the current step and Delay sets how fast it fills. The shared
' isWorkInterrupted flag is checked before and during the work, so any job or the user can stop
' the others. Several jobs end in Wait(), which keeps the window responsive briefly unless work
' was interrupted.
Imports System.Threading
Imports System.IO

Partial Public Class i68FifaForm
    Inherits Form

    '
    'variables

    'shared

#Region "Events I/O sub..."
#End Region

#Region "Groups..."
    ''' <summary>
    ''' Builds the list of .big files under GamePath\Game and filters it with the isBHSelected
    ''' flags. For each file that passes, it asks Manager.RegenerateIndexFile to rebuild the
    ''' matching .bh file. A failed file is logged and the loop moves on to the next file; only the
    ''' shared interrupt flag stops it early.
    ''' </summary>
    Sub RegenerateIndexes()
        CurrentStatus = FormStatusModes.Working
        
        'ottengo le stringhe da visualizzare in GUI
        Dim AnalyzingPhrase As String
        Dim RegeneratingPhrase1 As String
        Dim RegeneratingPhrase2 As String
        Dim RegenerationFailedPhrase As String
        Dim isDBLoaded As Boolean = False
        ' Each phrase is read from the MainWords section in turn, reusing the same reader by
        ' changing KeyName before each ReadKey.
        With LanguageReader
            .SectionName = "MainWords"
            .KeyName = "Regeneration1"
            RegeneratingPhrase1 = .ReadKey

            If RegeneratingPhrase1 = "" Then RegeneratingPhrase1 = "Regeneration procedure"

            .KeyName = "Regeneration2"
            RegeneratingPhrase2 = .ReadKey

            If RegeneratingPhrase2 = "" Then RegeneratingPhrase2 = "in progress..."

            .KeyName = "Regenerating"
            AnalyzingPhrase = .ReadKey

            If AnalyzingPhrase = "" Then AnalyzingPhrase = "Regenerating BH File"

            .KeyName = "OperationFailed"
            RegenerationFailedPhrase = .ReadKey

            If RegenerationFailedPhrase = "" Then RegenerationFailedPhrase = "operation failed."
        End With

        'carico il nome del file da elaborare nella label del BarBox
        MainLabelText = RegeneratingPhrase1 & vbCrLf & RegeneratingPhrase2
        WriteLogLine(RegeneratingPhrase1 & " " & RegeneratingPhrase2)

        Dim FilesNameList As List(Of String) = New List(Of String)
        ' CreatePathFilesList fills FilesNameList; a Nothing result ends the job here, before the
        ' progress bar is touched.
        If IsNothing(CreatePathFilesList(i68GameManager.GamePath & "\Game", ".big", FilesNameList)) Then
            Exit Sub
        End If

        'inizializzo la progress bar
        bbBar.Value = 0
        bbBar.Delay = 80
        ' One bar unit per listed file, so the loop can give file n the range n to n+1.
        bbBar.Maximum = FilesNameList.Count

        ' fileIndex goes up for skipped files too, so the progress step always matches the file's
        ' place in FilesNameList. For example, the third file gets step 2 to 3 out of
        ' FilesNameList.Count.
        Dim fileIndex As Integer = 0
        Dim isPatchFile As Boolean
        Dim unifiedPath As String
        For Each tmpBigFile As String In FilesNameList
            ' The .bh path has the .big file's folder and base name, and every name and folder
            ' test below runs on this path.
            Dim FileName As String = ChangeExtension(tmpBigFile, ".bh")
            If isWorkInterrupted Then Exit For
            bbBar.StepMinimum = fileIndex
            bbBar.StepMaximum = fileIndex + 1

            'se patch o se un file di quelli selezionati (BH Selection)
            isPatchFile = False
            ' The name tests are substring matches, and each keyword has its own flag: patch uses
            ' flag 11, data0 to data7 use 0 to 7, datax uses 8, head uses 9 and card uses 10. A
            ' name that contains several keywords must have every matching flag set, because any
            ' unselected one skips the file. Any selected match sets isPatchFile, which frees the
            ' file from the flag 12 test further down.
            If InStr(Path.GetFileNameWithoutExtension(FileName), "patch") <> 0 Then
                If Not isBHSelected(11) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data0") <> 0 Then
                If Not isBHSelected(0) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data1") <> 0 Then
                If Not isBHSelected(1) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data2") <> 0 Then
                If Not isBHSelected(2) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data3") <> 0 Then
                If Not isBHSelected(3) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data4") <> 0 Then
                If Not isBHSelected(4) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data5") <> 0 Then
                If Not isBHSelected(5) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data6") <> 0 Then
                If Not isBHSelected(6) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "data7") <> 0 Then
                If Not isBHSelected(7) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "datax") <> 0 Then
                If Not isBHSelected(8) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "head") <> 0 Then
                If Not isBHSelected(9) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            If InStr(Path.GetFileNameWithoutExtension(FileName), "card") <> 0 Then
                If Not isBHSelected(10) Then
                    fileIndex += 1
                    Continue For
                Else
                    isPatchFile = True
                End If
            End If

            ' This test is an exact name comparison, not a substring test, so only a file named
            ' exactly locale is always skipped, whatever the flags say.
            If Path.GetFileNameWithoutExtension(FileName) = "locale" Then
                fileIndex += 1
                Continue For
            End If

            'se siamo in game, salta tutto quanto non della cartella artworks
            unifiedPath = (Path.GetDirectoryName(FileName)).ToLower
            If InStr(unifiedPath, "data\ui\artassets\") <> 0 Then
                fileIndex += 1
                Continue For
            End If

            If InStr(unifiedPath, "data\sceneassets\") <> 0 Then
                fileIndex += 1
                Continue For
            End If

            If InStr(unifiedPath, "data\ui\game\") <> 0 Then
                fileIndex += 1
                Continue For
            End If
            
            'se patch e check non true, salta
            If Not isPatchFile And Not isBHSelected(12) Then 'check
                fileIndex += 1
                Continue For
            End If

            'passo il nuovo nome file anno alla progress bar
            CurrentOperationLabelText = AnalyzingPhrase & " " & Path.GetFileName(FileName)
            WriteLogLine(AnalyzingPhrase & " " & Path.GetFileName(FileName))

            'procedo ad effettuare le scritture necessarie
            If Not Manager.RegenerateIndexFile(FileName) Then
                ' isAlreadyMessaged limits the dialog to the first failure. It is cleared only on
                ' the normal ending below, so if the run instead goes to Wait(), later runs stay
                ' silent.
                If Not isAlreadyMessaged Then
                    Sentinel.ShowMessage(201, Path.GetFileName(FileName))
                    isAlreadyMessaged = True
                End If
                WriteLogLine(RegenerationFailedPhrase)
            End If

            fileIndex += 1
        Next

        WriteLogLine("***************************")
        bbBar.Delay = 90
        ' The step range is stretched to the full count so the bar can finish even when the last
        ' files were skipped.
        bbBar.StepMaximum = FilesNameList.Count

        'end
        If Not needBHReferencesRemoval Then 'end
            Dim RightNow As Date = Date.Now
            ' Both the end time and StartProcess pass through ToString and back, so any part of
            ' the time that the default string format does not show is dropped before the
            ' subtraction. The logged duration is therefore only as fine as that format.
            Dim EndProcess As Date = Date.Parse(RightNow.ToString)
            Dim Duration As TimeSpan = EndProcess.Subtract(CDate(StartProcess.ToString))
            WriteLogLine(Duration.ToString & ": done")
            WriteLogLine("***************************")
            isAlreadyMessaged = False
        Else 'goto in estrazione
            ' When BH reference removal is still needed, the completion log is skipped and the
            ' form only pauses before the next stage.
            Wait()
        End If

    End Sub

    ''' <summary>
    ''' Works in two passes over the .bh files under GamePath\Game. The first pass gives each file a
    ''' hidden backup copy with the .lanvinor extension in the same folder. The second pass
    ''' overwrites each selected .bh file with the copy of the same name under
    ''' ResourcesPath\FifaFiles. If that copy is missing, the shared interrupt flag is set and the
    ''' loop ends.
    ''' </summary>
    Sub RestoreIndexes()
        CurrentStatus = FormStatusModes.Working

        'ottengo le stringhe da visualizzare in GUI
        Dim RegeneratingPhrase1 As String
        Dim RegeneratingPhrase2 As String
        Dim AnalyzingPhrase As String
        With LanguageReader
            .SectionName = "MainWords"
            .KeyName = "Regeneration1"
            RegeneratingPhrase1 = .ReadKey

            If RegeneratingPhrase1 = "" Then RegeneratingPhrase1 = "Regeneration procedure"

            .KeyName = "Regeneration2"
            RegeneratingPhrase2 = .ReadKey

            If RegeneratingPhrase2 = "" Then RegeneratingPhrase2 = "in progress..."

            .KeyName = "Regenerating"
            AnalyzingPhrase = .ReadKey

            If AnalyzingPhrase = "" Then AnalyzingPhrase = "Regenerating BH File for"

            .KeyName = "RegenLocalFiles"
        End With

        'carico il nome del file da elaborare nella label del BarBox
        MainLabelText = RegeneratingPhrase1 & vbCrLf & RegeneratingPhrase2
        WriteLogLine(RegeneratingPhrase1 & " " & RegeneratingPhrase2)


        'inizializzo la progress bar
        Dim BHFileList As List(Of String) = New List(Of String)
        If IsNothing(CreatePathFilesList(i68GameManager.GamePath + "\Game", ".bh", BHFileList)) Then
            Exit Sub
        End If
        bbBar.Value = 0
        ' A delay of 1 makes the bar fill almost at once for each restored file.
        bbBar.Delay = 1
        bbBar.Maximum = BHFileList.Count

        'faccio la copia backup dei bh (se presenti) nella stessa directory
        For Each tmpStr As String In BHFileList
            'definisco il nome del file di BH backup
            Dim bakBHFile As String = Path.GetDirectoryName(tmpStr) + "\" + Path.GetFileNameWithoutExtension(tmpStr) + ".lanvinor"

            ' The copy is made only when no backup exists yet, so the first backup taken is kept
            ' across later runs.
            If Not File.Exists(bakBHFile) Then
                File.Copy(tmpStr, bakBHFile)
            End If

            'faccio in modo da cancellare l'attributo in hidden e rimetterglielo
            SetHiddenAttribute(bakBHFile)

        Next

        'carico i file bh originali
        Dim fileIndex As Integer = 0
        ' This second pass copies files over the originals; it runs only after every listed file
        ' has a backup from the first pass.
        For Each tmpStr As String In BHFileList

            If isWorkInterrupted Then Exit For

            bbBar.StepMinimum = fileIndex
            bbBar.StepMaximum = fileIndex + 1

            ' The selection flag is looked up by fileIndex and not by the file's name.
            If Not isBHSelected(fileIndex) Then
                fileIndex += 1
                Continue For
            End If

            'passo il nuovo nome file anno alla progress bar
            CurrentOperationLabelText = AnalyzingPhrase & " data" & fileIndex.ToString & ".big"
            ' Logs whatever text the bar currently holds, rather than the local phrase.
            WriteLogLine(bbBar.LabelText)

            'procedo a copiare i file originali in GameData
            Dim backupBH As String = Manager.ResourcesPath & "\FifaFiles\" & Path.GetFileName(tmpStr)
            ' A missing resource copy sets isWorkInterrupted. That makes Wait() return at once and
            ' makes the jobs that check the flag exit early.
            If File.Exists(backupBH) Then
                File.Copy(backupBH, tmpStr, True)
            Else
                isWorkInterrupted = True
                Exit For
            End If
            fileIndex += 1
        Next

        WriteLogLine("***************************")
        bbBar.Delay = 90
        bbBar.StepMaximum = 112

        'end
        If Not needBHReferencesRemoval Then 'end
            Dim RightNow As Date = Date.Now
            WriteLogLine(RightNow.ToString & ": done")
            WriteLogLine("***************************")
        Else 'goto in estrazione
            Wait()
        End If

    End Sub
#End Region

#Region "Tool I/O sub..."
    ''' <summary>
    ''' Tries BrowseGamePath with index 0 and then 1. It returns True at the first path whose
    ''' detected version, GameVersionOn, is defined and compatible. In strict mode the detected
    ''' version must equal GameVersionFor. Otherwise GameVersionFor must be greater than or equal to
    ''' it in enum order. With no As clause, the result is returned as an Object that holds a
    ''' Boolean.
    ''' </summary>
    Public Function SearchGamePath()
        'ASK IF NO PATH IS FOUND OR THE PREVIOUS GAME PATH IS INCORRECT
        For i As Integer = 0 To 1
            If BrowseGamePath(i) Then
                If Manager.IsGameVersionStrict And Manager.GameVersionFor = Manager.GameVersionOn And Manager.GameVersionOn <> i68GameManager.GameVersions.Undefined Then
                    Return True
                ElseIf Not Manager.IsGameVersionStrict And Manager.GameVersionFor >= Manager.GameVersionOn And Manager.GameVersionOn <> i68GameManager.GameVersions.Undefined Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' By default only an exact Fifa13 match is accepted by SearchGamePath; derived forms can
    ''' override this to change the target or relax strict mode.
    ''' </summary>
    Public Overridable Sub SetCompatibility()
        Manager.GameVersionFor = i68GameManager.GameVersions.Fifa13
        Manager.IsGameVersionStrict = True
    End Sub

    ''' <summary>
    ''' The job selector is brought to the front only while the form is Waiting and is sent back in
    ''' every other status. Nothing happens when the form has no BarBox or no job selector.
    ''' </summary>
    Public Overridable Sub SetControls()
        If HasBarBox Then
            If HasJobSelector Then
                Select Case CurrentStatus
                    Case FormStatusModes.Waiting
                        cbJobs.BringToFront()
                    Case Else
                        cbJobs.SendToBack()
                End Select
            End If
        End If
    End Sub

    'Questo deve essere utilizzato solo dopo avere utilizzato UninstallFiles
    Sub RemoveApplicationFiles()
        'si presuppone che se si è sbloccata la cartella Resources, allora 
        'sia sbloccato anche il RES file e le cartelle contenute in esso, per cui 
        'la procedura di ripristino non entrerà in loop infinito a causa di files
        'che non possono essere accessibili.
        If Directory.Exists(Manager.ResourcesPath) Then
            ' Only files at the top level of ResourcesPath are scanned; subfolders are left alone.
            Dim ResInfo As DirectoryInfo = New DirectoryInfo(Manager.ResourcesPath)
            Dim ResContent() As FileInfo = ResInfo.GetFiles
            For cIndex As Integer = 0 To ResContent.Length - 1
                Dim tmpStr As String = ResContent(cIndex).Extension
                ' FileInfo.Extension includes the leading dot, and the comparison is exact, so
                ' only files whose extension is exactly .xlsx are deleted.
                If tmpStr = ".xlsx" Then
                    ResContent(cIndex).Delete()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the localized "language changed" text, or an English default when the key is empty. It
    ''' then raises CurrentStatusChanged at run time, but not in the designer, so listeners can
    ''' refresh.
    ''' </summary>
    Sub UpdateLanguageIO()
        Dim LanguageString As String
        With LanguageReader
            .SectionName = "StatusStrings"
            .KeyName = "LanguageChanged"
            LanguageString = .ReadKey
        End With
        If LanguageString <> "" Then
            MainLabelText = LanguageString
        Else
            MainLabelText = "Application language changed."
        End If
        If Not Me.DesignMode Then RaiseEvent CurrentStatusChanged(Me, New EventArgs)
    End Sub

    'DB
    Sub UndoDBFile()
        ' Shows the undo phrase, gives the bar a 0 to 99 range and asks Manager.UndoDBChanges to
        ' reverse the database edits. The status returns to Waiting only when the undo actually
        ' runs.
        CurrentStatus = FormStatusModes.Writing
        Dim UndoingPhrase, UndoneFilePhrase As String
        With LanguageReader
            .SectionName = "MainWords"
            .KeyName = "DBUndo"
            UndoingPhrase = .ReadKey
            If UndoingPhrase = "" Then UndoingPhrase = "Canceling database changes..."
            .KeyName = "DBUndone"
            UndoneFilePhrase = .ReadKey
            If UndoneFilePhrase = "" Then UndoneFilePhrase = "Work completed succesfully."
        End With
        MainLabelText = UndoingPhrase
        WriteLogLine(UndoingPhrase)

        bbBar.Delay = 5
        bbBar.StepMinimum = 0
        bbBar.StepMaximum = 99
        ' The check comes after the bar setup, so an interrupted run still shows the undo label
        ' before leaving with the status set to Writing.
        If isWorkInterrupted Then Exit Sub
        Manager.UndoDBChanges()
        WriteLogLine(UndoneFilePhrase)
        CurrentStatus = FormStatusModes.Waiting
    End Sub
#End Region

#Region "Parts I/O sub..."
    ''' <summary>
    ''' For each patch entry it deletes the installed file at FifaName. For entries whose extension
    ''' is in the special list, it then copies back the backup kept under BackupPath, if one exists.
    ''' Any exception logs an abort, sets the interrupt flag and calls ExitApplication.
    ''' </summary>
    Sub UninstallFiles(ByVal PatchFileList As List(Of PatchFile))
        CurrentStatus = FormStatusModes.Working
        Dim UninstallingPatch, DeletingFiles, Analyzing, Uninstalling As String
        Dim RestoringFile As String

        With LanguageReader
            .SectionName = "AppWords"
            .KeyName = "Uninstall1"
            UninstallingPatch = .ReadKey
            If UninstallingPatch = "" Then UninstallingPatch = "Removing patch"
            .KeyName = "Uninstall2"
            DeletingFiles = .ReadKey
            If DeletingFiles = "" Then DeletingFiles = "Deleting files"
            .KeyName = "Analyzing"
            Analyzing = .ReadKey
            If Analyzing = "" Then Analyzing = "Analyzing"
            .KeyName = "Uninstalling"
            Uninstalling = .ReadKey
            If Uninstalling = "" Then Uninstalling = "Removing"
            .KeyName = "Restoring"
            RestoringFile = .ReadKey
            If RestoringFile = "" Then RestoringFile = "Restoring previous file"
        End With
        MainLabelText = UninstallingPatch
        WriteLogLine(" ")
        WriteLogLine(UninstallingPatch)
        CurrentOperationLabelText = DeletingFiles

        'calcolo il numero di files da eliminare
        bbBar.Delay = 0
        ' One bar unit per patch entry; unknown entries also count toward the maximum.
        bbBar.Maximum = PatchFileList.Count
        Dim nextFilePosition As Integer = 0

        For Each tmpInfo As PatchFile In PatchFileList

            If isWorkInterrupted Then Exit For

            ' The step range is advanced before the unknown-file check, so skipped entries still
            ' move the bar along.
            bbBar.StepMinimum = nextFilePosition
            nextFilePosition += 1
            bbBar.StepMaximum = nextFilePosition

            Try
                If tmpInfo.IsUnknownFile Then
                    If tmpInfo.IsUnknownFile Then Continue For
                End If
                WriteLogLine(Uninstalling & " " & tmpInfo.FileName)

                'elimino il file dal gioco
                If File.Exists(tmpInfo.FifaName) Then File.Delete(tmpInfo.FifaName)

                'situazione
                Dim ext As String = Path.GetExtension(tmpInfo.FileName)
                Select Case ext

                    ' Only these extensions are restored from backup; files of any other type are
                    ' just deleted.
                    Case ".ini", ".bin", ".db", ".xml", ".cbac", ".dlc", ".toc", ".lua" 'file speciali

                        'ottengo il nome del file di backup
                        Dim bakFifaName As String = Manager.BackupPath & "\" & tmpInfo.FileName

                        'se trovo il file precedentemente alla patch (quindi in backup), lo riporto indietro
                        If File.Exists(bakFifaName) Then
                            ' The overwrite flag lets the backup replace a file of the same name,
                            ' if one is at FifaName.
                            File.Copy(bakFifaName, tmpInfo.FifaName, True)
                            WriteLogLine(RestoringFile)
                        End If
                End Select

                '****************************************
                'reg25a: test per rallentamenti in velocità (Workaround)
                Select Case PatchFileList.Count
                    Case Is >= 10
                        Thread.Sleep(10)
                    Case 101 To 200
                        Thread.Sleep(3)
                    Case 201 To 350
                        Thread.Sleep(2)
                    Case 351 To 500
                        Thread.Sleep(1)
                    Case Else
                End Select
                '****************************************

            Catch ex As Exception

                WriteLogLine(DateTime.Now.ToString & ": abort")
                WriteLogLine("***************************")
                isWorkInterrupted = True
                ' Any exception while removing a single file ends the whole application, not just
                ' this loop.
                ExitApplication()
            End Try
        Next

        WriteLogLine(" ")
        WriteLogLine(DateTime.Now.ToString & ": done")
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Saves the edited database. When needDBTeamLinksSort is set, an i68DBCommander that shares
    ''' bbBar first rewrites the team and player links table. Manager.UpdateDBChanges then applies
    ''' the edits and Manager.SaveDatabase writes them. If saving fails, the interrupt flag is set
    ''' and the method returns before the completion log.
    ''' </summary>
    Sub UpdateDBFile()
        CurrentStatus = FormStatusModes.Writing
        Dim SavingDBPhrase, SavedDBPhrase, NotaSavedDBPhrase, UpdateDBPhrase As String
        With LanguageReader
            .SectionName = "MainWords"
            .KeyName = "DBSaving"
            SavingDBPhrase = .ReadKey
            If SavingDBPhrase = "" Then SavingDBPhrase = "Saving database files..."
            .KeyName = "DBUpdating"
            UpdateDBPhrase = .ReadKey
            If UpdateDBPhrase = "" Then UpdateDBPhrase = "Updating database"
            .KeyName = "DBSaved"
            SavedDBPhrase = .ReadKey
            If SavedDBPhrase = "" Then SavedDBPhrase = "Database succesfully saved."
            .KeyName = "DBNotSaved"
            NotaSavedDBPhrase = .ReadKey
            If NotaSavedDBPhrase = "" Then NotaSavedDBPhrase = "Error saving database."
        End With
        MainLabelText = SavingDBPhrase
        WriteLogLine(SavingDBPhrase)
        CurrentOperationLabelText = UpdateDBPhrase

        ' A delay of 900 makes the bar fill slowly across the full 0 to 100 range while the
        ' database work runs.
        bbBar.Delay = 900
        bbBar.StepMinimum = 0
        bbBar.StepMaximum = 100
        bbBar.Maximum = 100
        bbBar.Value = 0
        If isWorkInterrupted Then
            Exit Sub
        End If

        If Me.needDBTeamLinksSort Then
            Dim dbcmd As New i68DBCommander
            dbcmd.Bar = bbBar
            dbcmd.RewriteTeamPlayerLinksTable(i68GameManager.Database)
        End If

        Manager.UpdateDBChanges()
        ' A second check lets an interrupt raised during UpdateDBChanges prevent the save.
        If isWorkInterrupted Then
            Exit Sub 'interrupted
        End If
        Dim isSaved As Boolean = CBool(Manager.SaveDatabase())
        If isSaved Then
            WriteLogLine(SavedDBPhrase)
            MainLabelText = SavedDBPhrase
        Else
            WriteLogLine(NotaSavedDBPhrase)
            MainLabelText = NotaSavedDBPhrase
            isWorkInterrupted = True
            Exit Sub
        End If
        WriteLogLine("***************************")
        Dim RightNow As Date = Date.Now
        Dim EndProcess As Date = Date.Parse(RightNow.ToString)
        ' The same string round trip as in RegenerateIndexes drops any part of the time that the
        ' default format does not show.
        Dim Duration As TimeSpan = EndProcess.Subtract(CDate(StartProcess.ToString))
        WriteLogLine(Duration.ToString & ": done")
        WriteLogLine("***************************")

        Wait()
        CurrentStatus = FormStatusModes.Waiting

    End Sub
#End Region

#Region "Application I/O sub..."
    ''' <summary>
    ''' Copies the database backup over the working database file, then starts OpenApplication on a
    ''' new thread with the status set to Opening. This method returns as soon as that thread
    ''' starts.
    ''' </summary>
    Sub StartDBRestoring()
        CurrentStatus = FormStatusModes.Reading
        Dim DBName As String
        Dim DBRestorePhrase, DBRestoredPhrase As String
        With LanguageReader
            .SectionName = "MainWords"
            .KeyName = "DBRestore"
            DBRestorePhrase = .ReadKey
            If DBRestorePhrase = "" Then DBRestorePhrase = "Restoring database backup files..."
            .KeyName = "DBRestored"
            DBRestoredPhrase = .ReadKey
            If DBRestoredPhrase = "" Then DBRestoredPhrase = "Work completed succesfully."
        End With
        'carico la label sulla BarBox
        MainLabelText = DBRestorePhrase
        WriteLogLine(DBRestorePhrase)

        'ripristino il file di database originale
        bbBar.Delay = 1
        bbBar.StepMinimum = 0
        bbBar.StepMaximum = 90
        If isWorkInterrupted Then Exit Sub 'interrupted
        ' The backup is looked up in BackupPath under the database's base name with the .lanvinor
        ' extension: a database named x.db is restored from x.lanvinor.
        DBName = Manager.BackupPath & "\" & Path.GetFileNameWithoutExtension(Manager.DatabaseFileName) & ".lanvinor"
        ' The copy happens only when the backup exists, but the completion phrase is logged either
        ' way.
        If File.Exists(DBName) Then File.Copy(DBName, Manager.DatabaseFileName, True)
        WriteLogLine(DBRestoredPhrase)
        bbBar.Delay = 500
        bbBar.StepMinimum = 91
        bbBar.StepMaximum = 100

        CurrentStatus = FormStatusModes.Opening
        bbBar.StepMinimum = 100
        bbBar.Delay = 1
        Dim DBStarter As New Thread(AddressOf OpenApplication)
        ' A foreground thread keeps the process alive until OpenApplication finishes, even if the
        ' form closes first.
        DBStarter.IsBackground = False
        DBStarter.Start()
    End Sub

    ''' <summary>
    ''' Connects the PSWorker in two stages that share the bar. Loading the actions palette from
    ''' ResourcesPath uses the 0 to 70 range, and opening the worker uses 71 to 100. Each failure
    ''' shows its own message code, logs the not-connected phrase and returns without setting
    ''' isPhotoshopConnected.
    ''' </summary>
    Sub StartPSApplication()
        CurrentStatus = FormStatusModes.Reading
        Dim PSConnectingPhrase, PSConnectedPhrase, PSNotConnectedPhrase As String
        With LanguageReader
            .SectionName = "AppWords"
            .KeyName = "PhotoshopOpening"
            PSConnectingPhrase = .ReadKey
            If PSConnectingPhrase = "" Then PSConnectingPhrase = "Connecting to Photoshop..."
            .KeyName = "PhotoshopOpened"
            PSConnectedPhrase = .ReadKey
            If PSConnectedPhrase = "" Then PSConnectedPhrase = "PS application linked succesfully."
            .KeyName = "PhotoshopNotOpened"
            PSNotConnectedPhrase = .ReadKey
            If PSNotConnectedPhrase = "" Then PSNotConnectedPhrase = "Error connecting to PS application."
        End With
        MainLabelText = PSConnectingPhrase
        WriteLogLine(PSConnectingPhrase)

        bbBar.Delay = 1
        bbBar.Value = 0
        bbBar.StepMinimum = 0
        bbBar.StepMaximum = 70
        If isWorkInterrupted Then Exit Sub 'interrupted
        Try 'operazione rallentata da 0 a 70...
            ' A False result and a thrown exception are handled apart, so the user sees message
            ' 132 or 133 depending on how loading failed.
            If Not PSWorker.LoadActionsPalette(Manager.ResourcesPath) Then
                Sentinel.ShowMessage(132)
                WriteLogLine(PSNotConnectedPhrase)
                MainLabelText = PSNotConnectedPhrase
                Exit Sub
            End If
        Catch ex As Exception
            Sentinel.ShowMessage(133)
            WriteLogLine(PSNotConnectedPhrase)
            MainLabelText = PSNotConnectedPhrase
            Exit Sub
        End Try

        bbBar.Delay = 50
        bbBar.StepMinimum = 71
        bbBar.StepMaximum = 100
        If isWorkInterrupted Then Exit Sub 'interrupted
        Try 'operazione rallentata da 71 a 100 (più veloce)...
            ' This stage runs only after the actions palette loaded, and any exception from
            ' opening shows message 131 with the application's product name.
            PSWorker.Open()
        Catch ex As Exception
            Sentinel.ShowMessage(131, Application.ProductName)
            WriteLogLine(PSNotConnectedPhrase)
            MainLabelText = PSNotConnectedPhrase
            Exit Sub
        End Try
        ' The connected flag is set only after both stages succeed.
        isPhotoshopConnected = True

        'concludo questa fase di import
        WriteLogLine(PSConnectedPhrase)
        MainLabelText = PSConnectedPhrase
        Wait()
    End Sub
#End Region

#Region "Main I/O sub..."

    ''' <summary>
    ''' Gives tooltips to the bar's four parts and to three buttons. For each one it reads a key
    ''' from the ToolTips section and falls back to fixed English text when the key is empty. The
    ''' bar and its box share one text.
    ''' </summary>
    Public Overridable Sub SetMainToolTips(ByVal ToTip As ToolTip)

        Dim ToolTipString As String = ""
        With LanguageReader
            .SectionName = "ToolTips"
            .KeyName = "Bar"
            ToolTipString = .ReadKey
            If ToolTipString <> "" Then
                ToTip.SetToolTip(bbBar.bar, ToolTipString)
                ToTip.SetToolTip(bbBar.box, ToolTipString)
            Else
                ToTip.SetToolTip(bbBar.bar, "Shows the operation progress.")
                ToTip.SetToolTip(bbBar.box, "Shows the operation progress.")
            End If
            .KeyName = "BarLabel"
            ToolTipString = .ReadKey
            If ToolTipString <> "" Then
                ToTip.SetToolTip(bbBar.label, ToolTipString)
            Else
                ToTip.SetToolTip(bbBar.label, "Shows the description of the current operation.")
            End If
            .KeyName = "BarLogButton"
            ToolTipString = .ReadKey
            If ToolTipString <> "" Then
                ToTip.SetToolTip(bbBar.button, ToolTipString)
            Else
                ToTip.SetToolTip(bbBar.button, "Shows the list of the executed operations.")
            End If
            .KeyName = "FlagButton"
            ToolTipString = .ReadKey
            If ToolTipString <> "" Then
                ToTip.SetToolTip(Me.btnFlag, ToolTipString)
            Else
                ToTip.SetToolTip(Me.btnFlag, "Sets current program language.")
            End If
            .KeyName = "FifaFSButton"
            ToolTipString = .ReadKey
            If ToolTipString <> "" Then
                ToTip.SetToolTip(Me.btnFifaFS, ToolTipString)
            Else
                ToTip.SetToolTip(Me.btnFifaFS, "Shows the FifaFS documentation.")
            End If
            .KeyName = "FifaMasterButton"
            ToolTipString = .ReadKey
            If ToolTipString <> "" Then
                ToTip.SetToolTip(Me.btnFifaMaster, ToolTipString)
            Else
                ToTip.SetToolTip(Me.btnFifaMaster, "Fly rigth to Marco's FIFAMASTER web site!")
            End If
        End With
    End Sub
#End Region

#Region "Wait()"
    ''' <summary>
    ''' Pumps the message loop 100 times with a 5 ms sleep each time, so the UI stays responsive for
    ''' at least about half a second. Being Shared, it can only read isWorkInterrupted because that
    ''' flag is also Shared. The flag is checked only on entry, so an interrupt raised during the
    ''' loop does not cut the pause short.
    ''' </summary>
    Shared Sub Wait()
        If isWorkInterrupted Then Exit Sub
        For i As Integer = 1 To 100
            Application.DoEvents()
            Thread.Sleep(5)
        Next
    End Sub
#End Region

End Class
