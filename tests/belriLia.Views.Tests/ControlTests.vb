''' <summary>
''' Drives two custom controls on the UI thread through OnUi, each hosted on a form by Host. Their
''' inner parts are reached by name through Part, and protected click handlers are fired through
''' Raise. The player selector test records each event as a string, so one assertion checks both
''' which events fired and their order. The search test follows the search button's caption (GO,
''' NEXT, CLOSE) as the control's state after each click. Both tests close their form at the end.
''' </summary>
Public Class ControlTests

    <Fact>
    Public Sub PlayerSelectorListsSelectsSwitchesFlagsAndClearsFilters()
        OnUi(
            Sub()
                Dim selector As New i68PlayerSelector
                Dim events As New List(Of String)
                ' SelectedPlayerChanged is handled with a single sender argument, unlike the other
                ' two events.
                AddHandler selector.SelectedPlayerChanged, Sub(s) events.Add("player " & CType(s, i68PlayerSelector).SelectedPlayer.ID)
                AddHandler selector.CountryFilterChanged, Sub(s, e) events.Add("country " & selector.SelectedCountry.ID)
                AddHandler selector.FiltersCleared, Sub(s, e) events.Add("cleared")
                Dim form As Form = Host(selector)
                selector.PlayerList = New List(Of FifaPlayer) From {
                    New FifaPlayer With {.ID = 41, .FullName = "Andrea Pirlo"},
                    New FifaPlayer With {.ID = 7, .FullName = "Kaka"}}
                selector.TeamList = New List(Of FifaTeam) From {
                    New FifaTeam With {.ID = 5, .MainName = "Milan"}, New FifaTeam With {.ID = 6, .MainName = "Inter"}}
                ' teambox lists "None" ahead of the teams, in the order TeamList gives them.
                Assert.Equal({"None", "Milan", "Inter"}, Part(Of ListBox)(selector, "teambox").Items.Cast(Of String)())

                ' Selecting by ID and then by name records "player 7" and then "player 41".
                ' Selecting a team adds nothing to the list, since no team event is handled.
                selector.SelectPlayer(7)
                selector.SelectPlayer("Andrea Pirlo")
                selector.SelectTeam("Inter")
                Assert.Equal("Inter", selector.SelectedTeam.MainName)

                ' tbButtons chooses which of the three button panels is visible: panel 0 at first,
                ' and setting the value to 2 shows panel 2 and hides panel 0.
                Assert.Equal({True, False, False}, {"pnlButtons0", "pnlButtons1", "pnlButtons2"}.Select(Function(n) Part(Of Panel)(selector, n).Visible))
                Part(Of i68TrackBar)(selector, "tbButtons").Value = 2
                Assert.True(Part(Of Panel)(selector, "pnlButtons2").Visible)
                Assert.False(Part(Of Panel)(selector, "pnlButtons0").Visible)
                ' btnUSA is clicked twice, but the events end up with a single country entry.
                Part(Of Button)(selector, "btnUSA").PerformClick()
                Part(Of Button)(selector, "btnUSA").PerformClick()
                ' Resetting the filters records "cleared", sets SelectedTeam back to the "None"
                ' entry and gives SelectedCountry the ID -1.
                Raise(Part(Of Control)(selector, "lblResetFilters"), "OnClick", EventArgs.Empty)
                Assert.Equal({"player 7", "player 41", "country 95", "cleared"}, events)
                Assert.Equal("None", selector.SelectedTeam.MainName)
                Assert.Equal(-1, selector.SelectedCountry.ID)
                form.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub SearchControlFindsTheNextMatchAsTheUserTypes()
        OnUi(
            Sub()
                Dim list As New ListBox
                list.Items.AddRange({"Rossi", "Totti", "Del Piero", "Rossini"})
                Dim searcher As New i68SearchControl With {.SearchingList = list}
                Dim form As Form = Host(searcher)
                form.Controls.Add(list)
                ' "ROSS" matches regardless of case. GO selects "Rossi" at index 0. NEXT skips
                ' "Totti" and "Del Piero" to select "Rossini" at index 3. With no match left, the
                ' caption becomes CLOSE, and clicking it hides the control.
                Part(Of TextBox)(searcher, "textbox").Text = "ROSS"
                Assert.Equal("GO", searcher.searchbutton.Text)
                Raise(searcher.searchbutton, "OnClick", EventArgs.Empty)
                Assert.Equal(0, list.SelectedIndex)
                Assert.Equal("NEXT", searcher.searchbutton.Text)
                Raise(searcher.searchbutton, "OnClick", EventArgs.Empty)
                Assert.Equal(3, list.SelectedIndex)
                Assert.Equal("CLOSE", searcher.searchbutton.Text)
                Raise(searcher.searchbutton, "OnClick", EventArgs.Empty)
                Assert.False(searcher.Visible)
                ' Shown again, the search starts over from the top and selects index 0.
                searcher.Visible = True
                Part(Of TextBox)(searcher, "textbox").Text = "ROSS"
                Raise(searcher.searchbutton, "OnClick", EventArgs.Empty)
                Part(Of TextBox)(searcher, "textbox").Text = "" ' cleared after a match: the next click finds nothing
                Raise(searcher.searchbutton, "OnClick", EventArgs.Empty)
                Assert.Equal(0, list.SelectedIndex)
                Assert.Equal("CLOSE", searcher.searchbutton.Text)
                ' With an empty list the first click finds nothing and the caption goes straight
                ' to CLOSE.
                Dim empty As New i68SearchControl With {.SearchingList = New ListBox}
                form.Controls.Add(empty)
                Part(Of TextBox)(empty, "textbox").Text = "ROSS"
                Raise(empty.searchbutton, "OnClick", EventArgs.Empty)
                Assert.Equal("CLOSE", empty.searchbutton.Text)
                form.Close()
            End Sub)
    End Sub

End Class
