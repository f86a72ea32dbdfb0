' Finds the game installation, keeps the paths and the loaded database that the rest of the
' program shares, and wraps FifaFSWorker and FifaLibrary.DbFile calls so that archive and database
' work becomes a single method call. GetGamePath (falling back to GetGamePathII) fills GamePath
' and GameVersionOn, and GetResourcesPath fills ResourcesPath; each archive method then builds a
' fresh FifaFSWorker from those paths plus an archive name, so both must be set before any archive
' call. GetFifaFilesList points PrintFileList at ServicePath, and FindBigFile, FindFifaFiles and
' FindFifaEAFiles later search the .txt listings in that same folder. OpenDatabase fills the
' shared Database, the Load and Select methods rebuild the Teams, Players and PlayersNames lists
' from its tables, and SaveDatabase writes it back. Where a method catches exceptions, it turns
' them into a False or Nothing result, in many cases after a modal ShowAlertMessage dialog.
Imports FifaLibrary
''' <summary>
''' Holds the game paths, the loaded database and the team, player and name lists built from it,
''' plus the operations on the game's .big archives and their .bh indexes. GamePath, Database, Fat
''' and SelterelEnvironment are Shared, so one value serves all instances.
''' </summary>
Public Class i68GameManager
#Region " Enumerations "
    ''' <summary>
    ''' Each member's value equals the version number it names, so GetGamePath can turn its loop
    ''' counter straight into a member with CType, for example 14 becomes Fifa14. Undefined (0) is
    ''' the default of any GameVersions property that was never assigned.
    ''' </summary>
    Public Enum GameVersions
        Fifa15 = 15
        Fifa14 = 14
        Fifa13 = 13
        Fifa12 = 12
        Fifa11 = 11
        Fifa10 = 10
        Fifa09 = 9
        Fifa08 = 8
        Fifa06 = 6
        BEFORE_FIFA_06 = 5
        Undefined = 0
    End Enum
#End Region
#Region " Properties "
    ''' <summary>
    ''' Read only by SetExternalLibraries; "32b" and "64b" pick which library copies are made, and
    ''' any other value, including Nothing, makes that method copy nothing and still return True.
    ''' </summary>
    Public Property Architecture As String
    ''' <summary>
    ''' Set by GetGamePath or GetGamePathII to the version that was found. CopyDBFile,
    ''' CopyREVMODFiles and ExtractDBFile branch on it, and a version those methods do not list only
    ''' triggers a debugger break.
    ''' </summary>
    Public Property GameVersionOn As GameVersions
    ''' <summary>
    ''' GetGamePath tries the WOW6432NODE registry keys for a version g only while this value is at
    ''' least g. Left at its default of Undefined (0), those keys are never read.
    ''' </summary>
    Public Property GameVersionFor As GameVersions
    Public Property IsGameVersionStrict As Boolean = False
    ''' <summary>
    ''' Set to True only by the demo fallbacks in GetGamePath; nothing in this class sets it back to
    ''' False.
    ''' </summary>
    Public Property IsDemoVersion As Boolean = False
    Public Property BackupPath As String
    ''' <summary>
    ''' Shared, so one detected path serves every instance. Paths found in the registry are stored
    ''' without a trailing backslash, which is why callers append "\Game\" themselves. GetGamePath
    ''' only searches while this is Nothing.
    ''' </summary>
    Public Shared Property GamePath As String
    ''' <summary>
    ''' Filled by GetGamePath's sibling GetResourcesPath and handed to every FifaFSWorker as
    ''' ProgramPath; it also holds the i68Teams.xlsx file that the team loaders look for.
    ''' </summary>
    Public Property ResourcesPath As String
    ''' <summary>
    ''' Folder of the .txt archive listings: GetFifaFilesList uses it as the worker's WorkingPath,
    ''' and the three Find methods read every .txt file in it.
    ''' </summary>
    Public Property ServicePath As String
    Public Shared Property SelterelEnvironment As FifaLibrary.FifaEnvironment
    Public Shared Property Fat As FifaLibrary.FifaFat
    ''' <summary>
    ''' Shared DataSet: OpenDatabase replaces it, the Load and Select methods read it, SaveDatabase
    ''' writes it out, and Dispose, UndoDBChanges and UpdateDBChanges act on it for every instance
    ''' at once.
    ''' </summary>
    Public Shared Property Database As DataSet
    ''' <summary>
    ''' Used together with DatabaseXMLFileName by the parameterless OpenDatabase and SaveDatabase;
    ''' the XML file is passed to FifaLibrary.DbFile alongside the database file, and the
    ''' two-argument SaveDatabase reuses the XML name too.
    ''' </summary>
    Public Property DatabaseFileName As String
    Public Property DatabaseXMLFileName As String
    ''' <summary>
    ''' Set to True only by a successful parameterless OpenDatabase; apart from the constructor
    ''' nothing here sets it back to False.
    ''' </summary>
    Public Property DatabaseIsOpen As Boolean
    Public Property Players As List(Of FifaPlayer)
    Public Property PlayersNames As List(Of FifaName)
    Public Property Teams As List(Of FifaTeam)
    Public Property OS() As String
        Get
            Return _OS
        End Get
        Set(ByVal value As String)
            _OS = value
        End Set
    End Property
#End Region

#Region " Fields "
    Private _OS As String
#End Region

