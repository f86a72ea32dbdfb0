''' <summary>
''' Drives the form through background, status and dragging: AutoChangeBackground picks a colour
''' matching today's weekday and sets both images, Show moves the status to Working, and setting
''' IsWorkCompleted before switching to Waiting gives the completed message with the Waiting label
''' read from the language file's StatusStrings section.
''' </summary>
Public Class SpotFormTests

    <Fact>
    Public Sub SpotFormOpensWithDayBackgroundMovesThroughStatusesAndIsDragged()
        Dim language As String = Path.Combine(TempFolder(), "English.ini")
        File.WriteAllText(language, "[StatusStrings]" & vbCrLf & "Waiting=Pronto" & vbCrLf)
        OnUi(
            Sub()
                Dim spot As New i68SpotForm With {.IsDragEnabled = True}
                spot.LanguageReader.FileName = language
                spot.AutoChangeBackground()
                Assert.Equal(CInt(Today.DayOfWeek), CInt(spot.BackgroundColor))
                Assert.NotNull(spot.BackgroundImage)
                Assert.NotNull(spot.TitleImage)
                spot.Show()
                Assert.True(WaitFor(Function() spot.CurrentStatus = i68SpotForm.FormStatusModes.Working))
                ' The ini overrides only Waiting, so Working keeps the form's own text.
                Assert.True(WaitFor(Function() spot.lblStatus.Text = "Working..."))
                spot.IsWorkCompleted = True
                spot.CurrentStatus = i68SpotForm.FormStatusModes.Waiting
                Assert.Equal("Pronto", spot.lblStatus.Text)
                Assert.Equal("Operation completed.", spot.lblMain.Text)

                Dim start As Point = spot.Location
                ' Cursor.Position is moved with each event and the form must follow the cursor's
                ' delta: from start plus (100, 100) to start plus (150, 130) moves it by (50, 30).
                Cursor.Position = New Point(start.X + 100, start.Y + 100)
                Raise(spot, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
                Cursor.Position = New Point(start.X + 150, start.Y + 130)
                Raise(spot, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 150, 130, 0))
                Raise(spot, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 150, 130, 0))
                Assert.Equal(New Point(start.X + 50, start.Y + 30), spot.Location)
                spot.Close()
            End Sub)
    End Sub

End Class
