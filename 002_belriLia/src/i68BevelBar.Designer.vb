<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68BevelBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.box = New belriLia.i68BevelBox()
        Me.button = New belriLia.i68BevelButton()
        Me.bar = New System.Windows.Forms.ProgressBar()
        Me.label = New System.Windows.Forms.Label()
        Me.box.SuspendLayout()
        Me.SuspendLayout()
        '
        'box
        '
        Me.box.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.box.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.box.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.box.BorderSize = 5.0!
        Me.box.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.box.Controls.Add(Me.button)
        Me.box.Controls.Add(Me.bar)
        Me.box.Controls.Add(Me.label)
        Me.box.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.box.Location = New System.Drawing.Point(0, 0)
        Me.box.Name = "box"
        Me.box.Size = New System.Drawing.Size(364, 64)
        Me.box.TabIndex = 34
        '
        'button
        '
        Me.button.BackColor = System.Drawing.Color.RoyalBlue
        Me.button.BorderColor = System.Drawing.Color.RoyalBlue
        Me.button.BorderSize = 2.0!
        Me.button.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.button.DisabledMode = belriLia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.button.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button.ForeColor = System.Drawing.Color.White
        Me.button.HoverColor = System.Drawing.Color.CornflowerBlue
        Me.button.IsMouseActive = True
        Me.button.Location = New System.Drawing.Point(299, 9)
        Me.button.Name = "button"
        Me.button.Size = New System.Drawing.Size(50, 18)
        Me.button.TabIndex = 31
        Me.button.Text = "LOG"
        '
        'bar
        '
        Me.bar.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.bar.Location = New System.Drawing.Point(12, 29)
        Me.bar.Name = "bar"
        Me.bar.Size = New System.Drawing.Size(340, 22)
        Me.bar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.bar.TabIndex = 29
        '
        'label
        '
        Me.label.BackColor = System.Drawing.Color.Transparent
        Me.label.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label.ForeColor = System.Drawing.Color.DarkOrange
        Me.label.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.label.Location = New System.Drawing.Point(13, 9)
        Me.label.Name = "label"
        Me.label.Size = New System.Drawing.Size(280, 18)
        Me.label.TabIndex = 30
        Me.label.Text = "Operazione corrente"
        '
        'i68BevelBar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.box)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "i68BevelBar"
        Me.Size = New System.Drawing.Size(364, 64)
        Me.box.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label As System.Windows.Forms.Label
    Friend WithEvents bar As System.Windows.Forms.ProgressBar
    Friend WithEvents button As belriLia.i68BevelButton
    Public WithEvents box As belriLia.i68BevelBox

End Class
