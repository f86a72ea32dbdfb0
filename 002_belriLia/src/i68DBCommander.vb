''' <summary>
''' Runs batch edits on game tables held in ADO.NET DataSets. MainDatabase is the usual target and
''' ServiceDatabase, or a DataTable passed in, supplies rows to copy from; ImportNamesTable instead
''' adds rows to ServiceDatabase, and the two Rewrite methods work on a DataSet passed in. Each
''' public method is a self-contained job. It opens DataViews with a Sort so Find can look up keys,
''' and it picks unused ids by probing upward from a start value until Find returns -1. Progress
''' goes to Bar, steps are appended to a log file through WriteLogLine, and most loops poll
''' i68FifaForm.isWorkInterrupted to stop early.
''' </summary>
Public Class i68DBCommander
    ''' <summary>
    ''' Shared progress display for the long jobs. StepMinimum and StepMaximum bound the current
    ''' step on the 0–99 scale these methods use. Delay is raised while a loop runs, and most jobs
    ''' set it back to 0 at the end.
    ''' </summary>
    Public Property Bar As i68BevelBar
    ''' <summary>
    ''' Target DataSet, addressed by table name (players, playernames, teamplayerlinks, teamkits,
    ''' referee, leaguerefereelinks). Names are written in mixed case, such as "Players" and
    ''' "players", which DataSet resolves case-insensitively when only one table matches. These
    ''' tables and the columns read here must exist before any job that uses them runs.
    ''' </summary>
    Public Property MainDatabase As DataSet
    ''' <summary>
    ''' Source DataSet read by the import and merge jobs (EditedPlayerNames, Players, PlayerNames,
    ''' TeamPlayerLinks, teamkits). ImportNamesTable adds rows to its PlayerNames table. The player
    ''' import and the parameterless kit merge write id columns into its rows before copying them,
    ''' so those rows are changed too.
    ''' </summary>
    Public Property ServiceDatabase As DataSet

#Region "Main Methods"

    ''' <summary>
    ''' Appends one UTF-8 line to &lt;ServicePath&gt;\&lt;ProductName&gt;.log, opening and closing
    ''' the file on every call so each line is written out before the next step. Any exception, such
    ''' as a missing folder or a locked file, is swallowed, so logging can never stop a job; a
    ''' failed write simply leaves no line.
    ''' </summary>
    Private Sub WriteLogLine(ByVal Text As String)
        Try
            Dim myLogFile As New IO.StreamWriter(i68FifaForm.Manager.ServicePath & "\" & Application.ProductName & ".log", True, System.Text.Encoding.UTF8)
            myLogFile.WriteLine(Text)
            myLogFile.Close()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Sets the boot fields of the player whose id is parameters(0). The shoe type comes from
    ''' parameters(1), the two colour codes are fixed at 30 and 31, and the design is set to 0.
    ''' Returns True when at least one current row matched and False otherwise, which
    ''' ScanCommandFile turns into an updated or not-found log line. Nothing is committed here; the
    ''' caller runs AcceptChanges after the whole command file. parameters(1) is read only when a
    ''' row matched, so a one-item list still returns False for an unknown id.
    ''' </summary>
    Public Function AssignPlayerBoot(ByVal parameters As List(Of Integer)) As Boolean
        Dim myPlayerTable As New DataView(MainDatabase.Tables("players"))
        myPlayerTable.RowFilter = "playerid = '" & parameters(0).ToString & "'"
        myPlayerTable.Sort = "playerid"
        myPlayerTable.RowStateFilter = DataViewRowState.CurrentRows
        If myPlayerTable.Count > 0 Then
            For Each myPlayerRow As DataRowView In myPlayerTable
                myPlayerRow.Item("shoetypecode") = parameters(1)
                myPlayerRow.Item("shoecolorcode1") = 30
                myPlayerRow.Item("shoecolorcode2") = 31
                myPlayerRow.Item("shoedesigncode") = 0
            Next
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Gives every player without a teamplayerlinks row a link to team 111592 with position 29,
    ''' jersey 99, zeroed league statistics and form values of 3. Players already linked to any team
    ''' are only logged. New keys come from the newarticlialkey probe below. The work is committed
    ''' through i68GameManager.Database rather than MainDatabase, and this loop has no interruption
    ''' check.
    ''' </summary>
    Public Sub CheckFreeAgentsLinks()
        Bar.Delay = 1
        Bar.StepMinimum = 0
        ' Starts at -1 so the first probe tests key 0. It keeps its value across players, so each
        ' search resumes after the key handed out last, and keys below it were already found in
        ' use or just assigned. Example: with keys 0, 1, 2 and 4 taken, the first unlinked player
        ' gets 3, and the next probes 4 (taken) and then gets 5.
        Dim newarticlialkey As Integer = -1
        Dim c As Integer = 0
        Dim playerlink_index As Integer
        Dim myPlayersTable As New DataView(MainDatabase.Tables("Players"))
        myPlayersTable.Sort = "playerid"
        Dim myTeamPlayerLinksTable As New DataView(MainDatabase.Tables("TeamPlayerLinks"))
        For Each myPlayerRow As DataRowView In myPlayersTable
            ' Progress spans 0–96 over the player loop: with 200 players, player 100 sets the step
            ' to 47.5–48.5.
            Bar.StepMinimum = 0 + (c / myPlayersTable.Count * 95)
            Bar.StepMaximum = 1 + (c / myPlayersTable.Count * 95)
            c += 1
            Dim actualPlayer As New FifaPlayer
            actualPlayer.ID = myPlayerRow.Item("playerid")
            ' The sort is reset on every pass because the not-found branch switches this same view
            ' to artificialkey. Without the reset, Find would compare player ids against keys
            ' after the first new link.
            myTeamPlayerLinksTable.Sort = "playerid"
            playerlink_index = -1
            ' Find returns the index of a link with this playerid, or -1. Only existence is
            ' tested, so a player with several links is treated like one with a single link.
            playerlink_index = myTeamPlayerLinksTable.Find(actualPlayer.ID)
            If playerlink_index <> -1 Then
                WriteLogLine(actualPlayer.ID & ", gia' presente nella tabella teamplayerlinks")
            Else
                WriteLogLine(actualPlayer.ID & ", non individuato nella tabella teamplayerlinks")
                Dim li As Integer
                Dim myteamlinkrow As DataRowView
                ' Sorted by artificialkey so Find can test whether a candidate key is taken. Links
                ' added earlier in this loop are already visible in the view, so a key is not
                ' handed out twice.
                myTeamPlayerLinksTable.Sort = "artificialkey"
                li = 0
                ' li starts at 0 so the loop runs at least once. It ends when Find reports -1,
                ' leaving newarticlialkey on the first unused key above its previous value.
                While li >= 0
                    newarticlialkey += 1
                    li = myTeamPlayerLinksTable.Find(newarticlialkey)
                End While
                ' AddNew followed by EndEdit appends the row to TeamPlayerLinks. Only the columns
                ' set here get values; any other column keeps its default.
                myteamlinkrow = myTeamPlayerLinksTable.AddNew
                myteamlinkrow.Item("artificialkey") = newarticlialkey
                myteamlinkrow.Item("teamid") = 111592
                myteamlinkrow.Item("playerid") = actualPlayer.ID
                myteamlinkrow.Item("position") = 29 'giocatore libero
                myteamlinkrow.Item("jerseynumber") = 99  '99 = calciatore appiedato
                myteamlinkrow.Item("leaguegoals") = 0
                myteamlinkrow.Item("isamongtopscorers") = 0
                myteamlinkrow.Item("yellows") = 0
                myteamlinkrow.Item("isamongtopscorersinteam") = 0
                myteamlinkrow.Item("injury") = 0
                myteamlinkrow.Item("leagueappearances") = 0
                myteamlinkrow.Item("prevform") = 3
                myteamlinkrow.Item("istopscorer") = 0
                myteamlinkrow.Item("form") = 3
                myteamlinkrow.Item("reds") = 0
                myteamlinkrow.EndEdit()
                WriteLogLine(actualPlayer.ID & ", link aggiunto nella tabella teamplayerlinks, artificialkey " & newarticlialkey)
            End If
        Next
        ' Commits through the game manager's DataSet, then parks the bar at 96–99 and calls
        ' i68FifaForm.Wait before the closing separator line.
        i68GameManager.Database.AcceptChanges()
        Bar.Delay = 0
        Bar.StepMinimum = 96
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Removes the referees whose surname is in the fixed list below, together with their
    ''' leaguerefereelinks rows, then commits so the deletions become permanent. Matching uses the
    ''' surname text alone, so any referee sharing one of these surnames is removed. Log text is
    ''' read from the AppWords and MainWords sections, with English used when a key reads empty.
    ''' </summary>
    Public Sub CleanRefereesTable()
        Dim text As String = ""
        Dim success As String = ""
        ' LanguageReader is stateful: KeyName must be set before each ReadKey, and SectionName
        ' carries over between reads, so it is only set again when the section changes.
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TableCleaning"
            text = .ReadKey
            If text = "" Then text = "Cleaning table"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            success = .ReadKey
            If success = "" Then success = "Operation succeeded."
        End With
        WriteLogLine(text)
        Dim myRefereesTable As New DataView(MainDatabase.Tables("referee"))
        myRefereesTable.Sort = "refereeid"
        myRefereesTable.RowStateFilter = DataViewRowState.CurrentRows
        For Each myRefereeRow As DataRowView In myRefereesTable
            Select Case myRefereeRow.Item("surname")
                Case "San Milano", "Apollonio", "Del Tarano", "Giacoletti", "Vecchioccina", "Leopardi", "Colombano", "Pantaloncini"
                    ' The id is read before Delete because a deleted row's current values can no
                    ' longer be read, yet the id is needed to find the links.
                    Dim refereeID As Integer = myRefereeRow.Item("refereeid")
                    myRefereeRow.Delete()
                    ' A fresh links view is built for each removed referee and filtered by the
                    ' numeric id. Rows deleted through it drop out of the CurrentRows view at
                    ' once.
                    Dim myLeagueLinksTable As New DataView(MainDatabase.Tables("leaguerefereelinks"))
                    myLeagueLinksTable.RowFilter = "refereeid = " & refereeID
                    myLeagueLinksTable.Sort = "refereeid"
                    myLeagueLinksTable.RowStateFilter = DataViewRowState.CurrentRows
                    For Each myLinkRow As DataRowView In myLeagueLinksTable
                        myLinkRow.Delete()
                    Next
            End Select
        Next
        ' AcceptChanges turns the Deleted marks into physical removal; until then the rows stay in
        ' the tables with RowState Deleted.
        MainDatabase.AcceptChanges()
        WriteLogLine(success)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Reports likely duplicate player records without changing any data. Each player with an id
    ''' from 70000 to 80000 is compared with other players sharing its common name id, last name id
    ''' or jersey name id. Matches go into two pairs of parallel lists: certain pairs
    ''' (sureList_Birth with sureList_BirthPlayerIDs) and possible pairs
    ''' (sureList_First_Last_JerseyNames with sureList_First_Last_JerseyNamesPlayerIDs). The log
    ''' then prints both players of each pair by name with their team ids, certain pairs first.
    ''' </summary>
    Public Sub FindDoublePlayers()
        Bar.Delay = 1
        Bar.StepMinimum = 0
        Dim myPlayersTable As New DataView(MainDatabase.Tables("Players"))
        myPlayersTable.Sort = "playerid"
        Dim myPlayerNamesTable As New DataView(MainDatabase.Tables("PlayerNames"))
        myPlayerNamesTable.Sort = "nameid"
        Dim myTeamPlayerLinksTable As New DataView(MainDatabase.Tables("TeamPlayerLinks"))
        myTeamPlayerLinksTable.Sort = "playerid"
        ' Index n of sureList_First_Last_JerseyNames and index n of
        ' sureList_First_Last_JerseyNamesPlayerIDs together form one possible pair (scanned
        ' player, partner). The two lists are always appended together, so their indices stay
        ' aligned. The two Birth lists work the same way for certain pairs.
        Dim sureList_First_Last_JerseyNames As New List(Of Integer)
        Dim sureList_First_Last_JerseyNamesPlayerIDs As New List(Of Integer)
        Dim sureList_Birth As New List(Of Integer)
        Dim sureList_BirthPlayerIDs As New List(Of Integer)
        Dim myPlayerRow, myOtherPlayerRow As DataRowView
        Dim myOtherPlayersTable As DataView
        ' Counts scanned players for progress, which covers 0–51 during the scan.
        Dim r As Integer = 0
        For Each myPlayerRow In myPlayersTable
            Bar.StepMinimum = 0 + (r / myPlayersTable.Count * 50)
            Bar.StepMaximum = 1 + (r / myPlayersTable.Count * 50)
            r += 1
            Dim actualPlayer As New FifaPlayer
            actualPlayer.ID = myPlayerRow.Item("playerid")
            actualPlayer.FirstNameID = myPlayerRow.Item("firstnameid")
            actualPlayer.LastNameID = myPlayerRow.Item("lastnameid")
            actualPlayer.JerseyNameID = myPlayerRow.Item("playerjerseynameid")
            actualPlayer.CommonNameID = myPlayerRow.Item("commonnameid")
            ' The birthdate is converted to an integer and compared with each partner's stored
            ' value. CInt raises on DBNull or non-numeric text, and this runs before the id range
            ' test, so every Players row is converted here.
            Dim birthdate As Integer = CInt(myPlayerRow.Item("birthdate"))
            ' Only ids 70000–80000 inclusive are scanned, but partners come from the whole table,
            ' so a pair can join an in-range id with one outside the range.
            If actualPlayer.ID < 70000 Or actualPlayer.ID > 80000 Then
                Continue For
            End If

            ' A common name id of 0 counts as no common name and skips this block; a last name id
            ' or jersey name id of 0 skips its block the same way below.
            If actualPlayer.CommonNameID <> 0 Then 'il calciatore ha nome comune

                myOtherPlayersTable = New DataView(MainDatabase.Tables("Players"))
                myOtherPlayersTable.RowFilter = "commonnameid = " & actualPlayer.CommonNameID
                If myOtherPlayersTable.Count > 1 Then 'esistono almeno due calciatori con lo stesso nome comune

                    For Each myOtherPlayerRow In myOtherPlayersTable
                        If myOtherPlayerRow.Item("playerid") = actualPlayer.ID Then
                            Continue For 'se e' proprio il giocatore stesso, non serve che lo controlliamo, chiaramente ha lo stesso firstnameid, lo stesso lastnameid e gli e' stato cercato l'identico commonnameid
                        End If
                        'abbiamo individuato almeno due calciatori con lo stesso nome comune
                        If myOtherPlayerRow.Item("lastnameid") = actualPlayer.LastNameID Then 'il cognome e' lo stesso
                            If myOtherPlayerRow.Item("playerjerseynameid") = actualPlayer.JerseyNameID Then 'anche il jerseyname e' uguale
                                Dim isPlayerInThelist As Boolean = False
                                ' The pair is skipped when the partner id is already stored as a
                                ' partner in this list, whichever scanned player it was paired
                                ' with. So a player is a partner at most once per list, while the
                                ' mirror pair (B, A) is still recorded when B is scanned after (A,
                                ' B).
                                If sureList_First_Last_JerseyNamesPlayerIDs.Count > 0 Then
                                    For i As Integer = 0 To sureList_First_Last_JerseyNamesPlayerIDs.Count - 1
                                        If sureList_First_Last_JerseyNamesPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                            isPlayerInThelist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not isPlayerInThelist Then
                                    sureList_First_Last_JerseyNames.Add(actualPlayer.ID)
                                    sureList_First_Last_JerseyNamesPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                    WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati presunti")
                                End If
                            End If
                            If myOtherPlayerRow.Item("firstnameid") = actualPlayer.FirstNameID Then 'anche il nome e' uguale 
                                Dim isPlayerInThelist As Boolean = False
                                If sureList_BirthPlayerIDs.Count > 0 Then
                                    For i As Integer = 0 To sureList_BirthPlayerIDs.Count - 1
                                        If sureList_BirthPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                            isPlayerInThelist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not isPlayerInThelist Then
                                    sureList_Birth.Add(actualPlayer.ID)
                                    sureList_BirthPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                    WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati sicuri")
                                    ' Moves to the next partner once a new certain pair is stored,
                                    ' which skips the birthdate test below. If the partner was
                                    ' already listed, the birthdate test runs and only finds it
                                    ' listed again.
                                    Continue For
                                End If
                            End If
                            ' Same common name, same surname and same birthdate make a certain
                            ' pair even when the first and jersey names differ.
                            If myOtherPlayerRow.Item("birthdate") = birthdate Then
                                Dim isPlayerInThelist As Boolean = False
                                If sureList_BirthPlayerIDs.Count > 0 Then
                                    For i As Integer = 0 To sureList_BirthPlayerIDs.Count - 1
                                        If sureList_BirthPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                            isPlayerInThelist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not isPlayerInThelist Then
                                    sureList_Birth.Add(actualPlayer.ID)
                                    sureList_BirthPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                    WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati sicuri")
                                Else

                                End If
                            End If
                        Else
                            'entrambi gli elementi hanno lo stesso commonname, ma il lastname e' differente
                        End If
                    Next
                End If
            End If

            ' The last-name pass runs whether or not the common-name block found anything, so a
            ' pair can be met again here. The partner checks keep it from being listed twice in
            ' the same list.
            If actualPlayer.LastNameID <> 0 Then 'controlliamo il cognome e il resto

                myOtherPlayersTable = New DataView(MainDatabase.Tables("Players"))
                myOtherPlayersTable.RowFilter = "lastnameid = " & actualPlayer.LastNameID
                If myOtherPlayersTable.Count > 1 Then 'esistono almeno due calciatori con lo stesso cognome
                    For Each myOtherPlayerRow In myOtherPlayersTable
                        If myOtherPlayerRow.Item("playerid") = actualPlayer.ID Then
                            Continue For 'se e' proprio il giocatore stesso, non serve che lo controlliamo, chiaramente ha lo stesso lastnameid e gli e' stato cercato l'identico lastnameid
                        End If
                        ' A partner with the same surname enters the possible list when both the
                        ' first and jersey names match, or when the birthdate matches. The three
                        ' tests below then decide whether it is also certain; each test needs two
                        ' of first name, jersey name and birthdate to match.
                        If ((myOtherPlayerRow.Item("firstnameid") = actualPlayer.FirstNameID) And (myOtherPlayerRow.Item("playerjerseynameid") = actualPlayer.JerseyNameID)) Or (myOtherPlayerRow.Item("birthdate") = birthdate) Then
                            Dim isPlayerInThelist As Boolean = False
                            If sureList_First_Last_JerseyNamesPlayerIDs.Count > 0 Then
                                For i As Integer = 0 To sureList_First_Last_JerseyNamesPlayerIDs.Count - 1
                                    If sureList_First_Last_JerseyNamesPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                        isPlayerInThelist = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not isPlayerInThelist Then
                                sureList_First_Last_JerseyNames.Add(actualPlayer.ID)
                                sureList_First_Last_JerseyNamesPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati presunti")
                            End If
                            If (myOtherPlayerRow.Item("firstnameid") = actualPlayer.FirstNameID) And (myOtherPlayerRow.Item("playerjerseynameid") = actualPlayer.JerseyNameID) Then
                                'entrambi gli elementi hanno il lastname uguale, abbiamo trovato due elementi che hanno firstname e jerseyname, sono praticamente lo stesso elemento, solo uno e' in squadra
                                isPlayerInThelist = False
                                If sureList_BirthPlayerIDs.Count > 0 Then
                                    For i As Integer = 0 To sureList_BirthPlayerIDs.Count - 1
                                        If sureList_BirthPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                            isPlayerInThelist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not isPlayerInThelist Then
                                    sureList_Birth.Add(actualPlayer.ID)
                                    sureList_BirthPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                    WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati sicuri")
                                    ' After a new certain pair is stored, Continue For skips the
                                    ' remaining two tests, which would only find the same partner
                                    ' already listed.
                                    Continue For
                                End If
                            End If
                            If (myOtherPlayerRow.Item("birthdate") = birthdate) And (myOtherPlayerRow.Item("firstnameid") = actualPlayer.FirstNameID) Then
                                'entrambi gli elementi hanno lo stessa data di nascita e stesso firstname, abbiamo trovato due elementi che sono probabilmente lo stesso elemento, solo uno e' in squadra
                                isPlayerInThelist = False
                                If sureList_BirthPlayerIDs.Count > 0 Then
                                    For i As Integer = 0 To sureList_BirthPlayerIDs.Count - 1
                                        If sureList_BirthPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                            isPlayerInThelist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not isPlayerInThelist Then
                                    sureList_Birth.Add(actualPlayer.ID)
                                    sureList_BirthPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                    WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati sicuri")
                                    Continue For
                                End If
                            End If
                            If (myOtherPlayerRow.Item("playerjerseynameid") = actualPlayer.JerseyNameID) And (myOtherPlayerRow.Item("birthdate") = birthdate) Then
                                'entrambi gli elementi hanno lo stessa data di nascita e stesso jerseyname, abbiamo trovato due elementi che sono probabilmente lo stesso elemento, solo uno e' in squadra
                                isPlayerInThelist = False
                                If sureList_BirthPlayerIDs.Count > 0 Then
                                    For i As Integer = 0 To sureList_BirthPlayerIDs.Count - 1
                                        If sureList_BirthPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                            isPlayerInThelist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not isPlayerInThelist Then
                                    sureList_Birth.Add(actualPlayer.ID)
                                    sureList_BirthPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                    WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati sicuri")
                                Else

                                End If
                            End If
                        End If
                    Next
                End If
            End If

            ' Jersey-name pass: a shared jersey name plus the same first name makes a possible
            ' pair, and a matching birthdate as well makes it certain. Surnames are not compared
            ' here.
            If actualPlayer.JerseyNameID <> 0 Then

                myOtherPlayersTable = New DataView(MainDatabase.Tables("Players"))
                myOtherPlayersTable.RowFilter = "playerjerseynameid = " & actualPlayer.JerseyNameID
                If myOtherPlayersTable.Count > 1 Then 'esistono almeno due calciatori con lo stesso jerseyname
                    For Each myOtherPlayerRow In myOtherPlayersTable
                        If myOtherPlayerRow.Item("playerid") = actualPlayer.ID Then
                            Continue For 'se e' proprio il giocatore stesso, non serve che lo controlliamo
                        End If
                        If myOtherPlayerRow.Item("firstnameid") = actualPlayer.FirstNameID Then
                            Dim isPlayerInThelist As Boolean = False
                            If sureList_First_Last_JerseyNamesPlayerIDs.Count > 0 Then
                                For i As Integer = 0 To sureList_First_Last_JerseyNamesPlayerIDs.Count - 1
                                    If sureList_First_Last_JerseyNamesPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                        isPlayerInThelist = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not isPlayerInThelist Then
                                sureList_First_Last_JerseyNames.Add(actualPlayer.ID)
                                sureList_First_Last_JerseyNamesPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati presunti")
                            End If
                            If (myOtherPlayerRow.Item("birthdate") = birthdate) Then
                                'entrambi gli elementi hanno jerseyname, firstname e data di nascita uguali, sono praticamente lo stesso elemento, solo uno e' in squadra
                                isPlayerInThelist = False
                                If sureList_BirthPlayerIDs.Count > 0 Then
                                    For i As Integer = 0 To sureList_BirthPlayerIDs.Count - 1
                                        If sureList_BirthPlayerIDs(i) = myOtherPlayerRow.Item("playerid") Then
                                            isPlayerInThelist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not isPlayerInThelist Then
                                    sureList_Birth.Add(actualPlayer.ID)
                                    sureList_BirthPlayerIDs.Add(myOtherPlayerRow.Item("playerid"))
                                    WriteLogLine(actualPlayer.ID & " - " & myOtherPlayerRow.Item("playerid") & ", aggiunti alla lista duplicati sicuri")
                                Else

                                End If
                            End If
                        End If

                    Next
                End If
            End If
            ' Interruption is polled after each scanned player, so the report below still lists
            ' every pair found up to that point.
            If i68FifaForm.isWorkInterrupted Then
                Exit For
            End If
        Next
        WriteLogLine("***************************")
        WriteLogLine("DUPLICATI CERTI")
        Dim stringa As String = ""
        Dim n As Integer
        Dim lastnameid As String, firstnameid As String
        Dim index As Integer
        For n = 0 To sureList_Birth.Count - 1
            ' The certain-pair report moves progress through 50–71.
            Bar.StepMinimum = 50 + (n / sureList_Birth.Count * 20)
            Bar.StepMaximum = 51 + (n / sureList_Birth.Count * 20)
            index = -1
            ' Find on the playerid-sorted Players view turns the stored id back into a row index.
            index = myPlayersTable.Find(sureList_Birth(n))
            lastnameid = ""
            ' lastnameid and firstnameid first hold a row index in PlayerNames, converted to
            ' String, and then the name text. A name id missing from PlayerNames makes Find return
            ' -1, and the indexing that follows raises, ending the report.
            lastnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("lastnameid"))
            lastnameid = myPlayerNamesTable(lastnameid).Item("name")
            firstnameid = ""
            firstnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("firstnameid"))
            firstnameid = myPlayerNamesTable(firstnameid).Item("name")
            WriteLogLine(lastnameid & " " & firstnameid & ", id " & sureList_Birth(n))
            ' The teamplayerlinks view is refiltered for each player, and the line lists the
            ' teamid of every current link. A player linked to two teams gives a line such as
            ' "idsquadra: 12 345", and an unlinked player gives just "idsquadra:".
            myTeamPlayerLinksTable.RowFilter = "playerid = " & sureList_Birth(n)
            myTeamPlayerLinksTable.RowStateFilter = DataViewRowState.CurrentRows
            stringa = "idsquadra:"
            For Each myPlayerRow In myTeamPlayerLinksTable
                stringa = stringa & " " & myPlayerRow.Item("teamid")
            Next
            WriteLogLine(stringa)

            index = -1
            index = myPlayersTable.Find(sureList_BirthPlayerIDs(n))
            lastnameid = ""
            lastnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("lastnameid"))
            lastnameid = myPlayerNamesTable(lastnameid).Item("name")
            firstnameid = ""
            firstnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("firstnameid"))
            firstnameid = myPlayerNamesTable(firstnameid).Item("name")
            WriteLogLine(lastnameid & " " & firstnameid & ", id " & sureList_BirthPlayerIDs(n))
            myTeamPlayerLinksTable.RowFilter = "playerid = " & sureList_BirthPlayerIDs(n)
            myTeamPlayerLinksTable.RowStateFilter = DataViewRowState.CurrentRows
            stringa = "idsquadra:"
            For Each myPlayerRow In myTeamPlayerLinksTable
                stringa = stringa & " " & myPlayerRow.Item("teamid")
            Next
            WriteLogLine(stringa)
            WriteLogLine("")
        Next

        ' A possible pair is skipped when its scanned player also appears as the scanned player of
        ' any certain pair, so a player confirmed above is not reported again. The test compares
        ' scanned ids only, not partners.
        WriteLogLine("POSSIBILI DUPLICATI")
        stringa = ""
        ' c flags a hit from the inner search and is cleared before the GoTo, so the next pair
        ' starts unflagged.
        Dim c As Boolean = False
        For n = 0 To sureList_First_Last_JerseyNames.Count - 1
            Bar.StepMinimum = 70 + (n / sureList_First_Last_JerseyNames.Count * 95)
            Bar.StepMaximum = 71 + (n / sureList_First_Last_JerseyNames.Count * 95)

            For i As Integer = 0 To sureList_Birth.Count - 1
                If sureList_First_Last_JerseyNames(n) = sureList_Birth(i) Then
                    c = True
                    Exit For
                End If
            Next
            If c Then
                c = False
                ' The jump label sits on the outer loop's Next, so the GoTo moves straight on to
                ' the next pair.
                GoTo jump
            End If
            index = -1
            index = myPlayersTable.Find(sureList_First_Last_JerseyNames(n))
            lastnameid = ""
            lastnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("lastnameid"))
            lastnameid = myPlayerNamesTable(lastnameid).Item("name")
            firstnameid = ""
            firstnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("firstnameid"))
            firstnameid = myPlayerNamesTable(firstnameid).Item("name")
            WriteLogLine(lastnameid & " " & firstnameid & ", id " & sureList_First_Last_JerseyNames(n))
            myTeamPlayerLinksTable.RowFilter = "playerid = " & sureList_First_Last_JerseyNames(n)
            myTeamPlayerLinksTable.RowStateFilter = DataViewRowState.CurrentRows
            stringa = "idsquadra:"
            For Each myPlayerRow In myTeamPlayerLinksTable
                stringa = stringa & " " & myPlayerRow.Item("teamid")
            Next
            WriteLogLine(stringa)
            index = -1
            index = myPlayersTable.Find(sureList_First_Last_JerseyNamesPlayerIDs(n))
            lastnameid = ""
            lastnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("lastnameid"))
            lastnameid = myPlayerNamesTable(lastnameid).Item("name")
            firstnameid = ""
            firstnameid = myPlayerNamesTable.Find(myPlayersTable(index).Item("firstnameid"))
            firstnameid = myPlayerNamesTable(firstnameid).Item("name")
            WriteLogLine(lastnameid & " " & firstnameid & ", id " & sureList_First_Last_JerseyNamesPlayerIDs(n))
            myTeamPlayerLinksTable.RowFilter = "playerid = " & sureList_First_Last_JerseyNamesPlayerIDs(n)
            myTeamPlayerLinksTable.RowStateFilter = DataViewRowState.CurrentRows
            stringa = "idsquadra:"
            For Each myPlayerRow In myTeamPlayerLinksTable
                stringa = stringa & " " & myPlayerRow.Item("teamid")
            Next
            WriteLogLine(stringa)
            WriteLogLine("")
jump:
        Next
        Bar.Delay = 0
        Bar.StepMinimum = 96
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Adds the players that appear in ServiceDatabase's EditedPlayerNames but not in
    ''' MainDatabase's Players. For each one, the four name id columns of its service Players row
    ''' are resolved against the main PlayerNames by exact text, missing names are added with fresh
    ''' ids, and the row is copied into the main players table with ImportRow. Players already in
    ''' the main table are logged and left untouched. The service rows are edited in place, so
    ''' afterwards their name ids point into the main names table.
    ''' </summary>
    Public Sub ImportCCPlayersTable()
        Bar.Delay = 1
        Bar.StepMinimum = 0
        Dim myPlayerTable As New DataView(MainDatabase.Tables("Players"))
        myPlayerTable.Sort = "playerid"
        Dim myEditedPlayerNamesTable As New DataView(ServiceDatabase.Tables("EditedPlayerNames"))
        myEditedPlayerNamesTable.Sort = "playerid"
        Dim myPlayerNamesTable As New DataView(MainDatabase.Tables("PlayerNames"))
        myPlayerNamesTable.Sort = "nameid"
        ' Finds the first nameid above 21763 not yet used in PlayerNames. Example: if 21764 and
        ' 21765 exist and 21766 does not, the counter stops at 21766. After that, each new name
        ' takes the next integer without another Find.
        Dim nameid_counter As Integer = 21763
        Dim index As Integer = 0
        Do While index >= 0
            nameid_counter += 1
            index = myPlayerNamesTable.Find(nameid_counter)
        Loop
        ' From here Find looks names up by text; when several rows share the same text it returns
        ' one of them.
        myPlayerNamesTable.Sort = "name"
        Dim c As Integer = 0
        For Each myEditedPlayerNamesRow As DataRowView In myEditedPlayerNamesTable
            Bar.StepMinimum = 0 + (c / myEditedPlayerNamesTable.Count * 95)
            Bar.StepMaximum = 1 + (c / myEditedPlayerNamesTable.Count * 95)
            c += 1
            Dim actualPlayer As New FifaPlayer
            actualPlayer.ID = myEditedPlayerNamesRow.Item("playerid")
            ' LTrim removes leading spaces only, so trailing spaces stay part of the text used for
            ' lookup and for new names.
            actualPlayer.FirstName = LTrim(myEditedPlayerNamesRow.Item("firstname"))
            actualPlayer.LastName = LTrim(myEditedPlayerNamesRow.Item("surname"))
            actualPlayer.JerseyName = LTrim(myEditedPlayerNamesRow.Item("playerjerseyname"))
            ' A common name is set only when the jersey name is non-empty and differs from the
            ' surname. Surname "Silva" with jersey name "Silva" gives none, while jersey name "J.
            ' Silva" becomes the common name.
            If actualPlayer.JerseyName <> "" And actualPlayer.JerseyName <> actualPlayer.LastName Then
                actualPlayer.CommonName = actualPlayer.JerseyName
            End If
            index = -1
            index = myPlayerTable.Find(actualPlayer.ID)
            If index <> -1 Then
                WriteLogLine(actualPlayer.ID & " - " & actualPlayer.FirstName & " " & actualPlayer.LastName & ", gia' presente nella tabella player")
                WriteLogLine(" ")
                Continue For
            Else
                WriteLogLine(actualPlayer.ID & " - " & actualPlayer.FirstName & " " & actualPlayer.LastName & ", non individuato nella tabella player")
            End If
            Dim myServiceTable As New DataView(ServiceDatabase.Tables("Players"))
            myServiceTable.Sort = "playerid"
            myServiceTable.RowFilter = "playerid = " & actualPlayer.ID
            myServiceTable.RowStateFilter = DataViewRowState.CurrentRows
            ' The service Players view is filtered to this id, and reading index 0 raises when the
            ' service table has no row for it.
            Dim myPlayerRow As DataRowView = myServiceTable(0)
            index = myPlayerNamesTable.Find(actualPlayer.FirstName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("firstnameid") = index
                WriteLogLine(actualPlayer.FirstName & ", nome individuato nella tabella playernames, id " & index)
            Else
                ' For a new name, the player row takes the counter value before the increment, so
                ' the row added below and the player reference share that id.
                myPlayerRow.Item("firstnameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.FirstName
                ' Every name created by the import and edited-name jobs gets commentaryid 900000;
                ' columns other than nameid, name and commentaryid keep their defaults.
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.FirstName & ", nome aggiunto nella tabella playernames, id " & nameid_counter)
            End If
            index = -1
            index = myPlayerNamesTable.Find(actualPlayer.LastName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("lastnameid") = index
                WriteLogLine(actualPlayer.LastName & ", cognome individuato nella tabella playernames, id " & index)
            Else
                myPlayerRow.Item("lastnameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.LastName
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.LastName & ", cognome aggiunto nella tabella playernames")
            End If
            index = -1
            index = myPlayerNamesTable.Find(actualPlayer.JerseyName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("playerjerseynameid") = index
                WriteLogLine(actualPlayer.JerseyName & ", jerseyname individuato nella tabella playernames, id " & index)
            Else
                myPlayerRow.Item("playerjerseynameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.JerseyName
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.JerseyName & ", jerseyname aggiunto nella tabella playernames")
            End If
            index = -1
            index = myPlayerNamesTable.Find(actualPlayer.CommonName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("commonnameid") = index
                WriteLogLine(actualPlayer.CommonName & ", commonname individuato nella tabella playernames, id " & index)
            Else
                myPlayerRow.Item("commonnameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.CommonName
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.CommonName & ", commonname aggiunto nella tabella playernames")
            End If
            ' ImportRow copies the edited service row, with its values and row state, into the
            ' main players table; the service row itself stays in ServiceDatabase.
            MainDatabase.Tables("players").ImportRow(myPlayerRow.Row)
            WriteLogLine("Calciatore aggiunto nel database principale")
            WriteLogLine(" ")
            ' Interruption is checked only after a player is fully imported, and leaving the loop
            ' still reaches the commit below.
            If i68FifaForm.isWorkInterrupted Then
                Exit For
            End If
        Next
        i68GameManager.Database.AcceptChanges()
        Bar.Delay = 0
        Bar.StepMinimum = 96
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("***************************")

    End Sub

    ''' <summary>
    ''' Same import as the parameterless overload, limited to players whose service TeamPlayerLinks
    ''' row carries TeamID.
    ''' </summary>
    Public Sub ImportCCPlayersTable(ByVal TeamID As Integer)
        Bar.Delay = 1
        Bar.StepMinimum = 0
        Dim myPlayerTable As New DataView(MainDatabase.Tables("Players"))
        myPlayerTable.Sort = "playerid"
        Dim myEditedPlayerNamesTable As New DataView(ServiceDatabase.Tables("EditedPlayerNames"))
        myEditedPlayerNamesTable.Sort = "playerid"
        Dim myServiceTeamPlayerLinksTable As New DataView(ServiceDatabase.Tables("TeamPlayerLinks"))
        myServiceTeamPlayerLinksTable.Sort = "playerid"
        Dim myPlayerNamesTable As New DataView(MainDatabase.Tables("PlayerNames"))
        myPlayerNamesTable.Sort = "nameid"
        Dim nameid_counter As Integer = 21763
        Dim index As Integer = 0
        Do While index >= 0
            nameid_counter += 1
            index = myPlayerNamesTable.Find(nameid_counter)
        Loop
        myPlayerNamesTable.Sort = "name"
        Dim c As Integer = 0
        For Each myEditedPlayerNamesRow As DataRowView In myEditedPlayerNamesTable
            Bar.StepMinimum = 0 + (c / myEditedPlayerNamesTable.Count * 95)
            Bar.StepMaximum = 1 + (c / myEditedPlayerNamesTable.Count * 95)
            c += 1
            Dim actualPlayer As New FifaPlayer
            actualPlayer.ID = myEditedPlayerNamesRow.Item("playerid")
            actualPlayer.FirstName = LTrim(myEditedPlayerNamesRow.Item("firstname"))
            actualPlayer.LastName = LTrim(myEditedPlayerNamesRow.Item("surname"))
            actualPlayer.JerseyName = LTrim(myEditedPlayerNamesRow.Item("playerjerseyname"))
            If actualPlayer.JerseyName <> "" And actualPlayer.JerseyName <> actualPlayer.LastName Then
                actualPlayer.CommonName = actualPlayer.JerseyName
            End If
            index = -1
            ' Find returns a single link for the player even if several exist, so only that link's
            ' team is compared. A player with no service link gives -1, and the indexing below
            ' then raises.
            index = myServiceTeamPlayerLinksTable.Find(actualPlayer.ID)
            If myServiceTeamPlayerLinksTable(index).Item("teamid") <> TeamID Then
                WriteLogLine(actualPlayer.ID & " - " & actualPlayer.FirstName & " " & actualPlayer.LastName & ", non fa parte della squadra selezionata")
                WriteLogLine(" ")
                Continue For
            End If
            index = -1
            index = myPlayerTable.Find(actualPlayer.ID)
            If index <> -1 Then
                WriteLogLine(actualPlayer.ID & " - " & actualPlayer.FirstName & " " & actualPlayer.LastName & ", gia' presente nella tabella player")
                WriteLogLine(" ")
                Continue For
            Else
                WriteLogLine(actualPlayer.ID & " - " & actualPlayer.FirstName & " " & actualPlayer.LastName & ", non individuato nella tabella player")
            End If
            Dim myServiceTable As New DataView(ServiceDatabase.Tables("Players"))
            myServiceTable.Sort = "playerid"
            myServiceTable.RowFilter = "playerid = " & actualPlayer.ID
            myServiceTable.RowStateFilter = DataViewRowState.CurrentRows
            Dim myPlayerRow As DataRowView = myServiceTable(0)
            index = myPlayerNamesTable.Find(actualPlayer.FirstName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("firstnameid") = index
                WriteLogLine(actualPlayer.FirstName & ", nome individuato nella tabella playernames, id " & index)
            Else
                myPlayerRow.Item("firstnameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.FirstName
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.FirstName & ", nome aggiunto nella tabella playernames, id " & nameid_counter)
            End If
            index = -1
            index = myPlayerNamesTable.Find(actualPlayer.LastName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("lastnameid") = index
                WriteLogLine(actualPlayer.LastName & ", cognome individuato nella tabella playernames, id " & index)
            Else
                myPlayerRow.Item("lastnameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.LastName
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.LastName & ", cognome aggiunto nella tabella playernames")
            End If
            index = -1
            index = myPlayerNamesTable.Find(actualPlayer.JerseyName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("playerjerseynameid") = index
                WriteLogLine(actualPlayer.JerseyName & ", jerseyname individuato nella tabella playernames, id " & index)
            Else
                myPlayerRow.Item("playerjerseynameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.JerseyName
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.JerseyName & ", jerseyname aggiunto nella tabella playernames")
            End If
            index = -1
            index = myPlayerNamesTable.Find(actualPlayer.CommonName)
            If index <> -1 Then
                index = myPlayerNamesTable(index).Item("nameid")
                myPlayerRow.Item("commonnameid") = index
                WriteLogLine(actualPlayer.CommonName & ", commonname individuato nella tabella playernames, id " & index)
            Else
                myPlayerRow.Item("commonnameid") = nameid_counter
                Dim newnameRow As DataRowView
                newnameRow = myPlayerNamesTable.AddNew()
                newnameRow.Item("nameid") = nameid_counter
                newnameRow.Item("name") = actualPlayer.CommonName
                newnameRow.Item("commentaryid") = 900000
                newnameRow.EndEdit()
                nameid_counter += 1
                WriteLogLine(actualPlayer.CommonName & ", commonname aggiunto nella tabella playernames")
            End If
            MainDatabase.Tables("players").ImportRow(myPlayerRow.Row)
            WriteLogLine("Calciatore aggiunto nel database principale")
            WriteLogLine(" ")
            If i68FifaForm.isWorkInterrupted Then
                Exit For
            End If
        Next
        i68GameManager.Database.AcceptChanges()
        Bar.Delay = 0
        Bar.StepMinimum = 96
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Copies into ServiceDatabase.PlayerNames each name text of MainDatabase.PlayerNames that the
    ''' service table lacks, giving it the lowest free service id from 1 upward. Main rows with
    ''' NameID 0 are skipped, and the main table is not changed. Matching uses exact text, so a
    ''' service row with the same text under another id counts as present.
    ''' </summary>
    Public Sub ImportNamesTable()
        Dim searchingstring As String = ""
        Dim addstring As String = ""
        Dim updatestring As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "Searching"
            searchingstring = .ReadKey
            If searchingstring = "" Then searchingstring = "Searching"
            .KeyName = "RecordAdded"
            addstring = .ReadKey
            If addstring = "" Then addstring = "New record added"
            .KeyName = "RecordUpdated"
            updatestring = .ReadKey
            If updatestring = "" Then updatestring = "Record updated"
            .KeyName = "Searching"
            searchingstring = .ReadKey
            If searchingstring = "" Then searchingstring = "Searching"
            .KeyName = "NameNotFound"
            Dim nameNotFoundString As String = .ReadKey
            If nameNotFoundString = "" Then nameNotFoundString = "name not found."
        End With
        Bar.Delay = 1
        Bar.StepMinimum = 0
        Dim myMainPlayerNamesTable As New DataView(MainDatabase.Tables("PlayerNames"))
        myMainPlayerNamesTable.Sort = "nameid"
        Dim myServicePlayerNamesTableNAME As New DataView(ServiceDatabase.Tables("PlayerNames"))
        myServicePlayerNamesTableNAME.Sort = "name"
        Dim myServicePlayerNamesTable As New DataView(ServiceDatabase.Tables("PlayerNames"))
        myServicePlayerNamesTable.Sort = "nameid"
        Dim name_index As Integer
        Dim c As Integer = 0
        For Each myMainNameRow As DataRowView In myMainPlayerNamesTable
            Dim nomeVecchio As New FifaName
            nomeVecchio.ID = myMainNameRow.Item("NameID")
            nomeVecchio.Name = myMainNameRow.Item("Name")
            If nomeVecchio.ID = 0 Then Continue For
            WriteLogLine(searchingstring & " [Service] " & nomeVecchio.Name & " [ID " & nomeVecchio.ID & "]")
            ' Clearing the filter lets Find search the whole name-sorted view.
            myServicePlayerNamesTableNAME.RowFilter = Nothing
            name_index = myServicePlayerNamesTableNAME.Find(nomeVecchio.Name)
            If name_index = -1 Then
                ' The free-id search starts from 1 for every missing name. New rows appear in the
                ' nameid-sorted view at once, so consecutive additions get consecutive free ids.
                ' Example: service ids 1, 2, 3 and 5 give 4, then 6.
                Dim nomenuovoindex As Integer = 0
                Dim index As Integer = 0
                Do While index >= 0
                    nomenuovoindex += 1
                    index = myServicePlayerNamesTable.Find(nomenuovoindex)
                Loop
                Dim NewNameRow As DataRowView
                ' The row is added through the name-sorted view, so the next Find by name already
                ' sees it, and a name repeated in the main table is added only once.
                NewNameRow = myServicePlayerNamesTableNAME.AddNew
                NewNameRow.Item("NameID") = nomenuovoindex
                NewNameRow.Item("Name") = nomeVecchio.Name
                NewNameRow.EndEdit()
                WriteLogLine(addstring & ": name " & nomeVecchio.Name & "  nameid " & nomeVecchio.ID)
            End If
            WriteLogLine(" ")
            ' Progress divides by the service table count, which grows as names are added.
            Bar.StepMinimum = 0 + c / myServicePlayerNamesTableNAME.Count * 95
            Bar.StepMaximum = 1 + c / myServicePlayerNamesTableNAME.Count * 95
            c += 1
            If i68FifaForm.isWorkInterrupted Then
                Exit For
            End If
        Next
        i68GameManager.Database.AcceptChanges()
        Bar.Delay = 0
        Bar.StepMinimum = 96
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("***************************")

    End Sub

    ''' <summary>
    ''' Merges ServiceDatabase.teamkits into MainDatabase.teamkits, matching rows by team and kit
    ''' type. An unmatched service kit takes the lowest free teamkitid from 1 upward. A matched kit
    ''' takes the id of the main kit it replaces, whose row is deleted first. In both cases the id
    ''' is written into the service row, which is then copied whole with ImportRow.
    ''' </summary>
    Public Sub MergeKitsTable()
        Dim text As String = ""
        Dim searchingstring As String = ""
        Dim addstring As String = ""
        Dim updatestring As String = ""
        Dim successstring As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TableMerging"
            text = .ReadKey
            If text = "" Then text = "Merging data"
            .KeyName = "Searching"
            searchingstring = .ReadKey
            If searchingstring = "" Then searchingstring = "Searching"
            .KeyName = "RecordAdded"
            addstring = .ReadKey
            If addstring = "" Then addstring = "New record added"
            .KeyName = "RecordUpdated"
            updatestring = .ReadKey
            If updatestring = "" Then updatestring = "Record updated"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            successstring = .ReadKey
            If successstring = "" Then successstring = "Operation succeeded."
        End With
        WriteLogLine(text)
        Bar.Delay = 0
        Bar.StepMinimum = 0
        Dim myMainTeamKitsTable As New DataView(MainDatabase.Tables("teamkits"))
        myMainTeamKitsTable.Sort = "teamkitid"
        Dim myServiceTeamKitsTable As New DataView(ServiceDatabase.Tables("teamkits"))
        myServiceTeamKitsTable.Sort = "teamkitid"
        Dim c As Integer = 0
        For Each myKitRow As DataRowView In myServiceTeamKitsTable
            Dim readKit As New FifaKit
            ' The service row is read through its ID, TeamID and TypeID columns, while the filter
            ' below matches on the main table's teamtechid and teamkittypetechid.
            readKit.ID = myKitRow.Item("ID")
            readKit.TeamID = myKitRow.Item("TeamID")
            readKit.TypeID = myKitRow.Item("TypeID")
            WriteLogLine(searchingstring & " Kit " & readKit.ID & ", " & readKit.TeamID & ", " & readKit.TypeID & ".")
            Dim myActionTable As New DataView(MainDatabase.Tables("teamkits"))
            myActionTable.Sort = "teamkitid"
            ' When several main rows share this team and kit type, only the first in teamkitid
            ' order is replaced.
            myActionTable.RowFilter = "teamtechid = " & readKit.TeamID & " and teamkittypetechid = " & readKit.TypeID
            myActionTable.RowStateFilter = DataViewRowState.CurrentRows
            If myActionTable.Count < 1 Then
                Dim newkitindex As Integer = 0
                Dim newkitID As Integer = 0
                ' Probes from 1 upward: with main ids 1, 2 and 4, the kit gets 3.
                Do While newkitindex >= 0
                    newkitID += 1
                    newkitindex = myMainTeamKitsTable.Find(newkitID)
                Loop
                myKitRow.Item("teamkitid") = newkitID
                MainDatabase.Tables("teamkits").ImportRow(myKitRow.Row)
                WriteLogLine(addstring & " " & newkitID & ", " & readKit.TeamID & " , " & readKit.TypeID & ".")
            Else
                Dim current_index As Integer = myActionTable(0).Item("teamkitid")
                myKitRow.Item("teamkitid") = current_index
                ' The old row is deleted before the import so the main table never holds two
                ' current rows with that id.
                myActionTable(0).Delete()
                MainDatabase.Tables("teamkits").ImportRow(myKitRow.Row)
                WriteLogLine(updatestring & " " & current_index & ", " & readKit.TeamID & " , " & readKit.TypeID & ".")
            End If
            Bar.StepMinimum = 0 + c / myServiceTeamKitsTable.Count * 60
            Bar.StepMaximum = 1 + c / myServiceTeamKitsTable.Count * 65
            c += 1
            ' Exit Sub leaves without AcceptChanges, the success line or the final progress step,
            ' so the rows changed so far stay pending in the DataSet.
            If i68FifaForm.isWorkInterrupted Then
                Exit Sub
            End If
        Next
        MainDatabase.AcceptChanges()
        Bar.Delay = 0
        Bar.StepMinimum = 66
        Bar.StepMaximum = 75
        i68FifaForm.Wait()
        WriteLogLine(successstring)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Merges a given kit table into MainDatabase.teamkits by team and kit type. A missing kit is
    ''' built column by column from the main schema with a new teamkitid. An existing kit is
    ''' overwritten column by column only when canOverwrite is True, and keeps its teamkitid.
    ''' Columns the source lacks, and values that do not fit, are skipped silently.
    ''' </summary>
    Public Sub MergeKitsTable(ByVal myKitTable As DataTable, ByVal canOverwrite As Boolean)
        Dim text As String = ""
        Dim searchingstring As String = ""
        Dim addstring As String = ""
        Dim updatestring As String = ""
        Dim successstring As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TableMerging"
            text = .ReadKey
            If text = "" Then text = "Merging data"
            .KeyName = "Searching"
            searchingstring = .ReadKey
            If searchingstring = "" Then searchingstring = "Searching"
            .KeyName = "RecordAdded"
            addstring = .ReadKey
            If addstring = "" Then addstring = "New record added"
            .KeyName = "RecordUpdated"
            updatestring = .ReadKey
            If updatestring = "" Then updatestring = "Record updated"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            successstring = .ReadKey
            If successstring = "" Then successstring = "Operation succeeded."
        End With
        WriteLogLine(text)
        Dim myActionTable As DataView
        Dim myServiceTeamKitsTable As New DataView(myKitTable)
        myServiceTeamKitsTable.Sort = "teamkitid"
        For Each myKitRow As DataRowView In myServiceTeamKitsTable
            Dim readKit As New FifaKit
            readKit.ID = myKitRow.Item("teamkitid")
            readKit.TeamID = myKitRow.Item("teamtechid")
            readKit.TypeID = myKitRow.Item("teamkittypetechid")
            WriteLogLine(searchingstring & " Kit " & readKit.ID & ", " & readKit.TeamID & ", " & readKit.TypeID & ".")
            myActionTable = New DataView(MainDatabase.Tables("teamkits"))
            myActionTable.Sort = "teamkitid"
            myActionTable.RowFilter = "teamtechid = " & readKit.TeamID & " and teamkittypetechid = " & readKit.TypeID
            myActionTable.RowStateFilter = DataViewRowState.CurrentRows
            Dim mainTableFind As New DataView(MainDatabase.Tables("teamkits"))
            mainTableFind.Sort = "teamkitid"
            If myActionTable.Count < 1 Then
                Dim newkitindex As Integer = 0
                ' New ids start above 633: with 634 and 635 taken and 636 free, the kit gets 636,
                ' so ids up to 633 are never assigned here.
                Dim newkitID As Integer = 633
                Do While newkitindex >= 0
                    newkitID += 1
                    newkitindex = mainTableFind.Find(newkitID)
                Loop
                Dim myTeamKitRow As DataRow = MainDatabase.Tables("teamkits").NewRow
                ' Copying by the main table's column names lets the source have a different column
                ' set. A column missing in the source throws inside the Try, and the new row keeps
                ' its default for that column, which may be DBNull.
                For Each column As DataColumn In MainDatabase.Tables("teamkits").Columns
                    Try
                        If column.ColumnName = "teamkitid" Then
                            myTeamKitRow.Item(column.ColumnName) = newkitID
                        Else
                            myTeamKitRow.Item(column.ColumnName) = myKitRow.Item(column.ColumnName)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                ' powid and islocked are the only columns given fallbacks, -1 and 0; any other
                ' column left DBNull is stored that way.
                If IsDBNull(myTeamKitRow.Item("powid")) Then myTeamKitRow.Item("powid") = -1
                If IsDBNull(myTeamKitRow.Item("islocked")) Then myTeamKitRow.Item("islocked") = 0
                MainDatabase.Tables("teamkits").Rows.Add(myTeamKitRow)
                WriteLogLine(addstring & " " & newkitID & ", " & readKit.TeamID & " , " & readKit.TypeID & ".")
            Else
                'confronto dei dati
                If canOverwrite Then
                    ' The first matching row is overwritten in place and keeps its teamkitid.
                    ' Without canOverwrite, a matching kit is left as it is and no update line is
                    ' logged.
                    Dim currentRow As DataRow = myActionTable(0).Row
                    For Each column As DataColumn In MainDatabase.Tables("teamkits").Columns
                        If column.ColumnName = "teamkitid" Then Continue For
                        Try
                            currentRow.Item(column.ColumnName) = myKitRow.Item(column.ColumnName)
                        Catch ex As Exception

                        End Try
                    Next
                    If IsDBNull(currentRow.Item("powid")) Then currentRow.Item("powid") = -1
                    If IsDBNull(currentRow.Item("islocked")) Then currentRow.Item("islocked") = 0
                    WriteLogLine(updatestring & " " & currentRow.Item("teamkitid") & ", " & readKit.TeamID & " , " & readKit.TypeID & ".")
                End If
            End If
            ' Exit Sub on interruption skips AcceptChanges and the success line.
            If i68FifaForm.isWorkInterrupted Then Exit Sub
        Next
        MainDatabase.AcceptChanges()
        WriteLogLine(successstring)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Same as the two-argument overload, but only source kits whose teamtechid equals teamID are
    ''' handled.
    ''' </summary>
    Public Sub MergeKitsTable(ByVal myKitTable As DataTable, ByVal canOverwrite As Boolean, ByVal teamID As Integer)
        Dim text As String = ""
        Dim searchingstring As String = ""
        Dim addstring As String = ""
        Dim updatestring As String = ""
        Dim successstring As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TableMerging"
            text = .ReadKey
            If text = "" Then text = "Merging data"
            .KeyName = "Searching"
            searchingstring = .ReadKey
            If searchingstring = "" Then searchingstring = "Searching"
            .KeyName = "RecordAdded"
            addstring = .ReadKey
            If addstring = "" Then addstring = "New record added"
            .KeyName = "RecordUpdated"
            updatestring = .ReadKey
            If updatestring = "" Then updatestring = "Record updated"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            successstring = .ReadKey
            If successstring = "" Then successstring = "Operation succeeded."
        End With
        WriteLogLine(text)
        Dim myActionTable As DataView
        Dim myServiceTeamKitsTable As New DataView(myKitTable)
        myServiceTeamKitsTable.Sort = "teamkitid"
        For Each myKitRow As DataRowView In myServiceTeamKitsTable
            Dim readKit As New FifaKit
            readKit.ID = myKitRow.Item("teamkitid")
            readKit.TeamID = myKitRow.Item("teamtechid")
            readKit.TypeID = myKitRow.Item("teamkittypetechid")
            ' The team filter runs before the search line is logged, so other teams' kits leave
            ' nothing in the log.
            If readKit.TeamID <> teamID Then Continue For
            WriteLogLine(searchingstring & " Kit " & readKit.ID & ", " & readKit.TeamID & ", " & readKit.TypeID & ".")
            myActionTable = New DataView(MainDatabase.Tables("teamkits"))
            myActionTable.Sort = "teamkitid"
            myActionTable.RowFilter = "teamtechid = " & readKit.TeamID & " and teamkittypetechid = " & readKit.TypeID
            myActionTable.RowStateFilter = DataViewRowState.CurrentRows
            Dim mainTableFind As New DataView(MainDatabase.Tables("teamkits"))
            mainTableFind.Sort = "teamkitid"
            If myActionTable.Count < 1 Then
                Dim newkitindex As Integer = 0
                Dim newkitID As Integer = 633
                Do While newkitindex >= 0
                    newkitID += 1
                    newkitindex = mainTableFind.Find(newkitID)
                Loop
                Dim myTeamKitRow As DataRow = MainDatabase.Tables("teamkits").NewRow
                For Each column As DataColumn In MainDatabase.Tables("teamkits").Columns
                    Try
                        If column.ColumnName = "teamkitid" Then
                            myTeamKitRow.Item(column.ColumnName) = newkitID
                        Else
                            myTeamKitRow.Item(column.ColumnName) = myKitRow.Item(column.ColumnName)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                If IsDBNull(myTeamKitRow.Item("powid")) Then myTeamKitRow.Item("powid") = -1
                If IsDBNull(myTeamKitRow.Item("islocked")) Then myTeamKitRow.Item("islocked") = 0
                MainDatabase.Tables("teamkits").Rows.Add(myTeamKitRow)
                WriteLogLine(addstring & " " & newkitID & ", " & readKit.TeamID & " , " & readKit.TypeID & ".")
            Else
                'confronto dei dati
                If canOverwrite Then
                    Dim currentRow As DataRow = myActionTable(0).Row
                    For Each column As DataColumn In MainDatabase.Tables("teamkits").Columns
                        If column.ColumnName = "teamkitid" Then Continue For
                        Try
                            currentRow.Item(column.ColumnName) = myKitRow.Item(column.ColumnName)
                        Catch ex As Exception

                        End Try
                    Next
                    If IsDBNull(currentRow.Item("powid")) Then currentRow.Item("powid") = -1
                    If IsDBNull(currentRow.Item("islocked")) Then currentRow.Item("islocked") = 0
                    WriteLogLine(updatestring & " " & currentRow.Item("teamkitid") & ", " & readKit.TeamID & " , " & readKit.TypeID & ".")
                End If
            End If
            If i68FifaForm.isWorkInterrupted Then Exit Sub
        Next
        MainDatabase.AcceptChanges()
        WriteLogLine(successstring)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Aligns MainDatabase.PlayerNames ids with ServiceDatabase.PlayerNames and repoints the four
    ''' name id columns of Players to match. Only service names whose id is already used in the main
    ''' table are handled. The main name holding that id moves to the lowest free id; then the main
    ''' row with the service name's text, if any, takes the service id, and otherwise the service
    ''' name is added under that id. Service names whose id is free in the main table, and id 0, are
    ''' left out.
    ''' </summary>
    Public Sub MergeNamesTable()
        Dim searchingstring As String = ""
        Dim addstring As String = ""
        Dim updatestring As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "Searching"
            searchingstring = .ReadKey
            If searchingstring = "" Then searchingstring = "Searching"
            .KeyName = "RecordAdded"
            addstring = .ReadKey
            If addstring = "" Then addstring = "New record added"
            .KeyName = "RecordUpdated"
            updatestring = .ReadKey
            If updatestring = "" Then updatestring = "Record updated"
        End With
        Bar.Delay = 0
        Bar.StepMinimum = 0
        Dim myServicePlayerNamesTable As New DataView(ServiceDatabase.Tables("PlayerNames"))
        myServicePlayerNamesTable.Sort = "nameid"
        Dim myMainPlayerNamesTableName As New DataView(MainDatabase.Tables("PlayerNames"))
        myMainPlayerNamesTableName.Sort = "name"
        Dim myMainPlayerNamesTable As New DataView(MainDatabase.Tables("PlayerNames"))
        myMainPlayerNamesTable.Sort = "nameid"
        Dim name_index As Integer
        Dim c As Integer = 0
        For Each myServiceNameRow As DataRowView In myServicePlayerNamesTable
            Dim nomeVecchio As New FifaName
            nomeVecchio.ID = myServiceNameRow.Item("NameID")
            nomeVecchio.Name = myServiceNameRow.Item("Name")
            If nomeVecchio.ID = 0 Then Continue For
            WriteLogLine(searchingstring & " [service] " & nomeVecchio.Name & " [ID " & nomeVecchio.ID & "]")
            ' The name-sorted view is filtered by id only to test whether the service id is taken
            ' in the main table; the filter is cleared again before the lookup by name.
            myMainPlayerNamesTableName.RowFilter = "nameid = " & nomeVecchio.ID
            myMainPlayerNamesTableName.RowStateFilter = DataViewRowState.CurrentRows
            If myMainPlayerNamesTableName.Count > 0 Then
                Dim nuovoid As Integer
                Dim index As Integer = 0
                nuovoid = 0
                index = 0
                ' The lowest free main id from 1 upward is found before the main row moves.
                Do While index >= 0
                    nuovoid += 1
                    index = myMainPlayerNamesTable.Find(nuovoid)
                Loop
                Dim vecchioid As Integer = myMainPlayerNamesTableName(0).Item("nameid") 'acquisisce l'ID del nome trovato nel database principale, che deve essere cambiato
                Dim nuovonome As String = myMainPlayerNamesTableName(0).Item("name")
                ' After this assignment the row fails the nameid filter and leaves the view, which
                ' is why its id and name were read first.
                myMainPlayerNamesTableName(0).Item("NameID") = nuovoid 'lo nome del dic. principale assume un nuovo numero id
                WriteLogLine("Spostamento dell'ID principale " & vecchioid & ", " & nuovonome & ":")
                WriteLogLine("prima ID disponibile: " & CStr(nuovoid))
                'Aggiornamento delle ID player references
                Dim myPlayersWithIDTable As New DataView(MainDatabase.Tables("Players"))
                ' Every player row that uses the old id in any of the four name columns is moved
                ' to the new id column by column, so a player that uses the same id twice has both
                ' columns updated.
                myPlayersWithIDTable.RowFilter = "LastNameID = " & vecchioid & " Or FirstNameID = " & vecchioid & " Or PlayerJerseyNameID = " & vecchioid & " Or CommonNameID = " & vecchioid
                myPlayersWithIDTable.RowStateFilter = DataViewRowState.CurrentRows
                For Each myPlayerRow As DataRowView In myPlayersWithIDTable
                    If myPlayerRow.Item("FirstNameID") = vecchioid Then
                        myPlayerRow.Item("FirstNameID") = nuovoid
                    End If
                    If myPlayerRow.Item("LastNameID") = vecchioid Then
                        myPlayerRow.Item("LastNameID") = nuovoid
                    End If
                    If myPlayerRow.Item("CommonNameID") = vecchioid Then
                        myPlayerRow.Item("CommonNameID") = nuovoid
                    End If
                    If myPlayerRow.Item("PlayerJerseyNameID") = vecchioid Then
                        myPlayerRow.Item("PlayerJerseyNameID") = nuovoid
                    End If
                Next
                If myPlayersWithIDTable.Count > 0 Then WriteLogLine("Aggiornati riferimenti calciatore.")
                'Integrazione del nome del dizionario nel dizionario principale
                WriteLogLine(searchingstring & " " & nomeVecchio.Name & " nel db principale:")
                myMainPlayerNamesTableName.RowFilter = Nothing
                name_index = myMainPlayerNamesTableName.Find(nomeVecchio.Name)
                ' Example: the service has (5, "Silva"); the main table has (5, "Costa") and (12,
                ' "Silva"), with ids 1–6 in use and 7 free. "Costa" moves to 7 along with its
                ' players, then the main "Silva" row takes 5 and players pointing at 12 move to 5.
                ' If main row 5 were itself "Silva", it would move to 7 and come straight back to
                ' 5, along with its players.
                If name_index >= 0 Then 'se il nome viene trovato assume nel database principale l'ID corrispondente al dizionario originale.
                    Dim vecchioid2 As Integer = myMainPlayerNamesTableName.Item(name_index).Item("NameID")
                    myMainPlayerNamesTableName.Item(name_index).Item("NameID") = nomeVecchio.ID
                    'aggiornamento ancora delle ref player con vecchioid-->ID del dizionario
                    With myPlayersWithIDTable
                        .RowFilter = "LastNameID = " & vecchioid2 & " Or FirstNameID = " & vecchioid2 & " Or PlayerJerseyNameID = " & vecchioid2 & " Or CommonNameID = " & vecchioid2
                        .RowStateFilter = DataViewRowState.CurrentRows
                        For Each myPlayerRow As DataRowView In myPlayersWithIDTable
                            If myPlayerRow.Item("FirstNameID") = vecchioid2 Then
                                myPlayerRow.Item("FirstNameID") = nomeVecchio.ID
                            End If
                            If myPlayerRow.Item("LastNameID") = vecchioid2 Then
                                myPlayerRow.Item("LastNameID") = nomeVecchio.ID
                            End If
                            If myPlayerRow.Item("CommonNameID") = vecchioid2 Then
                                myPlayerRow.Item("CommonNameID") = nomeVecchio.ID
                            End If
                            If myPlayerRow.Item("PlayerJerseyNameID") = vecchioid2 Then
                                myPlayerRow.Item("PlayerJerseyNameID") = nomeVecchio.ID
                            End If
                        Next
                        If myPlayersWithIDTable.Count > 0 Then WriteLogLine(updatestring)
                    End With
                Else
                    Dim newnameRow As DataRowView
                    ' A new main row gets the service id and text but no commentaryid, unlike the
                    ' names added by the import jobs.
                    newnameRow = myMainPlayerNamesTableName.AddNew
                    newnameRow.Item("NameID") = nomeVecchio.ID
                    newnameRow.Item("Name") = nomeVecchio.Name
                    newnameRow.EndEdit()
                    WriteLogLine("Aggiunto nuovo nome: id " & nomeVecchio.ID & "  name " & nomeVecchio.Name)
                    WriteLogLine(addstring)
                End If
            End If
            WriteLogLine(" ")
            Bar.StepMinimum = 0 + c / myServicePlayerNamesTable.Count * 98
            Bar.StepMaximum = 1 + c / myServicePlayerNamesTable.Count * 98
            c += 1
            If i68FifaForm.isWorkInterrupted Then
                Exit For
            End If
        Next
        ' Committed on MainDatabase once after the loop, whether or not it was interrupted.
        MainDatabase.AcceptChanges()
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Sets the name ids of main players from ServiceDatabase.EditedPlayerNames. For each edited
    ''' player present in MainDatabase.Players, the first name, surname, common name (when
    ''' non-empty) and jersey name are looked up by exact text in the main PlayerNames, and the
    ''' player's id columns are set to the matches. Text not found is added as a new name with the
    ''' lowest free id above 21762. Players missing from the main table are only logged, and rows
    ''' with PlayerID 0 are skipped.
    ''' </summary>
    Public Sub MergeCCEditedNamesTable()
        Bar.Delay = 1
        Bar.StepMinimum = 0
        Dim myServicePlayerNamesTable As New DataView(ServiceDatabase.Tables("EditedPlayerNames"))
        myServicePlayerNamesTable.Sort = "playerid"
        Dim myMainPlayerTable As New DataView(MainDatabase.Tables("Players"))
        myMainPlayerTable.Sort = "playerid"
        Dim myMainPlayerNamesTable As New DataView(MainDatabase.Tables("PlayerNames"))
        myMainPlayerNamesTable.Sort = "name"
        Dim myMainSuccessivePlayerNamesTable As New DataView(MainDatabase.Tables("PlayerNames"))
        myMainSuccessivePlayerNamesTable.Sort = "nameid"
        Dim c As Integer = 0
        For Each myServiceNameRow As DataRowView In myServicePlayerNamesTable
            Bar.StepMinimum = 0 + c / myServicePlayerNamesTable.Count * 95
            Bar.StepMaximum = 1 + c / myServicePlayerNamesTable.Count * 95
            c += 1
            Dim actualPlayer As New FifaPlayer
            actualPlayer.ID = myServiceNameRow.Item("PlayerID")
            actualPlayer.FirstName = myServiceNameRow.Item("Firstname")
            actualPlayer.LastName = myServiceNameRow.Item("Surname")
            actualPlayer.JerseyName = myServiceNameRow.Item("PlayerJerseyName")
            actualPlayer.CommonName = myServiceNameRow.Item("CommonName")
            If actualPlayer.ID = 0 Then Continue For
            ' Filtering the playerid-sorted view down to one id lets Item(0) address that player;
            ' if the id is duplicated, only the first row is updated.
            myMainPlayerTable.RowFilter = "playerid = " & actualPlayer.ID
            myMainPlayerTable.RowStateFilter = DataViewRowState.CurrentRows
            If myMainPlayerTable.Count > 0 Then
                WriteLogLine("Aggiornamento di " & actualPlayer.FirstName & " " & actualPlayer.LastName & " [ID " & actualPlayer.ID & "] nel DB principale")
                Dim nameindex As Integer = -1

                ' The lookup uses the text as read, without the LTrim the import jobs apply.
                nameindex = myMainPlayerNamesTable.Find(actualPlayer.FirstName)
                If nameindex > -1 Then
                    nameindex = myMainPlayerNamesTable.Item(nameindex).Item("NameID")
                    myMainPlayerTable.Item(0).Item("firstnameid") = nameindex
                Else
                    ' The free id is searched again from 21763 for every missing name. Rows added
                    ' through the name-sorted view also appear in the nameid-sorted view, so the
                    ' next search skips them. Example: with 21763 and 21764 taken, the names get
                    ' 21765 and then 21766.
                    Dim counter As Integer = 21762
                    Dim n As Integer = 0
                    Do While n >= 0
                        counter += 1
                        n = myMainSuccessivePlayerNamesTable.Find(counter)
                    Loop
                    ' When the first free id is above 28999, an attached debugger breaks. The name is
                    ' still added with that id.
                    If counter > 28999 Then
                        If Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                    End If
                    Dim newnameRow As DataRowView
                    newnameRow = myMainPlayerNamesTable.AddNew
                    newnameRow.Item("NameID") = counter
                    newnameRow.Item("CommentaryID") = 900000
                    newnameRow.Item("Name") = actualPlayer.FirstName
                    newnameRow.EndEdit()
                    WriteLogLine("Nome aggiunto nella tabella names")
                    myMainPlayerTable.Item(0).Item("firstnameid") = counter
                End If

                nameindex = -1
                nameindex = myMainPlayerNamesTable.Find(actualPlayer.LastName)
                If nameindex > -1 Then
                    nameindex = myMainPlayerNamesTable.Item(nameindex).Item("NameID")
                    myMainPlayerTable.Item(0).Item("lastnameid") = nameindex
                Else
                    Dim counter As Integer = 21762
                    Dim n As Integer = 0
                    Do While n >= 0
                        counter += 1
                        n = myMainSuccessivePlayerNamesTable.Find(counter)
                    Loop
                    If counter > 28999 Then
                        If Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                    End If
                    Dim newnameRow As DataRowView
                    newnameRow = myMainPlayerNamesTable.AddNew
                    newnameRow.Item("NameID") = counter
                    newnameRow.Item("CommentaryID") = 900000
                    newnameRow.Item("Name") = actualPlayer.LastName
                    newnameRow.EndEdit()
                    WriteLogLine("Cognome aggiunto nella tabella names")
                    myMainPlayerTable.Item(0).Item("lastnameid") = counter
                End If

                ' An empty common name leaves commonnameid unchanged; the jersey name has no such
                ' check.
                If actualPlayer.CommonName <> "" Then
                    nameindex = -1
                    nameindex = myMainPlayerNamesTable.Find(actualPlayer.CommonName)
                    If nameindex > -1 Then
                        nameindex = myMainPlayerNamesTable.Item(nameindex).Item("NameID")
                        myMainPlayerTable.Item(0).Item("commonnameid") = nameindex
                    Else
                        Dim counter As Integer = 21762
                        Dim n As Integer = 0
                        Do While n >= 0
                            counter += 1
                            n = myMainSuccessivePlayerNamesTable.Find(counter)
                        Loop
                        If counter > 28999 Then
                            If Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                        End If
                        Dim newnameRow As DataRowView
                        newnameRow = myMainPlayerNamesTable.AddNew
                        newnameRow.Item("NameID") = counter
                        newnameRow.Item("CommentaryID") = 900000
                        newnameRow.Item("Name") = actualPlayer.CommonName
                        newnameRow.EndEdit()
                        WriteLogLine("Common Name aggiunto nella tabella names")
                        myMainPlayerTable.Item(0).Item("commonnameid") = counter
                    End If
                End If

                nameindex = -1
                nameindex = myMainPlayerNamesTable.Find(actualPlayer.JerseyName)
                If nameindex > -1 Then
                    nameindex = myMainPlayerNamesTable.Item(nameindex).Item("NameID")
                    myMainPlayerTable.Item(0).Item("playerjerseynameid") = nameindex
                Else
                    Dim counter As Integer = 21762
                    Dim n As Integer = 0
                    Do While n >= 0
                        counter += 1
                        n = myMainSuccessivePlayerNamesTable.Find(counter)
                    Loop
                    If counter > 28999 Then
                        If Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                    End If
                    Dim newnameRow As DataRowView
                    newnameRow = myMainPlayerNamesTable.AddNew
                    newnameRow.Item("NameID") = counter
                    newnameRow.Item("CommentaryID") = 900000
                    newnameRow.Item("Name") = actualPlayer.JerseyName
                    newnameRow.EndEdit()
                    WriteLogLine("Jersey Name aggiunto nella tabella names")
                    myMainPlayerTable.Item(0).Item("playerjerseynameid") = counter
                End If

            Else
                WriteLogLine(actualPlayer.FirstName & " " & actualPlayer.LastName & " [ID " & actualPlayer.ID & "]; calciatore non individuato nel DB principale")
            End If
            If i68FifaForm.isWorkInterrupted Then Exit For
        Next
        MainDatabase.AcceptChanges()
        Bar.Delay = 0
        Bar.StepMinimum = 96
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Merges a given referee table into MainDatabase.referee, matching by exact surname and first
    ''' name. An unmatched referee is added with the lowest free refereeid above 279 and gets one
    ''' leaguerefereelinks row for its source leagueid. A matched referee is overwritten column by
    ''' column only when canOverwrite is True; it keeps its id, and its league links are left as
    ''' they are.
    ''' </summary>
    Public Sub MergeRefereesTable(ByVal myRefereeTable As DataTable, ByVal canOverwrite As Boolean)
        Dim text As String = ""
        Dim searchingstring As String = ""
        Dim addstring As String = ""
        Dim updatestring As String = ""
        Dim successstring As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TableMerging"
            text = .ReadKey
            If text = "" Then text = "Merging data"
            .KeyName = "Searching"
            searchingstring = .ReadKey
            If searchingstring = "" Then searchingstring = "Searching"
            .KeyName = "RecordAdded"
            addstring = .ReadKey
            If addstring = "" Then addstring = "new record added"
            .KeyName = "RecordUpdated"
            updatestring = .ReadKey
            If updatestring = "" Then updatestring = "record updated"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            successstring = .ReadKey
            If successstring = "" Then successstring = "Operation succeeded."
        End With
        WriteLogLine(text)
        Dim myActionTable As DataView
        Dim myServiceRefereesTable As New DataView(myRefereeTable)
        myServiceRefereesTable.Sort = "refereeid"
        For Each myRefereeRow As DataRowView In myServiceRefereesTable
            Dim readReferee As New FifaReferee
            readReferee.ID = myRefereeRow.Item("refereeid")
            readReferee.Surname = myRefereeRow.Item("surname")
            readReferee.Firstname = myRefereeRow.Item("firstname")
            readReferee.LeagueID = myRefereeRow.Item("leagueid")
            ' FullName (surname, then first name) is used only in log lines.
            readReferee.FullName = myRefereeRow.Item("surname") & " " & myRefereeRow.Item("firstname")
            WriteLogLine(searchingstring & " Referee " & readReferee.ID & ", " & readReferee.FullName)
            myActionTable = New DataView(MainDatabase.Tables("referee"))
            myActionTable.Sort = "refereeid"
            ' Apostrophes are doubled so the filter literal stays valid: the surname O'Neil
            ' becomes surname = 'O''Neil'.
            myActionTable.RowFilter = "surname = '" & Replace(readReferee.Surname, "'", "''") & "' and firstname = '" & Replace(readReferee.Firstname, "'", "''") & "'"
            myActionTable.RowStateFilter = DataViewRowState.CurrentRows
            Dim myLeagueLinksActionTable As New DataView(MainDatabase.Tables("leaguerefereelinks"))
            myLeagueLinksActionTable.Sort = "refereeid"
            myLeagueLinksActionTable.RowFilter = "refereeid = " & readReferee.ID
            myLeagueLinksActionTable.RowStateFilter = DataViewRowState.CurrentRows
            Dim mainTableFind As New DataView(MainDatabase.Tables("referee"))
            mainTableFind.Sort = "refereeid"
            If myActionTable.Count < 1 Then
                Dim newrefereeindex As Integer = 0
                ' Probes from 280 upward. A result above 512 means 280–512 are all taken, and Exit
                ' Sub then ends the whole merge, skipping the remaining referees, AcceptChanges
                ' and the success line.
                Dim newrefereeID As Integer = 279
                Do While newrefereeindex >= 0
                    newrefereeID += 1
                    newrefereeindex = mainTableFind.Find(newrefereeID)
                Loop
                If newrefereeID > 512 Then
                    Exit Sub
                End If
                Dim myGenericRow As DataRow = MainDatabase.Tables("referee").NewRow
                For Each column As DataColumn In MainDatabase.Tables("referee").Columns
                    Try
                        If column.ColumnName = "refereeid" Then
                            myGenericRow.Item(column.ColumnName) = newrefereeID
                        Else
                            myGenericRow.Item(column.ColumnName) = myRefereeRow.Item(column.ColumnName)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                ' Only these two columns get fallbacks, 0 and 31, when the source lacks them or
                ' holds DBNull.
                If IsDBNull(myGenericRow.Item("shoedesigncode")) Then myGenericRow.Item("shoedesigncode") = 0
                If IsDBNull(myGenericRow.Item("shoecolorcode2")) Then myGenericRow.Item("shoecolorcode2") = 31
                MainDatabase.Tables("referee").Rows.Add(myGenericRow)
                ' The link takes the new id rather than the source refereeid, so it points at the
                ' row just added.
                Dim mylinkRow As DataRow = MainDatabase.Tables("leaguerefereelinks").NewRow
                mylinkRow.Item("refereeid") = newrefereeID
                mylinkRow.Item("leagueid") = readReferee.LeagueID
                MainDatabase.Tables("leaguerefereelinks").Rows.Add(mylinkRow)
                WriteLogLine(addstring & " " & newrefereeID & ", " & readReferee.FullName & ".")
            Else
                'confronto dei dati
                If canOverwrite Then
                    ' Only the first matching row is overwritten, and it keeps its refereeid;
                    ' leaguerefereelinks is not touched on this path.
                    Dim currentRow As DataRow = myActionTable(0).Row
                    For Each column As DataColumn In MainDatabase.Tables("referee").Columns
                        If column.ColumnName = "refereeid" Then Continue For
                        Try
                            currentRow.Item(column.ColumnName) = myRefereeRow.Item(column.ColumnName)
                        Catch ex As Exception

                        End Try
                    Next
                    If IsDBNull(currentRow.Item("shoedesigncode")) Then currentRow.Item("shoedesigncode") = 0
                    If IsDBNull(currentRow.Item("shoecolorcode2")) Then currentRow.Item("shoecolorcode2") = 31
                    WriteLogLine(updatestring & " " & currentRow.Item("refereeid") & ", " & readReferee.FullName & ".")
                End If
            End If
            If i68FifaForm.isWorkInterrupted Then Exit Sub
        Next
        MainDatabase.AcceptChanges()
        WriteLogLine(successstring)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Runs a text command file line by line against MainDatabase. TXTFile.Read fills the list, and
    ''' a False result ends the method before any change is made. Each line is dispatched on its
    ''' first 16 characters, lower-cased. assignplayerboot is the only command handled, and any
    ''' other line is ignored without a log entry. Changes are committed once, after all lines.
    ''' </summary>
    Public Sub ScanCommandFile(ByVal TXTFileName As String)
        Dim reading As String = ""
        Dim updating As String = ""
        Dim updated As String = ""
        Dim notfound As String = ""
        Dim success As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "Reading"
            reading = .ReadKey
            If reading = "" Then reading = "Reading DB command file"
            .KeyName = "UpdatingDB"
            updating = .ReadKey
            If updating = "" Then updating = "Updating database"
            .KeyName = "RecordUpdated"
            updated = .ReadKey
            If updated = "" Then updated = "Record updated"
            .KeyName = "RecordNotFound"
            notfound = .ReadKey
            If notfound = "" Then notfound = "Record not found"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            success = .ReadKey
            If success = "" Then success = "Operation succeeded."
        End With
        WriteLogLine(reading)
        Dim myReturnFile As New TXTFile
        myReturnFile.FullName = TXTFileName
        Dim myCommandContainerList As New List(Of String)
        If Not myReturnFile.Read(myCommandContainerList) Then Exit Sub
        WriteLogLine(updating)
        For Each CommandLine As String In myCommandContainerList
            ' Left(..., 16) fits "assignplayerboot" exactly, so the command name is matched
            ' without regard to case, and anything after it, as in "AssignPlayerBoot 123 4", is
            ' left to the number parser.
            Select Case Left(CommandLine, 16).ToLower
                Case "assignplayerboot"
                    Dim operationparameters As New List(Of Integer)
                    ' AssignPlayerBoot uses the first returned number as the player id and the
                    ' second as the shoe type code; the log lines below also read these two
                    ' entries.
                    operationparameters = i68Functions.FindNumbersintheString(CommandLine)
                    If AssignPlayerBoot(operationparameters) Then
                        WriteLogLine(updated & " " & operationparameters(0) & ", " & operationparameters(1) & ".")
                    Else
                        WriteLogLine(notfound & " " & operationparameters(0))
                    End If
            End Select
        Next
        ' AcceptChanges runs once after the loop. If a command raises, the method exits before
        ' this point, and earlier changes stay pending in the DataSet.
        MainDatabase.AcceptChanges()
        WriteLogLine(success)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Renumbers MainDatabase.teamkits so ids run from 633 in team, then kit-type order, and the
    ''' rows sit physically in that order. Each sorted row gets its new id, a copy is appended with
    ''' ImportRow, and the original is deleted. AcceptChanges then drops the deleted originals,
    ''' leaving only the appended copies. Example: kits sorted as team 1 type 0, team 1 type 1, team
    ''' 2 type 0 get 633, 634 and 635.
    ''' </summary>
    Public Sub SortKitsTable()
        Dim text As String = ""
        Dim success As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TableSorting"
            text = .ReadKey
            If text = "" Then text = "Sorting table"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            success = .ReadKey
            If success = "" Then success = "Operation succeeded."
        End With
        WriteLogLine(text)
        Dim myKitTableSorted As DataRow()
        ' Select with an empty filter returns the current rows as an array, a fixed snapshot that
        ' the copies appended below do not enter.
        myKitTableSorted = MainDatabase.Tables("teamkits").Select("", "teamtechid, teamkittypetechid ")
        ' GetUpperBound(0) is -1 for an empty table, so the loop does not run and only the commit
        ' and log lines remain.
        Dim lastrowindex As Integer = myKitTableSorted.GetUpperBound(0)
        Dim sortedindex As Integer
        For sortedindex = 0 To lastrowindex
            Dim myKitRow As DataRow = myKitTableSorted(sortedindex)
            myKitRow.Item("teamkitid") = sortedindex + 633
            MainDatabase.Tables("teamkits").ImportRow(myKitRow)
            ' The original is marked Deleted after it is copied; the copy carries the new id and
            ' values, and AcceptChanges removes the original.
            myKitTableSorted(sortedindex).Delete()
        Next sortedindex
        MainDatabase.AcceptChanges()
        WriteLogLine(success)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Renumbers MainDatabase.referee from 1 in nationality, league and surname order, and moves
    ''' the matching leaguerefereelinks rows to the new ids. It uses the same copy-and-delete scheme
    ''' as SortKitsTable, so the table ends up physically sorted. Example: if the first referee in
    ''' that order had id 57, it becomes 1 and its links change from 57 to 1.
    ''' </summary>
    Public Sub SortRefereesTable()
        Dim text As String = ""
        Dim success As String = ""
        With i68FifaForm.LanguageReader
            .SectionName = "AppWords"
            .KeyName = "TableSorting"
            text = .ReadKey
            If text = "" Then text = "Sorting table"
            .SectionName = "MainWords"
            .KeyName = "OperationSucceeded"
            success = .ReadKey
            If success = "" Then success = "Operation succeeded."
        End With
        WriteLogLine(text)
        Dim myRefereeTableSorted As DataRow()
        myRefereeTableSorted = MainDatabase.Tables("referee").Select("", "nationalitycode, leagueid, surname")
        Dim lastrowindex As Integer = myRefereeTableSorted.GetUpperBound(0)
        Dim sortedindex As Integer
        For sortedindex = 0 To lastrowindex
            ' The links are gathered by the old id before the referee is renumbered. Links already
            ' renumbered in this loop are Modified and left out, so an old id equal to a new one
            ' does not take them.
            Dim myLeaguelinkTable As New DataView(MainDatabase.Tables("leaguerefereelinks"))
            myLeaguelinkTable.Sort = "refereeid"
            myLeaguelinkTable.RowFilter = "refereeid = " & myRefereeTableSorted(sortedindex).Item("refereeid")
            myLeaguelinkTable.RowStateFilter = DataViewRowState.Unchanged Or DataViewRowState.Added
            Dim myRefereeRow As DataRow = myRefereeTableSorted(sortedindex)
            ' The id is changed on the original before copying, so the appended copy carries the
            ' new id, and the original is then deleted.
            myRefereeRow.Item("refereeid") = sortedindex + 1
            MainDatabase.Tables("referee").ImportRow(myRefereeRow)
            myRefereeTableSorted(sortedindex).Delete()
            For Each myLinkRow As DataRowView In myLeaguelinkTable
                myLinkRow.Item("refereeid") = sortedindex + 1
            Next
        Next sortedindex
        MainDatabase.AcceptChanges()
        WriteLogLine(success)
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Renumbers PlayerNames in the given DataSet to 0, 1, 2… in its former nameid order. A first
    ''' pass over a nameid-sorted view records the names in that order. A second pass over an
    ''' unsorted view walks the rows in table order and writes the i-th recorded name and id i into
    ''' the i-th row. Other columns stay with their physical row, and name ids held in other tables
    ''' are not changed here. Example: rows (7, "B") then (3, "A") become (0, "A") and (1, "B").
    ''' </summary>
    Public Sub RewriteNamesTable(ByVal dset As DataSet)
        Bar.Delay = 2
        Bar.StepMinimum = 0
        Dim m As New DataView(dset.Tables("PlayerNames"))
        m.Sort = "nameid"
        Dim nlist As New List(Of FifaName)
        ' counter starts at 0 by default, so the first sorted name gets id 0.
        Dim counter As Integer

        Dim count As Integer = m.Count
        For Each r As DataRowView In m
            Dim n As New FifaName
            n.Name = r.Item("name")
            n.ID = counter
            nlist.Add(n)
            Bar.StepMinimum = 0 + counter / 2 / count * 50
            Bar.StepMaximum = 1 + counter / 2 / count * 50
            counter += 1
        Next
        ' A view without a Sort walks rows in table order; pairing that order by position with the
        ' sorted list is what moves each name into place.
        m = New DataView(dset.Tables("PlayerNames"))
        counter = 0
        For Each r As DataRowView In m
            r.Item("name") = nlist(counter).Name
            r.Item("nameid") = nlist(counter).ID
            Bar.StepMinimum = 50 + counter / 2 / count * 50
            Bar.StepMaximum = 51 + counter / 2 / count * 50
            counter += 1
        Next
        dset.AcceptChanges()
        Bar.Delay = 0
        Bar.StepMaximum = 99
        i68FifaForm.Wait()
        WriteLogLine("done.")
        WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Reorders the team, player, position and jersey number values of teamplayerlinks by team id,
    ''' then position, and renumbers artificialkey from 0. The first pass records those four values
    ''' in sorted order; the second writes the i-th record and key i into the i-th row in table
    ''' order. Other columns, such as goals or form, stay with their physical row. Example: rows
    ''' (team 9, position 0) and (team 4, position 3) become key 0 with team 4, position 3, and key
    ''' 1 with team 9, position 0.
    ''' </summary>
    Public Sub RewriteTeamPlayerLinksTable(ByVal dset As DataSet)
        Bar.Delay = 50
        Dim m As New DataView(dset.Tables("teamplayerlinks"))
        m.Sort = "teamid, position"
        Dim nlist As New List(Of FifaPlayerLink)
        Dim counter As Integer
        Dim count As Integer = m.Count
        For Each r As DataRowView In m
            Dim n As New FifaPlayerLink
            ' CInt raises on DBNull in any of the four columns, which stops the job in the first
            ' pass before any row is written.
            n.TeamID = CInt(r.Item("teamid"))
            n.PlayerID = CInt(r.Item("playerid"))
            n.PlayerPosition = CInt(r.Item("position"))
            n.PlayerJerseyNumber = CInt(r.Item("jerseynumber"))
            n.KeyID = counter
            nlist.Add(n)
            Bar.StepMinimum = 0 + counter / count * 50
            Bar.StepMaximum = 1 + counter / count * 50
            counter += 1
        Next
        m = New DataView(dset.Tables("teamplayerlinks"))
        counter = 0
        For Each r As DataRowView In m
            r.Item("artificialkey") = counter
            r.Item("teamid") = nlist(counter).TeamID
            r.Item("playerid") = nlist(counter).PlayerID
            r.Item("position") = nlist(counter).PlayerPosition
            r.Item("jerseynumber") = nlist(counter).PlayerJerseyNumber
            Bar.StepMinimum = 50 + counter / count * 50
            Bar.StepMaximum = 51 + counter / count * 50
            counter += 1
        Next
        dset.AcceptChanges()
        WriteLogLine("done.")
        WriteLogLine("***************************")
    End Sub

#End Region
End Class
