Public Class MessageTests

    <Fact>
    Public Sub MsgBoxStylesShowTheirButtonsAndGiveTheirResults()
        Dim captions As String() = {"Ok", "Ok", "Ok", "Ok", "Yes No", "Yes No", "Yes No", "Yes No Cancel", "Yes No Cancel", "Yes No Cancel", "Ok Cancel", "Ok Cancel"}
        Dim results As New Dictionary(Of String, DialogResult) From {{"Ok", DialogResult.OK}, {"Yes", DialogResult.Yes}, {"No", DialogResult.No}, {"Cancel", DialogResult.Cancel}}
        For style As Integer = 0 To 11
            For Each caption As String In captions(style).Split(" "c)
                Dim shown As String = Nothing
                Dim inputs As Integer = -1
                Dim result As DialogResult = Ui.Run(Function() New i68MsgBox(CType(style, i68MsgBox.DialogStyle), "Title", "Message").ShowDialog(),
                    Sub(box)
                        shown = String.Join(" ", Buttons(box).Select(Function(b) b.Text))
                        inputs = box.Controls.OfType(Of i68TextBox)().Count()
                        Press(caption)(box)
                    End Sub)
                Assert.Equal(captions(style), shown)
                Assert.Equal(Math.Max(0, style - 9), inputs)
                Assert.Equal(results(caption), result)
            Next
        Next
    End Sub

    <Fact>
    Public Sub GameManagerShowAlertMessageGivesTheAnswer()
        Dim title As String = Nothing
        Dim result As DialogResult = Ui.Run(Function() New i68GameManager().ShowAlertMessage(1, ""),
            Sub(box)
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
        Assert.Equal("Sistema operativo non supportato!", title)
        Assert.Equal("Yes No", shown)
        Assert.Equal(DialogResult.Yes, result)
    End Sub

End Class
