<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68FifaFullForm
    Inherits belriLia.i68FifaForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents btnGo As belriLia.i68BevelButton
    Public WithEvents btnExit As belriLia.i68BevelButton
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(i68FifaFullForm))
        Me.btnGo = New belriLia.i68BevelButton()
        Me.btnExit = New belriLia.i68BevelButton()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.btnCommand = New belriLia.i68BevelButton()
        Me.btnDBUpdate = New belriLia.i68BevelButton()
        Me.btnDBCancel = New belriLia.i68BevelButton()
        Me.SuspendLayout()
        '
        'btnFlag
        '
        Me.btnFlag.FlatAppearance.BorderSize = 0
        Me.btnFlag.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Size = New System.Drawing.Size(203, 29)
        '
        'lblMain
        '
        Me.lblMain.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMain.Size = New System.Drawing.Size(203, 29)
        '
        'btnFifaFS
        '
        Me.btnFifaFS.FlatAppearance.BorderSize = 0
        Me.btnFifaFS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFifaFS.Location = New System.Drawing.Point(850, 120)
        '
        'btnFifaMaster
        '
        Me.btnFifaMaster.FlatAppearance.BorderSize = 0
        Me.btnFifaMaster.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFifaMaster.Location = New System.Drawing.Point(850, 250)
        '
        'bbBar
        '
        Me.bbBar.Location = New System.Drawing.Point(121, 284)
        '
        'btnGo
        '
        Me.btnGo.BackColor = System.Drawing.Color.SlateGray
        Me.btnGo.BorderColor = System.Drawing.Color.SlateGray
        Me.btnGo.BorderSize = 5.0!
        Me.btnGo.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.btnGo.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.btnGo.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGo.ForeColor = System.Drawing.Color.YellowGreen
        Me.btnGo.HoverColor = System.Drawing.Color.ForestGreen
        Me.btnGo.IsMouseActive = True
        Me.btnGo.Location = New System.Drawing.Point(685, 634)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(95, 48)
        Me.btnGo.TabIndex = 32
        Me.btnGo.Text = "GO!"
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.SlateGray
        Me.btnExit.BorderColor = System.Drawing.Color.SlateGray
        Me.btnExit.BorderSize = 5.0!
        Me.btnExit.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.btnExit.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.btnExit.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.Tomato
        Me.btnExit.HoverColor = System.Drawing.Color.Firebrick
        Me.btnExit.IsMouseActive = True
        Me.btnExit.Location = New System.Drawing.Point(781, 634)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(95, 48)
        Me.btnExit.TabIndex = 33
        Me.btnExit.Text = "EXIT"
        '
        'btnMinimize
        '
        Me.btnMinimize.BackColor = System.Drawing.Color.Transparent
        Me.btnMinimize.BackgroundImage = CType(resources.GetObject("btnMinimize.BackgroundImage"), System.Drawing.Image)
        Me.btnMinimize.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnMinimize.FlatAppearance.BorderSize = 0
        Me.btnMinimize.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinimize.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimize.ForeColor = System.Drawing.Color.SkyBlue
        Me.btnMinimize.Location = New System.Drawing.Point(1006, 5)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(22, 16)
        Me.btnMinimize.TabIndex = 44
        Me.btnMinimize.Text = "-"
        Me.btnMinimize.UseVisualStyleBackColor = False
        '
        'btnCommand
        '
        Me.btnCommand.BackColor = System.Drawing.Color.SlateGray
        Me.btnCommand.BorderColor = System.Drawing.Color.SlateGray
        Me.btnCommand.BorderSize = 5.0!
        Me.btnCommand.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.btnCommand.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.btnCommand.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCommand.ForeColor = System.Drawing.Color.Gold
        Me.btnCommand.HoverColor = System.Drawing.Color.Goldenrod
        Me.btnCommand.IsMouseActive = True
        Me.btnCommand.Location = New System.Drawing.Point(493, 634)
        Me.btnCommand.Name = "btnCommand"
        Me.btnCommand.Size = New System.Drawing.Size(95, 48)
        Me.btnCommand.TabIndex = 45
        Me.btnCommand.Text = "ACTION"
        '
        'btnDBUpdate
        '
        Me.btnDBUpdate.BackColor = System.Drawing.Color.SlateGray
        Me.btnDBUpdate.BorderColor = System.Drawing.Color.SlateGray
        Me.btnDBUpdate.BorderSize = 5.0!
        Me.btnDBUpdate.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.btnDBUpdate.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.btnDBUpdate.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBUpdate.ForeColor = System.Drawing.Color.YellowGreen
        Me.btnDBUpdate.HoverColor = System.Drawing.Color.ForestGreen
        Me.btnDBUpdate.IsMouseActive = True
        Me.btnDBUpdate.Location = New System.Drawing.Point(589, 634)
        Me.btnDBUpdate.Name = "btnDBUpdate"
        Me.btnDBUpdate.Size = New System.Drawing.Size(95, 48)
        Me.btnDBUpdate.TabIndex = 46
        Me.btnDBUpdate.Text = "UPDATE"
        '
        'btnDBCancel
        '
        Me.btnDBCancel.BackColor = System.Drawing.Color.SlateGray
        Me.btnDBCancel.BorderColor = System.Drawing.Color.SlateGray
        Me.btnDBCancel.BorderSize = 5.0!
        Me.btnDBCancel.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.btnDBCancel.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.btnDBCancel.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBCancel.ForeColor = System.Drawing.Color.Tomato
        Me.btnDBCancel.HoverColor = System.Drawing.Color.Firebrick
        Me.btnDBCancel.IsMouseActive = True
        Me.btnDBCancel.Location = New System.Drawing.Point(589, 580)
        Me.btnDBCancel.Name = "btnDBCancel"
        Me.btnDBCancel.Size = New System.Drawing.Size(95, 48)
        Me.btnDBCancel.TabIndex = 34
        Me.btnDBCancel.Text = "CANCEL"
        '
        'i68FifaFullForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.ClientSize = New System.Drawing.Size(1036, 768)
        Me.Controls.Add(Me.btnDBCancel)
        Me.Controls.Add(Me.btnDBUpdate)
        Me.Controls.Add(Me.btnCommand)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnMinimize)
        Me.CurrentOperationLabelText = "Current operation"
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.MainLabelText = "Main Label"
        Me.Name = "i68FifaFullForm"
        Me.StatusLabelText = "Status Label"
        Me.Controls.SetChildIndex(Me.cbJobs, 0)
        Me.Controls.SetChildIndex(Me.btnMinimize, 0)
        Me.Controls.SetChildIndex(Me.btnFifaMaster, 0)
        Me.Controls.SetChildIndex(Me.btnFifaFS, 0)
        Me.Controls.SetChildIndex(Me.lblMain, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnFlag, 0)
        Me.Controls.SetChildIndex(Me.bbBar, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.btnGo, 0)
        Me.Controls.SetChildIndex(Me.btnCommand, 0)
        Me.Controls.SetChildIndex(Me.btnDBUpdate, 0)
        Me.Controls.SetChildIndex(Me.btnDBCancel, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnMinimize As System.Windows.Forms.Button
    Public WithEvents btnCommand As belriLia.i68BevelButton
    Public WithEvents btnDBUpdate As belriLia.i68BevelButton
    Public WithEvents btnDBCancel As belriLia.i68BevelButton
End Class
