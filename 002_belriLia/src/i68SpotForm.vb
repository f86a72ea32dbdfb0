' Serves as a base status form that reports what the program is doing through a main label, a
' status label and a themed background image. Setting CurrentStatus raises CurrentStatusChanged,
' whose handler looks up localized text through LanguageReader and sets the label text properties.
' Those properties raise LabelsTextChanged, so UpdateLabels copies the stored strings onto the
' controls. On load, OpenApplication runs on a foreground thread: it starts the label flashing and
' waiting threads, calls the overridable InitializeSystem, then switches to Working.
' ExitApplication follows the same pattern before closing the form and the application, and
' double-click or the End and Escape keys start it only when CanCloseProgram is set; the worker
' threads share IsMultiThreadingEnabled and the thread-activity flags.
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Public Class i68SpotForm

    'Заготовка новой программы - готовая основа приложения

#Region "System-based coded properties"

    Public colorGrayed As Color
    Public colorRed As Color
    Public colorGreen As Color

    Public LanguageReader As New INIFile
    ''' <summary>
    ''' True from a mouse press with IsDragEnabled set until the next mouse release; while it is
    ''' set, mouse moves reposition the form.
    ''' </summary>
    Private isDragging As Boolean
    ''' <summary>
    ''' Offset of the cursor from the form's top-left corner at mouse press, in screen pixels, kept
    ''' so the form does not jump to the cursor while it is dragged.
    ''' </summary>
    Private mouseX As Integer
    Private mouseY As Integer
    Public isAutoloadFailed As Boolean
    Private isFlashThreadActive As Boolean
    ''' <summary>
    ''' The flash loop keeps running while this or isBarThreadActive is True, even after
    ''' IsMultiThreadingEnabled has been cleared.
    ''' </summary>
    Private isWaitThreadActive As Boolean
    Private isBarThreadActive As Boolean

    ''' <summary>
    ''' Must be True for double-click or End/Escape to start ExitApplication; otherwise those inputs
    ''' only update the interruption flag.
    ''' </summary>
    Public Property CanCloseProgram As Boolean
    ''' <summary>
    ''' When True, FormClosing runs FadeOut synchronously before the form closes.
    ''' </summary>
    Public Property FadeOutWhenClosing As Boolean
    Public Property IsDragEnabled As Boolean
    ''' <summary>
    ''' Set True when opening or exiting begins and cleared by InitializeSystem; the flash loop
    ''' stops only after this goes False.
    ''' </summary>
    Public Property IsMultiThreadingEnabled As Boolean
    Public Property IsWorkCompleted As Boolean
    Public Property isWorkInterrupted As Boolean

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property BackColor As Color

    Public Enum Backgrounds
        Silver      'Для будней
        Amethyst    'Праздники/Юбилеи
        Sapphire    'Официальные торжественные мероприятя
        Aquamarine  'Памятные даты/Сообщения о \данные
        Emerald     'Новости
        Ruby        'Плохие новости
        Bronze      'На выходные
        Gold        'Технические работы
    End Enum

    Private _BackgroundColor As Backgrounds
    ''' <summary>
    ''' Setting this swaps BackgroundImage through GetBackgroundImage at once, so the stored value
    ''' and the shown image stay in step; the designer also gets a Refresh so the change shows
    ''' immediately.
    ''' </summary>
    Public Property BackgroundColor As Backgrounds
        Get
            Return _BackgroundColor
        End Get

        Set(ByVal value As Backgrounds)
            _BackgroundColor = value
            GetBackgroundImage()        'установить фон
            If DesignMode Then
                Refresh()
            End If

        End Set
    End Property

    Private _TitleImage As Image
    <System.ComponentModel.Localizable(True)> _
        <System.ComponentModel.Bindable(True)> _
    Public Property TitleImage As Image
        Get
            _TitleImage = picTitle.BackgroundImage
            Return _TitleImage
        End Get
        Set(ByVal value As Image)
            _TitleImage = value
            picTitle.BackgroundImage = _TitleImage
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    Private _TitleLocation As Point
    ''' <summary>
    ''' Like TitleImage, the position lives on picTitle and is read back from it on each get.
    ''' </summary>
    Public Property TitleLocation As Point
        Get
            _TitleLocation = picTitle.Location
            Return _TitleLocation
        End Get
        Set(ByVal value As Point)
            _TitleLocation = value
            picTitle.Location = _TitleLocation
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    Private _TitleSize As Size
    Public Property TitleSize As Size
        Get
            _TitleSize = picTitle.Size
            Return _TitleSize
        End Get
        Set(ByVal value As Size)
            _TitleSize = value
            picTitle.Size = _TitleSize
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

#End Region

#Region "static coid properties"
    Public Enum FormStatusModes
        Initializing    '0 Форма запрашивает данные от класса CurrentState свойств носителя и т.п.
        Opening         '1 Форма переходит из состояня "закрыто" в "открыто"
        Waiting         '2 Завершена подготовка/входные данные обработаны. ЕСТь проиндексированный список ресурсов, ресурс ОБЯЗАТЕЛЬНО выбирает пользователь
        Working         '3 Кнопка выполнения действий со списком - выполняется операция над выбранными ресурсами в списке, в т.ч.
        Closing         '4 Форма переходит из состояния открыто в закрыто
        Reading         '5 Форма считывает данные и локально помещает в класс. Чтение выполняется как над одним ресурсом, так и всеми в списке. Всегда выполняется над всеми выбранными
        Writing         '6 Форма записывает данные из своих локальных непостоянных переменных в класс. Запись для ресурсов выполняется перед закрытием. Данные извлекаются всегда из одного из ресурсов основного списка
    End Enum

    Private _CurrentStatus As FormStatusModes
    ''' <summary>
    ''' Assigning any value, even the current one, raises CurrentStatusChanged outside the designer,
    ''' so the status text and cursor are refreshed on every set.
    ''' </summary>
    Public Property CurrentStatus As FormStatusModes
        Get
            Return _CurrentStatus
        End Get
        Set(ByVal value As FormStatusModes)
            _CurrentStatus = value

            If Not DesignMode Then
                ' The handler reads its texts through LanguageReader, whose FileName a tool sets
                ' to its language file. When set from a worker thread, the handler
                ' runs on that thread.
                RaiseEvent CurrentStatusChanged(Me, New EventArgs())
            End If

        End Set
    End Property

    Private _CurrentOperationLabelText As String
    ''' <summary>
    ''' Each of the three label text properties raises LabelsTextChanged on every set, but
    ''' UpdateLabels copies only the main and status texts onto controls.
    ''' </summary>
    Public Property CurrentOperationLabelText As String
        Get
            Return _CurrentOperationLabelText
        End Get

        Set(ByVal value As String)
            _CurrentOperationLabelText = value

            If Not DesignMode Then
                RaiseEvent LabelsTextChanged(Me, New EventArgs())
            End If

        End Set

    End Property

    Private _MainLabelText As String
    Public Property MainLabelText As String
        Get
            Return _MainLabelText
        End Get
        Set(ByVal value As String)
            _MainLabelText = value

            If Not DesignMode Then
                RaiseEvent LabelsTextChanged(Me, New EventArgs())
            End If

        End Set

    End Property

    Private _StatusLabelText As String
    Public Property StatusLabelText As String
        Get
            Return _StatusLabelText
        End Get
        Set(ByVal value As String)
            _StatusLabelText = value

            If Not DesignMode Then
                RaiseEvent LabelsTextChanged(Me, New EventArgs())
            End If

        End Set

    End Property

    Private _HasMainLabel As Boolean
    ''' <summary>
    ''' Shows or hides lblMain directly; the text is kept whether the label is visible or not.
    ''' </summary>
    Public Property HasMainLabel As Boolean
        Get
            Return _HasMainLabel
        End Get
        Set(ByVal value As Boolean)
            _HasMainLabel = value
            lblMain.Visible = value
            lblMain.Invalidate()
        End Set

    End Property

    Private _HasStatusLabel As Boolean
    ''' <summary>
    ''' The flash loop toggles this property every 250 ms, so while flashing its value alternates
    ''' rather than reflecting the configured setting.
    ''' </summary>
    Public Property HasStatusLabel As Boolean
        Get
            Return _HasStatusLabel
        End Get
        Set(ByVal value As Boolean)
            _HasStatusLabel = value
            lblStatus.Visible = value
            lblStatus.Invalidate()
        End Set

    End Property

    Public Event CurrentStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event LabelsTextChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Maps the new status to a key in the StatusStrings section and sets StatusLabelText, falling
    ''' back to the English text when ReadKey returns an empty string. Each assignment raises
    ''' LabelsTextChanged, so the labels update during this handler, and the cursor is set per mode.
    ''' </summary>
    Sub i68SpotForm_CurrenStatusChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.CurrentStatusChanged
        Dim sTemp As String = ""
        ' SectionName and KeyName must be set before each ReadKey, because the reader keeps them
        ' as state between calls.
        With LanguageReader
            .SectionName = "StatusStrings"
            Select Case CurrentStatus
                Case Is = FormStatusModes.Waiting
                    .KeyName = "Waiting"
                    sTemp = .ReadKey()
                    If sTemp <> "" Then StatusLabelText = sTemp Else StatusLabelText = "Ready to work!"
                    ' Reads the interruption flag on i68FifaForm, the same flag the double-click
                    ' and key handlers write. If both this flag and IsWorkCompleted are True, the
                    ' completed text is assigned second and stays.
                    If (i68FifaForm.isWorkInterrupted) Then
                        .KeyName = "WorkInterrupted" 'MUST be specified in Language
                        sTemp = .ReadKey()
                        If sTemp <> "" Then MainLabelText = sTemp Else MainLabelText = "Operation aborted."
                    End If
                    If (IsWorkCompleted) Then
                        .KeyName = "WorkCompleted" 'MUST be specified in Language
                        sTemp = .ReadKey()
                        If sTemp <> "" Then MainLabelText = sTemp Else MainLabelText = "Operation completed."
                    End If
                    Cursor = Cursors.Default

                Case Is = FormStatusModes.Working
                    .KeyName = "Working" 'MUST be specified in Language
                    sTemp = .ReadKey()
                    If sTemp <> "" Then StatusLabelText = sTemp Else StatusLabelText = "Working..."
                    Cursor = Cursors.WaitCursor

                Case Is = FormStatusModes.Opening
                    .KeyName = "Opening" 'MUST be specified in Language
                    sTemp = .ReadKey()
                    If sTemp <> "" Then StatusLabelText = sTemp Else StatusLabelText = "Opening environment..."
                    Cursor = Cursors.AppStarting

                Case Is = FormStatusModes.Closing
                    .KeyName = "Closing" 'MUST be specified in Language
                    sTemp = .ReadKey()
                    If sTemp <> "" Then StatusLabelText = sTemp Else StatusLabelText = "Closing environment..."
                    Cursor = Cursors.WaitCursor

                Case Is = FormStatusModes.Reading
                    .KeyName = "Reading" 'MUST be specified in Language
                    sTemp = .ReadKey()
                    If sTemp <> "" Then StatusLabelText = sTemp Else StatusLabelText = "Wait..."
                    Cursor = Cursors.WaitCursor

                Case Is = FormStatusModes.Writing
                    .KeyName = "Writing" 'MUST be specified in Language
                    sTemp = .ReadKey()
                    If sTemp <> "" Then StatusLabelText = sTemp Else StatusLabelText = "Wait..."
                    Cursor = Cursors.WaitCursor

                ' Initializing changes neither the status text nor the cursor; Case Else catches
                ' only values outside the enum, such as a number cast to FormStatusModes.
                Case Is = FormStatusModes.Initializing
                Case Else
                    .KeyName = "ModeError" 'MUST be specified in Language
                    sTemp = .ReadKey()
                    If sTemp <> "" Then StatusLabelText = sTemp Else StatusLabelText = "Status mode error!"
                    Cursor = Cursors.No 'it MUST NOT happen!

            End Select

            ' Only Initializing and Waiting refresh the current-operation caption, which is read
            ' from the MainWords section after the section switch.
            If CurrentStatus = FormStatusModes.Initializing Or CurrentStatus = FormStatusModes.Waiting Then
                .SectionName = "MainWords" 'MUST be specified in Language
                .KeyName = "CurrentOperation" 'MUST be specified in Language
                sTemp = .ReadKey()
                If sTemp = "" Then sTemp = "Current operation"
                CurrentOperationLabelText = sTemp

            End If

        End With

    End Sub

    ''' <summary>
    ''' Working and Closing both continue to the exit step, but only Closing marks the work
    ''' interrupted; any other status clears the flag and returns without exiting.
    ''' </summary>
    Private Sub i68SpotForm_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Select Case CurrentStatus
            Case Is = FormStatusModes.Working
            Case Is = FormStatusModes.Closing
                i68FifaForm.isWorkInterrupted = True
            Case Else
                i68FifaForm.isWorkInterrupted = False
                Return

        End Select

        ' ExitApplication runs on a new foreground thread, so this handler returns at once and the
        ' process stays alive until that thread finishes.
        Dim ExitApplicationThread As System.Threading.Thread
        If CanCloseProgram Then
            ExitApplicationThread = New System.Threading.Thread(AddressOf ExitApplication)
            ExitApplicationThread.IsBackground = False
            ExitApplicationThread.Start()
        End If


    End Sub

    ''' <summary>
    ''' FadeOut runs on whichever thread raised the close, and it delays the close by about 600 ms
    ''' when no background image is set.
    ''' </summary>
    Private Sub i68SpotForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FadeOutWhenClosing Then
            FadeOut()
        End If

    End Sub


    ''' <summary>
    ''' End or Escape exits only while Working, and there it marks the work interrupted; in any
    ''' other status the keys clear the flag and do nothing else.
    ''' </summary>
    Private Sub i68SpotForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.End Or e.KeyCode = Keys.Escape Then
            Dim ExitApplicationThread As System.Threading.Thread
            Select Case CurrentStatus
                Case Is = FormStatusModes.Working
                    i68FifaForm.isWorkInterrupted = True
                Case Else
                    i68FifaForm.isWorkInterrupted = False
                    Return

            End Select

            If CanCloseProgram Then
                ExitApplicationThread = New System.Threading.Thread(AddressOf ExitApplication)
                ExitApplicationThread.IsBackground = False
                ExitApplicationThread.Start()
            End If

        End If

    End Sub


    Private Sub i68SpotForm_LabelTextChanged(sender As Object, e As EventArgs) _
                                            Handles Me.LabelsTextChanged
        UpdateLabels()

    End Sub

    ''' <summary>
    ''' Turning off cross-thread checks lets OpenApplication, ExitApplication and the flash loop set
    ''' labels, cursor and status from worker threads. Both exception hooks are attached before any
    ''' worker starts.
    ''' </summary>
    Private Sub i68SpotForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        CheckForIllegalCrossThreadCalls = False
        AddHandler Application.ThreadException, AddressOf InterceptINThreadErrors
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf InterceptOUTThreadErrors

        Dim OpenApplicationThread As System.Threading.Thread
        ' Halves the top coordinate of a centred form to lift it, e.g. a top of 300 becomes 150;
        ' CustomizeLayout does the same.
        If StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen Then
            Top /= 2
        End If

        ' Skipped in the designer, so loading the form at design time never runs the startup
        ' sequence.
        If Not DesignMode Then
            OpenApplicationThread = New System.Threading.Thread(AddressOf OpenApplication)
            OpenApplicationThread.IsBackground = False
            OpenApplicationThread.Start()
        End If
    End Sub


    Private Sub i68SpotForm_MouseDown(ByVal sender As Object,
                                        ByVal e As System.Windows.Forms.MouseEventArgs) _
                                        Handles Me.MouseDown, picTitle.MouseDown

        If IsDragEnabled = True Then
            isDragging = True
        End If

        ' Example: with the cursor at (500, 300) and the form at (400, 200) the offset is (100,
        ' 100); moving the cursor to (600, 350) then places the form at (500, 250). The offset is
        ' recorded even when dragging is disabled.
        mouseX = Cursor.Position.X - Left
        mouseY = Cursor.Position.Y - Top
    End Sub

    Private Sub i68SpotForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Me.MouseMove, picTitle.MouseMove

        If isDragging Then
            Top = Cursor.Position.Y - mouseY
            Left = Cursor.Position.X - mouseX
        End If
    End Sub

