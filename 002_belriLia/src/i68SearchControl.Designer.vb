<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68SearchControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esplicita il Dispose per pulire l'elenco dei componenti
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
        Me.textbox = New System.Windows.Forms.TextBox
        Me.searchbutton = New belriLia.i68BevelButton
        Me.errorbutton = New belriLia.i68BevelButton
        Me.SuspendLayout()
        '
        'textbox
        '
        Me.textbox.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textbox.Location = New System.Drawing.Point(0, 0)
        Me.textbox.Name = "textbox"
        Me.textbox.Size = New System.Drawing.Size(175, 22)
        Me.textbox.TabIndex = 1
        '
        'searchbutton
        '
        Me.searchbutton.BackColor = System.Drawing.Color.ForestGreen
        Me.searchbutton.BorderColor = System.Drawing.Color.ForestGreen
        Me.searchbutton.BorderSize = 2.0!
        Me.searchbutton.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.searchbutton.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.searchbutton.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.searchbutton.ForeColor = System.Drawing.Color.White
        Me.searchbutton.HoverColor = System.Drawing.Color.DarkSeaGreen
        Me.searchbutton.IsMouseActive = True
        Me.searchbutton.Location = New System.Drawing.Point(176, 0)
        Me.searchbutton.Name = "searchbutton"
        Me.searchbutton.Size = New System.Drawing.Size(40, 22)
        Me.searchbutton.TabIndex = 2
        Me.searchbutton.Text = "CLOSE"
        '
        'errorbutton
        '
        Me.errorbutton.BackColor = System.Drawing.Color.Firebrick
        Me.errorbutton.BorderColor = System.Drawing.Color.Firebrick
        Me.errorbutton.BorderSize = 2.0!
        Me.errorbutton.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.errorbutton.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.errorbutton.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.errorbutton.ForeColor = System.Drawing.Color.White
        Me.errorbutton.HoverColor = System.Drawing.Color.Red
        Me.errorbutton.IsMouseActive = True
        Me.errorbutton.Location = New System.Drawing.Point(176, 1)
        Me.errorbutton.Name = "errorbutton"
        Me.errorbutton.Size = New System.Drawing.Size(40, 21)
        Me.errorbutton.TabIndex = 6
        Me.errorbutton.Text = "LOST"
        Me.errorbutton.Visible = False
        '
        'i68SearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.searchbutton)
        Me.Controls.Add(Me.textbox)
        Me.Controls.Add(Me.errorbutton)
        Me.Name = "i68SearchControl"
        Me.Size = New System.Drawing.Size(216, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textbox As System.Windows.Forms.TextBox
    Public WithEvents searchbutton As belriLia.i68BevelButton
    Public WithEvents errorbutton As belriLia.i68BevelButton

End Class
