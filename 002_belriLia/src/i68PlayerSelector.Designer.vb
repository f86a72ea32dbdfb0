<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68PlayerSelector
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non re-inizializzarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(i68PlayerSelector))
        Me.mainbox = New belriLia.i68BevelBox()
        Me.teamsearcher = New belriLia.i68SearchControl()
        Me.teambox = New System.Windows.Forms.ListBox()
        Me.playerbox = New System.Windows.Forms.ListBox()
        Me.tbButtons = New belriLia.i68TrackBar()
        Me.lblResetFilters = New belriLia.i68ShadowLabel()
        Me.playersearcher = New belriLia.i68SearchControl()
        Me.lblSearchPlayer = New belriLia.i68ShadowLabel()
        Me.lblSearchTeam = New belriLia.i68ShadowLabel()
        Me.lblPlayerID = New belriLia.i68ShadowLabel()
        Me.pnlButtons0 = New System.Windows.Forms.Panel()
        Me.btnBRA = New System.Windows.Forms.Button()
        Me.btnARG = New System.Windows.Forms.Button()
        Me.btnURU = New System.Windows.Forms.Button()
        Me.btnITA = New System.Windows.Forms.Button()
        Me.btnENG = New System.Windows.Forms.Button()
        Me.btnSPA = New System.Windows.Forms.Button()
        Me.btnGER = New System.Windows.Forms.Button()
        Me.btnFRA = New System.Windows.Forms.Button()
        Me.btnPOR = New System.Windows.Forms.Button()
        Me.btnHOL = New System.Windows.Forms.Button()
        Me.btnRUS = New System.Windows.Forms.Button()
        Me.btnDEN = New System.Windows.Forms.Button()
        Me.pnlButtons1 = New System.Windows.Forms.Panel()
        Me.btnPOL = New System.Windows.Forms.Button()
        Me.btnSCO = New System.Windows.Forms.Button()
        Me.btnSWE = New System.Windows.Forms.Button()
        Me.btnNOR = New System.Windows.Forms.Button()
        Me.btnGRE = New System.Windows.Forms.Button()
        Me.btnUKR = New System.Windows.Forms.Button()
        Me.btnCZE = New System.Windows.Forms.Button()
        Me.btnSLK = New System.Windows.Forms.Button()
        Me.btnAUT = New System.Windows.Forms.Button()
        Me.btnBEL = New System.Windows.Forms.Button()
        Me.btnSWI = New System.Windows.Forms.Button()
        Me.btnTUR = New System.Windows.Forms.Button()
        Me.pnlButtons2 = New System.Windows.Forms.Panel()
        Me.btnUSA = New System.Windows.Forms.Button()
        Me.btnRAM = New System.Windows.Forms.Button()
        Me.btnCAN = New System.Windows.Forms.Button()
        Me.btnHON = New System.Windows.Forms.Button()
        Me.btnMEX = New System.Windows.Forms.Button()
        Me.btnVEN = New System.Windows.Forms.Button()
        Me.btnBOL = New System.Windows.Forms.Button()
        Me.btnECU = New System.Windows.Forms.Button()
        Me.btnPAR = New System.Windows.Forms.Button()
        Me.btnPER = New System.Windows.Forms.Button()
        Me.btnCOL = New System.Windows.Forms.Button()
        Me.btnCHI = New System.Windows.Forms.Button()
        Me.mainbox.SuspendLayout()
        Me.pnlButtons0.SuspendLayout()
        Me.pnlButtons1.SuspendLayout()
        Me.pnlButtons2.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainbox
        '
        Me.mainbox.BackColor = System.Drawing.SystemColors.Control
        Me.mainbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.mainbox.BorderColor = System.Drawing.SystemColors.Control
        Me.mainbox.BorderSize = 5.0!
        Me.mainbox.BorderStyle = System.Windows.Forms.ButtonBorderStyle.[Solid]
        Me.mainbox.Controls.Add(Me.pnlButtons2)
        Me.mainbox.Controls.Add(Me.pnlButtons1)
        Me.mainbox.Controls.Add(Me.teamsearcher)
        Me.mainbox.Controls.Add(Me.teambox)
        Me.mainbox.Controls.Add(Me.playerbox)
        Me.mainbox.Controls.Add(Me.tbButtons)
        Me.mainbox.Controls.Add(Me.lblResetFilters)
        Me.mainbox.Controls.Add(Me.playersearcher)
        Me.mainbox.Controls.Add(Me.lblSearchPlayer)
        Me.mainbox.Controls.Add(Me.lblSearchTeam)
        Me.mainbox.Controls.Add(Me.lblPlayerID)
        Me.mainbox.Controls.Add(Me.pnlButtons0)
        Me.mainbox.Location = New System.Drawing.Point(0, 0)
        Me.mainbox.Name = "mainbox"
        Me.mainbox.Size = New System.Drawing.Size(240, 440)
        Me.mainbox.TabIndex = 35
        '
        'teamsearcher
        '
        Me.teamsearcher.ButtonsBackColor = System.Drawing.Color.ForestGreen
        Me.teamsearcher.ButtonsForeColor = System.Drawing.Color.White
        Me.teamsearcher.CanLooseData = False
        Me.teamsearcher.HaveToSearch = False
        Me.teamsearcher.ItemFoundIndex = 0
        Me.teamsearcher.Location = New System.Drawing.Point(12, 318)
        Me.teamsearcher.Name = "teamsearcher"
        Me.teamsearcher.OtherItemFound = False
        Me.teamsearcher.SearchingList = Nothing
        Me.teamsearcher.Size = New System.Drawing.Size(216, 22)
        Me.teamsearcher.TabIndex = 43
        Me.teamsearcher.Visible = False
        '
        'teambox
        '
        Me.teambox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.teambox.FormattingEnabled = True
        Me.teambox.ItemHeight = 14
        Me.teambox.Location = New System.Drawing.Point(12, 343)
        Me.teambox.Name = "teambox"
        Me.teambox.Size = New System.Drawing.Size(216, 88)
        Me.teambox.TabIndex = 42
        '
        'playerbox
        '
        Me.playerbox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' Set, as Mono's ListBox asks an unset colour of its parents, and this control asks playerbox.
        Me.playerbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.playerbox.FormattingEnabled = True
        Me.playerbox.ItemHeight = 14
        Me.playerbox.Location = New System.Drawing.Point(12, 29)
        Me.playerbox.Name = "playerbox"
        Me.playerbox.Size = New System.Drawing.Size(216, 116)
        Me.playerbox.TabIndex = 32
        '
        'tbButtons
        '
        Me.tbButtons.DragColor = System.Drawing.Color.Red
        Me.tbButtons.LargeChange = 2
        Me.tbButtons.Location = New System.Drawing.Point(13, 270)
        Me.tbButtons.Maximum = 2
        Me.tbButtons.Name = "tbButtons"
        Me.tbButtons.Size = New System.Drawing.Size(215, 27)
        Me.tbButtons.TabIndex = 37
        Me.tbButtons.TabStop = True
        Me.tbButtons.ThumbColor = System.Drawing.Color.Green
        '
        'lblResetFilters
        '
        Me.lblResetFilters.BackColor = System.Drawing.Color.Transparent
        Me.lblResetFilters.FlashingInterval = 250
        Me.lblResetFilters.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResetFilters.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblResetFilters.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblResetFilters.HoverForeColor = System.Drawing.Color.PaleGreen
        Me.lblResetFilters.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblResetFilters.IsFlashingEnabled = False
        Me.lblResetFilters.IsMouseActive = True
        Me.lblResetFilters.Location = New System.Drawing.Point(13, 297)
        Me.lblResetFilters.Name = "lblResetFilters"
        Me.lblResetFilters.ShadowColor = System.Drawing.Color.Black
        Me.lblResetFilters.ShadowOffsets = New System.Drawing.Point(3, 3)
        Me.lblResetFilters.Size = New System.Drawing.Size(287, 34)
        Me.lblResetFilters.TabIndex = 34
        Me.lblResetFilters.Text = "Reset Filters"
        '
        'playersearcher
        '
        Me.playersearcher.ButtonsBackColor = System.Drawing.Color.ForestGreen
        Me.playersearcher.ButtonsForeColor = System.Drawing.Color.White
        Me.playersearcher.CanLooseData = False
        Me.playersearcher.HaveToSearch = False
        Me.playersearcher.ItemFoundIndex = 0
        Me.playersearcher.Location = New System.Drawing.Point(12, 5)
        Me.playersearcher.Name = "playersearcher"
        Me.playersearcher.OtherItemFound = False
        Me.playersearcher.SearchingList = Nothing
        Me.playersearcher.Size = New System.Drawing.Size(216, 22)
        Me.playersearcher.TabIndex = 36
        Me.playersearcher.Visible = False
        '
        'lblSearchPlayer
        '
        Me.lblSearchPlayer.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchPlayer.FlashingInterval = 250
        Me.lblSearchPlayer.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchPlayer.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblSearchPlayer.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblSearchPlayer.HoverForeColor = System.Drawing.Color.Wheat
        Me.lblSearchPlayer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSearchPlayer.IsFlashingEnabled = False
        Me.lblSearchPlayer.IsMouseActive = True
        Me.lblSearchPlayer.Location = New System.Drawing.Point(13, 5)
        Me.lblSearchPlayer.Name = "lblSearchPlayer"
        Me.lblSearchPlayer.ShadowColor = System.Drawing.Color.Black
        Me.lblSearchPlayer.ShadowOffsets = New System.Drawing.Point(3, 3)
        Me.lblSearchPlayer.Size = New System.Drawing.Size(293, 39)
        Me.lblSearchPlayer.TabIndex = 33
        Me.lblSearchPlayer.Text = "Search Player"
        '
        'lblSearchTeam
        '
        Me.lblSearchTeam.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchTeam.FlashingInterval = 250
        Me.lblSearchTeam.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchTeam.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblSearchTeam.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblSearchTeam.HoverForeColor = System.Drawing.Color.Wheat
        Me.lblSearchTeam.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSearchTeam.IsFlashingEnabled = False
        Me.lblSearchTeam.IsMouseActive = True
        Me.lblSearchTeam.Location = New System.Drawing.Point(13, 320)
        Me.lblSearchTeam.Name = "lblSearchTeam"
        Me.lblSearchTeam.ShadowColor = System.Drawing.Color.Black
        Me.lblSearchTeam.ShadowOffsets = New System.Drawing.Point(3, 3)
        Me.lblSearchTeam.Size = New System.Drawing.Size(293, 40)
        Me.lblSearchTeam.TabIndex = 44
        Me.lblSearchTeam.Text = "Search Team"
        '
        'lblPlayerID
        '
        Me.lblPlayerID.BackColor = System.Drawing.Color.Transparent
        Me.lblPlayerID.FlashingInterval = 250
        Me.lblPlayerID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerID.ForeColor = System.Drawing.Color.Gold
        Me.lblPlayerID.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblPlayerID.HoverForeColor = System.Drawing.Color.LemonChiffon
        Me.lblPlayerID.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblPlayerID.IsFlashingEnabled = False
        Me.lblPlayerID.IsMouseActive = False
        Me.lblPlayerID.Location = New System.Drawing.Point(13, 152)
        Me.lblPlayerID.Name = "lblPlayerID"
        Me.lblPlayerID.ShadowColor = System.Drawing.Color.Black
        Me.lblPlayerID.ShadowOffsets = New System.Drawing.Point(3, 3)
        Me.lblPlayerID.Size = New System.Drawing.Size(284, 32)
        Me.lblPlayerID.TabIndex = 35
        Me.lblPlayerID.Text = "Selected Player ID:"
        '
        'pnlButtons0
        '
        Me.pnlButtons0.Controls.Add(Me.btnBRA)
        Me.pnlButtons0.Controls.Add(Me.btnARG)
        Me.pnlButtons0.Controls.Add(Me.btnURU)
        Me.pnlButtons0.Controls.Add(Me.btnITA)
        Me.pnlButtons0.Controls.Add(Me.btnENG)
        Me.pnlButtons0.Controls.Add(Me.btnSPA)
        Me.pnlButtons0.Controls.Add(Me.btnGER)
        Me.pnlButtons0.Controls.Add(Me.btnFRA)
        Me.pnlButtons0.Controls.Add(Me.btnPOR)
        Me.pnlButtons0.Controls.Add(Me.btnHOL)
        Me.pnlButtons0.Controls.Add(Me.btnRUS)
        Me.pnlButtons0.Controls.Add(Me.btnDEN)
        Me.pnlButtons0.Location = New System.Drawing.Point(12, 175)
        Me.pnlButtons0.Name = "pnlButtons0"
        Me.pnlButtons0.Size = New System.Drawing.Size(216, 94)
        Me.pnlButtons0.TabIndex = 52
        '
        'btnBRA
        '
        Me.btnBRA.BackgroundImage = CType(resources.GetObject("btnBRA.BackgroundImage"), System.Drawing.Image)
        Me.btnBRA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnBRA.FlatAppearance.BorderSize = 0
        Me.btnBRA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBRA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnBRA.Location = New System.Drawing.Point(159, 2)
        Me.btnBRA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBRA.Name = "btnBRA"
        Me.btnBRA.Size = New System.Drawing.Size(52, 30)
        Me.btnBRA.TabIndex = 46
        Me.btnBRA.UseVisualStyleBackColor = True
        '
        'btnARG
        '
        Me.btnARG.BackgroundImage = CType(resources.GetObject("btnARG.BackgroundImage"), System.Drawing.Image)
        Me.btnARG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnARG.FlatAppearance.BorderSize = 0
        Me.btnARG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnARG.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnARG.Location = New System.Drawing.Point(159, 32)
        Me.btnARG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnARG.Name = "btnARG"
        Me.btnARG.Size = New System.Drawing.Size(52, 30)
        Me.btnARG.TabIndex = 47
        Me.btnARG.UseVisualStyleBackColor = True
        '
        'btnURU
        '
        Me.btnURU.BackgroundImage = CType(resources.GetObject("btnURU.BackgroundImage"), System.Drawing.Image)
        Me.btnURU.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnURU.FlatAppearance.BorderSize = 0
        Me.btnURU.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnURU.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnURU.Location = New System.Drawing.Point(159, 62)
        Me.btnURU.Margin = New System.Windows.Forms.Padding(0)
        Me.btnURU.Name = "btnURU"
        Me.btnURU.Size = New System.Drawing.Size(52, 30)
        Me.btnURU.TabIndex = 48
        Me.btnURU.UseVisualStyleBackColor = True
        '
        'btnITA
        '
        Me.btnITA.BackgroundImage = CType(resources.GetObject("btnITA.BackgroundImage"), System.Drawing.Image)
        Me.btnITA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnITA.FlatAppearance.BorderSize = 0
        Me.btnITA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnITA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnITA.Location = New System.Drawing.Point(3, 2)
        Me.btnITA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnITA.Name = "btnITA"
        Me.btnITA.Size = New System.Drawing.Size(52, 30)
        Me.btnITA.TabIndex = 36
        Me.btnITA.UseVisualStyleBackColor = True
        '
        'btnENG
        '
        Me.btnENG.BackgroundImage = CType(resources.GetObject("btnENG.BackgroundImage"), System.Drawing.Image)
        Me.btnENG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnENG.FlatAppearance.BorderSize = 0
        Me.btnENG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnENG.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnENG.Location = New System.Drawing.Point(55, 2)
        Me.btnENG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnENG.Name = "btnENG"
        Me.btnENG.Size = New System.Drawing.Size(52, 30)
        Me.btnENG.TabIndex = 37
        Me.btnENG.UseVisualStyleBackColor = True
        '
        'btnSPA
        '
        Me.btnSPA.BackgroundImage = CType(resources.GetObject("btnSPA.BackgroundImage"), System.Drawing.Image)
        Me.btnSPA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSPA.FlatAppearance.BorderSize = 0
        Me.btnSPA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSPA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnSPA.Location = New System.Drawing.Point(107, 2)
        Me.btnSPA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSPA.Name = "btnSPA"
        Me.btnSPA.Size = New System.Drawing.Size(52, 30)
        Me.btnSPA.TabIndex = 38
        Me.btnSPA.UseVisualStyleBackColor = True
        '
        'btnGER
        '
        Me.btnGER.BackgroundImage = CType(resources.GetObject("btnGER.BackgroundImage"), System.Drawing.Image)
        Me.btnGER.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnGER.FlatAppearance.BorderSize = 0
        Me.btnGER.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnGER.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnGER.Location = New System.Drawing.Point(3, 32)
        Me.btnGER.Margin = New System.Windows.Forms.Padding(0)
        Me.btnGER.Name = "btnGER"
        Me.btnGER.Size = New System.Drawing.Size(52, 30)
        Me.btnGER.TabIndex = 39
        Me.btnGER.UseVisualStyleBackColor = True
        '
        'btnFRA
        '
        Me.btnFRA.BackgroundImage = CType(resources.GetObject("btnFRA.BackgroundImage"), System.Drawing.Image)
        Me.btnFRA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFRA.FlatAppearance.BorderSize = 0
        Me.btnFRA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFRA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFRA.Location = New System.Drawing.Point(55, 32)
        Me.btnFRA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFRA.Name = "btnFRA"
        Me.btnFRA.Size = New System.Drawing.Size(52, 30)
        Me.btnFRA.TabIndex = 40
        Me.btnFRA.UseVisualStyleBackColor = True
        '
        'btnPOR
        '
        Me.btnPOR.BackgroundImage = CType(resources.GetObject("btnPOR.BackgroundImage"), System.Drawing.Image)
        Me.btnPOR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPOR.FlatAppearance.BorderSize = 0
        Me.btnPOR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPOR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnPOR.Location = New System.Drawing.Point(107, 32)
        Me.btnPOR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPOR.Name = "btnPOR"
        Me.btnPOR.Size = New System.Drawing.Size(52, 30)
        Me.btnPOR.TabIndex = 41
        Me.btnPOR.UseVisualStyleBackColor = True
        '
        'btnHOL
        '
        Me.btnHOL.BackgroundImage = CType(resources.GetObject("btnHOL.BackgroundImage"), System.Drawing.Image)
        Me.btnHOL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnHOL.FlatAppearance.BorderSize = 0
        Me.btnHOL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnHOL.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnHOL.Location = New System.Drawing.Point(3, 62)
        Me.btnHOL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnHOL.Name = "btnHOL"
        Me.btnHOL.Size = New System.Drawing.Size(52, 30)
        Me.btnHOL.TabIndex = 42
        Me.btnHOL.UseVisualStyleBackColor = True
        '
        'btnRUS
        '
        Me.btnRUS.BackgroundImage = CType(resources.GetObject("btnRUS.BackgroundImage"), System.Drawing.Image)
        Me.btnRUS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRUS.FlatAppearance.BorderSize = 0
        Me.btnRUS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRUS.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnRUS.Location = New System.Drawing.Point(107, 62)
        Me.btnRUS.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRUS.Name = "btnRUS"
        Me.btnRUS.Size = New System.Drawing.Size(52, 30)
        Me.btnRUS.TabIndex = 43
        Me.btnRUS.UseVisualStyleBackColor = True
        '
        'btnDEN
        '
        Me.btnDEN.BackgroundImage = CType(resources.GetObject("btnDEN.BackgroundImage"), System.Drawing.Image)
        Me.btnDEN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDEN.FlatAppearance.BorderSize = 0
        Me.btnDEN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDEN.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnDEN.Location = New System.Drawing.Point(55, 62)
        Me.btnDEN.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDEN.Name = "btnDEN"
        Me.btnDEN.Size = New System.Drawing.Size(52, 30)
        Me.btnDEN.TabIndex = 45
        Me.btnDEN.UseVisualStyleBackColor = True
        '
        'pnlButtons1
        '
        Me.pnlButtons1.Controls.Add(Me.btnPOL)
        Me.pnlButtons1.Controls.Add(Me.btnSCO)
        Me.pnlButtons1.Controls.Add(Me.btnSWE)
        Me.pnlButtons1.Controls.Add(Me.btnNOR)
        Me.pnlButtons1.Controls.Add(Me.btnGRE)
        Me.pnlButtons1.Controls.Add(Me.btnUKR)
        Me.pnlButtons1.Controls.Add(Me.btnCZE)
        Me.pnlButtons1.Controls.Add(Me.btnSLK)
        Me.pnlButtons1.Controls.Add(Me.btnAUT)
        Me.pnlButtons1.Controls.Add(Me.btnBEL)
        Me.pnlButtons1.Controls.Add(Me.btnSWI)
        Me.pnlButtons1.Controls.Add(Me.btnTUR)
        Me.pnlButtons1.Location = New System.Drawing.Point(12, 175)
        Me.pnlButtons1.Name = "pnlButtons1"
        Me.pnlButtons1.Size = New System.Drawing.Size(216, 94)
        Me.pnlButtons1.TabIndex = 53
        '
        'btnPOL
        '
        Me.btnPOL.BackgroundImage = CType(resources.GetObject("btnPOL.BackgroundImage"), System.Drawing.Image)
        Me.btnPOL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPOL.FlatAppearance.BorderSize = 0
        Me.btnPOL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPOL.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnPOL.Location = New System.Drawing.Point(3, 62)
        Me.btnPOL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPOL.Name = "btnPOL"
        Me.btnPOL.Size = New System.Drawing.Size(52, 30)
        Me.btnPOL.TabIndex = 36
        Me.btnPOL.UseVisualStyleBackColor = True
        '
        'btnSCO
        '
        Me.btnSCO.BackgroundImage = CType(resources.GetObject("btnSCO.BackgroundImage"), System.Drawing.Image)
        Me.btnSCO.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSCO.FlatAppearance.BorderSize = 0
        Me.btnSCO.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSCO.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnSCO.Location = New System.Drawing.Point(55, 2)
        Me.btnSCO.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSCO.Name = "btnSCO"
        Me.btnSCO.Size = New System.Drawing.Size(52, 30)
        Me.btnSCO.TabIndex = 37
        Me.btnSCO.UseVisualStyleBackColor = True
        '
        'btnSWE
        '
        Me.btnSWE.BackgroundImage = CType(resources.GetObject("btnSWE.BackgroundImage"), System.Drawing.Image)
        Me.btnSWE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSWE.FlatAppearance.BorderSize = 0
        Me.btnSWE.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSWE.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnSWE.Location = New System.Drawing.Point(107, 2)
        Me.btnSWE.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSWE.Name = "btnSWE"
        Me.btnSWE.Size = New System.Drawing.Size(52, 30)
        Me.btnSWE.TabIndex = 38
        Me.btnSWE.UseVisualStyleBackColor = True
        '
        'btnNOR
        '
        Me.btnNOR.BackgroundImage = CType(resources.GetObject("btnNOR.BackgroundImage"), System.Drawing.Image)
        Me.btnNOR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnNOR.FlatAppearance.BorderSize = 0
        Me.btnNOR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNOR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnNOR.Location = New System.Drawing.Point(159, 2)
        Me.btnNOR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNOR.Name = "btnNOR"
        Me.btnNOR.Size = New System.Drawing.Size(52, 30)
        Me.btnNOR.TabIndex = 39
        Me.btnNOR.UseVisualStyleBackColor = True
        '
        'btnGRE
        '
        Me.btnGRE.BackgroundImage = CType(resources.GetObject("btnGRE.BackgroundImage"), System.Drawing.Image)
        Me.btnGRE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnGRE.FlatAppearance.BorderSize = 0
        Me.btnGRE.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnGRE.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnGRE.Location = New System.Drawing.Point(107, 62)
        Me.btnGRE.Margin = New System.Windows.Forms.Padding(0)
        Me.btnGRE.Name = "btnGRE"
        Me.btnGRE.Size = New System.Drawing.Size(52, 30)
        Me.btnGRE.TabIndex = 40
        Me.btnGRE.UseVisualStyleBackColor = True
        '
        'btnUKR
        '
        Me.btnUKR.BackgroundImage = CType(resources.GetObject("btnUKR.BackgroundImage"), System.Drawing.Image)
        Me.btnUKR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnUKR.FlatAppearance.BorderSize = 0
        Me.btnUKR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnUKR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnUKR.Location = New System.Drawing.Point(55, 63)
        Me.btnUKR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUKR.Name = "btnUKR"
        Me.btnUKR.Size = New System.Drawing.Size(52, 30)
        Me.btnUKR.TabIndex = 41
        Me.btnUKR.UseVisualStyleBackColor = True
        '
        'btnCZE
        '
        Me.btnCZE.BackgroundImage = CType(resources.GetObject("btnCZE.BackgroundImage"), System.Drawing.Image)
        Me.btnCZE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCZE.FlatAppearance.BorderSize = 0
        Me.btnCZE.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCZE.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnCZE.Location = New System.Drawing.Point(107, 32)
        Me.btnCZE.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCZE.Name = "btnCZE"
        Me.btnCZE.Size = New System.Drawing.Size(52, 30)
        Me.btnCZE.TabIndex = 42
        Me.btnCZE.UseVisualStyleBackColor = True
        '
        'btnSLK
        '
        Me.btnSLK.BackgroundImage = CType(resources.GetObject("btnSLK.BackgroundImage"), System.Drawing.Image)
        Me.btnSLK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSLK.FlatAppearance.BorderSize = 0
        Me.btnSLK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSLK.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnSLK.Location = New System.Drawing.Point(159, 32)
        Me.btnSLK.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSLK.Name = "btnSLK"
        Me.btnSLK.Size = New System.Drawing.Size(52, 30)
        Me.btnSLK.TabIndex = 43
        Me.btnSLK.UseVisualStyleBackColor = True
        '
        'btnAUT
        '
        Me.btnAUT.BackgroundImage = CType(resources.GetObject("btnAUT.BackgroundImage"), System.Drawing.Image)
        Me.btnAUT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAUT.FlatAppearance.BorderSize = 0
        Me.btnAUT.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAUT.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnAUT.Location = New System.Drawing.Point(55, 32)
        Me.btnAUT.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAUT.Name = "btnAUT"
        Me.btnAUT.Size = New System.Drawing.Size(52, 30)
        Me.btnAUT.TabIndex = 44
        Me.btnAUT.UseVisualStyleBackColor = True
        '
        'btnBEL
        '
        Me.btnBEL.BackgroundImage = CType(resources.GetObject("btnBEL.BackgroundImage"), System.Drawing.Image)
        Me.btnBEL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnBEL.FlatAppearance.BorderSize = 0
        Me.btnBEL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBEL.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnBEL.Location = New System.Drawing.Point(3, 2)
        Me.btnBEL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBEL.Name = "btnBEL"
        Me.btnBEL.Size = New System.Drawing.Size(52, 30)
        Me.btnBEL.TabIndex = 45
        Me.btnBEL.UseVisualStyleBackColor = True
        '
        'btnSWI
        '
        Me.btnSWI.BackgroundImage = CType(resources.GetObject("btnSWI.BackgroundImage"), System.Drawing.Image)
        Me.btnSWI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSWI.FlatAppearance.BorderSize = 0
        Me.btnSWI.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSWI.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnSWI.Location = New System.Drawing.Point(3, 32)
        Me.btnSWI.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSWI.Name = "btnSWI"
        Me.btnSWI.Size = New System.Drawing.Size(52, 30)
        Me.btnSWI.TabIndex = 46
        Me.btnSWI.UseVisualStyleBackColor = True
        '
        'btnTUR
        '
        Me.btnTUR.BackgroundImage = CType(resources.GetObject("btnTUR.BackgroundImage"), System.Drawing.Image)
        Me.btnTUR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnTUR.FlatAppearance.BorderSize = 0
        Me.btnTUR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnTUR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnTUR.Location = New System.Drawing.Point(159, 62)
        Me.btnTUR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTUR.Name = "btnTUR"
        Me.btnTUR.Size = New System.Drawing.Size(52, 30)
        Me.btnTUR.TabIndex = 47
        Me.btnTUR.UseVisualStyleBackColor = True
        '
        'pnlButtons2
        '
        Me.pnlButtons2.Controls.Add(Me.btnUSA)
        Me.pnlButtons2.Controls.Add(Me.btnRAM)
        Me.pnlButtons2.Controls.Add(Me.btnCAN)
        Me.pnlButtons2.Controls.Add(Me.btnHON)
        Me.pnlButtons2.Controls.Add(Me.btnMEX)
        Me.pnlButtons2.Controls.Add(Me.btnVEN)
        Me.pnlButtons2.Controls.Add(Me.btnBOL)
        Me.pnlButtons2.Controls.Add(Me.btnECU)
        Me.pnlButtons2.Controls.Add(Me.btnPAR)
        Me.pnlButtons2.Controls.Add(Me.btnPER)
        Me.pnlButtons2.Controls.Add(Me.btnCOL)
        Me.pnlButtons2.Controls.Add(Me.btnCHI)
        Me.pnlButtons2.Location = New System.Drawing.Point(12, 175)
        Me.pnlButtons2.Name = "pnlButtons2"
        Me.pnlButtons2.Size = New System.Drawing.Size(216, 94)
        Me.pnlButtons2.TabIndex = 54
        '
        'btnUSA
        '
        Me.btnUSA.BackgroundImage = CType(resources.GetObject("btnUSA.BackgroundImage"), System.Drawing.Image)
        Me.btnUSA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnUSA.FlatAppearance.BorderSize = 0
        Me.btnUSA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnUSA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnUSA.Location = New System.Drawing.Point(3, 62)
        Me.btnUSA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUSA.Name = "btnUSA"
        Me.btnUSA.Size = New System.Drawing.Size(52, 30)
        Me.btnUSA.TabIndex = 52
        Me.btnUSA.UseVisualStyleBackColor = True
        '
        'btnRAM
        '
        Me.btnRAM.BackgroundImage = CType(resources.GetObject("btnRAM.BackgroundImage"), System.Drawing.Image)
        Me.btnRAM.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRAM.FlatAppearance.BorderSize = 0
        Me.btnRAM.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRAM.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnRAM.Location = New System.Drawing.Point(159, 62)
        Me.btnRAM.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRAM.Name = "btnRAM"
        Me.btnRAM.Size = New System.Drawing.Size(52, 30)
        Me.btnRAM.TabIndex = 51
        Me.btnRAM.UseVisualStyleBackColor = True
        '
        'btnCAN
        '
        Me.btnCAN.BackgroundImage = CType(resources.GetObject("btnCAN.BackgroundImage"), System.Drawing.Image)
        Me.btnCAN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCAN.FlatAppearance.BorderSize = 0
        Me.btnCAN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCAN.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnCAN.Location = New System.Drawing.Point(55, 62)
        Me.btnCAN.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCAN.Name = "btnCAN"
        Me.btnCAN.Size = New System.Drawing.Size(52, 30)
        Me.btnCAN.TabIndex = 50
        Me.btnCAN.UseVisualStyleBackColor = True
        '
        'btnHON
        '
        Me.btnHON.BackgroundImage = CType(resources.GetObject("btnHON.BackgroundImage"), System.Drawing.Image)
        Me.btnHON.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnHON.FlatAppearance.BorderSize = 0
        Me.btnHON.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnHON.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnHON.Location = New System.Drawing.Point(107, 62)
        Me.btnHON.Margin = New System.Windows.Forms.Padding(0)
        Me.btnHON.Name = "btnHON"
        Me.btnHON.Size = New System.Drawing.Size(52, 30)
        Me.btnHON.TabIndex = 49
        Me.btnHON.UseVisualStyleBackColor = True
        '
        'btnMEX
        '
        Me.btnMEX.BackgroundImage = CType(resources.GetObject("btnMEX.BackgroundImage"), System.Drawing.Image)
        Me.btnMEX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnMEX.FlatAppearance.BorderSize = 0
        Me.btnMEX.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnMEX.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnMEX.Location = New System.Drawing.Point(3, 32)
        Me.btnMEX.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMEX.Name = "btnMEX"
        Me.btnMEX.Size = New System.Drawing.Size(52, 30)
        Me.btnMEX.TabIndex = 48
        Me.btnMEX.UseVisualStyleBackColor = True
        '
        'btnVEN
        '
        Me.btnVEN.BackgroundImage = CType(resources.GetObject("btnVEN.BackgroundImage"), System.Drawing.Image)
        Me.btnVEN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnVEN.FlatAppearance.BorderSize = 0
        Me.btnVEN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnVEN.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnVEN.Location = New System.Drawing.Point(159, 32)
        Me.btnVEN.Margin = New System.Windows.Forms.Padding(0)
        Me.btnVEN.Name = "btnVEN"
        Me.btnVEN.Size = New System.Drawing.Size(52, 30)
        Me.btnVEN.TabIndex = 47
        Me.btnVEN.UseVisualStyleBackColor = True
        '
        'btnBOL
        '
        Me.btnBOL.BackgroundImage = CType(resources.GetObject("btnBOL.BackgroundImage"), System.Drawing.Image)
        Me.btnBOL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnBOL.FlatAppearance.BorderSize = 0
        Me.btnBOL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBOL.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnBOL.Location = New System.Drawing.Point(55, 32)
        Me.btnBOL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBOL.Name = "btnBOL"
        Me.btnBOL.Size = New System.Drawing.Size(52, 30)
        Me.btnBOL.TabIndex = 46
        Me.btnBOL.UseVisualStyleBackColor = True
        '
        'btnECU
        '
        Me.btnECU.BackgroundImage = CType(resources.GetObject("btnECU.BackgroundImage"), System.Drawing.Image)
        Me.btnECU.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnECU.FlatAppearance.BorderSize = 0
        Me.btnECU.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnECU.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnECU.Location = New System.Drawing.Point(107, 32)
        Me.btnECU.Margin = New System.Windows.Forms.Padding(0)
        Me.btnECU.Name = "btnECU"
        Me.btnECU.Size = New System.Drawing.Size(52, 30)
        Me.btnECU.TabIndex = 45
        Me.btnECU.UseVisualStyleBackColor = True
        '
        'btnPAR
        '
        Me.btnPAR.BackgroundImage = CType(resources.GetObject("btnPAR.BackgroundImage"), System.Drawing.Image)
        Me.btnPAR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPAR.FlatAppearance.BorderSize = 0
        Me.btnPAR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPAR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnPAR.Location = New System.Drawing.Point(107, 2)
        Me.btnPAR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPAR.Name = "btnPAR"
        Me.btnPAR.Size = New System.Drawing.Size(52, 30)
        Me.btnPAR.TabIndex = 44
        Me.btnPAR.UseVisualStyleBackColor = True
        '
        'btnPER
        '
        Me.btnPER.BackgroundImage = CType(resources.GetObject("btnPER.BackgroundImage"), System.Drawing.Image)
        Me.btnPER.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPER.FlatAppearance.BorderSize = 0
        Me.btnPER.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPER.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnPER.Location = New System.Drawing.Point(159, 2)
        Me.btnPER.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPER.Name = "btnPER"
        Me.btnPER.Size = New System.Drawing.Size(52, 30)
        Me.btnPER.TabIndex = 43
        Me.btnPER.UseVisualStyleBackColor = True
        '
        'btnCOL
        '
        Me.btnCOL.BackgroundImage = CType(resources.GetObject("btnCOL.BackgroundImage"), System.Drawing.Image)
        Me.btnCOL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCOL.FlatAppearance.BorderSize = 0
        Me.btnCOL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCOL.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnCOL.Location = New System.Drawing.Point(3, 2)
        Me.btnCOL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCOL.Name = "btnCOL"
        Me.btnCOL.Size = New System.Drawing.Size(52, 30)
        Me.btnCOL.TabIndex = 42
        Me.btnCOL.UseVisualStyleBackColor = True
        '
        'btnCHI
        '
        Me.btnCHI.BackgroundImage = CType(resources.GetObject("btnCHI.BackgroundImage"), System.Drawing.Image)
        Me.btnCHI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCHI.FlatAppearance.BorderSize = 0
        Me.btnCHI.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCHI.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnCHI.Location = New System.Drawing.Point(55, 2)
        Me.btnCHI.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCHI.Name = "btnCHI"
        Me.btnCHI.Size = New System.Drawing.Size(52, 30)
        Me.btnCHI.TabIndex = 35
        Me.btnCHI.UseVisualStyleBackColor = True
        '
        'i68PlayerSelector
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.mainbox)
        Me.Name = "i68PlayerSelector"
        Me.Size = New System.Drawing.Size(240, 440)
        Me.mainbox.ResumeLayout(False)
        Me.pnlButtons0.ResumeLayout(False)
        Me.pnlButtons1.ResumeLayout(False)
        Me.pnlButtons2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mainbox As i68BevelBox
    Public WithEvents playerbox As System.Windows.Forms.ListBox
    Public WithEvents lblSearchPlayer As i68ShadowLabel
    Public WithEvents lblResetFilters As i68ShadowLabel
    Public WithEvents lblPlayerID As i68ShadowLabel
    Public WithEvents playersearcher As i68SearchControl
    Friend WithEvents tbButtons As i68TrackBar
    Public WithEvents teambox As System.Windows.Forms.ListBox
    Public WithEvents teamsearcher As i68SearchControl
    Public WithEvents lblSearchTeam As i68ShadowLabel
    Friend WithEvents pnlButtons0 As System.Windows.Forms.Panel
    Friend WithEvents btnBRA As System.Windows.Forms.Button
    Friend WithEvents btnARG As System.Windows.Forms.Button
    Friend WithEvents btnURU As System.Windows.Forms.Button
    Friend WithEvents btnITA As System.Windows.Forms.Button
    Friend WithEvents btnENG As System.Windows.Forms.Button
    Friend WithEvents btnSPA As System.Windows.Forms.Button
    Friend WithEvents btnGER As System.Windows.Forms.Button
    Friend WithEvents btnFRA As System.Windows.Forms.Button
    Friend WithEvents btnPOR As System.Windows.Forms.Button
    Friend WithEvents btnHOL As System.Windows.Forms.Button
    Friend WithEvents btnRUS As System.Windows.Forms.Button
    Friend WithEvents btnDEN As System.Windows.Forms.Button
    Friend WithEvents pnlButtons1 As System.Windows.Forms.Panel
    Friend WithEvents btnPOL As System.Windows.Forms.Button
    Friend WithEvents btnSCO As System.Windows.Forms.Button
    Friend WithEvents btnSWE As System.Windows.Forms.Button
    Friend WithEvents btnNOR As System.Windows.Forms.Button
    Friend WithEvents btnGRE As System.Windows.Forms.Button
    Friend WithEvents btnUKR As System.Windows.Forms.Button
    Friend WithEvents btnCZE As System.Windows.Forms.Button
    Friend WithEvents btnSLK As System.Windows.Forms.Button
    Friend WithEvents btnAUT As System.Windows.Forms.Button
    Friend WithEvents btnBEL As System.Windows.Forms.Button
    Friend WithEvents btnSWI As System.Windows.Forms.Button
    Friend WithEvents btnTUR As System.Windows.Forms.Button
    Friend WithEvents pnlButtons2 As System.Windows.Forms.Panel
    Friend WithEvents btnUSA As System.Windows.Forms.Button
    Friend WithEvents btnRAM As System.Windows.Forms.Button
    Friend WithEvents btnCAN As System.Windows.Forms.Button
    Friend WithEvents btnHON As System.Windows.Forms.Button
    Friend WithEvents btnMEX As System.Windows.Forms.Button
    Friend WithEvents btnVEN As System.Windows.Forms.Button
    Friend WithEvents btnBOL As System.Windows.Forms.Button
    Friend WithEvents btnECU As System.Windows.Forms.Button
    Friend WithEvents btnPAR As System.Windows.Forms.Button
    Friend WithEvents btnPER As System.Windows.Forms.Button
    Friend WithEvents btnCOL As System.Windows.Forms.Button
    Friend WithEvents btnCHI As System.Windows.Forms.Button

End Class
