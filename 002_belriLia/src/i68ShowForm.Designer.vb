<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68ShowForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.mnuDestro = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDxClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDelay = New System.Windows.Forms.Timer(Me.components)
        Me.bbox = New belriLia.i68BevelBox()
        Me.lblInfo = New belriLia.i68ShadowLabel()
        Me.picbox = New System.Windows.Forms.PictureBox()
        Me.textbox = New System.Windows.Forms.RichTextBox()
        Me.webbox = New System.Windows.Forms.WebBrowser()
        Me.mnuDestro.SuspendLayout()
        Me.bbox.SuspendLayout()
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuDestro
        '
        Me.mnuDestro.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDxClose})
        Me.mnuDestro.Name = "mnuDestro"
        Me.mnuDestro.Size = New System.Drawing.Size(136, 26)
        '
        'mnuDxClose
        '
        Me.mnuDxClose.Name = "mnuDxClose"
        Me.mnuDxClose.Size = New System.Drawing.Size(135, 22)
        Me.mnuDxClose.Text = "Close Panel"
        '
        'tmrDelay
        '
        Me.tmrDelay.Interval = 1200
        '
        'bbox
        '
        Me.bbox.BackColor = System.Drawing.SystemColors.Control
        Me.bbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bbox.BorderColor = System.Drawing.SystemColors.Control
        Me.bbox.BorderSize = 5.0!
        Me.bbox.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Inset
        Me.bbox.ContextMenuStrip = Me.mnuDestro
        Me.bbox.Controls.Add(Me.lblInfo)
        Me.bbox.Controls.Add(Me.picbox)
        Me.bbox.Controls.Add(Me.textbox)
        Me.bbox.Controls.Add(Me.webbox)
        Me.bbox.Location = New System.Drawing.Point(0, 0)
        Me.bbox.Name = "bbox"
        Me.bbox.Size = New System.Drawing.Size(674, 390)
        Me.bbox.TabIndex = 4
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.FlashingInterval = 250
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblInfo.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblInfo.HoverForeColor = System.Drawing.Color.Gainsboro
        Me.lblInfo.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblInfo.IsFlashingEnabled = False
        Me.lblInfo.IsMouseActive = False
        Me.lblInfo.Location = New System.Drawing.Point(3, 352)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.ShadowColor = System.Drawing.Color.Black
        Me.lblInfo.ShadowOffsets = New System.Drawing.Point(5, 6)
        Me.lblInfo.Size = New System.Drawing.Size(819, 79)
        Me.lblInfo.TabIndex = 39
        Me.lblInfo.Text = "Press F12 to Pause/Resume Showview"
        Me.lblInfo.Visible = False
        '
        'picbox
        '
        Me.picbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picbox.ContextMenuStrip = Me.mnuDestro
        Me.picbox.Location = New System.Drawing.Point(259, 25)
        Me.picbox.Name = "picbox"
        Me.picbox.Size = New System.Drawing.Size(85, 250)
        Me.picbox.TabIndex = 6
        Me.picbox.TabStop = False
        '
        'textbox
        '
        Me.textbox.AutoWordSelection = True
        Me.textbox.BackColor = System.Drawing.Color.Lavender
        Me.textbox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.textbox.ContextMenuStrip = Me.mnuDestro
        Me.textbox.Location = New System.Drawing.Point(12, 25)
        Me.textbox.Name = "textbox"
        Me.textbox.ReadOnly = True
        Me.textbox.Size = New System.Drawing.Size(107, 250)
        Me.textbox.TabIndex = 4
        Me.textbox.Text = ""
        '
        'webbox
        '
        Me.webbox.AllowNavigation = False
        Me.webbox.ContextMenuStrip = Me.mnuDestro
        Me.webbox.IsWebBrowserContextMenuEnabled = False
        Me.webbox.Location = New System.Drawing.Point(137, 25)
        Me.webbox.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webbox.Name = "webbox"
        Me.webbox.Size = New System.Drawing.Size(116, 250)
        Me.webbox.TabIndex = 5
        '
        'i68ShowForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(686, 402)
        Me.ContextMenuStrip = Me.mnuDestro
        Me.Controls.Add(Me.bbox)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "i68ShowForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.mnuDestro.ResumeLayout(False)
        Me.bbox.ResumeLayout(False)
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bbox As i68BevelBox
    Friend WithEvents textbox As System.Windows.Forms.RichTextBox
    Friend WithEvents webbox As System.Windows.Forms.WebBrowser
    Friend WithEvents picbox As System.Windows.Forms.PictureBox
    Friend WithEvents mnuDestro As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDxClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrDelay As System.Windows.Forms.Timer
    Public WithEvents lblInfo As belriLia.i68ShadowLabel
End Class
