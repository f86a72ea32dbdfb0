' Player-picking user control that shows a supplied player list and team list in two boxes. It
' also offers a track bar of country button panels, and raises events whenever the chosen player,
' team or country changes. The host assigns PlayerList and TeamList, and their setters fill
' playerbox and teambox in list order. Because of that, a box index is turned straight back into a
' list index, and both lists must keep the order they had when assigned. SelectPlayer and
' SelectTeam find an index with List.FindIndex, using predicates that read the shared
' SearchingName and SearchingID fields. They then set the box index, so the normal selection
' handlers update the selected objects and raise the events. Texts and tooltips come from
' LanguageReader, which the host must point at a file before calling SetControlsDescriptions or
' SetToolTips.
Imports FifaLibrary
Imports FifaLibrary11
Imports FifaLibrary12
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Drawing

Public Class i68PlayerSelector


#Region "Enums"
    ''' <summary>
    ''' Each value is compared directly against SelectedCountry.ID, which the country button
    ''' handlers set. None (-1) is the value the reset label writes to mean that no country filter
    ''' is active.
    ''' </summary>
    Public Enum Nations
        None = -1
        Algeria = 97
        Argentina = 52
        Australia = 195
        Austria = 4
        Belgium = 7
        Bolivia = 53
        BosniaHerzegovina = 8
        Brazil = 54
        Bulgaria = 9
        Cameroon = 103
        Canada = 70
        Chile = 55
        Colombia = 56
        Croatia = 10
        Cyprus = 11
        CzechRepublic = 12
        Denmark = 13
        Ecuador = 57
        Egypt = 111
        England = 14
        Finland = 17
        France = 18
        Georgia = 20
        Germany = 21
        Ghana = 117
        Greece = 22
        Holland = 34
        Honduras = 81
        Hungary = 23
        India = 159
        Iran = 161
        Iraq = 162
        IrelandRepublic = 25
        Israel = 26
        Italy = 27
        Japan = 163
        KoreaRepublic = 167
        Malaysia = 173
        Mexico = 83
        Morocco = 129
        Mozambique = 130
        Nigeria = 133
        NewZealand = 198
        Norway = 36
        Paraguay = 58
        Peru = 59
        Poland = 37
        Portugal = 38
        Qatar = 182
        Romania = 39
        Russia = 40
        SaudiArabia = 183
        Scotland = 42
        Senegal = 136
        Serbia = 51
        Slovakia = 43
        Slovenia = 44
        SouthAfrica = 140
        Spain = 45
        Sweden = 46
        Switzerland = 47
        Thailand = 188
        Tunisia = 145
        Turkey = 48
        Ukraine = 49
        UnitedStates = 95
        Uruguay = 60
        Venezuela = 61
        RestofWorld = 211
        RestofEurope = 501
        RestofAmerica = 502
        RestofAfrica = 503
        RestofAsia = 504
        RestofOceania = 505
    End Enum
    ''' <summary>
    ''' The values are not consecutive: 6 and 7 are not defined, and MajorLevels and MinorLevels sit
    ''' at 8 and 9.
    ''' </summary>
    Public Enum Levels
        AllLevels = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        MajorLevels = 8
        MinorLevels = 9
    End Enum
    ''' <summary>
    ''' Gets and sets the Current Panel of buttons official nations buttons.
    ''' </summary>
    Public Property CurrentButtonsPanel() As Integer
        Get
            Return _CurrentButtonsPanel
        End Get
        Set(ByVal value As Integer)
            ' The value is stored in every case, but the panels are switched only outside design
            ' mode. A value other than 0, 1 or 2 is stored yet leaves panel visibility as it was,
            ' because ShowButtonsPanel has no case for it.
            _CurrentButtonsPanel = value
            If Not DesignMode Then
                ShowButtonsPanel()
            End If
        End Set
    End Property

#End Region

