' Gives the form its common behaviour: designer-visible toggles that show or hide its buttons,
' labels, progress bar and job selector, a status handler that turns each status into a localized
' status text and cursor, and the startup, language, drag and exit handling. At load it checks the
' OS name, resolves and validates the game folder, then starts a foreground thread that either
' opens or exits the application. Label text changes go through MainLabelText and StatusLabelText,
' which raise events whose handlers copy the stored text into the labels. Each status change also
' switches the progress bar and label flashing on or off through IsMultiThreadingEnabled, then
' calls SetControls.
Imports belriLia.i68Functions
Imports belriLia.i68GameManager
Imports belriLia.i68GlobalTools
Imports FifaLibrary14

Partial Public Class i68FifaForm
    Inherits System.Windows.Forms.Form

#Region "-Public-Events-"


#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "-Private-Vars-"
    ''' <summary>
    ''' Backing field for IsMultiThreadingEnabled; it starts False, so the first True assignment
    ''' counts as a change and starts the animations.
    ''' </summary>
    Dim _IsMultiThreadingEnabled As Boolean = False

    Dim WithEvents PSWorker As New PhotoshopWorker

    ''' <summary>
    ''' In this code Sentinel shows the numbered messages during load, while the event handlers use
    ''' Manager.ShowAlertMessage instead.
    ''' </summary>
    Dim Sentinel As New AlertBox
    ''' <summary>
    ''' Set once, when the form object is constructed, so it holds construction time rather than the
    ''' moment the Load event runs.
    ''' </summary>
    Dim StartProcess As DateTime = Now
    Dim CurrentTeam As New FifaTeam
#End Region

