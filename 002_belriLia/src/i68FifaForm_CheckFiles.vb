' Classifies every PatchFile in a patch file list against the game installation, filling in its
' names, its target path under the game folder and flags that say how it will be installed. Each
' file passes through up to three stages in order: a lookup in the archive index through
' Manager.FindFifaEAFiles, a search of the game folder on disk, and, failing those, rules based on
' extension, name prefix and exact byte length. The first stage that places the file jumps to
' ContinueExecution, so later stages never revisit it. Progress goes to bbBar and messages go to
' the log in the language chosen through LanguageReader and CurrentLanguage.
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Partial Public Class i68FifaForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks FileList once and sets FileName, RelativeName, FifaName and the IsBHIndexedFile,
    ''' IsBHExtraFile, IsAmbiguous, IsUnknownFile, IsDBCommandFile and IsRMODCommandFile flags on
    ''' each item. Path is the folder that SourceName values start with, and it is cut off to form
    ''' relative names. An exception on any item ends the whole run through Sentinel and
    ''' ExitApplication, and setting isWorkInterrupted elsewhere stops the loop before the next
    ''' item.
    ''' </summary>
    Sub CheckFiles(ByVal FileList As List(Of PatchFile), ByVal Path As String)

        Dim tmpString As String
        Dim tmpStrings As String()
        Dim textWordFile As String
        Dim textWordKnown As String
        Dim textWordUnknown As String
        Dim textWordAmbiguous As String
        Dim textWordAnalyzing As String
        Dim textWordSkipping As String

        ' The status is set to Loading on entry, and nothing in this method sets it back.
        CurrentStatus = FormStatusModes.Loading

        Dim textFileList As String

        ' Every message is read from the AppWords section. KeyName is set before each ReadKey, and
        ' an empty result falls back to the English text written here, so a missing or incomplete
        ' language file still gives readable log lines.
        With LanguageReader

            .SectionName = "AppWords"

            .KeyName = "FifaFileFound"
            textWordFile = .ReadKey
            If textWordFile = "" Then
                textWordFile = "File found in the .big archives:"
            End If

            .KeyName = "FileListLoaded"
            textFileList = .ReadKey
            If textFileList = "" Then
                textFileList = "File list loaded."
            End If

            .KeyName = "FileListChecking"
            ' tmpString holds the header for the checking phase. It is shown both on the main
            ' label and in the log before the loop starts.
            tmpString = .ReadKey
            If tmpString = "" Then
                tmpString = "Checking file list"
            End If

            .KeyName = "KnownFileFound"
            textWordKnown = .ReadKey
            If textWordKnown = "" Then
                textWordKnown = "Known file found:"
            End If

            .KeyName = "UnknownFileFound"
            textWordUnknown = .ReadKey
            If textWordUnknown = "" Then
                textWordUnknown = "Unknown file found:"
            End If

            .KeyName = "AmbiguousFileFound"
            textWordAmbiguous = .ReadKey
            If textWordAmbiguous = "" Then
                textWordAmbiguous = "Ambiguous file name:"
            End If

            .KeyName = "Analyzing"
            textWordAnalyzing = .ReadKey
            If textWordAnalyzing = "" Then
                textWordAnalyzing = "Analyzing"
            End If

            .KeyName = "Skipping"
            textWordSkipping = .ReadKey
            If textWordSkipping = "" Then
                textWordSkipping = "Skipping installation."
            End If

        End With

        ' Maximum equals the number of files, so each file advances the bar by exactly one step.
        bbBar.Delay = 1
        bbBar.Maximum = FileList.Count

        Dim tmpProgress As Integer
        ' tmpProgress counts the files started so far, and it sets the bounds of the current bar
        ' step.
        tmpProgress = 0

        MainLabelText = tmpString
        WriteLogLine(tmpString)

        ' tmpPatchFile is declared outside the Try so that the Catch can still name the file being
        ' processed when the failure happened.
        Dim tmpPatchFile As New PatchFile

        Try

            For Each tmpPatchFile In FileList

                ' Exit Try leaves both the loop and the Try block. Execution goes on to the
                ' closing log lines, so an interrupted run still writes the completion message.
                If isWorkInterrupted = True Then
                    Exit Try
                End If

                ' The step spans from the count before this file to the count after it. For the
                ' third of four files, StepMinimum is 2 and StepMaximum is 3.
                bbBar.StepMinimum = tmpProgress

                tmpProgress += 1
                bbBar.StepMaximum = tmpProgress

                ' FileName starts as the bare name of the source file. Later stages may replace it
                ' with the name found in the index or on disk.
                tmpPatchFile.FileName = IO.Path.GetFileName(tmpPatchFile.SourceName)

                Dim tmpNameLen As Integer
                Dim tmpFolderLen As Integer

                tmpNameLen = Len(tmpPatchFile.SourceName)
                ' The extra character is the path separator after Path. With Path "C:\p" (4
                ' characters) and SourceName "C:\p\data\a.dds" (15 characters), tmpFolderLen is 5,
                ' and the rightmost 10 characters give "data\a.dds".
                tmpFolderLen = Len(Path) + 1

                Try
                    ' Items that carry a PackFileName keep only their bare file name as the
                    ' relative name, while loose files keep their subfolder path below Path.
                    If tmpPatchFile.PackFileName = "" Then
                        tmpPatchFile.RelativeName = Strings.Right(tmpPatchFile.SourceName, tmpNameLen - tmpFolderLen)
                    Else
                        tmpPatchFile.RelativeName = tmpPatchFile.FileName
                    End If
                Catch ex As Exception
                    ' Strings.Right throws when the length is negative, which happens when
                    ' SourceName is shorter than Path plus its separator. The bare file name is
                    ' then used.
                    tmpPatchFile.RelativeName = tmpPatchFile.FileName
                End Try

                Dim tmpPatchFiles As List(Of PatchFile)
                ' The index is searched first by the relative path, which lets a file placed in
                ' the right subfolder match one specific entry.
                tmpPatchFiles = Manager.FindFifaEAFiles(tmpPatchFile.RelativeName)

                ' If the relative path finds nothing, the bare file name is tried, so a file given
                ' without its folder can still be matched.
                If tmpPatchFiles.Count = 0 Then
                    tmpPatchFiles = New List(Of PatchFile)
                    tmpPatchFiles = Manager.FindFifaEAFiles(tmpPatchFile.FileName)
                End If

                ' The number of index hits decides the outcome. One hit places the file, two may
                ' still be resolved, and zero or three or more fall through to the disk search.
                Select Case tmpPatchFiles.Count
                    Case Is = 0
                        ' Not found: do nothing
                    Case Is = 1
                        ' Found one only
                        tmpPatchFile.FileName = tmpPatchFiles(0).FileName
                        ' The index entry's names replace the patch file's own, so the target
                        ' keeps the casing and folder recorded in the index. FifaName is the game
                        ' path, then "\Game\", then that relative name.
                        tmpPatchFile.RelativeName = tmpPatchFiles(0).RelativeName
                        tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\" & tmpPatchFiles(0).RelativeName
                        WriteLogLine(textWordFile & " " & tmpPatchFile.FileName)
                        ' Flagged as a file that the index already knows, and the jump skips the
                        ' disk search and the raw-file rules.
                        tmpPatchFile.IsBHIndexedFile = True
                        GoTo ContinueExecution
                    Case Is = 2
                        ' Found two: exclude the BH-patch files
                        Dim tmpExclude As Integer = 0
                        ' tmpExclude selects which hit to keep. It starts at 0 and moves to 1 when
                        ' entry 0 lies in patch.big or cards_patch.big. If entry 1 lies in one of
                        ' those archives, it goes back to 0. So when both entries do, entry 0 is
                        ' kept.
                        If tmpPatchFiles(0).BigName = "patch.big" Or tmpPatchFiles(0).BigName = "cards_patch.big" Then
                            tmpExclude = 1
                        End If
                        If tmpPatchFiles(1).BigName = "patch.big" Or tmpPatchFiles(1).BigName = "cards_patch.big" Then
                            tmpExclude = 0
                        End If
                        If tmpExclude < 2 Then
                            tmpPatchFile.FileName = tmpPatchFiles(tmpExclude).FileName
                            tmpPatchFile.RelativeName = tmpPatchFiles(tmpExclude).RelativeName
                            ' This is the same placement as the single-hit case, applied to the
                            ' entry that tmpExclude selects.
                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\" & tmpPatchFiles(tmpExclude).RelativeName
                            WriteLogLine(textWordFile & " " & tmpPatchFile.FileName)
                            tmpPatchFile.IsBHIndexedFile = True
                            GoTo ContinueExecution
                        Else
                            tmpPatchFile.IsAmbiguous = True
                        End If
                    Case Else
                        ' Three or more index hits make the name ambiguous. The file still goes on
                        ' to the disk search, which may place it.
                        tmpPatchFile.IsAmbiguous = True
                End Select

                Dim tmpFifaFiles As New ArrayList
                ' The search runs under the game's Game folder and matches on the file name alone,
                ' so the folder the hit is in supplies the relative path.
                tmpFifaFiles = i68Functions.SearchFiles(i68GameManager.GamePath & "\Game", tmpPatchFile.FileName)

                Select Case tmpFifaFiles.Count
                    Case Is = 0
                        ' Not found: do nothing
                    Case Is = 1
                        ' Found one
                        tmpPatchFile.FileName = IO.Path.GetFileName(tmpFifaFiles(0))
                        tmpPatchFile.RelativeName = Strings.Right(tmpFifaFiles(0), Len(tmpFifaFiles(0)) - Len(i68GameManager.GamePath & "\Game\"))
                        tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\" & tmpPatchFile.RelativeName
                        WriteLogLine(textWordKnown & " " & tmpPatchFile.FileName)
                        ' A single disk hit makes the file an extra file. An IsAmbiguous flag set
                        ' by the index stage stays as it was.
                        tmpPatchFile.IsBHExtraFile = True
                        GoTo ContinueExecution
                    ' Several files on disk with the same name cannot be told apart by name, so
                    ' the file is marked ambiguous and goes on to the raw-file rules.
                    Case Else
                        ' Found more than one
                        tmpPatchFile.IsAmbiguous = True
                End Select

                ' Every file that reaches this point is marked unknown first. The raw-file rules
                ' below clear that mark when a rule recognises the file.
                tmpPatchFile.IsUnknownFile = True

                If tmpPatchFile.IsUnknownFile = True Or tmpPatchFile.IsAmbiguous = True Then

                    ' The log names the source file, because FileName here is still the patch
                    ' file's own name and was not replaced by either lookup.
                    WriteLogLine(textWordAnalyzing & " " & IO.Path.GetFileName(tmpPatchFile.SourceName))

                    ' Managing RAW Files

                    Dim tmpExt As String = IO.Path.GetExtension(tmpPatchFile.FileName)

                    ' The extension of the patch file's own name chooses the rule set. Any
                    ' extension not listed here goes straight to the unknown or ambiguous log
                    ' lines.
                    Select Case tmpExt

                        Case Is = ".dbc"
                            ' Database commands files
                            If canOnlyEAFiles = False Then
                                If CurrentLanguage = ApplicationLanguages.Ita Then
                                    WriteLogLine("Identificato file di comandi database")
                                Else
                                    WriteLogLine("Identified db commands file")
                                End If
                                tmpPatchFile.IsUnknownFile = False
                                tmpPatchFile.IsDBCommandFile = True
                                tmpPatchFile.IsBHExtraFile = True
                            End If
                            ' Every .dbc file leaves here, whether it was identified or not.
                            GoTo ContinueExecution

                        Case Is = ".dbt"
                            ' Fifa database files
                            Select Case IO.Path.GetFileName(tmpPatchFile.FileName).ToLower

                                ' Only these two table names, compared in lower case, count as
                                ' database files. Any other .dbt keeps IsUnknownFile.
                                Case "teamkits.dbt", "referee.dbt"
                                    If CurrentLanguage = ApplicationLanguages.Ita Then
                                        WriteLogLine("Identificata tabella del database")
                                    Else
                                        WriteLogLine("Identified database table")
                                    End If
                                    tmpPatchFile.IsUnknownFile = False
                                    tmpPatchFile.IsDBCommandFile = True
                                    tmpPatchFile.IsBHExtraFile = True
                            End Select
                            ' Every .dbt file jumps past the unknown and skipping log lines,
                            ' including those not named above.
                            GoTo ContinueExecution

                        Case Is = ".dds"
                            ' Imageset files
                            Dim tmpPicName As String
                            tmpPicName = IO.Path.GetFileNameWithoutExtension(tmpPatchFile.FileName)

                            ' Team and league logos (logo name begins with "l") or players' headshots
                            Select Case Strings.Left(tmpPicName, 1).ToLower
                                Case Is = "l"
                                    ' The part after the first letter must be numeric. "l123"
                                    ' passes "123" and is accepted, "l" passes an empty string and
                                    ' fails, and "logo" passes "ogo" and fails.
                                    If IsNumeric(Strings.Right(tmpPicName, Len(tmpPicName) - 1)) = True Then

                                        ' The destination is chosen from the exact byte length of
                                        ' the source file, with two accepted lengths for each
                                        ' folder. Any other length leaves the Select, and the file
                                        ' is logged as unknown or ambiguous.
                                        Select Case tmpPatchFile.FileInfo.Length
                                            Case Is = 65664, 87536
                                                ' The source path chooses between the crest and
                                                ' league folders. Both tests run, so a path
                                                ' containing both words ends with the league target.
                                                ' A path containing neither sets nothing, but the
                                                ' GoTo below still skips the unknown and skipping
                                                ' messages.
                                                If InStr(tmpPatchFile.SourceName, "crest") > 0 Then
                                                    tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\ui\imgassets\crest\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                    tmpPatchFile.RelativeName = "data\ui\imgassets\crest\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                    tmpPatchFile.IsUnknownFile = False
                                                    ' A file that was ambiguous becomes an indexed file,
                                                    ' and any other file becomes an extra file. The
                                                    ' ambiguity is then cleared because the folder is
                                                    ' now fixed. The same pattern is repeated for each
                                                    ' size-based image rule.
                                                    If tmpPatchFile.IsAmbiguous = True Then
                                                        tmpPatchFile.IsBHIndexedFile = True
                                                    Else
                                                        tmpPatchFile.IsBHExtraFile = True
                                                    End If
                                                    tmpPatchFile.IsAmbiguous = False
                                                    If CurrentLanguage = ApplicationLanguages.Ita Then
                                                        WriteLogLine("Identificato team logo compatibile")
                                                    Else
                                                        WriteLogLine("Compliant team crest identified")
                                                    End If
                                                End If
                                                If InStr(tmpPatchFile.SourceName, "league") > 0 Then
                                                    tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\ui\imgassets\league\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                    tmpPatchFile.RelativeName = "data\ui\imgassets\league\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                    tmpPatchFile.IsUnknownFile = False
                                                    If tmpPatchFile.IsAmbiguous = True Then
                                                        tmpPatchFile.IsBHIndexedFile = True
                                                    Else
                                                        tmpPatchFile.IsBHExtraFile = True
                                                    End If
                                                    tmpPatchFile.IsAmbiguous = False
                                                    If CurrentLanguage = ApplicationLanguages.Ita Then
                                                        WriteLogLine("Identificato league logo compatibile")
                                                    Else
                                                        WriteLogLine("Compliant league logo identified")
                                                    End If
                                                End If
                                                GoTo ContinueExecution
                                            Case Is = 4224, 5616
                                                ' Logos of these two lengths go to the 50x50 crest
                                                ' folder, without checking the source path.
                                                tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\ui\imgassets\crest50x50\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.RelativeName = "data\ui\imgassets\crest50x50\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.IsUnknownFile = False
                                                If tmpPatchFile.IsAmbiguous = True Then
                                                    tmpPatchFile.IsBHIndexedFile = True
                                                Else
                                                    tmpPatchFile.IsBHExtraFile = True
                                                End If
                                                tmpPatchFile.IsAmbiguous = False
                                                If CurrentLanguage = ApplicationLanguages.Ita Then
                                                    WriteLogLine("Identificato logo50x50 compatibile")
                                                Else
                                                    WriteLogLine("Compliant crest50x50 identified")
                                                End If
                                                GoTo ContinueExecution
                                            Case Is = 1152, 1520
                                                ' Logos of these two lengths go to the 32x32 crest
                                                ' folder.
                                                tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\ui\imgassets\crest32x32\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.RelativeName = "data\ui\imgassets\crest32x32\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.IsUnknownFile = False
                                                If tmpPatchFile.IsAmbiguous = True Then
                                                    tmpPatchFile.IsBHIndexedFile = True
                                                Else
                                                    tmpPatchFile.IsBHExtraFile = True
                                                End If
                                                tmpPatchFile.IsAmbiguous = False
                                                If CurrentLanguage = ApplicationLanguages.Ita Then
                                                    WriteLogLine("Identificato logo32x32 compatibile")
                                                Else
                                                    WriteLogLine("Compliant crest32x32 identified")
                                                End If
                                                GoTo ContinueExecution
                                            Case Is = 384, 496
                                                ' Logos of these two lengths go to the 16x16 crest
                                                ' folder.
                                                tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\ui\imgassets\crest16x16\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.RelativeName = "data\ui\imgassets\crest16x16\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.IsUnknownFile = False
                                                If tmpPatchFile.IsAmbiguous = True Then
                                                    tmpPatchFile.IsBHIndexedFile = True
                                                Else
                                                    tmpPatchFile.IsBHExtraFile = True
                                                End If
                                                tmpPatchFile.IsAmbiguous = False
                                                If CurrentLanguage = ApplicationLanguages.Ita Then
                                                    WriteLogLine("Identificato logo16x16 compatibile")
                                                Else
                                                    WriteLogLine("Compliant crest16x16 identified")
                                                End If
                                                GoTo ContinueExecution
                                        End Select

                                    End If
                                Case Else
                                    ' tmpFaceName is taken the same way as tmpPicName, so the
                                    ' headshot test sees the same base name.
                                    Dim tmpFaceName As String
                                    tmpFaceName = IO.Path.GetFileNameWithoutExtension(tmpPatchFile.FileName)
                                    ' Players' heads
                                    Select Case Strings.Left(tmpFaceName, 1).ToLower
                                        Case Is = "p"
                                            ' Names of the form "p" plus digits with this single
                                            ' byte length go to the heads folder. The test is the
                                            ' same as for logos, so "p" alone or "pic1" is
                                            ' rejected.
                                            If IsNumeric(Strings.Right(tmpFaceName, Len(tmpFaceName) - 1)) = True Then
                                                Select Case tmpPatchFile.FileInfo.Length
                                                    Case Is = 16512
                                                        tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\ui\imgassets\heads\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                        tmpPatchFile.RelativeName = "data\ui\imgassets\heads\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                        tmpPatchFile.IsUnknownFile = False
                                                        If tmpPatchFile.IsAmbiguous = True Then
                                                            tmpPatchFile.IsBHIndexedFile = True
                                                        Else
                                                            tmpPatchFile.IsBHExtraFile = True
                                                        End If
                                                        tmpPatchFile.IsAmbiguous = False
                                                        If CurrentLanguage = ApplicationLanguages.Ita Then
                                                            WriteLogLine("Identificata miniface compatibile")
                                                        Else
                                                            WriteLogLine("Compliant miniface identified")
                                                        End If
                                                        GoTo ContinueExecution
                                                End Select

                                            End If
                                    End Select
                            End Select

                        ' Every .rmc file is accepted as a command file by extension alone, with
                        ' no name or size check.
                        Case Is = ".rmc"
                            ' Rev-mod commands files
                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                WriteLogLine("Identificato file di comandi rev.mod")
                            Else
                                WriteLogLine("Identified rev.mod commands file")
                            End If
                            tmpPatchFile.IsUnknownFile = False
                            tmpPatchFile.IsRMODCommandFile = True
                            tmpPatchFile.IsBHExtraFile = True
                            GoTo ContinueExecution

                        Case Is = ".rx3"
                            ' rx3 scene files
                            Dim tmpFileName As String
                            tmpFileName = IO.Path.GetFileNameWithoutExtension(tmpPatchFile.FileName)
                            ' The first three characters of the base name, in lower case, choose
                            ' the asset type. A shorter name yields fewer characters, matches no
                            ' case, and ends up logged as unknown.
                            Select Case Strings.Left(tmpFileName, 3).ToLower

                                Case Is = "adb"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        ' Each asset type below is accepted only at the exact byte
                                        ' length listed. Any other length leaves the inner Select
                                        ' and reaches the unknown or ambiguous log lines.
                                        Case Is = 349888
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\adboards\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\adboards\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificati cartelloni compatibili")
                                            Else
                                                WriteLogLine("Compliant adboards identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "ban"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 349872
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\banner\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\banner\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificati striscioni compatibili")
                                            Else
                                                WriteLogLine("Compliant banner identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "eye"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        ' Eye textures share the sceneassets heads folder with the
                                        ' "hea" files below.
                                        Case Is = 11232
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\heads\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\heads\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificata texture occhi compatibile")
                                            Else
                                                WriteLogLine("Compliant eyes texture identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "fac"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 175120
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\faces\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\faces\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificato volto compatibile")
                                            Else
                                                WriteLogLine("Compliant face identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "fla"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 22384
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\flag\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\flag\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificate bandiere compatibili")
                                            Else
                                                WriteLogLine("Compliant flags identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "gkg"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 175600
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\gkglove\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\gkglove\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificati guanti portiere compatibili")
                                            Else
                                                WriteLogLine("Compliant goalkeeper gloves identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "hai"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 393808
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\hair\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\hair\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificata texture capelli compatibile")
                                            Else
                                                WriteLogLine("Compliant hair texture identified")
                                            End If
                                            GoTo ContinueExecution
                                        Case Else
                                            ' The detail variant needs "hairlod" in the name and a
                                            ' length from 22800 to 45440 bytes inclusive. For
                                            ' example, "hairlod_3" at 30000 bytes goes to the
                                            ' hairlod folder, while the same name at 50000 bytes
                                            ' fails both tests and is logged as unknown.
                                            If InStr(tmpFileName, "hairlod") <> 0 And ((tmpPatchFile.FileInfo.Length >= 22800) And (tmpPatchFile.FileInfo.Length <= 45440)) Then
                                                tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\hairlod\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.RelativeName = "data\sceneassets\hairlod\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.IsUnknownFile = False
                                                tmpPatchFile.IsBHExtraFile = True
                                                If CurrentLanguage = ApplicationLanguages.Ita Then
                                                    WriteLogLine("Identificati dettagli capelli compatibili")
                                                Else
                                                    WriteLogLine("Compliant hairlod identified")
                                                End If
                                                GoTo ContinueExecution
                                            ElseIf InStr(tmpFileName, "hair") <> 0 And InStr(tmpFileName, "hairlod") = 0 Then
                                                tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\hair\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.RelativeName = "data\sceneassets\hair\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                                tmpPatchFile.IsUnknownFile = False
                                                tmpPatchFile.IsBHExtraFile = True
                                                If CurrentLanguage = ApplicationLanguages.Ita Then
                                                    WriteLogLine("Identificati capelli compatibili")
                                                Else
                                                    WriteLogLine("Compliant hairs identified")
                                                End If
                                                GoTo ContinueExecution
                                            End If
                                    End Select

                                Case Is = "hea"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 167616
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\heads\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\heads\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificata capoccia compatibile!")
                                            Else
                                                WriteLogLine("Compliant head identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "kit"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        ' Kit files have two accepted lengths, and each length
                                        ' picks a different folder: the kit body or the kit
                                        ' numbers.
                                        Case Is = 1858480
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\kit\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\kit\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificato kit compatibile")
                                            Else
                                                WriteLogLine("Compliant kit identified")
                                            End If
                                            GoTo ContinueExecution
                                        Case Is = 219104
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\kitnumbers\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\kitnumbers\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificati kit numbers compatibili")
                                            Else
                                                WriteLogLine("Compliant kit numbers identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "sho"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 44016
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\shoe\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\shoe\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificati scarpini compatibili")
                                            Else
                                                WriteLogLine("Compliant boots identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                                Case Is = "ski"
                                    Select Case tmpPatchFile.FileInfo.Length
                                        Case Is = 175104
                                            ' Files with the "ski" prefix are placed in the body
                                            ' folder.
                                            tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\body\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.RelativeName = "data\sceneassets\body\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                            tmpPatchFile.IsUnknownFile = False
                                            tmpPatchFile.IsBHExtraFile = True
                                            If CurrentLanguage = ApplicationLanguages.Ita Then
                                                WriteLogLine("Identificata texture pelle compatibile")
                                            Else
                                                WriteLogLine("Compliant skin texture identified")
                                            End If
                                            GoTo ContinueExecution
                                    End Select

                            End Select

                        Case Is = ".ttf"
                            ' Font files
                            Dim tmpFileName As String
                            tmpFileName = IO.Path.GetFileNameWithoutExtension(tmpPatchFile.FileName)
                            ' The prefix test lowercases only the first four characters. The
                            ' existing comment below covers the characters after them.
                            If Strings.Left(tmpFileName, 4).ToLower = "font" Then
                                ' From the sixth character on: the font prefix plus one more character
                                ' are dropped. So font_12 passes 12 to the numeric test, font12 passes
                                ' only 2, and a bare font passes nothing.
                                If IsNumeric(Mid(tmpFileName, 6)) = True Then
                                    ' This rule sets only FifaName. RelativeName keeps the value
                                    ' it had from the earlier stages.
                                    tmpPatchFile.FifaName = i68GameManager.GamePath & "\Game\data\sceneassets\jerseyfonts\" & IO.Path.GetFileName(tmpPatchFile.FileName)
                                    tmpPatchFile.IsUnknownFile = False
                                    tmpPatchFile.IsBHExtraFile = True
                                    If CurrentLanguage = ApplicationLanguages.Ita Then
                                        WriteLogLine("Identificato jerseyfont compatibile")
                                    Else
                                        WriteLogLine("Compliant jerseyfont identified")
                                    End If
                                    GoTo ContinueExecution
                                End If
                            End If

                    End Select

                    ' Managing unidentified RAW files
                    If tmpPatchFile.IsAmbiguous = True Then
                        WriteLogLine(textWordAmbiguous & " " & IO.Path.GetFileName(tmpPatchFile.FileName))
                    Else
                        WriteLogLine(textWordUnknown & " " & IO.Path.GetFileName(tmpPatchFile.FileName))
                    End If

                    ' The skipping message follows either case. The file is left with
                    ' IsUnknownFile set, and IsAmbiguous is set if an earlier stage marked it.
                    WriteLogLine(textWordSkipping)

                End If
' Every GoTo ContinueExecution lands here, at the end of the loop body, which is how a stage that
' places a file prevents later stages from running for it.
ContinueExecution:
            Next

        Catch ex As Exception
            ' Any exception in the loop ends the run. The message is shown with the name of the
            ' file being processed, because the loop variable still holds it, and the interruption
            ' flag is set before the application is told to exit.
            Sentinel.ShowMessage(554, tmpPatchFile.FileName)
            isWorkInterrupted = True
            ExitApplication()
        End Try

        ' The completion line and the separator line are written after a normal finish and after
        ' an interruption, because Exit Try also arrives here.
        WriteLogLine(textFileList)
        WriteLogLine("***************************")

        ' The main label ends on the same completion text that was written to the log.
        MainLabelText = textFileList

    End Sub

End Class