#Region "Properties"
    Private _CurrentButtonsPanel As Integer
    Private _IsOnlyEAMode As Boolean
    ''' <summary>
    ''' The index of each player in this list must match its index in playerbox, since
    ''' playerbox_SelectedIndexChanged reads PlayerList.Item at the box's selected index.
    ''' </summary>
    Private _PlayerList As List(Of FifaPlayer)
    Private _SelectedPlayer As FifaPlayer
    Private _TeamList As List(Of FifaTeam)
    ''' <summary>
    ''' A single reader is shared by SetControlsDescriptions, SetToolTips and UpdateIDLabel. Each
    ''' one overwrites SectionName and KeyName before calling ReadKey, and an empty result falls
    ''' back to built-in English text.
    ''' </summary>
    Public LanguageReader As New INIFile

    ''' <summary>
    ''' Gets and sets the current selected team.
    ''' </summary>
    Public Property SelectedTeam() As FifaTeam = New FifaTeam

    ''' <summary>
    ''' Gets and sets the current selected country.
    ''' </summary>
    Public Property SelectedCountry() As FifaCountry = New FifaCountry

    ''' <summary>
    ''' Gets and sets the state of the TeamNone option in the TeamBox.
    ''' </summary>
    Public Property TeamNoneAllowed() As Boolean = True

    ''' <summary>
    ''' Hidden from the property grid and code completion; it is an auto-implemented property and is
    ''' not connected to any text the control displays.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Property Text() As String
    ''' <summary>
    ''' Gets and sets the color of the main background.
    ''' </summary>
    Public Overrides Property BackColor() As Color
        Get
            ' The control's background is taken from and applied to mainbox rather than to the
            ' user control itself.
            Return mainbox.BackColor
        End Get
        Set(ByVal value As Color)
            mainbox.BackColor = value
            ' Refresh runs only in design mode, so the designer surface repaints at once after the
            ' color is edited.
            If DesignMode Then
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the color of the various text labels.
    ''' </summary>
    Public Overrides Property ForeColor() As Color
        Get
            ' The getter reports only playerbox's color, while the setter pushes the value to both
            ' boxes and both search controls; the labels keep their own colors.
            Return playerbox.ForeColor
        End Get
        Set(ByVal value As Color)
            playerbox.ForeColor = value
            playersearcher.ForeColor = value
            teambox.ForeColor = value
            teamsearcher.ForeColor = value
            If DesignMode Then
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets if the player selector involves only players from the Elite Academy FIFA Universe mode
    ''' </summary>
    Public Property IsOnlyEAMode() As Boolean
        Get
            Return _IsOnlyEAMode
        End Get
        Set(ByVal value As Boolean)
            ' The flag is stored first so that EnableButtons, which reads IsOnlyEAMode, sees the
            ' new value; outside design mode it is then called.
            _IsOnlyEAMode = value
            If Not DesignMode Then
                EnableButtons()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the full FIFA Players list of the game currently opened.
    ''' </summary>
    Public Property PlayerList() As List(Of FifaPlayer)
        Get
            Return _PlayerList
        End Get
        Set(ByVal value As List(Of FifaPlayer))
            ' Assigning Nothing is ignored, so the previous list and the box contents stay in
            ' place. A real list replaces the stored one and repopulates playerbox from it.
            If Not IsNothing(value) Then
                _PlayerList = value
                ShowPlayerList()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Gets and sets the current selected player.
    ''' </summary>
    Public Property SelectedPlayer() As FifaPlayer
        Get
            Return _SelectedPlayer
        End Get
        Set(ByVal value As FifaPlayer)
            ' Outside design mode the ID label is refreshed; UpdateIDLabel does nothing for
            ' Nothing, so clearing the player leaves the last ID shown.
            _SelectedPlayer = value
            If Not DesignMode Then
                UpdateIDLabel()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the full FIFA Teams list of the game currently opened.
    ''' </summary>
    Public Property TeamList() As List(Of FifaTeam)
        Get
            Return _TeamList
        End Get
        Set(ByVal value As List(Of FifaTeam))
            ' TeamNoneAllowed should be set before TeamList. ShowTeamList reads it while filling
            ' the box, and the selection code reads it again to convert box indexes into list
            ' indexes.
            If Not IsNothing(value) Then
                _TeamList = value
                ShowTeamList()
            End If
        End Set
    End Property

#End Region

#Region "Events"
    Public Event CountryFilterChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FiltersCleared(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The three mouse events re-raise mouse input from mainbox and four labels with the control as
    ''' sender, so the host can handle them as coming from the whole selector.
    ''' </summary>
    Public Event PlayerSelectorMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event PlayerSelectorMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event PlayerSelectorMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Unlike the other events, this one carries no EventArgs; the new player is read from
    ''' SelectedPlayer.
    ''' </summary>
    Public Event SelectedPlayerChanged(ByVal sender As Object)
    Public Event TeamFilterChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "COuntry Buttons"
    ''' <summary>
    ''' Every country button handler follows this pattern. It writes the nation's value into the
    ''' existing SelectedCountry object in place, and raises CountryFilterChanged only when the
    ''' value differs. A second click on the same button therefore raises nothing.
    ''' </summary>
    Private Sub btnARG_Click(sender As Object, e As EventArgs) Handles btnARG.Click
        If SelectedCountry.ID <> Nations.Argentina Then
            SelectedCountry.ID = Nations.Argentina
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnAUT_Click(sender As Object, e As EventArgs) Handles btnAUT.Click
        If SelectedCountry.ID <> Nations.Austria Then
            SelectedCountry.ID = Nations.Austria
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnBEL_Click(sender As Object, e As EventArgs) Handles btnBEL.Click
        If SelectedCountry.ID <> Nations.Belgium Then
            SelectedCountry.ID = Nations.Belgium
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnBOL_Click(sender As Object, e As EventArgs) Handles btnBOL.Click
        If SelectedCountry.ID <> Nations.Bolivia Then
            SelectedCountry.ID = Nations.Bolivia
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnBRA_Click(sender As Object, e As EventArgs) Handles btnBRA.Click
        If SelectedCountry.ID <> Nations.Brazil Then
            SelectedCountry.ID = Nations.Brazil
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnCAN_Click(sender As Object, e As EventArgs) Handles btnCAN.Click
        If SelectedCountry.ID <> Nations.Canada Then
            SelectedCountry.ID = Nations.Canada
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnCZE_Click(sender As Object, e As EventArgs) Handles btnCZE.Click
        If SelectedCountry.ID <> Nations.CzechRepublic Then
            SelectedCountry.ID = Nations.CzechRepublic
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnCHI_Click(sender As Object, e As EventArgs) Handles btnCHI.Click
        If SelectedCountry.ID <> Nations.Chile Then
            SelectedCountry.ID = Nations.Chile
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnCOL_Click(sender As Object, e As EventArgs) Handles btnCOL.Click
        If SelectedCountry.ID <> Nations.Colombia Then
            SelectedCountry.ID = Nations.Colombia
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnDEN_Click(sender As Object, e As EventArgs) Handles btnDEN.Click
        If SelectedCountry.ID <> Nations.Denmark Then
            SelectedCountry.ID = Nations.Denmark
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnECU_Click(sender As Object, e As EventArgs) Handles btnECU.Click
        If SelectedCountry.ID <> Nations.Ecuador Then
            SelectedCountry.ID = Nations.Ecuador
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnFRA_Click(sender As Object, e As EventArgs) Handles btnFRA.Click
        If SelectedCountry.ID <> Nations.France Then
            SelectedCountry.ID = Nations.France
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnENG_Click(sender As Object, e As EventArgs) Handles btnENG.Click
        If SelectedCountry.ID <> Nations.England Then
            SelectedCountry.ID = Nations.England
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnGER_Click(sender As Object, e As EventArgs) Handles btnGER.Click
        If SelectedCountry.ID <> Nations.Germany Then
            SelectedCountry.ID = Nations.Germany
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnGRE_Click(sender As Object, e As EventArgs) Handles btnGRE.Click
        If SelectedCountry.ID <> Nations.Greece Then
            SelectedCountry.ID = Nations.Greece
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnHOL_Click(sender As Object, e As EventArgs) Handles btnHOL.Click
        If SelectedCountry.ID <> Nations.Holland Then
            SelectedCountry.ID = Nations.Holland
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnHON_Click(sender As Object, e As EventArgs) Handles btnHON.Click
        If SelectedCountry.ID <> Nations.Honduras Then
            SelectedCountry.ID = Nations.Honduras
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnITA_Click(sender As Object, e As EventArgs) Handles btnITA.Click
        If SelectedCountry.ID <> Nations.Italy Then
            SelectedCountry.ID = Nations.Italy
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnMEX_Click(sender As Object, e As EventArgs) Handles btnMEX.Click
        If SelectedCountry.ID <> Nations.Mexico Then
            SelectedCountry.ID = Nations.Mexico
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnNOR_Click(sender As Object, e As EventArgs) Handles btnNOR.Click
        If SelectedCountry.ID <> Nations.Norway Then
            SelectedCountry.ID = Nations.Norway
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnPAR_Click(sender As Object, e As EventArgs) Handles btnPAR.Click
        If SelectedCountry.ID <> Nations.Paraguay Then
            SelectedCountry.ID = Nations.Paraguay
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnPER_Click(sender As Object, e As EventArgs) Handles btnPER.Click
        If SelectedCountry.ID <> Nations.Peru Then
            SelectedCountry.ID = Nations.Peru
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnPOL_Click(sender As Object, e As EventArgs) Handles btnPOL.Click
        If SelectedCountry.ID <> Nations.Poland Then
            SelectedCountry.ID = Nations.Poland
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnPOR_Click(sender As Object, e As EventArgs) Handles btnPOR.Click
        If SelectedCountry.ID <> Nations.Portugal Then
            SelectedCountry.ID = Nations.Portugal
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' This button selects the RestofAmerica group value (502) rather than a single nation, through
    ''' the same compare-and-raise steps as the other buttons.
    ''' </summary>
    Private Sub btnRAM_Click(sender As Object, e As EventArgs) Handles btnRAM.Click
        If SelectedCountry.ID <> Nations.RestofAmerica Then
            SelectedCountry.ID = Nations.RestofAmerica
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnRUS_Click(sender As Object, e As EventArgs) Handles btnRUS.Click
        If SelectedCountry.ID <> Nations.Russia Then
            SelectedCountry.ID = Nations.Russia
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnSPA_Click(sender As Object, e As EventArgs) Handles btnSPA.Click
        If SelectedCountry.ID <> Nations.Spain Then
            SelectedCountry.ID = Nations.Spain
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnSCO_Click(sender As Object, e As EventArgs) Handles btnSCO.Click
        If SelectedCountry.ID <> Nations.Scotland Then
            SelectedCountry.ID = Nations.Scotland
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnSLK_Click(sender As Object, e As EventArgs) Handles btnSLK.Click
        If SelectedCountry.ID <> Nations.Slovakia Then
            SelectedCountry.ID = Nations.Slovakia
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnSWE_Click(sender As Object, e As EventArgs) Handles btnSWE.Click
        If SelectedCountry.ID <> Nations.Sweden Then
            SelectedCountry.ID = Nations.Sweden
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnSWI_Click(sender As Object, e As EventArgs) Handles btnSWI.Click
        If SelectedCountry.ID <> Nations.Switzerland Then
            SelectedCountry.ID = Nations.Switzerland
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnTUR_Click(sender As Object, e As EventArgs) Handles btnTUR.Click
        If SelectedCountry.ID <> Nations.Turkey Then
            SelectedCountry.ID = Nations.Turkey
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnUKR_Click(sender As Object, e As EventArgs) Handles btnUKR.Click
        If SelectedCountry.ID <> Nations.Ukraine Then
            SelectedCountry.ID = Nations.Ukraine
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnURU_Click(sender As Object, e As EventArgs) Handles btnURU.Click
        If SelectedCountry.ID <> Nations.Uruguay Then
            SelectedCountry.ID = Nations.Uruguay
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    Private Sub btnUSA_Click(sender As Object, e As EventArgs) Handles btnUSA.Click
        If SelectedCountry.ID <> Nations.UnitedStates Then
            SelectedCountry.ID = Nations.UnitedStates
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' The last handler in the group. Nations that have enum values but no handler here can only be
    ''' set through SelectedCountry by the host.
    ''' </summary>
    Private Sub btnVEN_Click(sender As Object, e As EventArgs) Handles btnVEN.Click
        If SelectedCountry.ID <> Nations.Venezuela Then
            SelectedCountry.ID = Nations.Venezuela
            RaiseEvent CountryFilterChanged(Me, e)
        End If
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The order matters. InitializeComponent creates the child controls before they are used,
    ''' CustomizeLayout hides the player searcher, and ShowButtonsPanel applies the default panel 0.
    ''' After that, each search control is handed the box it works on.
    ''' </summary>
    Public Sub New()
        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        CustomizeLayout()
        ShowButtonsPanel()
        playersearcher.SearchingList = playerbox
        teamsearcher.SearchingList = teambox
    End Sub
#End Region

#Region "Mouse and Focus"
    ''' <summary>
    ''' The sender passed to the host is always the selector itself, not the label or panel that
    ''' received the input.
    ''' </summary>
    Private Sub PlayerSelector_OnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mainbox.MouseUp, lblSearchPlayer.MouseUp, lblResetFilters.MouseUp, lblPlayerID.MouseUp, lblSearchTeam.MouseUp
        RaiseEvent PlayerSelectorMouseUp(Me, e)
    End Sub

    Private Sub PlayerSelector_OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mainbox.MouseMove, lblSearchPlayer.MouseMove, lblResetFilters.MouseMove, lblPlayerID.MouseMove, lblSearchTeam.MouseMove
        RaiseEvent PlayerSelectorMouseMove(Me, e)
    End Sub

    Private Sub PlayerSelector_OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mainbox.MouseDown, lblSearchPlayer.MouseDown, lblResetFilters.MouseDown, lblPlayerID.MouseDown, lblSearchTeam.MouseDown
        RaiseEvent PlayerSelectorMouseDown(Me, e)
    End Sub

#End Region

#Region "Click Events"
    ''' <summary>
    ''' Both filters are cleared, and FiltersCleared is raised only if at least one of them was
    ''' active. For example, with country 54 and no team, the ID becomes -1 and the event fires
    ''' once.
    ''' </summary>
    Private Sub lblResetFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblResetFilters.Click
        Dim anyfilter As Boolean = False
        If SelectedCountry.ID <> Nations.None Then
            SelectedCountry.ID = Nations.None
            anyfilter = True
        End If

        ' A team counts as an active filter only when its ID is above zero. SelectTeam("None")
        ' normally finds no team of that name, so FindIndex gives -1. With TeamNoneAllowed this
        ' becomes box index 0, the None entry, and the team handler also raises TeamFilterChanged.
        ' Without TeamNoneAllowed the box index becomes -1, the handler's guard skips it, and
        ' SelectedTeam keeps its old value.
        If SelectedTeam.ID > 0 Then
            SelectTeam("None")
            anyfilter = True
        End If

        If anyfilter Then
            RaiseEvent FiltersCleared(Me, e)
        End If
    End Sub

    Private Sub lblSearchPlayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSearchPlayer.Click
        ' Only the search control is made visible here; this control never hides it again.
        playersearcher.Visible = True
    End Sub

    Private Sub lblSearchTeam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSearchTeam.Click
        teamsearcher.Visible = True
    End Sub

    Private Sub playerbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles playerbox.SelectedIndexChanged
        ' The guard checks only that the box has items. The selected index is then used unchanged
        ' as the position in PlayerList, relying on ShowPlayerList having added the players in
        ' list order.
        If playerbox.Items.Count > 0 Then
            SelectedPlayer = PlayerList.Item(playerbox.SelectedIndex)
            RaiseEvent SelectedPlayerChanged(Me)
        End If
    End Sub

    Private Sub teambox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles teambox.SelectedIndexChanged
        ' When TeamNoneAllowed is set, box index 0 is the None entry, so every other index is one
        ' above the list index. For example, box index 3 selects TeamList.Item(2). Choosing None
        ' creates a fresh FifaTeam named "None" instead of taking one from TeamList.
        ' TeamFilterChanged is raised for any valid selection, None included.
        If teambox.Items.Count > 0 AndAlso teambox.SelectedIndex >= 0 Then
            If TeamNoneAllowed Then
                If teambox.SelectedIndex = 0 Then
                    SelectedTeam = New FifaTeam
                    SelectedTeam.MainName = "None"
                Else
                    SelectedTeam = TeamList.Item(teambox.SelectedIndex - 1)
                End If
            Else
                SelectedTeam = TeamList.Item(teambox.SelectedIndex)
            End If
            RaiseEvent TeamFilterChanged(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Moving the track bar goes through the CurrentButtonsPanel property, so its setter both
    ''' stores the value and switches the visible panel.
    ''' </summary>
    Private Sub tbButtons_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbButtons.ValueChanged
        CurrentButtonsPanel = tbButtons.Value
    End Sub
#End Region

#Region "Procedures and Functions"
    ''' <summary>
    ''' Customizes the UserControl layout
    ''' </summary>
    Public Sub CustomizeLayout()
        ' Only the player searcher is hidden at start-up; the team searcher keeps the visibility
        ' set by the designer until its label is clicked.
        playersearcher.Visible = False
    End Sub

    Public Sub EnableButtons()
        If IsOnlyEAMode Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Find the selected player by the fifa ID, given by his ID property
    ''' </summary>
    Private Function FindPlayerbyID(ByVal mySearchingItem As FifaPlayer) As System.Boolean
        ' Matches the Predicate(Of FifaPlayer) signature that List.FindIndex expects. Because a
        ' predicate takes just one argument, the wanted ID is read from the SearchingID field,
        ' which SelectPlayer sets just before searching.
        If mySearchingItem.ID = SearchingID Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Find the selected player by the name, given by the player FullName property
    ''' </summary>
    Private Function FindPlayerbyName(ByVal mySearchingItem As FifaPlayer) As System.Boolean
        ' Compares FullName against the SearchingName field set by SelectPlayer(String). FindIndex
        ' stops at the first match, so with duplicate names the earliest player in the list is
        ' chosen.
        If mySearchingItem.FullName = SearchingName Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Find the selected Team by the name, given by the team MainName property
    ''' </summary>
    Private Function FindTeambyName(ByVal mySearchingItem As FifaTeam) As System.Boolean
        ' Shares SearchingName with the player name search. Each Select call overwrites the field
        ' immediately before its own FindIndex call, so the two never read each other's value.
        If mySearchingItem.MainName = SearchingName Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' These fields carry search keys into the predicate functions. They are only meaningful during
    ''' the Select call that has just set them.
    ''' </summary>
    Private SearchingName As String, SearchingID As Integer

    ''' <summary>
    ''' Selects the player which matches the provided ID
    ''' </summary>
    Public Sub SelectPlayer(ByVal ID As Integer)
        ' If no player has the ID, FindIndex returns -1 and the current selection is left alone.
        ' Otherwise, setting playerbox.SelectedIndex lets playerbox_SelectedIndexChanged update
        ' SelectedPlayer and raise SelectedPlayerChanged, so callers do not set them directly.
        SearchingID = ID
        Dim SearchingIndex As Integer = PlayerList.FindIndex(AddressOf FindPlayerbyID)
        If Not SearchingIndex < 0 Then
            playerbox.SelectedIndex = SearchingIndex
        End If
    End Sub

    ''' <summary>
    ''' Selects the player which matches the provided Name
    ''' </summary>
    Public Sub SelectPlayer(ByVal Name As String)
        ' Works like the ID overload but matches on FullName. A name that is not found leaves the
        ' selection unchanged.
        SearchingName = Name
        Dim SearchingIndex As Integer = PlayerList.FindIndex(AddressOf FindPlayerbyName)
        If Not SearchingIndex < 0 Then
            playerbox.SelectedIndex = SearchingIndex
        End If
    End Sub

    ''' <summary>
    ''' Selects the team which matches the provided Name
    ''' </summary>
    Public Sub SelectTeam(ByVal Name As String)
        ' There is no check for a missing name; the -1 from FindIndex goes straight into the index
        ' arithmetic. With TeamNoneAllowed, a team at list index 4 becomes box index 5, and an
        ' unknown name becomes index 0 (None). Without it, an unknown name sets index -1, which
        ' clears the box selection.
        SearchingName = Name
        Dim SearchingIndex As Integer = TeamList.FindIndex(AddressOf FindTeambyName)
        If TeamNoneAllowed Then
            teambox.SelectedIndex = SearchingIndex + 1
        Else
            teambox.SelectedIndex = SearchingIndex
        End If
    End Sub

    ''' <summary>
    ''' Sets the UserControl controls text, taken from a i68INIFIle
    ''' </summary>
    Public Sub SetControlsDescriptions()
        ' Every key is read from the Controls section. An empty value means the English default is
        ' used, so a missing language file still leaves every label and search button with
        ' readable text.
        Dim ControlDescription As String
        With LanguageReader
            ControlDescription = ""
            .SectionName = "Controls"
            .KeyName = "SearcherButton1"
            ControlDescription = .ReadKey
            If ControlDescription <> "" Then
                playersearcher.searchbutton.Text = ControlDescription
            Else
                playersearcher.searchbutton.Text = "CLOSE"
            End If
            .KeyName = "SearcherButton2"
            ControlDescription = .ReadKey
            If ControlDescription <> "" Then
                playersearcher.errorbutton.Text = ControlDescription
            Else
                playersearcher.errorbutton.Text = "RETRY"
            End If
            .KeyName = "PlayerSelectorLabel1"
            ControlDescription = .ReadKey
            If ControlDescription <> "" Then
                lblSearchPlayer.Text = ControlDescription
            Else
                lblSearchPlayer.Text = "Search Player"
            End If
            .KeyName = "PlayerSelectorLabel2"
            ControlDescription = .ReadKey
            ' The ID is appended before the empty test, so the default text is used only when no
            ' player is selected. With a player selected, the label is the key value followed by a
            ' space and the ID.
            If Not IsNothing(SelectedPlayer) Then
                ControlDescription &= " " & SelectedPlayer.ID
            End If
            If ControlDescription <> "" Then
                lblPlayerID.Text = ControlDescription
            Else
                lblPlayerID.Text = "Selected Player ID:"
            End If
            .KeyName = "PlayerSelectorLabel3"
            ControlDescription = .ReadKey
            If ControlDescription <> "" Then
                lblSearchTeam.Text = ControlDescription
            Else
                lblSearchTeam.Text = "Search Team"
            End If
            .KeyName = "PlayerSelectorLabel4"
            ControlDescription = .ReadKey
            If ControlDescription <> "" Then
                lblResetFilters.Text = ControlDescription
            Else
                lblResetFilters.Text = "Reset Filters"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the UserControl toolip, taken from a i68INIFIle
    ''' </summary>
    Public Sub SetToolTips(ByVal ToTip As ToolTip)
        ' The caller supplies the ToolTip component, and texts come from the ToolTips section with
        ' English fallbacks. mainbox and playerbox share one text from the same key.
        Dim ToolTipText As String
        With LanguageReader
            ToolTipText = ""
            .SectionName = "ToolTips"
            .KeyName = "PlayerSelector"
            ToolTipText = .ReadKey
            If ToolTipText <> "" Then
                ToTip.SetToolTip(mainbox, ToolTipText)
                ToTip.SetToolTip(playerbox, ToolTipText)
            Else
                ToTip.SetToolTip(mainbox, "Allows players browsing and selection.")
                ToTip.SetToolTip(playerbox, "Allows players browsing and selection.")
            End If
            .KeyName = "PlayerSelectorIDLabel"
            ToolTipText = .ReadKey
            If ToolTipText <> "" Then
                ToTip.SetToolTip(lblPlayerID, ToolTipText)
            Else
                ToTip.SetToolTip(lblPlayerID, "Shows the fifa id for the current selected player.")
            End If
            .KeyName = "PlayerSelectorResetLabel"
            ToolTipText = .ReadKey
            If ToolTipText <> "" Then
                ToTip.SetToolTip(lblResetFilters, ToolTipText)
            Else
                ToTip.SetToolTip(lblResetFilters, "Resets filters and shows all the players.")
            End If
            .KeyName = "PlayerSelectorPlayerSearchLabel"
            ToolTipText = .ReadKey
            If ToolTipText <> "" Then
                ToTip.SetToolTip(lblSearchPlayer, ToolTipText)
            Else
                ToTip.SetToolTip(lblSearchPlayer, "Allows to quickly search a player in the list.")
            End If
            .KeyName = "PlayerSelectorTeamBox"
            ToolTipText = .ReadKey
            If ToolTipText <> "" Then
                ToTip.SetToolTip(teambox, ToolTipText)
            Else
                ' The team box tooltip describes filtering by team. This control only records the
                ' chosen team and raises TeamFilterChanged, so any filtering of the player list
                ' depends on the host handling that event.
                ToTip.SetToolTip(teambox, "Allows teams browsing and selection: only the selected team players will be showns in the list")
            End If
            .KeyName = "PlayerSelectorTeamSearchLabel"
            ToolTipText = .ReadKey
            If ToolTipText <> "" Then
                ToTip.SetToolTip(lblSearchTeam, ToolTipText)
            Else
                ToTip.SetToolTip(lblSearchTeam, "Allows to quickly search a team in the list.")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shows the buttons panel setted on the trackbar
    ''' </summary>
    Public Sub ShowButtonsPanel()
        ' Each handled case shows exactly one of the three panels and hides the other two.
        ' Out-of-range values match no case, so the current visibility is kept.
        Select Case CurrentButtonsPanel
            Case 0
                pnlButtons0.Visible = True
                pnlButtons1.Visible = False
                pnlButtons2.Visible = False
            Case 1
                pnlButtons1.Visible = True
                pnlButtons0.Visible = False
                pnlButtons2.Visible = False
            Case 2
                pnlButtons2.Visible = True
                pnlButtons0.Visible = False
                pnlButtons1.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Fills the player box with the names of the players in the list
    ''' </summary>
    Public Sub ShowPlayerList()
        ' Clearing first keeps the box from gaining duplicates on repeated assignments. Players
        ' are added in list order, and that order is what the index mapping in
        ' playerbox_SelectedIndexChanged depends on.
        Dim myplayer As FifaPlayer
        playerbox.Items.Clear()
        For Each myplayer In PlayerList
            playerbox.Items.Add(myplayer.FullName)
        Next
    End Sub

    ''' <summary>
    ''' Fills the team box with the names of the teams in the list
    ''' </summary>
    Public Sub ShowTeamList()
        Dim myTeam As FifaTeam
        teambox.Items.Clear()
        ' The optional None entry takes box index 0 and shifts every team down by one.
        ' teambox_SelectedIndexChanged and SelectTeam undo that shift when converting between box
        ' and list indexes.
        If TeamNoneAllowed Then
            teambox.Items.Add("None")
        End If
        For Each myTeam In TeamList
            teambox.Items.Add(myTeam.MainName)
        Next
    End Sub

    ''' <summary>
    ''' Updates the label showing the current selected player ID
    ''' </summary>
    Private Sub UpdateIDLabel()
        ' This reads the same PlayerSelectorLabel2 key as SetControlsDescriptions, so the label
        ' keeps its translated prefix. For example, the key value "ID:" and player ID 1234 give
        ' "ID: 1234". It also leaves LanguageReader pointed at the Controls section.
        If Not IsNothing(SelectedPlayer) Then
            Dim PlayerSelectorID As String
            With LanguageReader
                PlayerSelectorID = ""
                .SectionName = "Controls"
                .KeyName = "PlayerSelectorLabel2"
                PlayerSelectorID = .ReadKey
                If PlayerSelectorID <> "" Then
                    lblPlayerID.Text = PlayerSelectorID & " " & SelectedPlayer.ID
                Else
                    lblPlayerID.Text = "Selected Player ID: " & SelectedPlayer.ID
                End If
            End With
        End If
    End Sub
#End Region

End Class
