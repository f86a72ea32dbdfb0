<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68FifaCompactForm
    Inherits belriLia.i68FifaForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnGo = New belriLia.i68BevelButton()
        Me.btnExit = New belriLia.i68BevelButton()
        Me.SuspendLayout()
        '
        'btnFlag
        '
        Me.btnFlag.FlatAppearance.BorderSize = 0
        Me.btnFlag.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'lblStatus
        '
        Me.lblStatus.Size = New System.Drawing.Size(429, 30)
        '
        'lblMain
        '
        Me.lblMain.Size = New System.Drawing.Size(429, 30)
        '
        'btnFifaFS
        '
        Me.btnFifaFS.FlatAppearance.BorderSize = 0
        Me.btnFifaFS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'btnFifaMaster
        '
        Me.btnFifaMaster.FlatAppearance.BorderSize = 0
        Me.btnFifaMaster.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'bbBar
        '
        Me.bbBar.Location = New System.Drawing.Point(110, 276)
        '
        'cbJobs
        '
        Me.cbJobs.Location = New System.Drawing.Point(120, 307)
        '
        'btnRevMod
        '
        Me.btnRevMod.FlatAppearance.BorderSize = 0
        Me.btnRevMod.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'btnGo
        '
        Me.btnGo.BackColor = System.Drawing.Color.SlateGray
        Me.btnGo.BorderColor = System.Drawing.Color.SlateGray
        Me.btnGo.BorderSize = 5.0!
        Me.btnGo.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.btnGo.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.btnGo.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGo.ForeColor = System.Drawing.Color.YellowGreen
        Me.btnGo.HoverColor = System.Drawing.Color.ForestGreen
        Me.btnGo.IsMouseActive = True
        Me.btnGo.Location = New System.Drawing.Point(19, 292)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(90, 48)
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
        Me.btnExit.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.Tomato
        Me.btnExit.HoverColor = System.Drawing.Color.Firebrick
        Me.btnExit.IsMouseActive = True
        Me.btnExit.Location = New System.Drawing.Point(475, 292)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(90, 48)
        Me.btnExit.TabIndex = 33
        Me.btnExit.Text = "EXIT"
        '
        'i68FifaCompactForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.ClientSize = New System.Drawing.Size(638, 396)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.btnExit)
        Me.CurrentOperationLabelText = "Current operation"
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.MainLabelText = "Main Label"
        Me.Name = "i68FifaCompactForm"
        Me.StatusLabelText = "Status Label"
        Me.Controls.SetChildIndex(Me.btnRevMod, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.bbBar, 0)
        Me.Controls.SetChildIndex(Me.cbJobs, 0)
        Me.Controls.SetChildIndex(Me.lblMain, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnFifaMaster, 0)
        Me.Controls.SetChildIndex(Me.btnFifaFS, 0)
        Me.Controls.SetChildIndex(Me.btnFlag, 0)
        Me.Controls.SetChildIndex(Me.btnGo, 0)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents btnGo As belriLia.i68BevelButton
    Public WithEvents btnExit As belriLia.i68BevelButton

End Class