#End Region


    Private Sub i68SpotForm_MouseUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                                    Handles Me.MouseUp, picTitle.MouseUp
        isDragging = False
    End Sub

    Public Sub AutoChangeBackground()
        ' DayOfWeek runs from 0 for Sunday to 6 for Saturday and converts to the enum by position.
        ' Sunday gives Silver, Wednesday (3) gives Aquamarine and Saturday gives Bronze; Gold, at
        ' 7, is never chosen here.
        BackgroundColor = Today.DayOfWeek
    End Sub


    Public Sub CloseEnvironment()

    End Sub

    Public Sub CustomizeLayout()
        If StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen Then
            Top /= 2
        End If

    End Sub

    ''' <summary>
    ''' Sets the active flag before the thread starts so other code sees it at once; as a background
    ''' thread it does not keep the process alive.
    ''' </summary>
    Private Sub EnableFlashThread()

        isFlashThreadActive = True
        Dim StartFlashThread As New Thread(AddressOf StartLabelFlashing)
        StartFlashThread.IsBackground = True
        StartFlashThread.Start()

    End Sub

    Private Sub EnableWaitThread()
        isWaitThreadActive = True
        Dim StartWaitThread As New Thread(AddressOf StartWaitingLoop)
        StartWaitThread.IsBackground = True
        StartWaitThread.Start()
    End Sub


    ''' <summary>
    ''' Starts the same flashing and waiting threads as opening, then closes at once without waiting
    ''' for them. Close raises FormClosing, where the optional fade runs, and Application.Exit then
    ''' ends the message loop.
    ''' </summary>
    Public Sub ExitApplication()
        CurrentStatus = FormStatusModes.Reading
        IsMultiThreadingEnabled = True
        If HasStatusLabel Then
            EnableFlashThread()
        End If
        EnableWaitThread()

        CloseEnvironment()


        Cursor = Cursors.No
        Close()
        Application.Exit()
    End Sub

    Public Sub FadeOut()
        ' i% steps through 99, 90, 81 ... 9, 0, giving twelve opacity levels from 0.99 to fully
        ' transparent. The 50 ms pause applies only without a background image, so a plain form
        ' fades in about 0.6 s.
        For i% = 99 To 0 Step -9
            Opacity = i% / 100
            If BackgroundImage Is Nothing Then
                Thread.Sleep(50)
            End If
            Refresh()

        Next i%
    End Sub

    ''' <summary>
    ''' A value outside the eight enum members matches no case and leaves the current
    ''' BackgroundImage in place.
    ''' </summary>
    Public Sub GetBackgroundImage()
        Select Case _BackgroundColor
            Case Is = Backgrounds.Silver
                BackgroundImage = My.Resources.SFSilver
            Case Is = Backgrounds.Amethyst
                BackgroundImage = My.Resources.SFAmethyst
            Case Is = Backgrounds.Sapphire
                BackgroundImage = My.Resources.SFSapphire
            Case Is = Backgrounds.Aquamarine
                BackgroundImage = My.Resources.SFAquamarine
            Case Is = Backgrounds.Emerald
                BackgroundImage = My.Resources.SFEmerald
            Case Is = Backgrounds.Ruby
                BackgroundImage = My.Resources.SFRuby
            Case Is = Backgrounds.Bronze
                BackgroundImage = My.Resources.SFBronze
            Case Is = Backgrounds.Gold
                BackgroundImage = My.Resources.SFGold
        End Select
    End Sub

    ''' <summary>
    ''' Subclasses put their startup work here; the base version only waits one second. Clearing
    ''' IsMultiThreadingEnabled at the end is what lets the flash loop stop, so an override that
    ''' leaves it True keeps the label flashing.
    ''' </summary>
    Public Overridable Sub InitializeSystem()
        Thread.Sleep(1000)
        IsMultiThreadingEnabled = False
    End Sub

    ''' <summary>
    ''' Handles exceptions on the UI thread by showing a blocking i68MsgBox with the exception
    ''' message and then ending the application.
    ''' </summary>
    Public Shared Sub InterceptINThreadErrors(sender As Object, ByVal e As ThreadExceptionEventArgs)

        Dim ErrorBox As New i68MsgBox(i68MsgBox.DialogStyle.BlockingError, _
                            "Unhandled exception detected.", _
                            e.Exception.Message)
        ErrorBox.ShowDialog()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Handles exceptions from any thread; unlike the UI-thread handler it shows the full exception
    ''' text, not just the message, before calling Application.Exit.
    ''' </summary>
    Public Shared Sub InterceptOUTThreadErrors(sender As Object, ByVal e As UnhandledExceptionEventArgs)
        MsgBox(e.ExceptionObject.ToString, MsgBoxStyle.Information, _
               "Unhandled exception detected.")
        Application.Exit()
    End Sub

    Public Sub OpenApplication()

        ' Order matters: the status is set before the threads start so the status text reads
        ' Initializing, and Working is set only after InitializeSystem returns on this thread.
        CurrentStatus = FormStatusModes.Initializing
        IsMultiThreadingEnabled = True
        If HasStatusLabel Then
            EnableFlashThread()
        End If
        EnableWaitThread()
        InitializeSystem()

        CurrentStatus = FormStatusModes.Working

    End Sub


