' Installs a list of patch files into the game folder and opens the game data that the form works
' on. InstallFiles walks the list file by file. It backs up whatever a file will change, then
' either sends database command files to i68DBCommander, runs .rmc/.rmcom scripts through
' RevModWorker, or copies loose files into place and removes matching entries from the game's
' archive indexes through Manager. Progress is shown through bbBar's StepMinimum/StepMaximum
' window, and failures go into the shared isWorkInterrupted flag, which the open routines also set
' and test. The open and load routines depend on i68GameManager.GamePath and
' Manager.GameVersionOn, which ReadIniFile fills in. Every text shown to the user comes from
' LanguageReader, with a built-in English text used when the key reads back empty.
Imports System.Threading
Imports System.IO

Partial Public Class i68FifaForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each file passes three stages in order: skip checks, a backup chosen by extension, and then
    ''' one install route (database command, script command, or plain copy). A failure inside one
    ''' file sets isWorkInterrupted and moves on, and the check at the top of the next pass then
    ''' ends the loop. The elapsed time is logged only when no database step is still pending.
    ''' </summary>
    Public Sub InstallFiles(ByVal PatchFileList As List(Of PatchFile))

        Dim Copying As String
        Dim Instaling As String
        Dim InstallingLUA As String
        Dim UpdatingLUA As String
        Dim skippingCommands As String
        Dim MakeBackup As String
        Dim BackupDB As String
        Dim DeletingFile As String
        Dim FromWord As String
        Dim OK As String
        Dim KO As String

        ' ReadKey returns the value for the current SectionName and KeyName, so both are set
        ' before every read. An empty value is replaced with the English fallback that follows it.
        With LanguageReader
            .SectionName = "AppWords"
            .KeyName = "Copying"
            Copying = .ReadKey
            If Copying = "" Then
                Copying = "Copying files"
            End If
            .KeyName = "Installing"
            Instaling = .ReadKey
            If Instaling = "" Then
                Instaling = "Installing"
            End If
            .KeyName = "InstallingLUA"
            InstallingLUA = .ReadKey
            If InstallingLUA = "" Then
                InstallingLUA = "Installing LUA Files (Rev.Mod)"
            End If
            .KeyName = "UpdatingLUA"
            UpdatingLUA = .ReadKey
            If UpdatingLUA = "" Then
                UpdatingLUA = "Updating LUA Files"
            End If
            .KeyName = "SkippingCommands"
            skippingCommands = .ReadKey
            If skippingCommands = "" Then
                skippingCommands = "file will not be processed"
            End If
            .KeyName = "Backupping"
            MakeBackup = .ReadKey
            If MakeBackup = "" Then
                MakeBackup = "Backup of the existing edited file"
            End If
            .KeyName = "BackuppingDB"
            BackupDB = .ReadKey
            If BackupDB = "" Then
                BackupDB = "Backup of your current DB file"
            End If

            ' The last four words live in a different section, so SectionName has to be switched
            ' before their keys are read.
            .SectionName = "MainWords"
            .KeyName = "Deleting"
            DeletingFile = .ReadKey
            If DeletingFile = "" Then
                DeletingFile = "Deleting"
            End If
            .KeyName = "From"
            FromWord = .ReadKey
            If FromWord = "" Then
                FromWord = "from"
            End If
            .KeyName = "OperationSucceeded"
            OK = .ReadKey
            If OK = "" Then
                OK = "Operation succeeded."
            End If
            .KeyName = "OperationFailed"
            KO = .ReadKey
            If KO = "" Then
                KO = "Operation Failed"
            End If
        End With

        WriteLogLine(Copying)

        CurrentOperationLabelText = Copying


        Dim count As Integer = 0
        Dim ProgStep As Single = 0

        ' Each file gets an equal share of a 0–100 bar. For example, 8 files give 12.5 each, so
        ' the third file (count 2) spans CInt(25)=25 to CInt(37.5)=38, and the fourth spans 38 to
        ' CInt(50)=50. Consecutive windows share their endpoints, which leaves no gaps in the bar.
        ProgStep = 100 / PatchFileList.Count
        bbBar.Maximum = 100
        bbBar.Delay = 10

        For Each PF As PatchFile In PatchFileList

            ' This is tested before any work, so a failure flagged while handling the previous
            ' file stops the whole run here.
            If isWorkInterrupted = True Then
                Exit For
            End If

            ' The window moves forward before the skip checks, so skipped files still use up their
            ' share and the bar still ends at 100.
            bbBar.StepMinimum = CInt(count * ProgStep)
            count = count + 1
            bbBar.StepMaximum = CInt(count * ProgStep)

            If PF.IsUnknownFile Or PF.IsAmbiguous Then
                Continue For
            End If

            ' When only the game's own files may be touched, files flagged as extras are left out
            ' entirely, including their backup.
            If canOnlyEAFiles = True And PF.IsBHExtraFile = True Then
                Continue For
            End If

            ' This backup step runs before the install route is chosen, so a .lua or .db file is
            ' backed up even when the plain-copy route later skips it.
            Dim ext As String = System.IO.Path.GetExtension(PF.FileName)
            Select Case ext
                Case ".ini", ".bin", ".db", ".xml", ".cbac", ".dlc", ".lua"
                    ' Backups exist only for targets that are already there. They are stored by
                    ' file name alone in Manager.BackupPath, and each one overwrites any earlier
                    ' copy of the same name.
                    If File.Exists(PF.FifaName) Then
                        Dim BackupFile As String = Manager.BackupPath & "\" & PF.FileName
                        Try
                            File.Copy(PF.FifaName, BackupFile, True)
                            WriteLogLine(MakeBackup & ": " & PF.FileName)
                        Catch ex As Exception
                            ' A failed backup only shows a message, and the install of this file
                            ' still goes ahead.
                            Sentinel.ShowMessage(252, PF.FileName)
                        End Try
                    End If
                ' .dbt and .dbc commands change the database as a whole, so the complete database
                ' file is copied. This happens again for every such command file, and each copy
                ' overwrites the last.
                Case ".dbt", ".dbc"
                    If canModifyDB = True Then
                        Dim TheDBResource As String = i68GameManager.GamePath & "\Game\data\db\fifa_ng_db.db"
                        Dim TheDBTarget As String = Manager.BackupPath & "\fifa_ng_db.db"
                        If File.Exists(TheDBResource) Then
                            Try
                                File.Copy(TheDBResource, TheDBTarget, True)
                                WriteLogLine(BackupDB)
                            Catch ex As Exception
                                Sentinel.ShowMessage(252, "fifa_ng_db.db")
                            End Try
                        End If
                    End If
                ' A .rmc or .rmcom script edits the .lua of the same base name, so that .lua is the
                ' file backed up.
                Case ".rmc", ".rmcom"
                    If canModifyLUA = True Then
                        If Manager.CopyREVMODFiles = False Then
                            If Debugger.IsAttached Then Debugger.Break()
                        End If
                        ' The script edits the .lua file with its own base name, so for example
                        ' "kits.rmc" backs up ...\lua\assets\kits.lua as kits.lua in the backup
                        ' folder.
                        Dim ResourceLuaFile As String = i68GameManager.GamePath & "\Game\data\fifarna\lua\assets\" & Path.GetFileNameWithoutExtension(PF.FileName) & ".lua"
                        Dim BackupLuaFile As String = Manager.BackupPath & "\" & Path.GetFileNameWithoutExtension(PF.FileName) & ".lua"
                        If File.Exists(ResourceLuaFile) Then
                            Try
                                File.Copy(ResourceLuaFile, BackupLuaFile, True)
                                WriteLogLine(MakeBackup & ": " & Path.GetFileName(ResourceLuaFile))
                            Catch ex As Exception
                                Sentinel.ShowMessage(252, Path.GetFileNameWithoutExtension(PF.FileName) & ".lua")
                            End Try
                        End If
                    End If
            End Select

            ' The three routes exclude each other: database command files are handled first,
            ' script command files second, and everything else is copied as a loose file.
            If PF.IsDBCommandFile Then
                If canModifyDB = True Then
                    Dim ext2 As String = Path.GetExtension(PF.FileName)
                    Select Case ext2
                        ' A .dbt file is read as a Unicode text table from the folder of its
                        ' source. If loading fails, the file is logged as failed and skipped, and
                        ' IsDatabaseChanged is left as it was.
                        Case ".dbt"
                            Dim dbcmdr As New i68DBCommander
                            dbcmdr.Bar = bbBar
                            dbcmdr.MainDatabase = i68GameManager.Database
                            Dim myTXF As New TXTFile
                            Try
                                myTXF.Path = Path.GetDirectoryName(PF.SourceName)
                                myTXF.FileName = PF.FileName
                                myTXF.EncodingSet = "unicode"
                                myTXF.LoadTable()
                            Catch ex As Exception
                                Sentinel.ShowMessage(201, PF.FileName)
                                WriteLogLine(KO)
                                Continue For
                            End Try
                            WriteLogLine("***************************")
                            ' Only two file names are merged into the database. Any other .dbt
                            ' name is loaded and then left unused.
                            Select Case PF.FileName
                                Case "teamkits.dbt"
                                    ' When CurrentTeam.ID is 0, the overload without a team ID is
                                    ' called. Otherwise the merge is given that team's ID.
                                    If Not CurrentTeam.ID = 0 Then
                                        dbcmdr.MergeKitsTable(myTXF.Table, True, CurrentTeam.ID)
                                    Else
                                        dbcmdr.MergeKitsTable(myTXF.Table, True)
                                    End If
                                    dbcmdr.SortKitsTable()
                                Case "referee.dbt"
                                    ' The referee table is cleaned before the merge and sorted
                                    ' afterward, so the sort runs over the merged rows.
                                    dbcmdr.CleanRefereesTable()
                                    dbcmdr.MergeRefereesTable(myTXF.Table, True)
                                    dbcmdr.SortRefereesTable()
                            End Select
                        Case ".dbc"
                            Dim dbcmdr As New i68DBCommander
                            dbcmdr.Bar = bbBar
                            dbcmdr.MainDatabase = i68GameManager.Database
                            ' A .dbc file is passed by its full path, and i68DBCommander reads and
                            ' applies the commands itself.
                            dbcmdr.ScanCommandFile(PF.FileInfo.FullName)
                        Case ".dbxls"
                    End Select
                    ' This is set for every database command file that reaches this point, whether
                    ' or not its extension matched a case above.
                    IsDatabaseChanged = True
                Else
                    ' With database editing turned off, the command file is only logged as not
                    ' processed, and the run continues.
                    WriteLogLine(PF.FileName & ": " & skippingCommands)
                End If
            ElseIf PF.IsRMODCommandFile = True Then
                If canModifyLUA = True Then
                    Dim extRev As String = Path.GetExtension(PF.FileName)
                    Select Case extRev
                        Case ".rmc", ".rmcom"
                            ' The worker is configured with the program, game and assets paths
                            ' plus the script and its target .lua. It then runs CopyFiles,
                            ' ExecuteScript and DeleteFiles in that order. If CopyFiles fails,
                            ' nothing is executed and only a message is shown. A failed script is
                            ' logged but does not set isWorkInterrupted.
                            Dim RevMod As New RevModWorker
                            RevMod.ProgramPath = Manager.ResourcesPath
                            RevMod.FifaPath = i68GameManager.GamePath
                            RevMod.WorkingPath = i68GameManager.GamePath & "\Game\data\fifarna\lua\assets"
                            RevMod.WorkingFile = PF.SourceName
                            RevMod.LuaFile = Path.GetFileNameWithoutExtension(PF.FileName) & ".lua"
                            WriteLogLine("***************************")
                            WriteLogLine(InstallingLUA)
                            If RevMod.CopyFiles Then
                                WriteLogLine(UpdatingLUA)
                                If RevMod.ExecuteScript Then
                                    WriteLogLine(OK)
                                Else
                                    WriteLogLine(KO)
                                End If
                                If Not RevMod.DeleteFiles Then
                                End If
                                WriteLogLine("***************************")
                            Else
                                Sentinel.ShowMessage(128, "rm13.exe")
                            End If
                    End Select
                Else
                    WriteLogLine(PF.FileName & ": " & skippingCommands)
                End If
            Else
                ' A loose .lua or .db file is skipped when that kind of editing is disabled, even
                ' though its backup above has already been made.
                If Not canModifyLUA And System.IO.Path.GetExtension(PF.FileName) = ".lua" Then
                    Continue For
                End If
                If Not canModifyDB And System.IO.Path.GetExtension(PF.FileName) = ".db" Then
                    Continue For
                End If
                Try
                    ' If the target folder cannot be created, the whole run is aborted: the flag
                    ' is set and ExitApplication is called, not just this file skipped.
                    If Not Directory.Exists(Path.GetDirectoryName(PF.FifaName)) Then
                        Directory.CreateDirectory(Path.GetDirectoryName(PF.FifaName))
                    End If
                Catch ex As Exception
                    Manager.ShowAlertMessage(43, Path.GetDirectoryName(PF.FifaName))
                    WriteLogLine("***************************")
                    WriteLogLine(Date.Now.ToString & ": abort")
                    isWorkInterrupted = True
                    ExitApplication()

                End Try
                ' This reduces to "target absent, or overwriting allowed". The source must also
                ' exist and its path must differ from the target, because File.Copy onto itself
                ' would fail.
                If Not File.Exists(PF.FifaName) Or (File.Exists(PF.FifaName) And canOverwriteFiles = True) Then
                    If File.Exists(PF.SourceName) And Not PF.SourceName = PF.FifaName Then
                        ' A target in use or read-only stops the install as a busy index does.
                        Try
                            File.Copy(PF.SourceName, PF.FifaName, True)
                        Catch ex As Exception
                            Sentinel.ShowMessage(201, PF.FifaName)
                            WriteLogLine(KO)
                            isWorkInterrupted = True
                            Continue For
                        End Try

                        ' In exit-cleaning mode the source is deleted after a successful copy,
                        ' unless IsBusy reports that it is still in use.
                        If needExitCleaning = True Then

                            If Not i68Functions.IsBusy(PF.SourceName) Then
                                File.Delete(PF.SourceName)
                            End If
                        End If
                        WriteLogLine(Instaling & " " & PF.FileName)
                    End If
                End If

                ' This runs even when the copy above was skipped. For every archive that
                ' Manager.FindFifaEAFiles lists under this relative name, the reference is removed
                ' from that archive's index.
                Dim FoundedFiles As List(Of PatchFile) = Manager.FindFifaEAFiles(PF.RelativeName)

                For indexed As Integer = 0 To FoundedFiles.Count - 1
                    Dim fn As String = FoundedFiles(indexed).BigName
                    Dim fn2 As String = Strings.Left(fn, Len(fn) - 4) & ".bh"
                    If Not InStr(fn2, "heads") = 0 Then
                        fn2 = "data\ui\imgassets\heads\" & fn2
                    End If
                    ' The index is checked under GamePath\Game\ before the delete. A busy index
                    ' and a failed delete are handled the same way.
                    If Not i68Functions.IsBusy(i68GameManager.GamePath & "\Game\" & fn2) Then
                        Dim Deleted As Boolean = Manager.DeleteFileReference(fn, PF.RelativeName)
                        If Deleted Then
                            WriteLogLine(DeletingFile & " " & System.IO.Path.GetFileName(PF.FileName) & " " & FromWord & " " & fn2)
                        Else
                            ' isAlreadyMessaged limits these dialogs to one per run, although
                            ' every failure is still logged.
                            If Not isAlreadyMessaged Then
                                Sentinel.ShowMessage(202, fn2)
                            End If
                            isAlreadyMessaged = True
                            WriteLogLine(KO)
                            isWorkInterrupted = True
                            ' Continue For here moves to the next archive in the inner loop, so
                            ' the remaining indexes are still tried, and the outer loop ends on
                            ' its next pass.
                            Continue For
                        End If
                    Else
                        If Not isAlreadyMessaged Then
                            Sentinel.ShowMessage(201, fn2)

                        End If
                        isAlreadyMessaged = True
                        WriteLogLine(KO)
                        isWorkInterrupted = True
                        Continue For
                    End If
                Next
            End If

        Next

        ' When the database does not need saving or cannot be changed, the run ends here with the
        ' elapsed time. Otherwise Wait is called.
        If RequiresDatabase = False Or (RequiresDatabase = True And canModifyDB = False) Then
            ' Both times go through their default string form, which has no fractions of a second,
            ' so the logged span is in whole seconds.
            Dim Finishing As Date = Date.Parse(Date.Now.ToString)

            Dim ComputingTime As System.TimeSpan = Finishing.Subtract(CDate(StartProcess.ToString))
            WriteLogLine(ComputingTime.ToString & ": done")

            WriteLogLine("***************************")

        Else
            Wait()
        End If

    End Sub

    ''' <summary>
    ''' This matches the Application.ThreadException signature. It shows the exception message in a
    ''' blocking dialog and then ends the application.
    ''' </summary>
    Public Shared Sub InterceptINThreadErrors(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim dgb As New i68MsgBox(i68MsgBox.DialogStyle.BlockingError, "Unhandled exception detected.", e.Exception.Message)
        dgb.ShowDialog()
        Application.Exit()

    End Sub

    ''' <summary>
    ''' This matches the AppDomain.UnhandledException signature. It shows the full ToString of the
    ''' exception object, with its stack trace, and then calls Application.Exit.
    ''' </summary>
    Public Shared Sub InterceptOUTThreadErrors(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        MsgBox(e.ExceptionObject.ToString, vbInformation, "Unhandled exception detected.")
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Players are reloaded from the database table only when the database is open. Otherwise
    ''' Manager.Players is returned as it already stands, and the log names the exported table as
    ''' the source.
    ''' </summary>
    Public Function LoadPlayers() As List(Of FifaPlayer)

        With LanguageReader
            .SectionName = "AppWords"
            .KeyName = "PlayerListLoaded"
            Dim PlayerListLoaded As String = .ReadKey
            If PlayerListLoaded = "" Then
                PlayerListLoaded = "Player list loaded"
            End If
            .KeyName = "PlayerListLoadFrom1"
            Dim PlayerListLoadFrom1 As String = .ReadKey
            If PlayerListLoadFrom1 = "" Then
                PlayerListLoadFrom1 = "from EASport Database."
            End If
            .KeyName = "PlayerListLoadFrom2"
            Dim PlayerListLoadFrom2 As String = .ReadKey
            If PlayerListLoadFrom2 = "" Then
                PlayerListLoadFrom2 = "from EASport Exported Player Table."
            End If

            Dim LoadFrom As String

            If Manager.DatabaseIsOpen Then
                ' The argument passed to LoadPlayerListfromDBTable is always True here.
                Manager.LoadPlayerListfromDBTable(True)
                LoadFrom = PlayerListLoadFrom1
            Else
                LoadFrom = PlayerListLoadFrom2
            End If

            WriteLogLine(PlayerListLoaded & " " & LoadFrom)

            MainLabelText = PlayerListLoaded & "."

            Return Manager.Players
        End With
    End Function
    ''' <summary>
    ''' Teams come from the open database, filtered by RequiresIard68Data. Otherwise they are loaded
    ''' from the exported table in Manager.ServicePath.
    ''' </summary>
    Public Sub LoadTeams()


        With LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TeamListLoaded"
            Dim ListLoaded As String = .ReadKey
            If ListLoaded = "" Then
                ListLoaded = "Team list loaded"
            End If
            .KeyName = "TeamListLoadFrom1"
            Dim ListLoadFrom1 As String = .ReadKey
            If ListLoadFrom1 = "" Then
                ListLoadFrom1 = "from EASport Database."
            End If
            .KeyName = "TeamListLoadFrom2"
            Dim ListLoadFrom2 As String = .ReadKey
            If ListLoadFrom2 = "" Then
                ListLoadFrom2 = "from EASport Exported Teams Table."
            End If
            Dim LoadFrom As String

            If Manager.DatabaseIsOpen Then
                Manager.LoadTeamListfromDBTable(RequiresIard68Data)
                LoadFrom = ListLoadFrom1
            Else
                Manager.LoadTeamListfromEAExportedTable(Manager.ServicePath, "", "0")
                LoadFrom = ListLoadFrom2
            End If

            WriteLogLine(ListLoaded & " " & LoadFrom)

            MainLabelText = ListLoaded & "."
        End With

    End Sub

    ''' <summary>
    ''' The status moves from Initializing to Waiting only if InitializeSystem left
    ''' isWorkInterrupted False. Otherwise the application exits. trdWork is aborted in both cases,
    ''' and if this method runs on trdWork, the call ends the current thread.
    ''' </summary>
    Public Sub OpenApplication()
        CurrentStatus = FormStatusModes.Initializing
        InitializeSystem()
        If isWorkInterrupted = False Then
            CurrentStatus = FormStatusModes.Waiting
        Else
            If Debugger.IsAttached Then Debugger.Break()
            ExitApplication()
        End If

        trdWork.Abort()
    End Sub

    ''' <summary>
    ''' The steps run in order: make sure the db folder exists, provide the database and its meta
    ''' XML if they are missing, then open the database. A missing or failed file only disables
    ''' database editing and returns, while a failed open sets isWorkInterrupted.
    ''' </summary>
    Public Sub OpenDBFile()
        CurrentStatus = FormStatusModes.Reading
        With LanguageReader
            .SectionName = "MainWords"
            .KeyName = "DBOpening"
            Dim DBOpening As String = .ReadKey
            If DBOpening = "" Then
                DBOpening = "Opening database files..."
            End If
            .KeyName = "DBOpened"
            Dim DBOpened As String = .ReadKey
            If DBOpened = "" Then
                DBOpened = "Database succesfully opened."
            End If
            .KeyName = "DBNotOpened"
            Dim DBNotOpened As String = .ReadKey
            If DBNotOpened = "" Then
                DBNotOpened = "Error opening database."
            End If

            MainLabelText = DBOpening

            WriteLogLine(DBOpening)

            ' The bar runs quickly over 0–50 while the files are prepared, then slowly over 35–99
            ' while the database opens.
            bbBar.Delay = 1
            bbBar.StepMinimum = 0
            bbBar.StepMaximum = 50

            If isWorkInterrupted = True Then
                Exit Sub
            End If

            ' A folder that cannot be created ends this method without setting any flag, so the
            ' caller sees only the message.
            If Not Directory.Exists(i68GameManager.GamePath & "\Game\data\db") Then
                Try
                    Directory.CreateDirectory(i68GameManager.GamePath & "\Game\data\db")
                Catch ex As Exception
                    Sentinel.ShowMessage(126, "...\data\db")
                    Exit Sub
                End Try
            End If

            If Not File.Exists(Manager.DatabaseFileName) Then
                ' The Fifa11 version gets its database files through ExtractDBFile, and every
                ' other version through CopyDBFile. The .db file is handled first, and the meta
                ' XML is never tried if it fails.
                If Manager.GameVersionOn = i68GameManager.GameVersions.Fifa11 Then
                    If Manager.ExtractDBFile(Manager.DatabaseFileName) = False Then
                        Sentinel.ShowMessage(127, "fifa_ng_db.db")
                        canModifyDB = False
                        Exit Sub
                    End If
                    If Manager.ExtractDBFile(Manager.DatabaseXMLFileName) = False Then
                        Sentinel.ShowMessage(127, "fifa_ng_db-meta.xml")
                        canModifyDB = False
                        Exit Sub
                    End If
                Else
                    If Manager.CopyDBFile(Manager.DatabaseFileName) = False Then
                        Sentinel.ShowMessage(128, "fifa_ng_db.db")
                        canModifyDB = False
                        Exit Sub
                    End If
                    If Manager.CopyDBFile(Manager.DatabaseXMLFileName) = False Then
                        Sentinel.ShowMessage(128, "fifa_ng_db-meta.xml")
                        canModifyDB = False
                        Exit Sub
                    End If
                End If

            End If

            bbBar.Delay = 80
            bbBar.StepMinimum = 35
            bbBar.StepMaximum = 99

            If isWorkInterrupted = True Then
                Exit Sub
            End If

            ' Only this outcome sets isWorkInterrupted, which callers test to stop later steps.
            If Manager.OpenDatabase() Then
                WriteLogLine(DBOpened)
                MainLabelText = DBOpened
            Else
                WriteLogLine(DBNotOpened)
                MainLabelText = DBNotOpened
                isWorkInterrupted = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' A new FifaEnvironment is built and a file table is created from the game path. A Nothing
    ''' result is treated as fatal: the work is flagged, a message is shown and the application
    ''' exits.
    ''' </summary>
    Public Sub OpenRinaldoEnvironment()
        With LanguageReader
            .SectionName = "MainWords"
            .KeyName = "EnvironmentOpening"
            Dim EnvironmentOpening As String = .ReadKey
            If EnvironmentOpening = "" Then
                EnvironmentOpening = "Opening environment..."
            End If
            .KeyName = "EnvironmentOpened"
            Dim EnvironmentOpened As String = .ReadKey
            If EnvironmentOpened = "" Then
                EnvironmentOpened = "Fifa system succesfully opened."
            End If
            .KeyName = "EnvironmentNotOpened"
            Dim EnvironmentNotOpened As String = .ReadKey
            If EnvironmentNotOpened = "" Then
                EnvironmentNotOpened = "Error opening fifa system."
            End If

            WriteLogLine(EnvironmentOpening)

            ' The bar runs over 26–99 while the file table is created, which is the slow part of
            ' this method.
            bbBar.Delay = 80
            bbBar.StepMinimum = 26
            bbBar.StepMaximum = 99


            If isWorkInterrupted = True Then
                Exit Sub
            End If

            i68GameManager.SelterelEnvironment = New FifaLibrary.FifaEnvironment
            i68GameManager.Fat = FifaLibrary.FifaFat.Create(i68GameManager.GamePath)
            If Not i68GameManager.Fat Is Nothing Then
                WriteLogLine(EnvironmentOpened)
            Else
                WriteLogLine(EnvironmentNotOpened)
                MainLabelText = EnvironmentNotOpened
                isWorkInterrupted = True
                Sentinel.ShowMessage(121, "FifaLibrary12.dll")
                Application.Exit()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Settings are read from an INI file named after Application.ProductName, in a folder under My
    ''' Documents whose name includes Manager.GameVersionFor. It returns False when any read or
    ''' conversion throws, and values assigned before the throw stay in place.
    ''' </summary>
    Public Overridable Function ReadIniFile() As Boolean

        Dim myIni As New INIFile

        myIni.FileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\lanvinor" & Manager.GameVersionFor.ToString & "\" & Application.ProductName & ".ini"

        Try

            With myIni

                .SectionName = "Settings"
                .KeyName = "DefaultLanguage"
                Dim LangValue As String = .ReadKey
                ' Val reads the leading number and gives 0 when there is none, so "2" gives 2,
                ' "2x" also gives 2 and an empty value gives 0.
                CurrentLanguage = Val(LangValue)

                .KeyName = "DefaultPath"
                Dim pathValue As String = .ReadKey
                ' GamePath is cleared both for the literal "None" and for a folder that no longer
                ' exists, so later code sees the same Nothing in either case.
                If pathValue = "None" Then
                    i68GameManager.GamePath = Nothing
                Else
                    If Directory.Exists(pathValue) Then
                        i68GameManager.GamePath = pathValue
                    Else
                        i68GameManager.GamePath = Nothing
                    End If
                End If

                .KeyName = "GameVersion"
                Dim iGameVersion As String = .ReadKey
                ' CInt throws on an empty or non-numeric value, which makes the method return
                ' False with the language and path already set.
                Manager.GameVersionOn = CInt(iGameVersion)

            End With


        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

End Class
