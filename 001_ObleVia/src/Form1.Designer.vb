<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.regenexternbutton = New System.Windows.Forms.Button()
        Me.regeninternbutton = New System.Windows.Forms.Button()
        Me.fifapfadtitellabel = New System.Windows.Forms.Label()
        Me.fifapfadlabel = New System.Windows.Forms.Label()
        Me.filelistbox = New System.Windows.Forms.CheckedListBox()
        Me.savestatusbutton = New System.Windows.Forms.Button()
        Me.BigListBox = New System.Windows.Forms.ListBox()
        Me.myfhleditingbutton = New System.Windows.Forms.Button()
        Me.helpbutton = New System.Windows.Forms.Button()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.regensingleinternbutton = New System.Windows.Forms.Button()
        Me.regensingleexternbutton = New System.Windows.Forms.Button()
        Me.orderbynamebutton = New System.Windows.Forms.Button()
        Me.orderbytickedbutton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'regenexternbutton
        '
        Me.regenexternbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.regenexternbutton.Location = New System.Drawing.Point(12, 367)
        Me.regenexternbutton.Name = "regenexternbutton"
        Me.regenexternbutton.Size = New System.Drawing.Size(151, 55)
        Me.regenexternbutton.TabIndex = 5
        Me.regenexternbutton.Text = "Regen Eigene alle"
        Me.regenexternbutton.UseVisualStyleBackColor = False
        '
        'regeninternbutton
        '
        Me.regeninternbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.regeninternbutton.Location = New System.Drawing.Point(12, 428)
        Me.regeninternbutton.Name = "regeninternbutton"
        Me.regeninternbutton.Size = New System.Drawing.Size(151, 55)
        Me.regeninternbutton.TabIndex = 6
        Me.regeninternbutton.Text = "Regen Intern alle"
        Me.regeninternbutton.UseVisualStyleBackColor = False
        '
        'fifapfadtitellabel
        '
        Me.fifapfadtitellabel.AutoSize = True
        Me.fifapfadtitellabel.Location = New System.Drawing.Point(12, 184)
        Me.fifapfadtitellabel.Name = "fifapfadtitellabel"
        Me.fifapfadtitellabel.Size = New System.Drawing.Size(57, 13)
        Me.fifapfadtitellabel.TabIndex = 2
        Me.fifapfadtitellabel.Text = "Fifa Pfad:"
        Me.fifapfadtitellabel.Visible = False
        '
        'fifapfadlabel
        '
        Me.fifapfadlabel.AutoSize = True
        Me.fifapfadlabel.Location = New System.Drawing.Point(84, 184)
        Me.fifapfadlabel.Name = "fifapfadlabel"
        Me.fifapfadlabel.Size = New System.Drawing.Size(0, 13)
        Me.fifapfadlabel.TabIndex = 3
        Me.fifapfadlabel.Visible = False
        '
        'filelistbox
        '
        Me.filelistbox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filelistbox.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.filelistbox.FormattingEnabled = True
        Me.filelistbox.HorizontalScrollbar = True
        Me.filelistbox.Location = New System.Drawing.Point(169, 42)
        Me.filelistbox.Name = "filelistbox"
        Me.filelistbox.Size = New System.Drawing.Size(531, 589)
        Me.filelistbox.TabIndex = 1
        '
        'savestatusbutton
        '
        Me.savestatusbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.savestatusbutton.Enabled = False
        Me.savestatusbutton.Location = New System.Drawing.Point(12, 126)
        Me.savestatusbutton.Name = "savestatusbutton"
        Me.savestatusbutton.Size = New System.Drawing.Size(151, 55)
        Me.savestatusbutton.TabIndex = 2
        Me.savestatusbutton.Text = "Status Speichern"
        Me.savestatusbutton.UseVisualStyleBackColor = False
        '
        'BigListBox
        '
        Me.BigListBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BigListBox.FormattingEnabled = True
        Me.BigListBox.HorizontalScrollbar = True
        Me.BigListBox.Location = New System.Drawing.Point(12, 12)
        Me.BigListBox.Name = "BigListBox"
        Me.BigListBox.Size = New System.Drawing.Size(151, 108)
        Me.BigListBox.TabIndex = 0
        '
        'myfhleditingbutton
        '
        Me.myfhleditingbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.myfhleditingbutton.Location = New System.Drawing.Point(12, 565)
        Me.myfhleditingbutton.Name = "myfhleditingbutton"
        Me.myfhleditingbutton.Size = New System.Drawing.Size(151, 34)
        Me.myfhleditingbutton.TabIndex = 8
        Me.myfhleditingbutton.Text = "VelbeTro Editing"
        Me.myfhleditingbutton.UseVisualStyleBackColor = False
        '
        'helpbutton
        '
        Me.helpbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.helpbutton.Location = New System.Drawing.Point(12, 525)
        Me.helpbutton.Name = "helpbutton"
        Me.helpbutton.Size = New System.Drawing.Size(151, 34)
        Me.helpbutton.TabIndex = 7
        Me.helpbutton.Text = "Hilfe"
        Me.helpbutton.UseVisualStyleBackColor = False
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(12, 608)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(148, 23)
        Me.ProgressBar.TabIndex = 9
        '
        'regensingleinternbutton
        '
        Me.regensingleinternbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.regensingleinternbutton.Location = New System.Drawing.Point(12, 278)
        Me.regensingleinternbutton.Name = "regensingleinternbutton"
        Me.regensingleinternbutton.Size = New System.Drawing.Size(151, 55)
        Me.regensingleinternbutton.TabIndex = 4
        Me.regensingleinternbutton.Text = "Regen Intern"
        Me.regensingleinternbutton.UseVisualStyleBackColor = False
        '
        'regensingleexternbutton
        '
        Me.regensingleexternbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.regensingleexternbutton.Location = New System.Drawing.Point(12, 217)
        Me.regensingleexternbutton.Name = "regensingleexternbutton"
        Me.regensingleexternbutton.Size = New System.Drawing.Size(151, 55)
        Me.regensingleexternbutton.TabIndex = 3
        Me.regensingleexternbutton.Text = "Regen Eigene"
        Me.regensingleexternbutton.UseVisualStyleBackColor = False
        '
        'orderbynamebutton
        '
        Me.orderbynamebutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.orderbynamebutton.Enabled = False
        Me.orderbynamebutton.Location = New System.Drawing.Point(169, 12)
        Me.orderbynamebutton.Name = "orderbynamebutton"
        Me.orderbynamebutton.Size = New System.Drawing.Size(158, 24)
        Me.orderbynamebutton.TabIndex = 10
        Me.orderbynamebutton.Text = "Nach namen sortieren"
        Me.orderbynamebutton.UseVisualStyleBackColor = False
        '
        'orderbytickedbutton
        '
        Me.orderbytickedbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.orderbytickedbutton.Enabled = False
        Me.orderbytickedbutton.Location = New System.Drawing.Point(333, 12)
        Me.orderbytickedbutton.Name = "orderbytickedbutton"
        Me.orderbytickedbutton.Size = New System.Drawing.Size(158, 24)
        Me.orderbytickedbutton.TabIndex = 11
        Me.orderbytickedbutton.Text = "Nach anhaken sortieren"
        Me.orderbytickedbutton.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(712, 642)
        Me.Controls.Add(Me.orderbytickedbutton)
        Me.Controls.Add(Me.orderbynamebutton)
        Me.Controls.Add(Me.regensingleinternbutton)
        Me.Controls.Add(Me.regensingleexternbutton)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.helpbutton)
        Me.Controls.Add(Me.myfhleditingbutton)
        Me.Controls.Add(Me.BigListBox)
        Me.Controls.Add(Me.savestatusbutton)
        Me.Controls.Add(Me.filelistbox)
        Me.Controls.Add(Me.fifapfadlabel)
        Me.Controls.Add(Me.fifapfadtitellabel)
        Me.Controls.Add(Me.regeninternbutton)
        Me.Controls.Add(Me.regenexternbutton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(728, 678)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents regenexternbutton As System.Windows.Forms.Button
    Friend WithEvents regeninternbutton As System.Windows.Forms.Button
    Friend WithEvents fifapfadtitellabel As System.Windows.Forms.Label
    Friend WithEvents fifapfadlabel As System.Windows.Forms.Label
    Friend WithEvents filelistbox As System.Windows.Forms.CheckedListBox
    Friend WithEvents savestatusbutton As System.Windows.Forms.Button
    Friend WithEvents BigListBox As System.Windows.Forms.ListBox
    Friend WithEvents myfhleditingbutton As System.Windows.Forms.Button
    Friend WithEvents helpbutton As System.Windows.Forms.Button
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents regensingleinternbutton As System.Windows.Forms.Button
    Friend WithEvents regensingleexternbutton As System.Windows.Forms.Button
    Friend WithEvents orderbynamebutton As System.Windows.Forms.Button
    Friend WithEvents orderbytickedbutton As System.Windows.Forms.Button
End Class