#Region "Label Flash Thread implementation"

    ''' <summary>
    ''' Alternates the status label on and off every 250 ms. It exits only after
    ''' IsMultiThreadingEnabled is False and neither the waiting nor the bar flag is set, then
    ''' leaves the label visible with HasStatusLabel True. With the base InitializeSystem the
    ''' waiting loop ends last, about 2.5 s after it starts, so flashing stops then.
    ''' </summary>
    Public Sub StartLabelFlashing()
        If Not isWorkInterrupted Then
            isFlashThreadActive = True
            While True
                If HasStatusLabel Then
                    lblStatus.Visible = True
                    lblStatus.Refresh()
                Else
                    lblStatus.Visible = False
                    lblStatus.Refresh()
                End If
                ' Goes through the property, whose setter also sets lblStatus.Visible, so the next
                ' pass finds the label already in the toggled state.
                HasStatusLabel = Not HasStatusLabel
                Thread.Sleep(250)
                If Not IsMultiThreadingEnabled Then
                    If Not isWaitThreadActive And Not isBarThreadActive Then
                        HasStatusLabel = True
                        lblStatus.Visible = True
                        lblStatus.Refresh()
                        Exit While 'We're done, thank you!
                    End If
                End If
            End While
        End If
        isFlashThreadActive = False

    End Sub
#End Region

#Region "Main Waiting Thread implementation"

    ''' <summary>
    ''' Holds isWaitThreadActive for roughly 2.5 s (250 sleeps of 10 ms), which is the shortest time
    ''' the flash loop keeps running. If this form's isWorkInterrupted is already True, the flag is
    ''' cleared at once.
    ''' </summary>
    Public Sub StartWaitingLoop()
        If Not isWorkInterrupted Then
            isWaitThreadActive = True
            For i = 1 To 250
                Thread.Sleep(10)
            Next
        End If
        isWaitThreadActive = False
    End Sub
#End Region


    ''' <summary>
    ''' Updates only a label whose text differs from the stored value, so setting the same text
    ''' again leaves the control untouched.
    ''' </summary>
    Public Sub UpdateLabels()
        If Not lblMain.Text = _MainLabelText Then
            lblMain.Text = _MainLabelText
            lblMain.Resize()
        End If
        If Not lblStatus.Text = _StatusLabelText Then
            lblStatus.Text = _StatusLabelText
            lblStatus.Resize()
        End If

    End Sub

End Class