#Region "-Shared-Vars-"

    Public colorGrayed As Color = Drawing.Color.Silver
    Public colorRed As Color = Drawing.Color.Tomato
    Public colorGreen As Color = Drawing.Color.LightGreen
    Public colorYellow As Color = Drawing.Color.Gold


    ''' <summary>
    ''' Shared, so a single value is seen by every instance of this form.
    ''' </summary>
    Public Shared resourcesExist As Boolean

    ''' <summary>
    ''' Of these public flags, this code writes only isAutoloadFailed, isBarThreadActive and
    ''' isFlashThreadActive; the rest are only given their starting values here.
    ''' </summary>
    Public canModifyDB As Boolean = True
    Public canModifyLUA As Boolean = True
    Public canOverwriteFiles As Boolean = True
    Public canOnlyEAFiles As Boolean = False
    Public isAlreadyMessaged As Boolean = False
    Public isAutoloadFailed As Boolean = False
    Public isBarThreadActive As Boolean = False
    Dim isBHSelected() As Boolean = {True, True, False, True, False, False, False, False, True, True, False, False, False}
    Public isFlashThreadActive As Boolean = False
    Public isPhotoshopConnected As Boolean = False
    Public isExcelConnected As Boolean = False
    Public needBHRestore As Boolean = True
    Public needBHReferencesRemoval As Boolean = True
    Public needBHRegeneration As Boolean = True
    Public needExitCleaning As Boolean = False
    Public needLogoPatching As Boolean = False
    Public needDBBackup As Boolean = False
    Public needDBTeamLinksSort As Boolean = False

#End Region

#Region "-Form-Properties-Vars-"
    ''' <summary>
    ''' Read by the double-click and End/Escape handlers; when False those handlers still update
    ''' isWorkInterrupted but never start the exit thread.
    ''' </summary>
    Public CanCloseProgram As Boolean = True
    Public FadeOutWhenClosing As Boolean = True
    ''' <summary>
    ''' When True, Load calls ReadIniFile, and a failed read asks message 12, where No calls
    ''' ExitApplication.
    ''' </summary>
    Public HasIniFile As Boolean = False
    ''' <summary>
    ''' Only stops a drag from starting; the mouse-down handler still records the cursor offset
    ''' every time.
    ''' </summary>
    Public IsDragEnabled As Boolean = True
    Public IsDatabaseChanged As Boolean = False
    ''' <summary>
    ''' Upper bound for the flag button's language cycle: with 2, indexes 0 and 1 are used and
    ''' anything higher wraps back.
    ''' </summary>
    Public LanguagesCount As Integer = 2
    Public RequiresDatabase As Boolean = False
    Public RequiresFreeImage As Boolean = False
    Public RequiresIard68Data As Boolean = False
    Public RequiresPhotoshop As Boolean = False
    Public RequiresRinaldo As Boolean = False
    Public RequiresSlimDX As Boolean = False
    ''' <summary>
    ''' Mirrors cbJobs.SelectedIndex and lets the selection handler skip events when the index has
    ''' not really changed.
    ''' </summary>
    Public CurrentJob As Integer = 0
#End Region

#Region "-Form-Properties-Getter-Setter-"

    ''' <summary>
    ''' The setter acts only on a real change. Enabling starts the bar's auto-increment and the
    ''' status label's flashing, while disabling stops both. The two thread flags are updated even
    ''' when the bar or label is hidden, so they track the requested state rather than what is
    ''' visible.
    ''' </summary>
    Public Property IsMultiThreadingEnabled() As Boolean
        Get
            Return _IsMultiThreadingEnabled
        End Get
        Set(ByVal value As Boolean)
            If _IsMultiThreadingEnabled <> value Then
                _IsMultiThreadingEnabled = value
                If _IsMultiThreadingEnabled Then
                    If HasBarBox Then bbBar.EnableAutoIncrement()
                    isBarThreadActive = True
                    If HasStatusLabel Then lblStatus.EnableFlashing()
                    isFlashThreadActive = True
                Else
                    If HasBarBox Then bbBar.DisableAutoIncrement()
                    isBarThreadActive = False
                    If HasStatusLabel Then lblStatus.DisableFlashing()
                    isFlashThreadActive = False
                    Do Until Not isBarThreadActive And Not isFlashThreadActive
                        Application.DoEvents()
                    Loop
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each Has... property follows this pattern: store the value, show or hide its control, and in
    ''' the designer invalidate the control so the change is redrawn at once.
    ''' </summary>
    Public Property HasBarBox() As Boolean
        Get
            Return _HasBarBox
        End Get
        Set(ByVal value As Boolean)
            _HasBarBox = value
            bbBar.Visible = value
            If Me.DesignMode Then bbBar.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Like the other Has... backing fields it starts True, so the control stays visible unless the
    ''' property is set to False.
    ''' </summary>
    Dim _HasBarBox As Boolean = True

    Public Property HasFifaFSButton() As Boolean
        Get
            Return _HasFifaFSButton
        End Get
        Set(ByVal value As Boolean)
            _HasFifaFSButton = value
            btnFifaFS.Visible = value
            If Me.DesignMode Then btnFifaFS.Invalidate()
        End Set
    End Property
    Dim _HasFifaFSButton As Boolean = True

    Public Property HasFifaMasterButton() As Boolean
        Get
            Return _HasFifaMasterButton
        End Get
        Set(ByVal value As Boolean)
            _HasFifaMasterButton = value
            btnFifaMaster.Visible = value
            If Me.DesignMode Then btnFifaMaster.Invalidate()
        End Set
    End Property
    Dim _HasFifaMasterButton As Boolean = True

    Public Property HasFlagButton() As Boolean
        Get
            Return _HasFlagButton
        End Get
        Set(ByVal value As Boolean)
            _HasFlagButton = value
            btnFlag.Visible = value
            If Me.DesignMode Then btnFlag.Invalidate()
        End Set
    End Property
    Dim _HasFlagButton As Boolean = True

    Public Property HasJobSelector() As Boolean
        Get
            Return _HasJobSelector
        End Get
        Set(ByVal value As Boolean)
            _HasJobSelector = value
            cbJobs.Visible = value
            If Me.DesignMode Then cbJobs.Invalidate()
        End Set
    End Property
    Dim _HasJobSelector As Boolean = True

    Dim _HasLabelBox As Boolean = True

    Public Property HasMainLabel() As Boolean
        Get
            Return _HasMainLabel
        End Get
        Set(ByVal value As Boolean)
            _HasMainLabel = value
            lblMain.Visible = value
            If Me.DesignMode Then lblMain.Invalidate()
        End Set
    End Property
    Dim _HasMainLabel As Boolean = True

    Public Property HasRevModButton() As Boolean
        Get
            Return _HasRevModButton
        End Get
        Set(ByVal value As Boolean)
            _HasRevModButton = value
            btnRevMod.Visible = value
            If Me.DesignMode Then btnRevMod.Invalidate()
        End Set
    End Property
    Dim _HasRevModButton As Boolean = True

    Public Property HasStatusLabel() As Boolean
        Get
            Return _HasStatusLabel
        End Get
        Set(ByVal value As Boolean)
            _HasStatusLabel = value
            lblStatus.Visible = value
            If Me.DesignMode Then lblStatus.Invalidate()
        End Set
    End Property
    Dim _HasStatusLabel As Boolean = True

    ''' <summary>
    ''' At run time the setter raises MainLabelChanged, whose handler copies the text into lblMain.
    ''' In the designer only the field changes, so the label keeps its old text.
    ''' </summary>
    Public Property MainLabelText() As String
        Get
            Return _MainLabelText
        End Get
        Set(ByVal value As String)
            _MainLabelText = value
            If Not Me.DesignMode Then RaiseEvent MainLabelChanged(Me, New System.EventArgs)
        End Set
    End Property

    ''' <summary>
    ''' Same scheme as MainLabelText: the field is stored, and only at run time does
    ''' StatusLabelChanged push it into lblStatus.
    ''' </summary>
    Public Property StatusLabelText() As String
        Get
            Return _StatusLabelText
        End Get
        Set(ByVal value As String)
            _StatusLabelText = value
            If Not Me.DesignMode Then RaiseEvent StatusLabelChanged(Me, New System.EventArgs)
        End Set
    End Property

#End Region
#Region "-Form-Event-Handlers-"

    Private Sub i68FifaForm_ApplicationLanguageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ApplicationLanguageChanged
        Dim ProgramName As String = Application.ProductName
        ' A relative path: the reader puts it under StartupPath, as the flag image below.
        LanguageReader.FileName = "PrgData\" & ProgramName & CurrentLanguage & ".lng"
        If HasFlagButton Then
            ' The flag image is replaced only when a file for the new language exists; otherwise
            ' the button keeps its previous image.
            Dim tmpName As String = Application.StartupPath & "\PrgData\i68Flag" & CurrentLanguage & ".jpg"
            If System.IO.File.Exists(tmpName) Then btnFlag.BackgroundImage = LoadAndFreeImage(tmpName)
        End If
    End Sub

    Private Sub FifaForm_CurrentJobChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbJobs.SelectedIndexChanged
        ' Comparing against CurrentJob keeps CurrentJobChanged from firing again when the selector
        ' reports the index already recorded.
        If cbJobs.SelectedIndex <> CurrentJob Then
            CurrentJob = cbJobs.SelectedIndex
            RaiseEvent CurrentJobChanged(Me, New System.EventArgs)
        End If
    End Sub

    Public Sub FifaForm_CurrentStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentStatusChanged
        ' Opening and Waiting stop the bar and flashing animations; every other status, including
        ' unknown ones, turns them on.
        Select Case Me.CurrentStatus
            Case FormStatusModes.Opening, FormStatusModes.Waiting
                IsMultiThreadingEnabled = False
            Case Else
                IsMultiThreadingEnabled = True
        End Select

        Dim outString As String = ""
        Dim tmpINI As INIFile = LanguageReader
        ' Every status text comes from the StatusStrings section of the current language file,
        ' with a fixed English fallback when the key reads as empty.
        tmpINI.SectionName = "StatusStrings"

        Select Case Me.CurrentStatus
            Case FormStatusModes.Waiting
                tmpINI.KeyName = "Waiting"
                outString = tmpINI.ReadKey
                ' Example: if the Waiting key is missing or empty, ReadKey gives "" and the status
                ' label shows "Ready to work!".
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Ready to work!"
                End If
                Me.Cursor = Cursors.Default

            Case FormStatusModes.Working
                tmpINI.KeyName = "Working"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Working..."
                End If
                Me.Cursor = Cursors.WaitCursor

            Case FormStatusModes.Opening
                tmpINI.KeyName = "Opening"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Opening environment..."
                End If
                Me.Cursor = Cursors.AppStarting

            Case FormStatusModes.Closing
                tmpINI.KeyName = "Closing"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Closing environment..."
                End If
                Me.Cursor = Cursors.WaitCursor

            Case FormStatusModes.Reading
                tmpINI.KeyName = "Reading"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Wait..."
                End If
                Me.Cursor = Cursors.WaitCursor

            Case FormStatusModes.Writing
                tmpINI.KeyName = "Writing"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Wait..."
                End If
                Me.Cursor = Cursors.WaitCursor

            Case FormStatusModes.Loading
                tmpINI.KeyName = "Loading"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Wait..."
                End If
                Me.Cursor = Cursors.AppStarting

            Case FormStatusModes.Initializing
                tmpINI.KeyName = "Initializing"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Starting application..."
                End If
                Me.Cursor = Cursors.AppStarting

            Case Else
                tmpINI.KeyName = "ModeError"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    StatusLabelText = outString
                Else
                    StatusLabelText = "Status mode error!"
                End If
                ' An unknown status shows the ModeError text and the No cursor, so a status value
                ' not handled above stands out on screen.
                Me.Cursor = Cursors.No

        End Select

        ' When the form returns to Waiting, the main label reports how the last run ended.
        ' Completed is read after Interrupted, so if both flags are set the completed message is
        ' the one that stays.
        If CurrentStatus = FormStatusModes.Waiting Then
            tmpINI.SectionName = "MainWords"
            tmpINI.KeyName = "CurrentOperation"
            If isWorkInterrupted Then
                tmpINI.KeyName = "WorkInterrupted"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    MainLabelText = outString
                Else
                    MainLabelText = "Operation aborted."
                End If
            End If
            If isWorkCompleted Then
                tmpINI.KeyName = "WorkCompleted"
                outString = tmpINI.ReadKey
                If outString <> "" Then
                    MainLabelText = outString
                Else
                    MainLabelText = "Operation completed."
                End If
            End If
        End If

        ' The current-operation caption is refreshed only at start and on return to Waiting, which
        ' are the two points where the language may have changed.
        If CurrentStatus = FormStatusModes.Initializing Or CurrentStatus = FormStatusModes.Waiting Then
            tmpINI.SectionName = "MainWords"
            tmpINI.KeyName = "CurrentOperation"
            outString = tmpINI.ReadKey
            If outString = "" Then outString = "Current operation"
            CurrentOperationLabelText = outString
        End If

        tmpINI = Nothing


        ' SetControls runs after the texts are set, so the controls are adjusted with the labels
        ' already showing the new status.
        SetControls()

        ' The outcome flags are cleared only after the main label has read them; clearing them
        ' earlier would lose the aborted or completed message.
        Select Case Me.CurrentStatus
            Case FormStatusModes.Initializing, FormStatusModes.Waiting
                isWorkCompleted = False
                isWorkInterrupted = False
        End Select
    End Sub

    ''' <summary>
    ''' Double-click exits in two cases: in Waiting it asks with message 11 and No cancels; in
    ''' Working it flags the interruption and exits without asking. Any other status ignores the
    ''' click.
    ''' </summary>
    Private Sub FifaForm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick

        Select Case Me.CurrentStatus
            Case FormStatusModes.Waiting
                If Manager.ShowAlertMessage(11, "") = DialogResult.No Then
                    isWorkInterrupted = False
                    Exit Sub
                End If

            Case FormStatusModes.Working
                isWorkInterrupted = True

            Case Else
                isWorkInterrupted = False
                Exit Sub
        End Select


        If CanCloseProgram Then
            ' IsBackground = False makes this a foreground thread, so the process stays alive
            ' until ExitApplication finishes even after the form closes.
            Dim trdExit As New System.Threading.Thread(AddressOf ExitApplication)
            trdExit.IsBackground = False
            trdExit.Start()
        End If
    End Sub

    Private Sub FifaForm_FifaFSButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFifaFS.Click
        Dim tmpForm As New i68ShowForm
        tmpForm.CurrentMode = i68ShowForm.InfoModes.Text

        ' When the text file is missing the handler returns early, so no viewer opens and
        ' FifaFSButtonClick is not raised.
        If System.IO.File.Exists(Manager.ResourcesPath & "\FifaFsDocs.txt") Then
            tmpForm.CurrentFileName = Manager.ResourcesPath & "\FifaFsDocs.txt"
        Else
            Exit Sub
        End If
        tmpForm.Show(Me)

        If Not Me.DesignMode Then RaiseEvent FifaFSButtonClick(Me, New System.EventArgs)
    End Sub

    Private Sub FifaForm_BarLogButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbBar.LogButtonClick
        Dim tmpForm As New i68ShowForm
        tmpForm.CurrentMode = i68ShowForm.InfoModes.Text


        ' The log viewer opens only when ProductName.log exists in Manager.ServicePath; otherwise
        ' the click does nothing.
        If System.IO.File.Exists(Manager.ServicePath & "\" & Application.ProductName & ".log") Then
            tmpForm.CurrentFileName = Manager.ServicePath & "\" & Application.ProductName & ".log"
        Else
            Exit Sub
        End If
        tmpForm.Show(Me)
    End Sub

    Private Sub FifaForm_FifaMasterButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFifaMaster.Click
        i68Functions.ShowWebPage("http://www.fifa-master.com/")
        If Not Me.DesignMode Then RaiseEvent FifaMasterButtonClick(Me, New System.EventArgs)
    End Sub

    Private Sub FifaForm_FlagButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFlag.Click
        ' Example with LanguagesCount = 2: from language 1 the index becomes 2, which is above 1,
        ' so it wraps to ApplicationLanguages.Ita, and UpdateLanguageIO then reloads the texts.
        CurrentLanguage = CurrentLanguage + 1
        If CurrentLanguage > LanguagesCount - 1 Then
            CurrentLanguage = ApplicationLanguages.Ita
        End If
        UpdateLanguageIO()
        If Not Me.DesignMode Then RaiseEvent FlagButtonClick(Me, New System.EventArgs)
    End Sub

    Private Sub FifaForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The fade runs inside FormClosing, before the window is destroyed, so the closing
        ' animation is visible.
        If FadeOutWhenClosing Then FadeOut()
    End Sub

    Private Sub FifaForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.End Or e.KeyCode = Keys.Escape Then

            ' This differs from double-click: in Working, keys only flag an interruption after
            ' a Yes and never exit. In Waiting they exit without asking.
            Select Case Me.CurrentStatus
                Case FormStatusModes.Working
                    If Manager.ShowAlertMessage(11, "") = DialogResult.Yes Then
                        isWorkInterrupted = True
                    End If
                    Exit Sub

                Case FormStatusModes.Waiting
                    isWorkInterrupted = False

                Case Else
                    isWorkInterrupted = False
                    Exit Sub
            End Select

            If CanCloseProgram Then
                Dim trdExit As New System.Threading.Thread(AddressOf ExitApplication)
                trdExit.IsBackground = False
                trdExit.Start()
            End If
        End If
    End Sub

    Sub FifaForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Turns off the cross-thread check so the threads started here can set control properties
        ' directly.
        CheckForIllegalCrossThreadCalls = False
        ' Errors on the UI thread go to InterceptINThreadErrors; unhandled errors from any other
        ' thread go to InterceptOUTThreadErrors.
        AddHandler Application.ThreadException, AddressOf InterceptINThreadErrors
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf InterceptOUTThreadErrors

        SetCompatibility()

        ' The default language is set before the ini file is read, so the early messages already
        ' have a language to use.
        CurrentLanguage = DefaultLanguage

        If HasIniFile Then
            If Not ReadIniFile() Then
                If Sentinel.ShowMessage(12) = DialogResult.No Then ExitApplication()
            End If
        End If

        Manager.OS = GetOSVersion()
        Manager.Architecture = GetOSArchitectureLegacy()

        ' Four groups of OS names pass silently; any other name asks message 1, and answering No
        ' calls ExitApplication.
        Select Case Manager.OS
            Case "Windows XP"
            Case "Windows Vista", "Windows 2008"
            Case "Windows 7"
            Case "Windows 8"
            Case Else
                If Sentinel.ShowMessage(1) = DialogResult.No Then ExitApplication()
        End Select

        ' Or evaluates both sides, so the check runs when no game path is known or when the target
        ' version is newer than the version found. In strict mode the found version is forced to
        ' the target before searching.
        If IsNothing(GamePath) Or Manager.GameVersionFor > Manager.GameVersionOn Then
            If Manager.IsGameVersionStrict Then Manager.GameVersionOn = Manager.GameVersionFor

            ' If the automatic lookup fails the user is told with message 3 and asked to search; a
            ' failed search shows message 2, clears GamePath and exits.
            If Not Manager.GetGamePath(Manager.GameVersionFor) Then
                Sentinel.ShowMessage(3)
                If Not SearchGamePath() Then
                    Sentinel.ShowMessage(2, "")
                    GamePath = Nothing
                    ExitApplication()
                End If
                ' Marks that the path came from a manual search rather than automatic detection.
                isAutoloadFailed = True
            End If
        End If

        ' A path that was read but no longer exists on disk is handled the same way as a failed
        ' lookup, through message 6 and a manual search.
        If Not IsNothing(GamePath) Then
            If Not IO.Directory.Exists(GamePath) Then
                Sentinel.ShowMessage(6, "")
                If Not SearchGamePath() Then
                    Sentinel.ShowMessage(2, "")
                    GamePath = Nothing
                    ExitApplication()
                End If
                isAutoloadFailed = True
            End If
        End If

        ' The work thread starts only outside the designer and with a resolved path; a failed
        ' version check sends it to ExitApplication instead of OpenApplication.
        If Not Me.DesignMode And Not IsNothing(GamePath) Then
            If CheckGameVersion() Then
                trdWork = New System.Threading.Thread(AddressOf OpenApplication)
            Else
                trdWork = New System.Threading.Thread(AddressOf ExitApplication)
            End If
            ' A foreground thread, so the process does not end while opening or exiting is still
            ' in progress.
            trdWork.IsBackground = False
            trdWork.Start()
        End If
    End Sub

    Private Sub FifaForm_MainLabelChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MainLabelChanged
        If lblMain.Text <> _MainLabelText Then
            lblMain.Text = _MainLabelText
            ' Keeps lblStatus 5 pixels up into lblMain's bottom edge, following the main label's
            ' height after its text changes.
            lblStatus.Top = lblMain.Top + lblMain.Height - 5
        End If
    End Sub

    Private Sub FifaForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, bbBar.BarMouseUp, lblMain.MouseUp, lblStatus.MouseUp
        isDragging = False
    End Sub

    Private Sub FifaForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, bbBar.BarMouseMove, lblMain.MouseMove, lblStatus.MouseMove
        If isDragging Then
            ' The offset stored on mouse down keeps the grabbed point under the cursor. Example:
            ' cursor X 500 with Left 300 gives mouseX 200, so moving the cursor to 600 puts Left
            ' at 400.
            Me.Top = System.Windows.Forms.Cursor.Position.Y - mouseY
            Me.Left = System.Windows.Forms.Cursor.Position.X - mouseX
        End If
    End Sub

    Private Sub FifaForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, bbBar.BarMouseDown, lblMain.MouseDown, lblStatus.MouseDown
        If IsDragEnabled Then isDragging = True
        mouseX = System.Windows.Forms.Cursor.Position.X - Me.Left
        mouseY = System.Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub FifaForm_RevModButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRevMod.Click
        i68Functions.ShowWebPage("http://www.soccergaming.com/forums/showthread.php?t=175176")
        If Not Me.DesignMode Then RaiseEvent RevModButtonClick(Me, New System.EventArgs)
    End Sub

    Private Sub FifaForm_StatusLabelChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.StatusLabelChanged
        ' The comparison avoids reassigning lblStatus.Text when the stored text is already shown.
        If lblStatus.Text <> _StatusLabelText Then lblStatus.Text = _StatusLabelText
    End Sub
#End Region

#Region "-Public-Functions-"


    ''' <summary>
    ''' Shows a folder picker and accepts the chosen folder only if Game\data0.big exists beneath
    ''' it. On success it sets GamePath and the found game version and returns True; a cancel or a
    ''' rejected folder returns False.
    ''' </summary>
    Function BrowseGamePath(ByVal Attempt As Integer) As Boolean

        Dim tmpINI As INIFile = LanguageReader
        tmpINI.SectionName = "MainWords"
        tmpINI.KeyName = "BrowseFifa"
        Dim outString As String = tmpINI.ReadKey
        If outString = "" Then outString = "Browse for your "" Fifa 13"" Folder..."
        tmpINI = Nothing

        Dim tmpDialog As New FolderBrowserDialog
        Try
            Dim tmpString As String

            tmpDialog.ShowNewFolderButton = False
            tmpDialog.Description = outString
            If tmpDialog.ShowDialog = DialogResult.OK Then
                ' GetFullPath normalizes the selected path before the data-file suffix is
                ' appended.
                tmpString = IO.Path.GetFullPath(tmpDialog.SelectedPath)
                tmpString = tmpString & "\Game\data0.big"
                ' The folder is accepted only if it contains Game\data0.big.
                If System.IO.File.Exists(tmpString) Then
                    ' The version comes from the first number FindNumbersintheString returns for
                    ' the selected path. Only 11 or 12 are taken as is; for example 12 is kept,
                    ' while 13 or 9 fall back to Manager.GameVersionFor.
                    Dim tmpNumberArray() As Integer = FindNumbersintheString(tmpDialog.SelectedPath).ToArray
                    Dim tmpNumber As Integer = tmpNumberArray(0)
                    If tmpNumber > 10 And tmpNumber < 13 Then
                        Manager.GameVersionOn = tmpNumber
                    Else
                        Manager.GameVersionOn = Manager.GameVersionFor
                    End If
                    GamePath = tmpDialog.SelectedPath
                    Return True
                Else
                    ' Attempt 0 shows alert 5 for a folder without the data file. Any other
                    ' value fails silently.
                    If Attempt = 0 Then Manager.ShowAlertMessage(5, "")
                    Return False
                End If
            Else
                Return False
            End If
        Finally
            ' Finally disposes the dialog on every path out of the method, including the early
            ' Return statements.
            If Not tmpDialog Is Nothing Then tmpDialog.Dispose()
        End Try
    End Function


#End Region


End Class