#Region " Methods "
    ''' <summary>
    ''' Creating the three lists up front lets the Load and Select methods call Clear on them
    ''' without a null check.
    ''' </summary>
    Public Sub New()
        DatabaseIsOpen = False
        Teams = New List(Of FifaTeam)
        Players = New List(Of FifaPlayer)
        PlayersNames = New List(Of FifaName)
    End Sub
    ''' <summary>
    ''' For versions 12 to 14, copies the file of the same name from the FifaFiles folder under the
    ''' form's shared Manager's ResourcesPath over FifaFileName (overwriting it), then removes that
    ''' file's entry from data0.big's index through the Integer overload of DeleteFileReference,
    ''' with 0 selecting data0.big.
    ''' </summary>
    Public Function CopyDBFile(ByVal FifaFileName As String) As Boolean
        Try
            Select Case GameVersionOn
                Case GameVersions.Fifa12, GameVersions.Fifa13, GameVersions.Fifa14

                    IO.File.Copy(i68FifaForm.Manager.ResourcesPath & "\FifaFiles\" & IO.Path.GetFileName(FifaFileName), FifaFileName, True)
                    ' Strips the "GamePath\Game\" prefix to get the archive-relative name.
                    ' Example: GamePath "C:\G" and FifaFileName "C:\G\Game\data\db\x.db" give a
                    ' prefix length of 10 and the result "data\db\x.db". FifaFileName must start
                    ' with that prefix; a name shorter than the prefix makes Right throw, which
                    ' ends in False.
                    Dim relativeName As String = Right(FifaFileName, Len(FifaFileName) - Len(GamePath & "\Game\"))
                    DeleteFileReference(0, relativeName)

                ' Any other version only breaks into an attached debugger; without one nothing is
                ' copied and the method still returns True.
                Case Else
                    If Debugger.IsAttached Then Debugger.Break()
            End Select

        Catch
            ' Any failure, from the copy or from the reference removal, returns False without
            ' showing a message.
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' For versions 12 to 14, copies every .lua file found under the FifaFiles resource folder into
    ''' the game's data\fifarna\lua\assets folder and removes each one's entry from data0.big's
    ''' index, so the index no longer lists names that now exist as loose files.
    ''' </summary>
    Public Function CopyREVMODFiles() As Boolean
        Try
            Select Case GameVersionOn
                Case GameVersions.Fifa12, GameVersions.Fifa13, GameVersions.Fifa14
                    Dim FifaFileList As New List(Of String)
                    ' The file list is filled through the ByRef-style list argument and comes from
                    ' the form's shared Manager's ResourcesPath, not from this instance's.
                    i68Functions.CreatePathFilesList(i68FifaForm.Manager.ResourcesPath & "\FifaFiles", ".lua", FifaFileList)

                    ' Both folders are created only when the lua folder is missing. A failure here
                    ' is swallowed, so it surfaces later as a failed copy, which makes the whole
                    ' method return False.
                    If Not System.IO.Directory.Exists(GamePath & "\Game\data\fifarna\lua") Then
                        Try
                            System.IO.Directory.CreateDirectory(GamePath & "\Game\data\fifarna\lua")
                            System.IO.Directory.CreateDirectory(GamePath & "\Game\data\fifarna\lua\assets")
                        Catch ex As Exception
                        End Try
                    End If

                    ' The index entry is removed for every listed file, including the ones that
                    ' were skipped because they already existed in the assets folder.
                    For Each FifaFileName As String In FifaFileList
                        ' Only the file name is kept, so files from different subfolders of
                        ' FifaFiles land side by side in assets, and a later one with the same
                        ' name is skipped by the existence check.
                        Dim dbFullName As String = GamePath & "\Game\data\fifarna\lua\assets\" & IO.Path.GetFileName(FifaFileName)

                        ' An existing file in assets is left untouched, so the overwrite flag on
                        ' the copy never comes into play.
                        If Not System.IO.File.Exists(dbFullName) Then
                            IO.File.Copy(FifaFileName, dbFullName, True)
                        End If
                        ' Same prefix stripping as in CopyDBFile, for example
                        ' "C:\G\Game\data\fifarna\lua\assets\a.lua" becomes
                        ' "data\fifarna\lua\assets\a.lua"; DeleteFileReference then turns the
                        ' backslashes into forward slashes.
                        Dim relativeName As String = Right(dbFullName, Len(dbFullName) - Len(GamePath & "\Game\"))
                        DeleteFileReference(0, relativeName)
                    Next

                Case Else
                    If Debugger.IsAttached Then Debugger.Break()
            End Select
        Catch
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Removes one file's entry from the .bh index of a named archive. BigFileName must include the
    ''' extension, because the existence check below joins it directly onto the game folder. A
    ''' missing archive counts as success and returns True.
    ''' </summary>
    Public Function DeleteFileReference(ByVal BigFileName As String, ByVal FileName As String) As Boolean
        Try
            Dim FifaFSManager As New FifaFSWorker
            With FifaFSManager
                .ProgramPath = ResourcesPath
                .FifaPath = GamePath
                .WorkingPath = GamePath & "\Game\"
                .CurrentArchive = BigFileName
                If InStr(.CurrentArchive, "heads") <> 0 Then
                    .CurrentArchive = "data\ui\imgassets\heads\" & BigFileName
                End If

                ' Archive entries are addressed with forward slashes, so "data\db\x.db" becomes
                ' "data/db/x.db"; FifaFSWorker receives the entry in that form.
                .WorkingFile = FileName.Replace("\", "/")
                If IO.File.Exists(.WorkingPath & .CurrentArchive) Then
                    ' Unlike the Integer overload, this overload passes on a False from
                    ' RemoveBHReference as its own result.
                    If Not .RemoveBHReference() = True Then
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Same job as the String overload, but for data&lt;id&gt;.big, for example 3 selects
    ''' data3.big. The worker's WorkingPath is GamePath itself while the existence check looks under
    ''' GamePath\Game.
    ''' </summary>
    Public Function DeleteFileReference(ByVal BigFileID As Integer, ByVal FileName As String) As Boolean
        Try
            Dim FifaFSManager As New FifaFSWorker
            With FifaFSManager
                .ProgramPath = ResourcesPath
                .FifaPath = GamePath
                .WorkingPath = GamePath
                .CurrentArchive = "data" & BigFileID.ToString & ".big"
                .WorkingFile = FileName.Replace("\", "/")
                If IO.File.Exists(GamePath & "\Game\" & .CurrentArchive) Then
                    ' Only an exception leads to False here; the result of RemoveBHReference is
                    ' not checked, and a missing archive also returns True.
                    .RemoveBHReference()
                End If
            End With
        Catch ex As Exception
            ' Message 52 is modal, so a caller looping over many files stops at the first failure
            ' until the user closes the dialog.
            Call ShowAlertMessage(52, "")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Disposes the shared Database for every instance; with no database opened yet, Database is
    ''' Nothing and this call throws, since there is no Try block.
    ''' </summary>
    Public Sub Dispose()
        Database.Dispose()
    End Sub
    Public Function ExtractDBFile(ByVal FifaFileName As String) As Boolean
        Dim FifaFSManager As New FifaFSWorker
        Try
            With FifaFSManager
                .ProgramPath = ResourcesPath
                .FifaPath = GamePath
                .WorkingPath = GamePath
                ' The archive name is given without extension here, as for the other extract, list
                ' and regenerate calls in this class; ".big" is added only where RemoveBHReference
                ' is called.
                .CurrentArchive = "data0"
                .WorkingFile = "data/db/" & IO.Path.GetFileName(FifaFileName)
                ' A missing data0.big is reported with message 55 naming the archive, then False
                ' is returned.
                If IO.File.Exists(GamePath & "\Game\" & .CurrentArchive & ".big") Then
                    .ExtractFileAs(FifaFileName)
                    If IO.File.Exists(FifaFileName) Then
                        ' The version check runs only after the extract has produced FifaFileName;
                        ' a missing output returns False without a message.
                        Select Case GameVersionOn
                            Case GameVersions.Fifa12
                                Exit Select
                            Case GameVersions.Fifa11
                                .DecompressFile(FifaFileName)
                                .RemoveFile()
                                ' Switches the name from "data0" to "data0.big" because every
                                ' RemoveBHReference call in this class passes the archive name
                                ' with its extension.
                                .CurrentArchive &= ".big"
                                .RemoveBHReference()
                            Case Else
                                ' Other versions only break into an attached debugger; the extract
                                ' stays as extracted and the method returns True.
                                If Debugger.IsAttached Then Debugger.Break()
                        End Select
                    Else
                        Return False
                    End If
                Else
                    ShowAlertMessage(55, .CurrentArchive)
                    Return False
                End If
            End With
        Catch
            ' If the exception comes before CurrentArchive is assigned, the message is built with
            ' an empty name.
            ShowAlertMessage(55, FifaFSManager.CurrentArchive)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' BigFileNumber picks data&lt;n&gt;.big. The lowered, forward-slash name is at once the
    ''' archive entry and the target handed to ExtractFileAs; the tool writes it under ProgramPath,
    ''' where it is checked afterwards. A successful extract is always followed by DecompressFile.
    ''' </summary>
    Public Function ExtractFifaFilefromDataBigFiles(ByVal FifaFileName As String, ByVal BigFileNumber As Integer) As Boolean
        Dim FifaFSManager As New FifaFSWorker
        Try
            ' Example: "Data\DB\X.db" becomes "data/db/x.db", which is then both the archive entry
            ' name and the output path relative to ProgramPath.
            FifaFileName = FifaFileName.ToLower.Replace("\", "/")
            With FifaFSManager
                .ProgramPath = ResourcesPath
                .FifaPath = GamePath
                .WorkingPath = GamePath
                .CurrentArchive = "data" & BigFileNumber
                .WorkingFile = FifaFileName
                If IO.File.Exists(GamePath & "\Game\" & .CurrentArchive & ".big") Then
                    .ExtractFileAs(FifaFileName)
                    ' The extract is looked for at ProgramPath & "\" & the forward-slash name, for
                    ' example "<resources>\data/db/x.db"; Windows accepts the mixed separators.
                    If IO.File.Exists(.ProgramPath & "\" & FifaFileName) Then
                        .DecompressFile(FifaFileName)
                    Else
                        Return False
                    End If
                Else
                    ShowAlertMessage(55, .CurrentArchive)
                    Return False
                End If
            End With
        Catch
            ShowAlertMessage(55, FifaFSManager.CurrentArchive)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns the archive path, relative to the game folder, whose listing contains FileName, or
    ''' Nothing when no listing contains it. Listings are tried in the order CreateFolderFilesList
    ''' returns them, and the first one whose text contains the lowered, forward-slash name wins,
    ''' even if a later listing holds a closer match.
    ''' </summary>
    Public Function FindBigFile(ByVal FileName As String) As String
        Dim FifaTXTFile As New TXTFile
        Dim TXTFilesList As New ArrayList
        TXTFilesList = i68Functions.CreateFolderFilesList(ServicePath, ".txt")
        FileName = FileName.ToLower.Replace("\", "/")
        Try
            For Each t As String In TXTFilesList
                With FifaTXTFile
                    .FullName = t
                    If .SearchString(FileName) Then
                        ' The archive path is derived from the listing's file name, compared on
                        ' its first five characters, which is case-sensitive; for example
                        ' "data3.txt" falls to the last case and gives "data3.big".
                        Select Case Left(System.IO.Path.GetFileName(t), 5)
                            Case "cards"
                                ' Any listing whose name starts with "cards" maps to this one
                                ' fixed archive path, whatever the rest of its name is.
                                Return "dlc\dlc_CardsDLL\dlc\cards0.big"
                            Case "2dhea"
                                Return "data\ui\imgassets\heads\" & System.IO.Path.GetFileNameWithoutExtension(t) & ".big"
                            Case Else
                                Return System.IO.Path.GetFileNameWithoutExtension(t) & ".big"
                        End Select
                    End If
                End With
            Next
        Catch
            ' Failures show message 45 with the file name and return Nothing, the same value as
            ' "not found", so callers cannot tell the two apart by the result.
            Call ShowAlertMessage(45, IO.Path.GetFileName(FileName))
            Return Nothing
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns every archive-relative path, with backslashes, whose listing line contains the
    ''' searched name and whose file name part equals the searched file name. An empty list means no
    ''' match; Nothing means an exception.
    ''' </summary>
    Public Function FindFifaFiles(ByVal FileName As String) As ArrayList
        Dim FifaTXTFile As New TXTFile
        Dim FifaFilesList As New ArrayList
        Dim TXTFilesList As New ArrayList
        TXTFilesList = i68Functions.CreateFolderFilesList(ServicePath, ".txt")
        ' Only the slashes are normalised here; the name is lowered at each use below.
        FileName = FileName.Replace("\", "/")
        Try
            For Each t As String In TXTFilesList
                With FifaTXTFile
                    .FullName = t
                    If IO.File.Exists(.FullName) Then
                        Dim FileNamesList As New ArrayList
                        ' SearchStringLines returns the matching lines of one listing, or Nothing
                        ' when there are none, which is why the result is tested before the loop.
                        FileNamesList = .SearchStringLines(FileName.ToLower)
                        If Not IsNothing(FileNamesList) Then
                            For Each s As String In FileNamesList
                                ' A listing line is the entry path followed by ";" and further
                                ' fields; only the part before the first ";" is kept. Example:
                                ' "data/db/x.db;123" becomes "data\db\x.db".
                                Dim fn As String = s.Replace("/", "\")
                                fn = Split(fn, ";")(0)
                                ' Filters substring hits down to exact file name matches:
                                ' searching "data/db/x.db" also hits a line
                                ' "data/db/x.db.bak;...", but its file name "x.db.bak" differs
                                ' from "x.db", so it is dropped.
                                If System.IO.Path.GetFileName(fn) = System.IO.Path.GetFileName(FileName.ToLower) Then
                                    FifaFilesList.Add(fn)
                                End If
                            Next
                        End If
                    End If
                End With
            Next
        Catch
            Call ShowAlertMessage(45, System.IO.Path.GetFileName(FileName))
            Return Nothing
        End Try
        ' The same path can appear more than once when several listings contain it.
        Return FifaFilesList
    End Function
    ''' <summary>
    ''' Works like FindFifaFiles but returns PatchFile entries that also record the archive. BigName
    ''' is always the listing's base name plus ".big", without the "cards" and "2dhea" special cases
    ''' that FindBigFile applies.
    ''' </summary>
    Public Function FindFifaEAFiles(ByVal SearchingName As String) As List(Of i68FifaForm.PatchFile)
        Dim FifaTXTFile As New TXTFile
        Dim FifaFilesList As New List(Of i68FifaForm.PatchFile)
        Dim TXTFilesList As New ArrayList

        TXTFilesList = i68Functions.CreateFolderFilesList(ServicePath, ".txt")
        SearchingName = SearchingName.Replace("\", "/")
        Try
            For Each t As String In TXTFilesList
                With FifaTXTFile
                    .FullName = t
                    If IO.File.Exists(.FullName) Then
                        Dim EAFileNamesList As New ArrayList
                        EAFileNamesList = .SearchStringLines(SearchingName.ToLower)
                        If Not IsNothing(EAFileNamesList) Then
                            For Each s As String In EAFileNamesList
                                Dim EAOriginallFile As New i68FifaForm.PatchFile
                                EAOriginallFile.RelativeName = s.Replace("/", "\")
                                EAOriginallFile.RelativeName = Split(EAOriginallFile.RelativeName, ";")(0)
                                EAOriginallFile.FileName = System.IO.Path.GetFileName(EAOriginallFile.RelativeName)
                                ' Example: a hit in "data3.txt" records BigName "data3.big".
                                EAOriginallFile.BigName = System.IO.Path.GetFileNameWithoutExtension(.FullName) & ".big"
                                ' Same exact file name filter as in FindFifaFiles; entries that
                                ' are only substring hits are created and then discarded.
                                If EAOriginallFile.FileName = System.IO.Path.GetFileName(SearchingName.ToLower) Then
                                    FifaFilesList.Add(EAOriginallFile)
                                End If
                            Next
                        End If
                    End If
                End With
            Next
        Catch
            Call ShowAlertMessage(45, System.IO.Path.GetFileName(SearchingName))
            Return Nothing
        End Try
        Return FifaFilesList
    End Function
    ''' <summary>
    ''' Walks versions from GameVersionSearch down to 11 and returns True at the first hit. A value
    ''' below 11 runs no iteration and returns False, and so does a GamePath that is already set,
    ''' because every step checks that it is still Nothing. Example: searching from 14 with only the
    ''' plain key of version 13 holding a non-demo path, iteration 14 finds nothing anywhere and
    ''' iteration 13 stops at the first step with GameVersionOn = Fifa13.
    ''' </summary>
    Public Function GetGamePath(ByVal GameVersionSearch As Integer) As Boolean
        Dim SubKey As String = Nothing
        For g As Integer = GameVersionSearch To 11 Step -1
            ' First pass: the plain registry key, accepting only a path that does not contain
            ' "demo"; a demo path is reset to Nothing so the later steps still run.
            If GamePath Is Nothing Then
                SubKey = "SOFTWARE\EA SPORTS\FIFA " & g.ToString
                If i68Functions.ReadRegKey(SubKey, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(g, GameVersions)
                    GamePath = i68Functions.ReadRegKey(SubKey, "Install Dir")
                    ' The "demo" test is a substring test on the whole install path, so any folder
                    ' name containing it counts as a demo.
                    If InStr(GamePath, "demo") = 0 Then
                        If GamePath.EndsWith("\") Then
                            GamePath = GamePath.Substring(0, GamePath.Length - 1)
                        End If
                        Return True
                    Else
                        GamePath = Nothing
                    End If
                End If
            End If
            ' Second pass: the 32-bit view key, with the same demo rule and only while
            ' GameVersionFor is at least g.
            If GamePath Is Nothing And GameVersionFor >= g Then
                SubKey = "SOFTWARE\WOW6432NODE\EA SPORTS\FIFA " & g.ToString
                If i68Functions.ReadRegKey(SubKey, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(g, GameVersions)
                    GamePath = i68Functions.ReadRegKey(SubKey, "Install Dir")
                    If InStr(GamePath, "demo") = 0 Then
                        If GamePath.EndsWith("\") Then
                            GamePath = GamePath.Substring(0, GamePath.Length - 1)
                        End If
                        Return True
                    Else
                        GamePath = Nothing
                    End If
                End If
            End If
            ' The folder scan is run with GameVersionSearch, not g, so on every iteration it looks
            ' for the same requested version, and on success GameVersionOn becomes that version,
            ' not g.
            If GamePath Is Nothing Then
                If GetGamePathII(GameVersionSearch) = True Then Return True
            End If
            ' From here on demo installs are accepted: first the separate "<version> demo" key,
            ' which always sets IsDemoVersion.
            If GamePath Is Nothing Then
                SubKey = "SOFTWARE\EA SPORTS\FIFA " & g.ToString & " demo"
                If i68Functions.ReadRegKey(SubKey, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(g, GameVersions)
                    IsDemoVersion = True
                    GamePath = i68Functions.ReadRegKey(SubKey, "Install Dir")
                    If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                    Return True
                End If
            End If
            ' Then the plain and 32-bit keys are read again, now keeping a demo path and marking
            ' IsDemoVersion instead of rejecting it.
            If GamePath Is Nothing Then
                SubKey = "SOFTWARE\EA SPORTS\FIFA " & g.ToString
                If i68Functions.ReadRegKey(SubKey, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(g, GameVersions)
                    GamePath = i68Functions.ReadRegKey(SubKey, "Install Dir")
                    If Not InStr(GamePath, "demo") = 0 Then IsDemoVersion = True
                    If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                    Return True
                End If
            End If

            If GamePath Is Nothing And GameVersionFor >= g Then
                SubKey = "SOFTWARE\WOW6432NODE\EA SPORTS\FIFA " & g.ToString
                If i68Functions.ReadRegKey(SubKey, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(g, GameVersions)
                    GamePath = i68Functions.ReadRegKey(SubKey, "Install Dir")
                    If Not InStr(GamePath, "demo") = 0 Then IsDemoVersion = True
                    If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                    Return True
                End If
            End If
        Next g
        ' Reached only when no version from GameVersionSearch down to 11 was found by any step.
        Return False

    End Function
    ''' <summary>
    ''' Tries a fixed sequence of folders on drives C to K and keeps the first hit. GameVersionOn
    ''' becomes GameVersionSearch, and the path is stored as SearchFile or SearchFolder leave it,
    ''' without the trailing-backslash trimming that the registry results get.
    ''' </summary>
    Private Function GetGamePathII(ByVal GameVersionSearch As Integer) As Boolean
        Try
            ' Example: 14 gives "Fifa 14". The same variable is passed to every probe, and after a
            ' successful probe GamePath takes whatever sFiles then holds.
            Dim sFiles As String = "Fifa " & GameVersionSearch.ToString
            ' The C: and D: program-folder roots are probed with SearchFile, in several spellings
            ' with and without spaces; the order of the probes is the order of preference.
            If i68Functions.SearchFile("C:\Program Files (x86)\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files(x86)\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\ProgramFiles(x86)\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files (x86)\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files(x86)\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\ProgramFiles(x86)\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files (x86)\EA Sports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files\EA Sports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files (x86)\EASports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files\EASports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files (x86)\Fifa\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Program Files\Fifa\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            ' From here the C: roots are probed with SearchFolder instead of SearchFile; C:\Games
            ' is the one SearchFile probe among them.
            If i68Functions.SearchFolder("C:\Programmi (x86)\OriginGames", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("C:\Programmi(x86)\OriginGames", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("C:\Programmi (x86)\Origin Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("C:\Programmi(x86)\Origin Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("C:\Programmi\OriginGames", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("C:\Programmi\Origin Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("C:\Fifa\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("C:\Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("C:\Giochi\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files (x86)\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files(x86)\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\ProgramFiles(x86)\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files (x86)\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files(x86)\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\ProgramFiles(x86)\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files\Origin Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files\OriginGames\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files (x86)\EA Sports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files\EA Sports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files (x86)\EASports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files\EASports\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files (x86)\Fifa\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Program Files\Fifa\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Programmi (x86)\OriginGames", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Programmi(x86)\OriginGames", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Programmi (x86)\Origin Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Programmi(x86)\Origin Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Programmi\OriginGames", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Programmi\Origin Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Fifa\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFile("D:\Games\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("D:\Giochi\", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If

            ' The remaining drives get only their Games and Giochi folders, and only as far as the
            ' probes listed; for example J: has no Games probe and I: no Giochi probe.
            If i68Functions.SearchFolder("E:\Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("E:\Giochi", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If

            If i68Functions.SearchFolder("F:\Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("F:\Giochi", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("G:\Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("G:\Giochi", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If

            If i68Functions.SearchFolder("I:\Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("J:\Giochi", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("K:\Games", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
            If i68Functions.SearchFolder("K:\Giochi", sFiles) Then
                GamePath = sFiles
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return True
            End If
        Catch ex As Exception
            ' Any exception from a probe ends the whole scan with False; the later folders are not
            ' tried.
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Asks FifaFSWorker to write a file listing for every archive that has a .bh index under
    ''' GamePath\Game. The listings go to ServicePath, where the Find methods read them later.
    ''' Returns True even when no .bh file is found, and False only on an exception.
    ''' </summary>
    Public Function GetFifaFilesList()
        Dim FifaFSManager As New FifaFSWorker
        Try
            Dim BHFilesList As New ArrayList
            ' The Boolean result of CreatePathFilesList decides whether there is anything to
            ' iterate; the list itself is filled through the argument.
            If i68Functions.CreatePathFilesList(GamePath & "\Game", ".bh", BHFilesList) Then
                For Each s As String In BHFilesList
                    ' One worker is reused for every archive, and all of its paths are set again
                    ' on each pass so no value carries over from the previous archive.
                    With FifaFSManager
                        .ProgramPath = ResourcesPath
                        ' FifaPath is overwritten on the next line by the folder of the .bh file,
                        ' so each archive is looked up beside its own index, which may be in a
                        ' subfolder.
                        .FifaPath = GamePath & "\game\"
                        .FifaPath = IO.Path.GetDirectoryName(s) & "\"
                        .WorkingPath = ServicePath
                        .CurrentArchive = System.IO.Path.GetFileNameWithoutExtension(s)
                        ' A .bh file without a matching .big file in the same folder is skipped.
                        If IO.File.Exists(.FifaPath & .CurrentArchive & ".big") Then
                            .PrintFileList()
                        End If
                    End With
                Next
            End If
        Catch
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds Players from the current Players rows that pass QueryFilter, a DataView RowFilter
    ''' expression (empty keeps all). TeamFilter -1 means any team, and CountryFilter "-1" means any
    ''' nationality. Returns True only when at least one player was added. On an exception Players
    ''' keeps whatever was added before it.
    ''' </summary>
    Public Function GetPlayersSelection(ByVal QueryFilter As String, ByVal CountryFilter As String, ByVal TeamFilter As Integer, ByVal snFullNames As Boolean) As Boolean
        Dim PlayerRow As DataRowView
        Try
            ' CurrentRows keeps added and modified rows with their current values and leaves out
            ' deleted ones; the same filter is used on every view in this class.
            Dim PlayersDV As New DataView(Database.Tables("Players"))
            PlayersDV.RowFilter = QueryFilter
            PlayersDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim TeamsDV As New DataView(Database.Tables("TeamPlayerLinks"))
            ' Narrowing the links to one team and sorting them by playerid lets Find below return
            ' a non-negative index exactly when the player is linked to that team.
            If TeamFilter <> -1 Then TeamsDV.RowFilter = "teamid = '" & TeamFilter & "'"
            TeamsDV.Sort = "playerid"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim NamesDV As New DataView(Database.Tables("PlayerNames"))
            NamesDV.Sort = "nameid"
            NamesDV.RowStateFilter = DataViewRowState.CurrentRows
            Players.Clear()
            For Each PlayerRow In PlayersDV
                Dim Player As New FifaPlayer
                Player.ID = CInt(PlayerRow("PlayerID"))
                Dim TeamIndex As Integer = 0
                ' With no team filter TeamIndex stays 0, so the test below passes for every
                ' player.
                If Not TeamFilter = -1 Then
                    TeamIndex = TeamsDV.Find(PlayerRow("PlayerID"))
                End If
                If TeamFilter = -1 Or TeamIndex >= 0 Then
                    ' Compared with the Nationality column through late-bound conversion, so the
                    ' filter string must hold a number, for example "27".
                    If CountryFilter = -1 Or CountryFilter = PlayerRow("Nationality") Then
                        ' With snFullNames False the player carries only its ID and FullName stays
                        ' unset.
                        If snFullNames Then
                            Dim LastNameIndex As Integer = NamesDV.Find(PlayerRow("LastNameID"))
                            If LastNameIndex >= 0 Then
                                Player.FullName = CType(NamesDV(LastNameIndex)("Name"), String)
                            End If
                            Dim FirstNameIndex As Integer = NamesDV.Find(PlayerRow("FirstNameID"))
                            ' FullName is last name, a space, then first name, for example "Rossi
                            ' Mario". A missing last name gives " Mario" with a leading space, and
                            ' a missing first name gives just the last name.
                            If FirstNameIndex >= 0 Then Player.FullName = Player.FullName & " " & NamesDV(FirstNameIndex)("Name")
                        End If
                        Players.Add(Player)
                    End If
                End If
            Next PlayerRow
        Catch ex As Exception
            Return False
        End Try

        ' An empty result returns False, the same value as a failure.
        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Derived from the executable's folder, for example "C:\App\PrgData"; the other methods append
    ''' their own subfolders and file names to it.
    ''' </summary>
    Public Sub GetResourcesPath()
        ResourcesPath = Application.StartupPath & "\PrgData"
    End Sub
    ''' <summary>
    ''' Builds each team's KitsCollection as a bit mask by adding 2 to the power of the kit type for
    ''' every kit row of that team. Example: rows of types 0 and 2 give 1 + 4 = 5. The values add
    ''' onto what KitsCollection already holds, and nothing here clears it, so a second call doubles
    ''' the totals.
    ''' </summary>
    Public Function LoadKitCollectionfromDBTable() As Boolean
        Try
            For Each TypeRow As DataRow In Database.Tables("TeamKits").Rows()
                For Each t As FifaTeam In Teams
                    ' Columns are addressed by position: the value at index 22 is compared with
                    ' the team ID and the value at index 1 is the bit position. A change in the
                    ' table's column order changes the result.
                    If t.ID = TypeRow(22) Then
                        ' A duplicated row adds its bit twice, for example two rows of type 1 give
                        ' 4, the same value as one row of type 2.
                        t.KitsCollection += 2 ^ (TypeRow(1))
                    End If
                Next
            Next TypeRow
        Catch ex As Exception
            Return False
        End Try

        ' The result depends only on whether Teams has entries, not on whether any kit row
        ' matched.
        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Same bit mask build as LoadKitCollectionfromDBTable, read from the Teamkits.txt export under
    ''' Path as a Unicode text table, with the same column positions 22 and 1.
    ''' </summary>
    Public Function LoadKitCollectionfromEAExportedTable(ByVal Path As String) As Boolean
        Try
            Dim FifaTXTFile As New TXTFile
            With FifaTXTFile
                .Path = Path
                .FileName = "Teamkits.txt"
                .EncodingSet = "unicode"
                ' A table that cannot be loaded ends the method with False before any team is
                ' touched.
                If Not .LoadTable() Then Return False
                For Each TypeRow As DataRow In .Table.Rows()
                    For Each t As FifaTeam In Teams
                        If t.ID = TypeRow(22) Then
                            t.KitsCollection += 2 ^ (TypeRow(1))
                        End If
                    Next
                Next TypeRow
            End With
        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Fills the caller's list, clearing it first, with one FifaKit per TeamKits row, reading the
    ''' columns by name.
    ''' </summary>
    Public Function LoadKitListfromDBTable(ByVal KitList As List(Of FifaKit)) As Boolean
        Dim Kit As FifaKit
        Try
            Dim KitsDV As DataRowCollection = Database.Tables("TeamKits").Rows
            KitList.Clear()
            For Each KitRow As DataRow In KitsDV
                Kit = New FifaKit
                Kit.ID = CInt(KitRow("ID"))
                Kit.TeamID = CInt(KitRow("TeamID"))
                Kit.TypeID = CInt(KitRow("TypeID"))
                Kit.CollarType = CInt(KitRow("CollarType"))
                KitList.Add(Kit)
            Next KitRow
        Catch ex As Exception
            Return False
        End Try

        ' As in the other kit loaders, the result reflects whether Teams has entries rather than
        ' how many kits were read.
        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Rebuilds Players from every current Players row, unfiltered and in the view's row order,
    ''' with full names only when snFullNames is True.
    ''' </summary>
    Public Function LoadPlayerListfromDBTable(ByVal snFullNames As Boolean) As Boolean
        Try
            ' Writes each table's index and name, then each Players column's name and index, to
            ' the console before loading.
            For i As Integer = 0 To Database.Tables.Count - 1
                Console.WriteLine(i.ToString & "-" & Database.Tables(i).TableName)
            Next
            For i As Integer = 0 To Database.Tables("Players").Columns.Count - 1
                Console.WriteLine(Database.Tables("Players").Columns(i).ColumnName & " - " & i.ToString)
            Next
            Dim PersonalDV As New DataView(Database.Tables("Players"))
            PersonalDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim NamesDV As New DataView(Database.Tables("PlayerNames"))
            NamesDV.Sort = "nameid"
            NamesDV.RowStateFilter = DataViewRowState.CurrentRows
            Players.Clear()
            For Each PersonalRow As DataRowView In PersonalDV
                Dim Player As New FifaPlayer
                Player.ID = PersonalRow("PlayerID")
                ''
                ' Correct name
                ''
                If snFullNames Then
                    ' The same last-name-then-first-name build as GetPlayersSelection, with a
                    ' leading space when only the first name is found.
                    Dim LastNameIndex As Integer = NamesDV.Find(PersonalRow("LastNameID"))
                    If LastNameIndex >= 0 Then
                        Player.FullName = CType(NamesDV(LastNameIndex)("Name"), String)
                    End If
                    Dim FirstNameIndex As Integer = NamesDV.Find(PersonalRow("FirstNameID"))
                    If FirstNameIndex >= 0 Then Player.FullName = Player.FullName & " " & NamesDV(FirstNameIndex)("Name")
                End If

                Players.Add(Player)
            Next PersonalRow
        Catch ex As Exception
            Return False
        End Try

        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rebuilds PlayersNames with one FifaName per PlayerNames row. It reads the raw Rows
    ''' collection, so rows marked deleted are included, and reading one of them throws, which ends
    ''' in False.
    ''' </summary>
    Public Function LoadPlayerNamesListfromDBTable() As Boolean
        Try
            Dim NamesDV As DataRowCollection = Database.Tables("PlayerNames").Rows
            PlayersNames.Clear()
            For Each NameRow As DataRow In NamesDV
                Dim PlayerName As New FifaName
                PlayerName.ID = CInt(NameRow("NameID"))
                PlayerName.Name = CStr(NameRow("Name"))
                PlayersNames.Add(PlayerName)
            Next NameRow
        Catch ex As Exception
            Return False
        End Try

        If PlayersNames.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Copies extra team data from the first sheet of a spreadsheet onto the teams already in
    ''' Teams. For each team the rows are scanned in order and the first qualifying row wins,
    ''' whether it qualifies by fifaid or by name. Only non-null cells overwrite values. Returns
    ''' True even when no team matched.
    ''' </summary>
    Public Function LoadTeamsExtraDatafromi68ExcelFile(ByVal Path As String, ByVal FileName As String) As Boolean
        Try
            Dim ExcelQuery As New XLSXFile()
            With ExcelQuery
                .Path = Path
                .FileName = FileName
                .Load()
                ' ExcelQuery.DataSet.Tables(0) is the only sheet read.
                Dim ResultsDV As New DataView(ExcelQuery.DataSet.Tables(0))
                For Each t As FifaTeam In Teams
                    For Each KeyRow As DataRowView In ResultsDV
                        ' Rows with a fifaid match by ID; rows without one can only match by name
                        ' and nation.
                        If Not IsDBNull(KeyRow("fifaid")) Then
                            ' The cell is compared with the team ID as text, for example fifaid
                            ' 241 against "241".
                            If KeyRow("fifaid") = t.ID.ToString Then
                                If Not IsDBNull(KeyRow("i68name")) Then t.MainName = CStr(KeyRow("i68name"))
                                If Not IsDBNull(KeyRow("fullname")) Then t.LongName = CStr(KeyRow("fullname"))
                                If Not IsDBNull(KeyRow("shortname")) Then t.ShortName = CStr(KeyRow("shortname"))
                                If Not IsDBNull(KeyRow("nationid")) Then t.CountryID = CInt(KeyRow("nationid"))
                                If Not IsDBNull(KeyRow("i68id")) Then t.i68ID = CDbl(KeyRow("i68id"))
                                If Not IsDBNull(KeyRow("city")) Then t.City = CStr(KeyRow("city"))
                                If Not IsDBNull(KeyRow("haslogo")) Then
                                    If KeyRow("haslogo") = 1 Then
                                        t.i68HasLogo = True
                                    Else
                                        t.i68HasLogo = False
                                    End If
                                End If
                                ' Leaves the row loop after the first match, so a later row for
                                ' the same team is never applied.
                                Exit For
                            End If
                        Else
                            ' Name rule: the row's shortname must occur inside the team's current
                            ' MainName and its nationid must equal the team's current CountryID.
                            ' Example: shortname "Club X" matches MainName "Real Club X".
                            If Not IsDBNull(KeyRow("shortname")) AndAlso InStr(t.MainName, KeyRow("shortname")) <> 0 Then
                                ' Both conditions use the values the team holds at this moment, so
                                ' a row applied by ID for one team does not affect the name test
                                ' for the next team.
                                If Not IsDBNull(KeyRow("nationid")) AndAlso KeyRow("nationid") = t.CountryID Then
                                    If Not IsDBNull(KeyRow("i68name")) Then t.MainName = CStr(KeyRow("i68name"))
                                    If Not IsDBNull(KeyRow("fullname")) Then t.LongName = CStr(KeyRow("fullname"))
                                    If Not IsDBNull(KeyRow("shortname")) Then t.ShortName = CStr(KeyRow("shortname"))
                                    If Not IsDBNull(KeyRow("nationid")) Then t.CountryID = CInt(KeyRow("nationid"))
                                    If Not IsDBNull(KeyRow("i68id")) Then t.i68ID = CDbl(KeyRow("i68id"))
                                    If Not IsDBNull(KeyRow("city")) Then t.City = CStr(KeyRow("city"))
                                    If Not IsDBNull(KeyRow("haslogo")) Then
                                        If KeyRow("haslogo") = 1 Then
                                            t.i68HasLogo = True
                                        Else
                                            t.i68HasLogo = False
                                        End If
                                    End If

                                    Exit For
                                End If
                            End If
                        End If

                    Next KeyRow
                Next t
            End With
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds Teams from every current Teams row, sorted by teamname, with MainName, FifaName and
    ''' ShortName all set to the table name.
    ''' </summary>
    Public Function LoadTeamListfromDBTable(ByVal RequiresIard68Data As Boolean) As Boolean
        Try
            Dim TeamsDV As New DataView(Database.Tables("Teams"))
            TeamsDV.Sort = "teamname ASC"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
            Teams.Clear()
            For Each TeamRow As DataRowView In TeamsDV
                Dim Team As New FifaTeam
                Team.ID = CInt(TeamRow("TeamID"))
                Team.MainName = CType(TeamRow("TeamName"), String)
                Team.FifaName = CType(TeamRow("TeamName"), String)
                Team.ShortName = CType(TeamRow("TeamName"), String)
                Teams.Add(Team)
            Next TeamRow
            ' The spreadsheet enrichment runs only when requested and the file exists; its own
            ' result does not change this method's return value.
            If RequiresIard68Data Then
                If IO.File.Exists(ResourcesPath & "\i68Teams.xlsx") Then
                    LoadTeamsExtraDatafromi68ExcelFile(ResourcesPath, "i68Teams.xlsx")
                End If
            End If
        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rebuilds Teams from teams.txt under Path, filtered by QueryFilter and sorted by teamname.
    ''' The two other tables are loaded alongside, and the LoadTable results are not checked, so a
    ''' missing teams.txt shows up as an exception and False.
    ''' </summary>
    Public Function LoadTeamListfromEAExportedTable(ByVal Path As String, ByVal QueryFilter As String, ByVal CountryFilter As String) As Boolean
        Try
            Dim FifaTeamsTable As New TXTFile()
            With FifaTeamsTable
                .Path = Path
                .FileName = "teams.txt"
                .EncodingSet = "unicode"
                .LoadTable()
            End With

            Dim FifaCountryTeamLinksTable As New TXTFile
            With FifaCountryTeamLinksTable
                .Path = Path
                .FileName = "team_country.txt"
                .EncodingSet = "unicode"
                .LoadTable()
            End With

            Dim FifaNationsTable As New TXTFile
            With FifaNationsTable
                .Path = Path
                .FileName = "nations.txt"
                .EncodingSet = "unicode"
                .LoadTable()
            End With
            Dim TeamsDV As New DataView(FifaTeamsTable.Table)
            ' QueryFilter is a DataView RowFilter expression over the text table's column names;
            ' an empty string keeps every row.
            TeamsDV.RowFilter = QueryFilter
            TeamsDV.Sort = "teamname ASC"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows

            Teams.Clear()
            For Each TeamRow As DataRowView In TeamsDV
                Dim Team As New FifaTeam
                Team.ID = CInt(TeamRow("TeamID"))
                Team.MainName = CType(TeamRow("TeamName"), String)
                Team.FifaName = CType(TeamRow("TeamName"), String)
                Team.ShortName = CType(TeamRow("TeamName"), String)
                ' "-1" keeps every team; any other value is compared with the CountryID held by
                ' the new FifaTeam.
                If CountryFilter = -1 Or CountryFilter = Team.CountryID Then
                    Teams.Add(Team)
                End If
            Next TeamRow
        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rebuilds Teams from the first table of a database file, filtered by QueryFilter and sorted
    ''' by shortname. Each column is copied only when it is not null, so missing values keep the
    ''' FifaTeam defaults.
    ''' </summary>
    Public Function LoadTeamListfromi68AccessFile(ByVal Path As String, ByVal FileName As String, ByVal QueryFilter As String) As Boolean
        Try
            Dim i68Query As New ACCDBFile()
            With i68Query

                .Path = Path
                .FileName = FileName
                .Load()
                ' Only Tables(0) of the loaded data set is read.
                Dim TeamsDV As New DataView(i68Query.Dataset.Tables(0))
                TeamsDV.RowFilter = QueryFilter
                TeamsDV.Sort = "shortname ASC"
                TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
                Teams.Clear()
                For Each TeamRow As DataRowView In TeamsDV
                    Dim Team As New FifaTeam
                    If Not IsDBNull(TeamRow("i68id")) Then Team.i68ID = CDbl(TeamRow("i68id"))
                    If Not IsDBNull(TeamRow("i68name")) Then Team.MainName = CStr(TeamRow("i68name"))
                    If Not IsDBNull(TeamRow("fullname")) Then Team.LongName = CStr(TeamRow("fullname"))
                    If Not IsDBNull(TeamRow("shortname")) Then Team.ShortName = CStr(TeamRow("shortname"))
                    If Not IsDBNull(TeamRow("city")) Then Team.City = CStr(TeamRow("city"))
                    If Not IsDBNull(TeamRow("fifaid")) Then Team.ID = CInt(TeamRow("fifaid"))
                    If Not IsDBNull(TeamRow("nationid")) Then Team.CountryID = CInt(TeamRow("nationid"))
                    If Not IsDBNull(TeamRow("haslogo")) Then
                        ' Only a value of 1 sets the flag; any other value leaves the default,
                        ' whereas the spreadsheet loaders set it to False explicitly.
                        If TeamRow("haslogo") = 1 Then Team.i68HasLogo = True
                    End If
                    Teams.Add(Team)
                Next TeamRow
            End With
        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same column mapping as LoadTeamListfromi68AccessFile, read from the first sheet of a
    ''' spreadsheet and sorted by shortname.
    ''' </summary>
    Public Function LoadTeamListfromi68ExcelFile(ByVal Path As String, ByVal FileName As String, ByVal QueryFilter As String) As Boolean
        Try
            Dim ExcelQuery As New XLSXFile
            With ExcelQuery

                .Path = Path
                .FileName = FileName
                .Load()
                Dim TeamsDV As New DataView(ExcelQuery.DataSet.Tables(0))
                TeamsDV.RowFilter = QueryFilter
                TeamsDV.Sort = "shortname ASC"
                TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
                Teams.Clear()
                For Each TeamRow As DataRowView In TeamsDV
                    Dim Team As New FifaTeam
                    If Not IsDBNull(TeamRow("i68id")) Then Team.i68ID = CDbl(TeamRow("i68id"))
                    If Not IsDBNull(TeamRow("i68name")) Then Team.MainName = CStr(TeamRow("i68name"))
                    If Not IsDBNull(TeamRow("fullname")) Then Team.LongName = CStr(TeamRow("fullname"))
                    If Not IsDBNull(TeamRow("shortname")) Then Team.ShortName = CStr(TeamRow("shortname"))
                    If Not IsDBNull(TeamRow("city")) Then Team.City = CStr(TeamRow("city"))
                    If Not IsDBNull(TeamRow("fifaid")) Then Team.ID = CInt(TeamRow("fifaid"))
                    If Not IsDBNull(TeamRow("nationid")) Then Team.CountryID = CInt(TeamRow("nationid"))
                    If Not IsDBNull(TeamRow("haslogo")) Then
                        ' Any non-null value other than 1 sets the flag to False.
                        If TeamRow("haslogo") = 1 Then
                            Team.i68HasLogo = True
                        Else
                            Team.i68HasLogo = False
                        End If
                    End If
                    Teams.Add(Team)
                Next
            End With
        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same mapping read from a Unicode text table; here an empty string stands for a missing
    ''' value, because the text table holds strings rather than nulls.
    ''' </summary>
    Public Function LoadTeamListfromi68UnicodeTable(ByVal Path As String, ByVal FileName As String, ByVal QueryFilter As String) As Boolean
        Try
            Dim i68Query As New TXTFile
            With i68Query

                .Path = Path
                .FileName = FileName
                .EncodingSet = "unicode"
                .LoadTable()
                Dim TeamsDV As New DataView(i68Query.Table)
                TeamsDV.RowFilter = QueryFilter
                TeamsDV.Sort = "shortname ASC"
                TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
                Teams.Clear()
                For Each TeamRow As DataRowView In TeamsDV
                    Dim Team As New FifaTeam
                    ' The number conversions throw on text that is not numeric, which ends the
                    ' whole load with False.
                    If TeamRow("i68id") <> "" Then Team.i68ID = CDbl(TeamRow("i68id"))
                    If TeamRow("i68name") <> "" Then Team.MainName = CStr(TeamRow("i68name"))
                    If TeamRow("fullname") <> "" Then Team.LongName = CStr(TeamRow("fullname"))
                    If TeamRow("shortname") <> "" Then Team.ShortName = CStr(TeamRow("shortname"))
                    If TeamRow("city") <> "" Then Team.City = CStr(TeamRow("city"))
                    If TeamRow("fifaid") <> "" Then Team.ID = CInt(TeamRow("fifaid"))
                    If TeamRow("nationid") <> "" Then Team.CountryID = CInt(TeamRow("nationid"))
                    ' Only the exact text "1" sets the flag.
                    If TeamRow("haslogo") = "1" Then Team.i68HasLogo = True
                    Teams.Add(Team)
                Next

            End With
        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Loads the database file described by DatabaseFileName and DatabaseXMLFileName into the
    ''' shared Database. A Nothing result shows message 72 but still returns True and leaves
    ''' DatabaseIsOpen unchanged; only an exception returns False.
    ''' </summary>
    Public Function OpenDatabase()
        Try
            Dim LibraryManager As New FifaLibrary.DbFile(DatabaseFileName, DatabaseXMLFileName)
            Database = LibraryManager.ConvertToDataSet()
            If Not Database Is Nothing Then
                DatabaseIsOpen = True
                ' Marking every row Unchanged right after loading means RowState later shows only
                ' the user's edits, and UndoDBChanges rolls back to this loaded state.
                Database.AcceptChanges()
            Else
                Call ShowAlertMessage(72, "")
            End If

        Catch ex As Exception
            Call ShowAlertMessage(72, "")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Loads a second database into a new DataSet and returns it, leaving the shared Database and
    ''' DatabaseIsOpen untouched. Returns Nothing on an exception, or when the conversion itself
    ''' gives Nothing, after message 72.
    ''' </summary>
    Public Function OpenDatabase(ByVal FullDBName As String, ByVal FullDB_XMLName As String) As DataSet
        Dim DB As New DataSet
        Try
            Dim LibraryManager As New FifaLibrary.DbFile(FullDBName, FullDB_XMLName)
            DB = LibraryManager.ConvertToDataSet()
            If Not DB Is Nothing Then
                DB.AcceptChanges()
            Else
                Call ShowAlertMessage(72, "")
            End If

        Catch ex As Exception
            Call ShowAlertMessage(72, "")
            Return Nothing
        End Try
        Return DB
    End Function
    ''' <summary>
    ''' Debug.Print is compiled only into debug builds, so in a release build this prints nothing.
    ''' </summary>
    Public Sub ReadDBTablesFieldsNames()
        For i As Integer = 0 To Database.Tables.Count - 1
            Debug.Print(i.ToString & "-" & Database.Tables(i).TableName)
            For c As Integer = 0 To Database.Tables(i).Columns.Count - 1
                Debug.Print(Database.Tables(i).Columns(c).ColumnName & " - " & c.ToString)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the .bh index of data&lt;id&gt;.big, for example 2 selects data2.big. A missing
    ''' archive returns True without doing anything, and the result of GenerateBHFile is not
    ''' checked, so only an exception gives False, after message 52.
    ''' </summary>
    Public Function RegenerateIndexFile(ByVal BigFileID As Integer) As Boolean

        Try
            Dim FifaFSManager As New FifaFSWorker
            With FifaFSManager
                .ProgramPath = ResourcesPath
                .FifaPath = GamePath
                ' WorkingPath here has no trailing backslash, unlike the "\Game\" used by the
                ' String overload of DeleteFileReference.
                .WorkingPath = GamePath & "\Game"
                .CurrentArchive = "data" & BigFileID.ToString
                If IO.File.Exists(GamePath & "\Game\" & .CurrentArchive & ".big") Then
                    .GenerateBHFile()
                End If
            End With
        Catch ex As Exception
            Call ShowAlertMessage(52, "")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds the index of an archive given by full path, for example "C:\G\Game\data3.big" gives
    ''' WorkingPath "C:\G\Game" and archive "data3". Returns the result of GenerateBHFile, and False
    ''' without a message on an exception.
    ''' </summary>
    Public Function RegenerateIndexFile(ByVal FullFileName As String) As Boolean

        Try
            Dim FifaFSManager As New FifaFSWorker
            With FifaFSManager
                .ProgramPath = ResourcesPath
                .FifaPath = GamePath
                .WorkingPath = IO.Path.GetDirectoryName(FullFileName)
                .CurrentArchive = IO.Path.GetFileNameWithoutExtension(FullFileName)
                ' Calling GenerateBHFile without parentheses still runs it; its Boolean result
                ' becomes this method's result.
                If .GenerateBHFile Then
                    Return True
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Writes the shared Database back to DatabaseFileName, replacing the file. It does not call
    ''' AcceptChanges, so rows stay marked as changed until UpdateDBChanges. A Nothing database
    ''' shows message 73 but still returns True.
    ''' </summary>
    Public Function SaveDatabase()
        Try
            Dim LibraryManager As New FifaLibrary.DbFile(DatabaseFileName, DatabaseXMLFileName)
            If Not Database Is Nothing Then
                LibraryManager.ConvertFromDataSet(Database)
                ' ConvertFromDataSet must run before SaveDb, because SaveDb writes what the DbFile
                ' holds, not the DataSet.
                LibraryManager.SaveDb(DatabaseFileName)
            Else
                Call ShowAlertMessage(73, "")
            End If

        Catch ex As Exception
            Call ShowAlertMessage(73, "")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Saves any DataSet to FullDBName, always using this instance's DatabaseXMLFileName as the
    ''' descriptor; otherwise it behaves like the parameterless overload, including True for a
    ''' Nothing set after message 73.
    ''' </summary>
    Public Function SaveDatabase(ByVal dset As DataSet, ByVal FullDBName As String) As Boolean
        Try
            Dim LibraryManager As New FifaLibrary.DbFile(FullDBName, DatabaseXMLFileName)
            If Not dset Is Nothing Then
                LibraryManager.ConvertFromDataSet(dset)
                LibraryManager.SaveDb(FullDBName)
            Else
                Call ShowAlertMessage(73, "")
            End If

        Catch ex As Exception
            Call ShowAlertMessage(73, "")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds Players from the current Players rows passing QueryFilter, always with full names.
    ''' Returns True only when at least one player was added.
    ''' </summary>
    Public Function SelectPlayers(ByVal QueryFilter As String) As Boolean
        Dim PlayerRow As DataRowView
        Try
            Dim PlayersDV As New DataView(Database.Tables("Players"))
            PlayersDV.RowFilter = QueryFilter
            PlayersDV.RowStateFilter = DataViewRowState.CurrentRows

            Dim TeamsDV As New DataView(Database.Tables("teamplayerlinks"))
            TeamsDV.Sort = "playerid"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim NamesDV As New DataView(Database.Tables("PlayerNames"))
            NamesDV.Sort = "nameid"
            NamesDV.RowStateFilter = DataViewRowState.CurrentRows
            Players.Clear()
            For Each PlayerRow In PlayersDV
                Dim Player As New FifaPlayer
                Player.ID = CInt(PlayerRow("PlayerID"))

                Dim IndexNames As Integer
                ' Same last-name-then-first-name build as GetPlayersSelection, including the
                ' leading space when only the first name exists.
                IndexNames = NamesDV.Find(PlayerRow("LastNameID"))
                If IndexNames >= 0 Then
                    Player.FullName = CStr(NamesDV(IndexNames)("Name"))
                End If
                Dim IndexNames1 As Integer
                IndexNames1 = NamesDV.Find(PlayerRow("FirstNameID"))
                If IndexNames1 >= 0 Then
                    Player.FullName = Player.FullName & " " & NamesDV(IndexNames1)("Name")
                End If

                Players.Add(Player)

            Next PlayerRow
        Catch
            Return False
        End Try
        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rebuilds Players with the current players whose Nationality equals the country's ID, with
    ''' full names; every row is visited, since the view itself is unfiltered.
    ''' </summary>
    Public Function SelectPlayers(ByVal SelectedCountry As FifaCountry) As Boolean
        Dim PlayerRow As DataRowView
        Try
            Dim PlayersDV As New DataView(Database.Tables("Players"))
            PlayersDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim TeamsDV As New DataView(Database.Tables("teamplayerlinks"))
            TeamsDV.Sort = "playerid"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim NamesDV As New DataView(Database.Tables("PlayerNames"))
            NamesDV.Sort = "nameid"
            NamesDV.RowStateFilter = DataViewRowState.CurrentRows
            Players.Clear()

            For Each PlayerRow In PlayersDV
                Dim Player As New FifaPlayer
                Player.ID = CInt(PlayerRow("PlayerID"))
                ' Late-bound comparison between the ID and the column value; a null Nationality
                ' throws and ends the method with False.
                If SelectedCountry.ID = PlayerRow("Nationality") Then
                    Dim IndexNames As Integer
                    IndexNames = NamesDV.Find(PlayerRow("LastNameID"))
                    If IndexNames >= 0 Then
                        Player.FullName = CStr(NamesDV(IndexNames)("Name"))
                    End If
                    Dim IndexNames1 As Integer
                    IndexNames1 = NamesDV.Find(PlayerRow("FirstNameID"))
                    If IndexNames1 >= 0 Then
                        Player.FullName = Player.FullName & " " & NamesDV(IndexNames1)("Name")
                    End If
                    Players.Add(Player)
                End If
            Next PlayerRow
        Catch
            Return False
        End Try
        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rebuilds Players with the players linked to the team, or with every player when the team ID
    ''' is 0 or less, always with full names.
    ''' </summary>
    Public Function SelectPlayers(ByVal SelectedTeam As FifaTeam) As Boolean
        Dim PlayerRow As DataRowView
        Try
            Dim PlayersDV As New DataView(Database.Tables("Players"))
            PlayersDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim TeamsDV As New DataView(Database.Tables("TeamPlayerLinks"))
            ' Same link lookup as GetPlayersSelection: the view holds only this team's links,
            ' sorted by playerid, so Find succeeds only for its players.
            If SelectedTeam.ID > 0 Then TeamsDV.RowFilter = "teamid = '" & SelectedTeam.ID & "'"
            TeamsDV.Sort = "playerid"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
            Dim NamesDV As New DataView(Database.Tables("PlayerNames"))
            NamesDV.Sort = "nameid"
            NamesDV.RowStateFilter = DataViewRowState.CurrentRows
            Players.Clear()
            For Each PlayerRow In PlayersDV
                Dim Player As New FifaPlayer
                Player.ID = CInt(PlayerRow("PlayerID"))
                Dim TeamIndex As Integer = 0
                If SelectedTeam.ID > 0 Then TeamIndex = TeamsDV.Find(PlayerRow("PlayerID"))
                ' A team ID of 0 or less skips the lookup, so every player passes.
                If SelectedTeam.ID <= 0 Or TeamIndex >= 0 Then
                    Dim IndexNames As Integer = NamesDV.Find(PlayerRow("LastNameID"))

                    If IndexNames >= 0 Then
                        Player.FullName = CStr(NamesDV(IndexNames)("Name"))
                    End If
                    Dim IndexNames1 As Integer
                    IndexNames1 = NamesDV.Find(PlayerRow("FirstNameID"))
                    If IndexNames1 >= 0 Then
                        Player.FullName = Player.FullName & " " & NamesDV(IndexNames1)("Name")
                    End If
                    Players.Add(Player)
                End If
            Next PlayerRow
        Catch ex As Exception
            Return False
        End Try
        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rebuilds Teams from the teams table and, only when i68Teams.xlsx exists, enriches them and
    ''' keeps those of the selected country. Without the spreadsheet no country filter is applied at
    ''' all. Unlike the other team loaders, it returns True even when Teams ends up empty.
    ''' </summary>
    Public Function SelectTeams(ByVal SelectedCountry As FifaCountry) As Boolean
        Try
            Dim TeamsDV As New DataView(Database.Tables("teams"))
            TeamsDV.Sort = "teamname ASC"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows

            Teams.Clear()
            For Each TeamRow As DataRowView In TeamsDV
                Dim Team As New FifaTeam
                Team.ID = CInt(TeamRow("teamid"))
                Team.MainName = CType(TeamRow("teamname"), String)
                Team.FifaName = CType(TeamRow("teamname"), String)
                Teams.Add(Team)
            Next TeamRow
            ' The country filter relies on CountryID values that come from the spreadsheet, which
            ' is why it sits inside this check.
            If IO.File.Exists(ResourcesPath & "\i68Teams.xlsx") Then
                LoadTeamsExtraDatafromi68ExcelFile(ResourcesPath, "i68Teams.xlsx")
                Dim Final As New List(Of FifaTeam)
                For Each team In Teams
                    ' A country ID of 0 keeps every team, and otherwise a team whose CountryID
                    ' equals the selected ID is kept.
                    If SelectedCountry.ID = 0 Or SelectedCountry.ID = team.CountryID Then
                        ' Final holds the Teams objects themselves, not copies.
                        Final.Add(team)
                    Else
                        ' For ID 502 teams of the six listed CountryID values are also kept; ID
                        ' 501 and any other ID add nothing beyond exact matches.
                        Select Case SelectedCountry.ID
                            Case 501
                            Case 502
                                If team.CountryID = 63 Or
                                team.CountryID = 85 Or
                                team.CountryID = 65 Or
                                team.CountryID = 66 Or
                                team.CountryID = 68 Or
                                team.CountryID = 72 Then
                                    Final.Add(team)
                                Else

                                End If
                        End Select
                    End If
                Next
                ' Teams now points to a new list, so any caller still holding the previous Teams
                ' list keeps the unfiltered teams.
                Teams = Final

            End If
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Same as LoadTeamListfromDBTable but filtered by QueryFilter, a DataView RowFilter expression
    ''' on the teams table, with the optional spreadsheet enrichment.
    ''' </summary>
    Public Function SelectTeams(ByVal QueryFilter As String, ByVal sni68Data As Boolean) As Boolean
        Try
            Dim TeamsDV As New DataView(Database.Tables("Teams"))
            TeamsDV.RowFilter = QueryFilter
            TeamsDV.Sort = "teamname ASC"
            TeamsDV.RowStateFilter = DataViewRowState.CurrentRows
            Teams.Clear()
            For Each TeamRow As DataRowView In TeamsDV
                Dim Team As New FifaTeam
                Team.ID = CInt(TeamRow("TeamID"))
                Team.MainName = CType(TeamRow("TeamName"), String)
                Team.FifaName = CType(TeamRow("TeamName"), String)
                Team.ShortName = CType(TeamRow("TeamName"), String)
                Teams.Add(Team)
            Next TeamRow
            If sni68Data Then
                If IO.File.Exists(ResourcesPath & "\i68Teams.xlsx") Then
                    LoadTeamsExtraDatafromi68ExcelFile(ResourcesPath, "i68Teams.xlsx")
                End If
            End If
        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Copies the 32-bit or 64-bit build of each requested native library over the fixed DLL name
    ''' in the startup folder. The copies replace files that the process would load, so this has to
    ''' run before either library is loaded, as Windows keeps a loaded DLL file locked. Returns True
    ''' when Architecture is neither value.
    ''' </summary>
    Public Function SetExternalLibraries(ByVal RequiresFreeImage As Boolean, ByVal RequiresSlimDX As Boolean)
        Dim LibraryinUse As String = ""
        Try
            ' The label is set before each copy so that the failure message names the library
            ' whose copy threw, for example the second one when only the second copy fails.
            Select Case Architecture
                Case "32b"
                    LibraryinUse = "FreeImage.dll, 32b"
                    If RequiresFreeImage Then System.IO.File.Copy(Application.StartupPath & "\FreeImage.32", Application.StartupPath & "\FreeImage.dll", True)
                    LibraryinUse = "SlimDX.dll,  32b"
                    If RequiresSlimDX Then System.IO.File.Copy(Application.StartupPath & "\SlimDX.32", Application.StartupPath & "\SlimDX.dll", True)
                Case "64b"
                    LibraryinUse = "FreeImage.dll, 64b"
                    If RequiresFreeImage Then System.IO.File.Copy(Application.StartupPath & "\FreeImage.64", Application.StartupPath & "\FreeImage.dll", True)
                    LibraryinUse = "SlimDX.dll, 64b"
                    If RequiresSlimDX Then System.IO.File.Copy(Application.StartupPath & "\SlimDX.64", Application.StartupPath & "\SlimDX.dll", True)
            End Select
        Catch
            ShowAlertMessage(6, LibraryinUse)

            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Sets SettingField to SettingValue on every current row of Table where both compared fields
    ''' equal the given values. No matching row still returns True. A value containing a single
    ''' quote breaks the filter expression, which throws and returns False.
    ''' </summary>
    Public Function SetDBValue(ByVal Table As String, ByVal ComparedField As String, ByVal ComparedValue As String, ByVal ComparedField2 As String, ByVal ComparedValue2 As String, ByVal SettingField As String, ByVal SettingValue As String) As Boolean
        Try
            Dim DBDV As New DataView(Database.Tables(Table))
            ' Example: ("teams", "teamid", "1", "leagueid", "2", ...) builds the filter "teamid =
            ' '1' and leagueid = '2'"; both values are quoted, so the DataView converts them to
            ' each column's type when comparing.
            DBDV.RowFilter = ComparedField & " = '" & ComparedValue & "' and " & ComparedField2 & " = '" & ComparedValue2 & "'"
            DBDV.RowStateFilter = DataViewRowState.CurrentRows
            ' Writing through the row view changes the underlying DataTable row, and its RowState
            ' becomes Modified until UpdateDBChanges or UndoDBChanges.
            For Each RowView As DataRowView In DBDV
                RowView(SettingField) = SettingValue
            Next RowView
        Catch
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Shows a modal dialog for a numeric message code and returns its DialogResult, boxed, since
    ''' the function declares no return type. InfoString is inserted only into the messages that use
    ''' it, and the other messages ignore it.
    ''' </summary>
    Public Function ShowAlertMessage(ByVal MsgCode As Integer, ByVal InfoString As String)
        Dim MessageBoxDialog As i68MsgBox
        Dim MsgStyle As i68MsgBox.DialogStyle = Nothing
        Dim Title As String = ""
        Dim Msg As String = ""
        ' The outer cases group codes by range and the inner cases pick the text. A code with no
        ' inner case, for example 7 or 30, leaves Title and Msg empty and the style at its
        ' default, and the empty dialog is still shown.
        Select Case MsgCode
            Case 0 To 29
                Select Case MsgCode
                    Case 0
                        MsgStyle = i68MsgBox.DialogStyle.BlockingError
                        Title = "Unsupported SO"
                        Msg = "Your OS is not supported:"
                        Msg += vbCrLf & "application can't run."
                    Case 1
                        MsgStyle = i68MsgBox.DialogStyle.ConflictYN
                        Title = "System is not fully supported"
                        Msg = "Application can run under your system,"
                        Msg += vbCrLf & "but has not been tested and operations may fail."
                        Msg += vbCrLf & "Do you want to continue?"
                    Case 2
                        MsgStyle = i68MsgBox.DialogStyle.BlockingError
                        Title = "EASport Fifa main files not found"
                        Msg = "Any version of the game appears"
                        Msg += vbCrLf & "to be installed on this system:"
                        Msg += vbCrLf & "application can't run."
                    Case 3
                        MsgStyle = i68MsgBox.DialogStyle.BlockingError
                        Title = "Unsupported Game Version"
                        Msg = "Sorry, but this application supports only"
                        Msg += vbCrLf & InfoString & " NG game version (demo too)!"
                        Msg += vbCrLf & "Can't run."
                    Case 4
                        MsgStyle = i68MsgBox.DialogStyle.Information
                        Title = "Fifa12 main files not found."
                        Msg = "If the game is actually installed"
                        Msg += vbCrLf & "on this system, you have to search"
                        Msg += vbCrLf & "main folder manually!"
                    Case 5
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Exe file not found in the given path."
                        Msg = "If the game is actually installed"
                        Msg += vbCrLf & "on this system, you have to search"
                        Msg += vbCrLf & "main folder again!"
                    Case 6
                        MsgStyle = i68MsgBox.DialogStyle.BlockingError
                        Title = InfoString & " not found."
                        Msg = "Library is essential to run the program:"
                        Msg += vbCrLf & "your exe(/rar) seems to be corrupted."
                        Msg += vbCrLf & "If not, check for compatibility issues with other programs."
                    Case 10
                        MsgStyle = i68MsgBox.DialogStyle.ConflictYN
                        Title = "Exit command received."
                        Msg = "ESC or END key was pressed:"
                        Msg += vbCrLf & "do you really want to quit application?"
                    Case 11
                        MsgStyle = i68MsgBox.DialogStyle.ConflictYN
                        Title = "Exit command received."
                        Msg = "ESC or END key was pressed:"
                        Msg += vbCrLf & "do you really want to abort operation?"
                    Case 12
                        MsgStyle = i68MsgBox.DialogStyle.ConflictYN
                        Title = "Error loading application."
                        Msg = "Configuration file missing or corrupted:"
                        Msg += vbCrLf & "do you want to continue?"
                    Case 13
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "Quit command received."
                        Msg = "Job was not completed yet:"
                        Msg += vbCrLf & "do you really want to exit program?"
                    Case 14
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Quit command received."
                        Msg = "Job was not completed yet:"
                        Msg += vbCrLf & "Can't exit program now."
                    Case 15
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error loading application."
                        Msg = "Some necessary files missing or corrupted:"
                        Msg += vbCrLf & "can't continue."
                    Case 16
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error removing working path."
                        Msg = "Working folder seems to be occuped "
                        Msg += vbCrLf & "by another task. Delete manually or"
                        Msg += vbCrLf & "close open windows before running. "
                    Case 18
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "Unsaved data changes."
                        Msg = "Exiting application now,"
                        Msg += vbCrLf & "you'll lose your work:"
                        Msg += vbCrLf & "do you want to save changes??"
                    Case 19
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Background operation detected."
                        Msg = "You can't close application"
                        Msg += vbCrLf & "until the process is terminated!"
                    Case 20
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error installing Photoshop commands."
                        Msg = "Required Photoshop user path not found"
                        Msg += vbCrLf & "or application fails copying commands."
                        Msg += vbCrLf & "Photoshop advanced graphics functionality"
                        Msg += vbCrLf & "will be disabled."
                    Case 21
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error installing Photoshop commands."
                        Msg = "Required Photoshop actions file not found"
                        Msg += vbCrLf & "or application fails loading commands."
                        Msg += vbCrLf & "Photoshop advanced graphics functionality"
                        Msg += vbCrLf & "will be disabled."
                    Case 22
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error detected opening Photoshop."
                        Msg = "Application can't found the required"
                        Msg += vbCrLf & "CS5 version installed on your system."
                        Msg += vbCrLf & InfoString & " can run loosing"
                        Msg += vbCrLf & "Photoshop advanced graphics functionality."
                    Case 23
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error detected in background process."
                        Msg = "Required Photoshop action not found:"
                        Msg += vbCrLf & "open Adobe application manually and verify"
                        Msg += vbCrLf & "that command " & InfoString & " appears"
                        Msg += vbCrLf & "in the default set of your action panel."
                    Case 24
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "EASport Fifa12 original file not found."
                        Msg = "Error accessing " & InfoString & ":"
                        Msg += vbCrLf & "you must retrieve this missing file "
                        Msg += vbCrLf & "in order to run application!"

                End Select
            Case 40 To 69
                Select Case MsgCode
                    Case 40
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYNC
                        Title = "Backup directory already present."
                        Msg = "Operation will overwrite all existing bakfiles:"
                        Msg += vbCrLf & "press NO button to skip, CANC to abort."
                        Msg += vbCrLf & "Continuing with the backup procedure?"
                    Case 41
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "Restore command received."
                        Msg = "Operation will overwrite your current DB file"
                        Msg += vbCrLf & "with the application backup copy."
                        Msg += vbCrLf & "Continuing with the restore procedure?"
                    Case 42
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Backup directory not found."
                        Msg = "If you have already used application without skipping"
                        Msg += vbCrLf & "backup operations, check if you have not "
                        Msg += vbCrLf & "deleted or moved. Can't perform command."
                    Case 43
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error detected creating " & InfoString
                        Msg = "Fifa main path appears to be read-only."
                        Msg += vbCrLf & "Check file's attributes and make all writable"
                        Msg += vbCrLf & "or application shall not apply any changes."
                    Case 44
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error detected creating " & InfoString
                        Msg = "Your user/documents folder seems to be inaccessible."
                        Msg += vbCrLf & "Check options in your security/system software,"
                        Msg += vbCrLf & "can't run properly!"
                    Case 45
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "Regeneration procedure requested."
                        Msg = "Operation will rebuild all your BH files"
                        Msg += vbCrLf & "fixing game from patching errors and"
                        Msg += vbCrLf & "avoiding most of the crashes, continue?"
                    Case 48
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error detected searching in your .big files"
                        Msg = "Application can't find the requested file:"
                        Msg += vbCrLf & "you must restore correct data set, first."
                        Msg += vbCrLf & "Can't apply patch!"
                    Case 49
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error detected copying " & InfoString
                        Msg = "Application was unable to complete work:"
                        Msg += vbCrLf & "could be an error occurred extracting files."
                        Msg += vbCrLf & "Try to restore correct .big files first."
                    Case 51
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error detected restoring " & InfoString & "."
                        Msg = "If you have already run application"
                        Msg += vbCrLf & "without skipping backup operations, check"
                        Msg += vbCrLf & "if you have not deleted or moved this file."
                    Case 52
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error occured re-importing files."
                        Msg = "Application was unable to complete work:"
                        Msg += vbCrLf & "If you experiment problems playing the game"
                        Msg += vbCrLf & "you must supply a correct .big files set."
                        Msg += vbCrLf & "After, retry to run restore procedure."
                    Case 53
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error importing " & InfoString & "."
                        Msg = "Application was unable to complete work."
                        Msg += vbCrLf & "Run restore command, regenerate BH files"
                        Msg += vbCrLf & "and then try to execute program again."
                    Case 54
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error creating new .big file."
                        Msg = "A problem occured during I/O operation:"
                        Msg += vbCrLf & "run restore command, regenerate BH files"
                        Msg += vbCrLf & "and then try to execute program again."
                    Case 55
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error accessing " & InfoString & "."
                        Msg = "A problem occured during I/O operation:"
                        Msg += vbCrLf & "could be a generic write-protection error."
                        Msg += vbCrLf & "Verify that the destination directory/file wasn't read only."
                    Case 56
                        MsgStyle = i68MsgBox.DialogStyle.BlockingError
                        Title = "Write test failed."
                        Msg = "Fifa main path appears to be read-only."
                        Msg += vbCrLf & "Check folder attributes and make all writable"
                        Msg += vbCrLf & "or application shall not apply any changes."
                    Case 57
                        MsgStyle = i68MsgBox.DialogStyle.BlockingError
                        Title = "Write test failed."
                        Msg = "Fifa data files appear to be read-only."
                        Msg += vbCrLf & "Check files attributes and make all writable"
                        Msg += vbCrLf & "or application shall not apply any changes."
                    Case 58
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error installing " & InfoString & "."
                        Msg = "Application was unable to complete work."
                        Msg += vbCrLf & "First run regeneration procedure"
                        Msg += vbCrLf & "and then try to execute program again. "
                    Case 59
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error deleting reference from big file."
                        Msg = "Application was unable to complete work."
                        Msg += vbCrLf & "First run regeneration procedure"
                        Msg += vbCrLf & "and then try to execute program again. "
                    Case 60
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error deleting references from data0.bh."
                        Msg = "Application was unable to complete operation."
                        Msg += vbCrLf & "Files .lua and .ini stored directly in folders"
                        Msg += vbCrLf & "will be ignored by the game system."
                    Case 61
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "FIFAFS error deleting file reference."
                        Msg = "Application was unable to complete operation:"
                        Msg += vbCrLf & "error occurred writing " & InfoString & " .bh"

                End Select

            Case 70 To 89
                Select Case MsgCode
                    Case 70
                        MsgStyle = i68MsgBox.DialogStyle.ConflictYN
                        Title = "Unsaved data changes detected."
                        Msg = "You need to update database before exit"
                        Msg += vbCrLf & "in order to see your work in game."
                        Msg += vbCrLf & "Quit the application anyway?"
                    Case 71
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error detected loading database"
                        Msg = "Application can't find the required files"
                        Msg += vbCrLf & "into or out of the data archives."
                        Msg += vbCrLf & "Can't apply changes to your db."
                    Case 72
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error loading database."
                        Msg = "An unmanaged error occured:"
                        Msg += vbCrLf & "could be a generic file access error."
                        Msg += vbCrLf & "Can't apply changes to your db."
                    Case 73
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error saving database."
                        Msg = "An unmanaged error occured:"
                        Msg += vbCrLf & "could be a generic file access error."
                        Msg += vbCrLf & "Verify and retry, changes was unsaved."
                    Case 74
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error loading database."
                        Msg = "The file you tried to open"
                        Msg += vbCrLf & "seems to be corrupted or incompatible."
                        Msg += vbCrLf & "Can't perform operation."
                    Case 75
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error saving database."
                        Msg = "An unmanaged error occured:"
                        Msg += vbCrLf & "could be a generic violation of data integrity."
                        Msg += vbCrLf & "Verify your changes and retry, data was unsaved."
                    Case 76
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error saving database."
                        Msg = "A problem occured during operation:"
                        Msg += vbCrLf & "could be a generic output error."
                        Msg += vbCrLf & "Verify that files wasn't read only or still open."
                    Case 77
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error detected creating " & InfoString
                        Msg = "Your game folder seems to be inaccessible."
                        Msg += vbCrLf & "Check options in your security/system software,"
                        Msg += vbCrLf & "can't create database folder!"
                    Case 78
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "Database backup copy already found."
                        Msg = "Press the 'yes' button if you want"
                        Msg += vbCrLf & "to overwrite your current file,"
                        Msg += vbCrLf & "'no' to skip the backup procedure."
                    Case 79
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error extracting " & InfoString
                        Msg = "Can't find the db in your data0.big: it may have"
                        Msg += vbCrLf & "been already deleted. Program can run but"
                        Msg += vbCrLf & "the game will crash! You have to restore EA"
                        Msg += vbCrLf & "data0.big or put db files in the appropriate folder."
                    Case 81
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error occurred loading database"
                        Msg = "Application can't find the required files"
                        Msg += vbCrLf & "into or out of the data archives."
                        Msg += vbCrLf & "Verify and try again."
                    Case 82
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error detected loading database."
                        Msg = "An unmanaged error occured:"
                        Msg += vbCrLf & "could be a generic file access error."
                        Msg += vbCrLf & "Application can't run."
                    Case 83
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error extracting " & InfoString
                        Msg = "Can't find the db in your data0.big: it may have"
                        Msg += vbCrLf & "been already deleted. Program can't run"
                        Msg += vbCrLf & "and the game will crash! You have to restore EA"
                        Msg += vbCrLf & "data0.big or put db files in the appropriate folder."
                End Select

            Case 90 To 99
                Select Case MsgCode
                    Case 90
                        MsgStyle = i68MsgBox.DialogStyle.Information
                        Title = "Rusty's error..."
                        Msg = "If you chose a ZERO spread..."
                        Msg += vbCrLf & "what ever we do?"
                        Msg += vbCrLf & "Change the spread and try again!"
                End Select
            Case 120 To 139

                Select Case MsgCode
                    Case 120
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error reading " & InfoString & "."
                        Msg = "The file you tried to open seems to be"
                        Msg += vbCrLf & "corrupted or occuped by another process."
                        Msg += vbCrLf & "Can't perform operation."
                    Case 121
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error loading " & InfoString & "."
                        Msg = "The file you tried to open is not a Fifa12"
                        Msg += vbCrLf & "kit file or has a wrong size."
                        Msg += vbCrLf & "Can't perform operation."
                    Case 122
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "Can't remove original Kits from the db!"
                        Msg = "Press the 'yes' button to delete the RX3 file."
                        Msg += vbCrLf & "You need to run the regeneration procedure"
                        Msg += vbCrLf & "to ensure the game working properly."
                    Case 123
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "The kit has been removed from the db!"
                        Msg = "Press the 'yes' button to delete the RX3 file,"
                        Msg += vbCrLf & "'no' to leave it in the proper folder."
                    Case 124
                        MsgStyle = i68MsgBox.DialogStyle.Information
                        Title = "Note."
                        Msg = "This option simply allow you to save image"
                        Msg += vbCrLf & "as RX3 file. You can import kit"
                        Msg += vbCrLf & "to the game pressing the Patch Button."
                    Case 125
                        MsgStyle = i68MsgBox.DialogStyle.Information
                        Title = InfoString & " not found."
                        Msg = "Application was unable to locate the file."
                        Msg += vbCrLf & "You have to correct error to prevent"
                        Msg += vbCrLf & "the game showing 'lost textures'."
                    Case 126
                        MsgStyle = i68MsgBox.DialogStyle.Information
                        Title = InfoString & " not found."
                        Msg = "Application was unable to locate the file."
                        Msg += vbCrLf & "Remember to load graphics to prevent"
                        Msg += vbCrLf & "the game showing 'lost textures'."
                    Case 128
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error saving " & InfoString & "."
                        Msg = "The file you tried to update seems to be"
                        Msg += vbCrLf & "corrupted or occuped by another process."
                        Msg += vbCrLf & "Can't perform operation."
                    Case 129
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "No graphic loaded."
                        Msg = "Can't save nothing!"
                    Case 130
                        MsgStyle = i68MsgBox.DialogStyle.ConflictYN
                        Title = "Unsaved graphics changes detected."
                        Msg = "You need to patch the file before exit"
                        Msg += vbCrLf & "in order to see your work in game."
                        Msg += vbCrLf & "Quit the application anyway?"
                End Select

            Case 150 To 170
                Select Case MsgCode
                    Case 151
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error occured deleting names duplicates."
                        Msg = "Application failed performing operation:"
                        Msg += vbCrLf & "you have to restore the backup copy"
                        Msg += vbCrLf & "of the DB and retry"
                    Case 152
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "Error occured correcting kits errors."
                        Msg = "Application failed performing operation:"
                        Msg += vbCrLf & "you have to restore the backup copy"
                        Msg += vbCrLf & "of the DB and retry."
                End Select
            Case 200 To 219
                Select Case MsgCode
                    Case 200
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "File not found (" & InfoString & ")."
                        Msg = "A problem occured during I/O operation:"
                        Msg += vbCrLf & "if destination directory/file exists,"
                        Msg += vbCrLf & "it was be corrupted."
                    Case 201
                        MsgStyle = i68MsgBox.DialogStyle.Exception
                        Title = "Error accessing " & InfoString & "."
                        Msg = "A problem occured during I/O operation:"
                        Msg += vbCrLf & "could be a generic write-protection error."
                        Msg += vbCrLf & "Verify that the destination directory/file wasn't read only."
                    Case 202
                        MsgStyle = i68MsgBox.DialogStyle.ConflictYN
                        Title = "One or more files installed uncorrectly."
                        Msg = "To avoid problems, it is recommended to run"
                        Msg += vbCrLf & "the regeneration procedure. Proceed?"
                    Case 203
                        MsgStyle = i68MsgBox.DialogStyle.Alert
                        Title = "File not found (" & InfoString & ")."
                        Msg = "To avoid missing textures in the game,"
                        Msg += vbCrLf & "you have to install this lost file."
                    Case 204
                        MsgStyle = i68MsgBox.DialogStyle.QuestionYN
                        Title = "Action (" & InfoString & ")."
                        Msg = "To avoid missing textures in the game,"
                        Msg += vbCrLf & "you have to install this lost file."

                End Select

            Case 220 To 239
                Select Case MsgCode
                    Case 239
                        MsgStyle = i68MsgBox.DialogStyle.Information
                        Title = "Attention"
                        Msg = "Remember to save your work before exiting Excel!"
                End Select

            Case 240 To 259
                Select Case MsgCode
                    Case 241
                        MsgStyle = i68MsgBox.DialogStyle.BlockingError
                        Title = "Patch files not found!"
                        Msg = "Application can't find the requested file(s):"
                        Msg += vbCrLf & "your exe(/rar) seems to be corrupted."
                        Msg += vbCrLf & "Can't run!"

                End Select
        End Select
        ' The dialog is built only after the Select, so every code, known or not, reaches this
        ' point.
        MessageBoxDialog = New i68MsgBox(MsgStyle, Title, Msg)
        ' ShowDialog blocks until the user closes the dialog, so every error path in this class
        ' that calls this method waits for the user.
        MessageBoxDialog.ShowDialog()
        ' Callers in this class ignore the result; it matters only for the question styles, where
        ' the caller reads the user's choice.
        ShowAlertMessage = MessageBoxDialog.DialogResult
    End Function
    ''' <summary>
    ''' Reverts every table of the shared Database to its state at the last AcceptChanges, made by
    ''' OpenDatabase or UpdateDBChanges, dropping added rows and restoring edited and deleted ones.
    ''' </summary>
    Public Sub UndoDBChanges()
        Database.RejectChanges()
    End Sub
    ''' <summary>
    ''' Commits the edits in memory only; the file is written by SaveDatabase. After this call
    ''' UndoDBChanges can no longer return to the state from before the commit.
    ''' </summary>
    Public Sub UpdateDBChanges()
        Database.AcceptChanges()
    End Sub
#End Region

End Class
