''' <summary>
''' A compact form with Go and Exit buttons that raises their clicks as events, keeps the buttons
''' and bar in one shared color, and enables Go only in Waiting status before work completes.
''' Tooltip texts are read from the language reader's ToolTips section, with English fallbacks. Exit
''' refuses to act during reading or writing.
''' </summary>
Public Class i68FifaCompactForm

    Private _ObjectsColor As Color = Color.SlateGray

    Public Overrides Sub SetMainToolTips(ByVal ToTip As ToolTip)
        MyBase.SetMainToolTips(ToTip)

        Dim TipText As String
        With LanguageReader
            TipText = ""
            .SectionName = "ToolTips"

            .KeyName = "CancelButton"
            TipText = .ReadKey
            ' An empty key result falls back to the built-in English text below.
            If TipText <> "" Then
                ToTip.SetToolTip(btnExit, TipText)
            Else
                ToTip.SetToolTip(btnExit, "Exits the application.")
            End If
            .KeyName = "GoButton"
            TipText = .ReadKey
            If TipText <> "" Then
                ToTip.SetToolTip(btnGo, TipText)
            Else
                ToTip.SetToolTip(btnGo, "Starts the selected procedure.")
            End If

        End With
    End Sub
    Public Property ObjectsColor() As System.Drawing.Color
        Get
            Return _ObjectsColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Setting the color also applies it to the bar and both buttons so they stay matched.
            _ObjectsColor = value
            bbBar.BoxColor = value
            btnGo.BackColor = value
            btnExit.BackColor = value
        End Set
    End Property


    Public Event ExitButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event GoButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' During reading or writing, alert 14 is shown and nothing else happens.
        If CurrentStatus = FormStatusModes.Reading Or _
               CurrentStatus = FormStatusModes.Writing Then
            Manager.ShowAlertMessage(14, "")
        Else

            ' The first click only marks work interrupted; a later click asks via alert 13, and
            ' answering No cancels the exit.
            If isWorkInterrupted Then
                If Manager.ShowAlertMessage(13, "") = DialogResult.No Then
                    Exit Sub
                End If
            Else
                isWorkInterrupted = True
            End If
            ' Listeners hear the click before CanCloseProgram is checked.
            RaiseEvent ExitButtonClick(Me, New System.EventArgs)
            If CanCloseProgram Then
                ExitApplication()
            End If
        End If

    End Sub

    Public Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click

        RaiseEvent GoButtonClick(Me, New System.EventArgs)

    End Sub

    Public Overrides Sub SetControls()

        MyBase.SetControls()
        ' Once work is completed, Go stays grayed and disabled whatever the status.
        If Not isWorkCompleted Then
            If CurrentStatus = FormStatusModes.Waiting Then

                btnGo.ForeColor = colorGreen
                btnGo.Enable()

            Else

                btnGo.ForeColor = colorGrayed
                btnGo.Disable()

            End If
        Else

            btnGo.ForeColor = colorGrayed
            btnGo.Disable()
        End If

    End Sub


End Class
