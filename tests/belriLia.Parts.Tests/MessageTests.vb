''' <summary>
''' Tests the i68MsgBox dialogs and two callers that build them. Each dialog is shown modally
''' through Ui.Run, whose timer gives the open box to an answer callback. That callback reads the
''' box's buttons, text boxes or title label, then clicks one button by its caption, and the test
''' compares the returned DialogResult with the button pressed.
''' </summary>
Public Class MessageTests

    <Fact>
    Public Sub MsgBoxStylesShowTheirButtonsAndGiveTheirResults()
        ' One style per button set; both input styles for their text boxes (each button of those is pressed once).
        Dim styles As i68MsgBox.DialogStyle() = {i68MsgBox.DialogStyle.Alert, i68MsgBox.DialogStyle.ConflictYN, i68MsgBox.DialogStyle.QuestionYNC, i68MsgBox.DialogStyle.GenericInput, i68MsgBox.DialogStyle.RangeInput}
        ' Captions are listed in the order the buttons appear in the dialog's Controls, which is
        ' how shown is joined and compared.
        Dim captions As String() = {"Ok", "Yes No", "Yes No Cancel", "Ok Cancel", "Ok Cancel"}
        Dim results As New Dictionary(Of String, DialogResult) From {{"Ok", DialogResult.OK}, {"Yes", DialogResult.Yes}, {"No", DialogResult.No}, {"Cancel", DialogResult.Cancel}}
        For i As Integer = 0 To 4
            Dim style As i68MsgBox.DialogStyle = styles(i)
            ' For RangeInput (i = 4), Skip(1) drops "Ok", so that style is only answered with
            ' Cancel. The Ok button of the same button set is pressed under GenericInput.
            For Each caption As String In captions(i).Split(" "c).Skip(If(i = 4, 1, 0))
                Dim shown As String = Nothing
                ' Starting at -1 makes the count check fail if the answer callback never ran.
                Dim inputs As Integer = -1
                Dim result As DialogResult = Ui.Run(Function() New i68MsgBox(style, "Title", "Message").ShowDialog(),
                    Sub(box)
                        shown = String.Join(" ", Buttons(box).Select(Function(b) b.Text))
                        inputs = box.Controls.OfType(Of i68TextBox)().Count()
                        Press(caption)(box)
                    End Sub)
                Assert.Equal(captions(i), shown)
                ' The expected number of text boxes is Math.Max(0, i - 2): none for the first
                ' three styles, 1 for GenericInput (i = 3) and 2 for RangeInput (i = 4).
                Assert.Equal(Math.Max(0, i - 2), inputs)
                Assert.Equal(results(caption), result)
            Next
        Next
    End Sub

    <Fact>
    Public Sub GameManagerShowAlertMessageGivesTheAnswer()
        Dim title As String = Nothing
        Dim result As DialogResult = Ui.Run(Function() New i68GameManager().ShowAlertMessage(1, ""),
            Sub(box)
                ' The first i68Label in the box holds the title; with code 1 it reads "System is
                ' not fully supported".
                title = box.Controls.OfType(Of i68Label)().First().Text
                Press("No")(box)
            End Sub)
        Assert.Equal("System is not fully supported", title)
        Assert.Equal(DialogResult.No, result)
    End Sub

    <Fact>
    Public Sub AlertBoxShowMessageShowsTheCodesMessage()
        Dim title As String = Nothing
        Dim shown As String = Nothing
        Dim result As DialogResult = Ui.Run(Function() New i68FifaForm.AlertBox().ShowMessage(1),
            Sub(box)
                title = box.Controls.OfType(Of i68Label)().First().Text
                shown = String.Join(" ", Buttons(box).Select(Function(b) b.Text))
                Press("Yes")(box)
            End Sub)
        ' AlertBox code 1 shows its own title with Yes and No buttons, and the pressed Yes comes
        ' back as the result.
        Assert.Equal("Sistema operativo non supportato!", title)
        Assert.Equal("Yes No", shown)
        Assert.Equal(DialogResult.Yes, result)
    End Sub

End Class
