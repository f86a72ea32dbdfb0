<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68DataBox
    Inherits System.Windows.Forms.UserControl

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.box = New belriLia.i68BevelBox
        Me.searchtext = New belriLia.i68TextBox
        Me.grid = New belriLia.i68DGView
        Me.searchbutton = New belriLia.i68BevelButton
        Me.combo = New System.Windows.Forms.ComboBox
        Me.box.SuspendLayout()
        CType(Me.grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'box
        '
        Me.box.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.box.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.box.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.box.BorderSize = 5.0!
        Me.box.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.box.Controls.Add(Me.searchtext)
        Me.box.Controls.Add(Me.grid)
        Me.box.Controls.Add(Me.searchbutton)
        Me.box.Controls.Add(Me.combo)
        Me.box.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.box.Location = New System.Drawing.Point(0, 0)
        Me.box.Name = "box"
        Me.box.Size = New System.Drawing.Size(850, 420)
        Me.box.TabIndex = 34
        '
        'searchtext
        '
        Me.searchtext.BorderColor = System.Drawing.SystemColors.WindowText
        Me.searchtext.BorderMode = belriLia.i68TextBox.BorderStyles.Fixed3D
        Me.searchtext.DisabledColor = System.Drawing.Color.SkyBlue
        Me.searchtext.DisabledColorMode = 1
        Me.searchtext.Location = New System.Drawing.Point(620, 18)
        Me.searchtext.Name = "searchtext"
        Me.searchtext.Size = New System.Drawing.Size(172, 22)
        Me.searchtext.TabIndex = 4
        '
        'grid
        '
        Me.grid.AllowDrop = True
        Me.grid.AllowUserToOrderColumns = True
        Me.grid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grid.EnableHeadersVisualStyles = False
        Me.grid.Location = New System.Drawing.Point(16, 41)
        Me.grid.Name = "grid"
        Me.grid.Size = New System.Drawing.Size(817, 355)
        Me.grid.TabIndex = 0
        '
        'searchbutton
        '
        Me.searchbutton.BackColor = System.Drawing.Color.ForestGreen
        Me.searchbutton.BorderColor = System.Drawing.Color.ForestGreen
        Me.searchbutton.BorderSize = 0.0!
        Me.searchbutton.BorderStyle = System.Windows.Forms.ButtonBorderStyle.None
        Me.searchbutton.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.searchbutton.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.searchbutton.ForeColor = System.Drawing.Color.White
        Me.searchbutton.HoverColor = System.Drawing.Color.DarkSeaGreen
        Me.searchbutton.IsMouseActive = True
        Me.searchbutton.Location = New System.Drawing.Point(793, 18)
        Me.searchbutton.Name = "searchbutton"
        Me.searchbutton.Size = New System.Drawing.Size(40, 24)
        Me.searchbutton.TabIndex = 3
        Me.searchbutton.Text = "TROVA"
        '
        'combo
        '
        Me.combo.FormattingEnabled = True
        Me.combo.Location = New System.Drawing.Point(16, 18)
        Me.combo.Name = "combo"
        Me.combo.Size = New System.Drawing.Size(253, 24)
        Me.combo.TabIndex = 1
        '
        'i68DataBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.box)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "i68DataBox"
        Me.Size = New System.Drawing.Size(850, 420)
        Me.box.ResumeLayout(False)
        Me.box.PerformLayout()
        CType(Me.grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents box As belriLia.i68BevelBox
    Friend WithEvents grid As belriLia.i68DGView
    Friend WithEvents combo As System.Windows.Forms.ComboBox
    Public WithEvents searchbutton As belriLia.i68BevelButton
    Friend WithEvents searchtext As belriLia.i68TextBox

End Class
