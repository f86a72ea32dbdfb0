' A main-window form built on i68FifaForm that adds Go, Command, DB Update, DB Cancel, Exit and
' Minimize buttons. Most button clicks are passed on to the owner as events of this form. DB
' update, DB cancel and exit also start foreground threads that run UpdateDBFile, UndoDBFile or
' ExitApplication. Whenever CurrentStatusChanged fires, SetControls works out each button's
' enabled state and colour from CurrentStatus, isWorkCompleted, IsDatabaseChanged and
' Manager.DatabaseIsOpen.
Imports System.Threading

Public Class i68FifaFullForm
    Inherits i68FifaForm
    ' CONSTRUCTOR

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ' MEMBERS

    Private _ObjectsColor As Color = Color.SlateGray

    ' PROPERTIES

    Public Property ObjectsColor() As Color
        Get
            Return _ObjectsColor
        End Get
        Set(ByVal value As Color)
            ' Applies one colour to the form, the bar box and five buttons (btnMinimize is left as
            ' it is), then raises ObjectsColorChanged so handlers run after the new colour is
            ' already applied.
            _ObjectsColor = value
            Me.BackColor = value
            bbBar.BoxColor = value
            btnGo.BackColor = value
            btnExit.BackColor = value
            btnCommand.BackColor = value
            btnDBCancel.BackColor = value
            btnDBUpdate.BackColor = value
            RaiseEvent ObjectsColorChanged(Me, New EventArgs)
        End Set
    End Property

    ' EVENTS

    Public Event GoButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DBUpdateButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DBCancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event CommandButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ExitButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ObjectsColorChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ' METHODS

    Public Overrides Sub SetMainToolTips(ByVal ToTip As System.Windows.Forms.ToolTip)
        ' The base tooltips are set first. SectionName is set once and stays for all six reads,
        ' while KeyName changes before each ReadKey. An empty result falls back to the built-in
        ' English text, so a missing key still gives a tooltip.
        MyBase.SetMainToolTips(ToTip)
        Dim strTip As String = ""
        Dim INI As INIFile = LanguageReader
        INI.SectionName = "ToolTips"
        INI.KeyName = "CommandButton"
        strTip = INI.ReadKey
        If strTip <> "" Then
            ToTip.SetToolTip(Me.btnCommand, strTip)
        Else
            ToTip.SetToolTip(Me.btnCommand, "Run the selected command.")
        End If
        INI.KeyName = "DBCancelButton"
        strTip = INI.ReadKey
        If strTip <> "" Then
            ToTip.SetToolTip(Me.btnDBCancel, strTip)
        Else
            ToTip.SetToolTip(Me.btnDBCancel, "Cancel all DB unsaved changes.")
        End If
        INI.KeyName = "DBUpdateButton"
        strTip = INI.ReadKey
        If strTip <> "" Then
            ToTip.SetToolTip(Me.btnDBUpdate, strTip)
        Else
            ToTip.SetToolTip(Me.btnDBUpdate, "Save all current DB changes.")
        End If
        INI.KeyName = "ExitButton"
        strTip = INI.ReadKey
        If strTip <> "" Then
            ToTip.SetToolTip(Me.btnExit, strTip)
        Else
            ToTip.SetToolTip(Me.btnExit, "Exits the application.")
        End If
        INI.KeyName = "GoButton"
        strTip = INI.ReadKey
        If strTip <> "" Then
            ToTip.SetToolTip(Me.btnGo, strTip)
        Else
            ToTip.SetToolTip(Me.btnGo, "Starts the selected procedure.")
        End If
        INI.KeyName = "MinimizeButton"
        strTip = INI.ReadKey
        If strTip <> "" Then
            ToTip.SetToolTip(Me.btnMinimize, strTip)
        Else
            ToTip.SetToolTip(Me.btnMinimize, "Minimize program window.")
        End If
        ' This only drops the local reference; LanguageReader itself is not touched here.
        INI = Nothing
    End Sub

    ''' <summary>
    ''' Keeps button states in step with every status change, so code that changes CurrentStatus
    ''' does not need to call SetControls itself.
    ''' </summary>
    Private Sub i68FifaFullForm_CurrentStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentStatusChanged
        Call Me.SetControls()
    End Sub
    Public Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Dim ExitTroughProgramThread As Thread
        ' Exiting is refused with alert 14 while a read or write is under way, and nothing else
        ' happens.
        If Me.CurrentStatus = FormStatusModes.Reading Or Me.CurrentStatus = FormStatusModes.Writing Then
            Manager.ShowAlertMessage(14, "")
        Else
            ' After an interrupted job, alert 13 asks for confirmation; a No answer returns before
            ' ExitButtonClick is raised.
            If isWorkInterrupted Then
                If Manager.ShowAlertMessage(13, "") = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Handlers run before CanCloseProgram is checked, so they run even when the program
            ' then stays open.
            RaiseEvent ExitButtonClick(Me, New EventArgs)

            If CanCloseProgram Then
                ' A foreground thread (IsBackground False) keeps the process alive until
                ' ExitApplication finishes.
                ExitTroughProgramThread = New System.Threading.Thread(AddressOf ExitApplication)
                ExitTroughProgramThread.IsBackground = False
                ExitTroughProgramThread.Start()
            End If
        End If
    End Sub
    Public Sub btnCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommand.Click
        RaiseEvent CommandButtonClick(Me, New EventArgs)
    End Sub
    Public Sub btnGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGo.Click
        RaiseEvent GoButtonClick(Me, New EventArgs)
    End Sub
    Private Sub btnMinimize_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Public Sub btnCancelDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDBCancel.Click
        Try
            ' The undo runs only when there are unsaved changes, but the flag is cleared in both
            ' cases. Any exception is ignored, and DBCancelButtonClick is raised after the thread
            ' starts, so handlers may run while the undo is still going.
            If Me.IsDatabaseChanged Then
                trdWork = New Thread(AddressOf Me.UndoDBFile)
                trdWork.IsBackground = False
                trdWork.Start()
            End If
            Me.IsDatabaseChanged = False
        Catch ex As Exception

        End Try
        RaiseEvent DBCancelButtonClick(Me, New EventArgs)
    End Sub
    Public Sub btnUpdateDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDBUpdate.Click
        ' Unlike cancel, the event is raised before the save thread starts.
        RaiseEvent DBUpdateButtonClick(Me, New EventArgs)
        Try
            If Me.IsDatabaseChanged Then
                Dim UpdateDBThread As New Thread(AddressOf Me.UpdateDBFile)
                UpdateDBThread.IsBackground = False
                UpdateDBThread.Start()
            End If
            ' The flag is cleared as soon as the thread starts, before UpdateDBFile has finished.
            Me.IsDatabaseChanged = False
        Catch ex As Exception
            ' A failure to start the save marks the work as interrupted, so a later Exit asks for
            ' confirmation through alert 13.
            isWorkInterrupted = True
        End Try
    End Sub
    Public Overrides Sub SetControls()
        MyBase.SetControls()
        ' Go is enabled only when the status is Waiting and the work is not yet completed; every
        ' other status greys it out.
        Select Case Me.CurrentStatus
            Case FormStatusModes.Waiting
                If Not isWorkCompleted Then
                    Me.btnGo.ForeColor = Me.colorGreen
                    Me.btnGo.Enable()
                Else
                    Me.btnGo.ForeColor = Me.colorGrayed
                    Me.btnGo.Disable()
                End If
            Case Else
                Me.btnGo.ForeColor = Me.colorGrayed
                Me.btnGo.Disable()
        End Select

        ' For example, with the status Waiting, the database open and changes present, Update
        ' turns green and Cancel red; if any of the three conditions is false, both are greyed and
        ' disabled.
        If Me.CurrentStatus = FormStatusModes.Waiting And Manager.DatabaseIsOpen And Me.IsDatabaseChanged Then
            Me.btnDBUpdate.ForeColor = Me.colorGreen
            Me.btnDBUpdate.Enable()
            Me.btnDBCancel.ForeColor = Me.colorRed
            Me.btnDBCancel.Enable()
        Else
            Me.btnDBUpdate.ForeColor = Me.colorGrayed
            Me.btnDBUpdate.Disable()
            Me.btnDBCancel.ForeColor = Me.colorGrayed
            Me.btnDBCancel.Disable()
        End If

        ' Command depends only on the status: enabled in yellow when Waiting, otherwise greyed.
        Select Case Me.CurrentStatus
            Case FormStatusModes.Waiting
                Me.btnCommand.ForeColor = Me.colorYellow
                Me.btnCommand.Enable()
            Case Else
                Me.btnCommand.ForeColor = Me.colorGrayed
                Me.btnCommand.Disable()
        End Select
    End Sub
End Class
