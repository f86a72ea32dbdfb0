''' <summary>
''' Tests the custom WinForms controls by placing them on a temporary form and driving them the way
''' a user would. OnForm passes everything to Ui.Run, so each check runs on the UI thread with the
''' controls already shown and pending messages processed. The checks use two kinds of pixel
''' capture. Drawn renders a control offscreen with DrawToBitmap. OnScreen copies what the screen
''' really shows after a repaint, and is used for controls that paint through their window handle.
''' Clicks and hovers are raised through the controls' protected On* handlers, so no real mouse is
''' needed.
''' </summary>
Public Class ControlTests

    ''' <summary>Shows the controls on a form, runs the check on the UI thread and closes the form.</summary>
    Private Shared Sub OnForm(ByVal check As Action, ParamArray controls As Control())
        ' Ui.Run takes a Func, so the lambda returns 0 only to fit that signature; the value is
        ' thrown away.
        Ui.Run(Function()
                   ' Disposing the form at the end of Using also disposes the child controls, so a
                   ' control can be passed to only one OnForm call.
                   Using form As New Form With {.Width = 500, .Height = 300}
                       form.Controls.AddRange(controls)
                       form.Show()
                       ' Pumping messages once lets the shown form create its handles and paint
                       ' before the check reads colours or state.
                       Application.DoEvents()
                       check()
                   End Using
                   Return 0
               End Function)
    End Sub

    Private Shared Function Drawn(ByVal c As Control) As List(Of Color)
        Using bmp As New Bitmap(c.Width, c.Height)
            c.DrawToBitmap(bmp, New Rectangle(0, 0, c.Width, c.Height))
            ' Pixels are collected column by column. Callers use only Contains or Distinct on the
            ' list, so the order does not matter.
            Return (From x In Enumerable.Range(0, c.Width) From y In Enumerable.Range(0, c.Height) Select bmp.GetPixel(x, y)).ToList()
        End Using
    End Function

    ''' <summary>The control's pixels as the screen shows them after a paint (it draws through its window handle).</summary>
    Private Shared Function OnScreen(ByVal c As Control) As List(Of Integer)
        c.Refresh()
        ' The pause gives the repaint time to reach the screen before it is copied. Without it the
        ' capture could show stale pixels.
        Threading.Thread.Sleep(100)
        ' CopyFromScreen reads whatever is on screen at that spot, so the client rectangle is
        ' converted to screen coordinates first.
        Dim r As Rectangle = c.RectangleToScreen(c.ClientRectangle)
        Using shot As New Bitmap(r.Width, r.Height), g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(r.Location, Point.Empty, r.Size)
            ' Pixels are returned as ARGB integers because Color equality also compares names, and
            ' Color.White would not equal a read-back pixel with the same value.
            Return (From x In Enumerable.Range(0, r.Width) From y In Enumerable.Range(0, r.Height) Select shot.GetPixel(x, y).ToArgb()).ToList()
        End Using
    End Function

    <Fact>
    Public Sub BevelBarClampsAutoIncrementsAndRaisesLogButtonClick()
        Dim bar As New i68BevelBar
        OnForm(Sub()
                   bar.StepMinimum = 20
                   bar.StepMaximum = 60
                   ' Value is clamped to the step range: 80 becomes StepMaximum 60, and 5 below
                   ' becomes StepMinimum 20.
                   bar.Value = 80
                   Assert.Equal(60, bar.Value)
                   bar.Value = 5
                   Assert.Equal(20, bar.Value)
                   bar.Delay = 1
                   bar.EnableAutoIncrement()
                   ' The wait is bounded at 5 seconds and pumps messages while polling, so a
                   ' stalled increment fails the next assert instead of hanging the test.
                   Dim until As Date = Now.AddSeconds(5)
                   Do While bar.Value < 60 And Now < until
                       Application.DoEvents()
                   Loop
                   ' Auto-increment stops at StepMaximum (60) and does not wrap or overshoot.
                   Assert.Equal(60, bar.Value)
                   bar.DisableAutoIncrement()
                   ' Disabling auto-increment resets the bar: Value goes to 0 and StepMaximum goes
                   ' back to 100, dropping the 60 set above.
                   Assert.Equal(0, bar.Value)
                   Assert.Equal(100, bar.StepMaximum)
                   Dim clicks As Integer = 0
                   AddHandler bar.LogButtonClick, Sub(s, e) clicks += 1
                   ' The bar's log button is the only i68BevelButton inside its box; one click
                   ' must raise LogButtonClick exactly once.
                   Click(bar.box.Controls.OfType(Of i68BevelButton)().Single())
                   Assert.Equal(1, clicks)
               End Sub, bar)
    End Sub

    <Fact>
    Public Sub BevelButtonsClickToggleAndKeepTheirColoursThroughDisable()
        Dim button As New i68BevelButton With {.Text = "Go", .BackColor = Color.RoyalBlue, .ForeColor = Color.White}
        Dim toggle As New i68BevelOptionButton With {.Text = "Kit", .Left = 200, .SelectedBackColor = Color.Gold, .UnselectedBackColor = Color.Silver, .IsMouseActive = True}
        OnForm(Sub()
                   ' Both buttons are read with OnScreen, since they paint through their handle.
                   ' The white fore colour must reach the screen, and the toggle must draw more
                   ' than one colour.
                   Assert.Contains(Color.White.ToArgb(), OnScreen(button))
                   Assert.True(OnScreen(toggle).Distinct().Count() > 1)
                   Dim clicks As Integer = 0
                   AddHandler button.Click, Sub() clicks += 1
                   Click(button)
                   Assert.Equal(1, clicks)
                   Assert.False(button.IsRaised)
                   ' In Full mode, Disable greys BackColor and sets Enabled to False. Enable then
                   ' brings back the colours set at construction, RoyalBlue and White.
                   button.DisabledMode = i68BevelButton.DisabledModes.Full
                   button.Disable()
                   Assert.Equal(Color.Gray, button.BackColor)
                   Assert.False(button.Enabled)
                   button.Enable()
                   Assert.Equal(Color.RoyalBlue, button.BackColor)
                   Assert.Equal(Color.White, button.ForeColor)
                   button.IsMouseActive = True
                   ' The button is put in its hovered state before a second click handler disables
                   ' it. The grey after the click shows the hover state does not repaint over the
                   ' disabled colour.
                   Raise(button, "OnMouseEnter", EventArgs.Empty)
                   AddHandler button.Click, Sub() button.Disable()
                   Click(button) ' its click handler disables the hovered button
                   Assert.Equal(Color.Gray, button.BackColor)
                   ' A new option button's BorderColor defaults to SystemColors.Control.
                   Assert.Equal(SystemColors.Control, New i68BevelOptionButton().BorderColor)

                   Dim selectedInClick As Boolean = False
                   ' The handler records IsSelected while Click is running. True here means the
                   ' toggle changes its selection before the Click handlers are called.
                   AddHandler toggle.Click, Sub() selectedInClick = toggle.IsSelected
                   Click(toggle)
                   Assert.True(selectedInClick)
                   Assert.Equal(Color.Gold, toggle.BackColor)
                   Raise(toggle, "OnMouseEnter", EventArgs.Empty)
                   ' Hovering shows SkyBlue over the selected Gold. Leaving brings the selection
                   ' colour back, which Enable relies on below.
                   Assert.Equal(Color.SkyBlue, toggle.BackColor)
                   Raise(toggle, "OnMouseLeave", EventArgs.Empty)
                   ' In BackcolorOnly mode, Disable greys the back colour and turns off
                   ' IsMouseActive. Enable restores Gold, because the toggle is still selected,
                   ' and turns mouse activity back on.
                   toggle.DisabledMode = i68BevelOptionButton.DisabledModes.BackcolorOnly
                   toggle.Disable()
                   Assert.Equal(Color.Gray, toggle.BackColor)
                   Assert.False(toggle.IsMouseActive)
                   toggle.Enable()
                   Assert.Equal(Color.Gold, toggle.BackColor)
                   Assert.True(toggle.IsMouseActive)
               End Sub, button, toggle)
    End Sub

    <Fact>
    Public Sub LabelsDrawTheirTextAndActiveLabelHoversAndFlashes()
        Dim label As New i68Label With {.Text = "Name", .Width = 120, .ForeColor = Color.White, .HoverColor = Color.Red}
        Dim plain As New i68Label With {.Text = "Plain", .Top = 160, .Width = 120, .ForeColor = Color.White, .ShadowOffsets = New Point(4, 0)}
        Dim shadow As New i68ShadowLabel With {.Top = 40, .ForeColor = Color.White}
        Dim active As New i68ActiveLabel With {.Text = "Live", .Top = 80, .FlashingInterval = 20}
        Dim box As New i68BevelBox With {.Top = 120}
        OnForm(Sub()
                   ' Red must be absent before the hover and present after, so HoverColor is drawn
                   ' only while the label is hovered.
                   Assert.DoesNotContain(Color.Red.ToArgb(), Drawn(label).Select(Function(c) c.ToArgb()))
                   Raise(label, "OnMouseHover", EventArgs.Empty)
                   Assert.Contains(Color.Red.ToArgb(), Drawn(label).Select(Function(c) c.ToArgb()))
                   Raise(plain, "OnMouseHover", EventArgs.Empty) ' no hover colour: the text keeps its own
                   Assert.Contains(Color.White.ToArgb(), Drawn(plain).Select(Function(c) c.ToArgb()))
                   shadow.ShadowOffsets = New Point(0, 3)

                   ' The shadow label grows to fit its text, so a longer Text gives a larger
                   ' Width.
                   Dim width As Integer = shadow.Width
                   shadow.Text = "A much longer shadow text"
                   Assert.True(shadow.Width > width)
                   Assert.Contains(Color.White.ToArgb(), Drawn(shadow).Select(Function(c) c.ToArgb()))

                   Raise(active, "OnMouseHover", EventArgs.Empty)
                   ' The active label uses its own hover and idle colours, LimeGreen and
                   ' DarkOrange; the test does not set either.
                   Assert.Equal(Color.LimeGreen, active.ForeColor)
                   Raise(active, "OnMouseLeave", EventArgs.Empty)
                   Assert.Equal(Color.DarkOrange, active.ForeColor)
                   Dim hidden As Boolean = False
                   ' With a 20 ms interval, flashing must hide the label at least once within 2
                   ' seconds. The loop only watches Visible and pumps messages.
                   active.EnableFlashing()
                   Dim until As Date = Now.AddSeconds(2)
                   Do While Not hidden And Now < until
                       hidden = Not active.Visible
                       Application.DoEvents()
                   Loop
                   active.DisableFlashing()
                   ' After DisableFlashing and a short wait, the label must be visible again, even
                   ' if it stopped while hidden.
                   Threading.Thread.Sleep(200)
                   Assert.True(hidden)
                   Assert.True(active.Visible)

                   box.BackColor = Color.Navy
                   box.BorderSize = 12
                   ' BorderColor follows BackColor, and a BorderSize of 12 reads back as 2.0F.
                   Assert.Equal(Color.Navy, box.BorderColor)
                   Assert.Equal(2.0F, box.BorderSize)
                   Assert.True(OnScreen(box).Distinct().Count() > 1)
               End Sub, label, shadow, active, box, plain)
    End Sub

    <Fact>
    Public Sub TextBoxGreysWhenDisabledAndTrackBarRaisesValueChanged()
        Dim text As New i68TextBox With {.Text = "10", .BackColor = Color.White}
        Dim track As New i68TrackBar With {.Top = 40, .Maximum = 10}
        OnForm(Sub()
                   text.Enabled = False
                   ' Disabling greys the text box, and enabling again restores its own White back
                   ' colour.
                   Assert.Equal(Color.Gray, text.BackColor)
                   text.Enabled = True
                   Assert.Equal(Color.White, text.BackColor)

                   Dim changes As New List(Of Integer)
                   AddHandler track.ValueChanged, Sub() changes.Add(track.Value)
                   ' Expected ValueChanged values are {3, 10, 5}. Setting 3 twice raises only one
                   ' event, 50 is clamped to Maximum 10, and a left mouse-down at (2, 5) leaves
                   ' Value 5.
                   track.Value = 3
                   track.Value = 3
                   track.Value = 50
                   Raise(track, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 5, 0))
                   Assert.Equal({3, 10, 5}, changes)
               End Sub, text, track)
    End Sub

End Class
