Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68SpotForm
    Inherits Form

    Friend WithEvents picTitle As PictureBox
    Public WithEvents lblStatus As i68ShadowLabel
    Public WithEvents lblMain As i68ShadowLabel

    Private Sub InitializeComponent()
        Me.picTitle = New System.Windows.Forms.PictureBox()
        Me.lblStatus = New i68ShadowLabel()
        Me.lblMain = New i68ShadowLabel()
        CType(Me.picTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTitle
        '
        Me.picTitle.BackColor = System.Drawing.Color.Transparent
        Me.picTitle.BackgroundImage = My.Resources.Resources.Title
        Me.picTitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picTitle.Location = New System.Drawing.Point(75, 54)
        Me.picTitle.Name = "picTitle"
        Me.picTitle.Size = New System.Drawing.Size(764, 135)
        Me.picTitle.TabIndex = 0
        Me.picTitle.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblStatus.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblStatus.HoverForeColor = System.Drawing.Color.Aquamarine
        Me.lblStatus.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblStatus.IsMouseActive = False
        Me.lblStatus.Location = New System.Drawing.Point(95, 458)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.ShadowColor = System.Drawing.Color.Black
        Me.lblStatus.ShadowOffsets = New System.Drawing.Point(5, 4)
        Me.lblStatus.Size = New System.Drawing.Size(373, 29)
        Me.lblStatus.TabIndex = 39
        Me.lblStatus.Text = "Status Label"
        '
        'lblMain
        '
        Me.lblMain.BackColor = System.Drawing.Color.Transparent
        Me.lblMain.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMain.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblMain.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblMain.HoverForeColor = System.Drawing.Color.Gainsboro
        Me.lblMain.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblMain.IsMouseActive = False
        Me.lblMain.Location = New System.Drawing.Point(93, 192)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.ShadowColor = System.Drawing.Color.Black
        Me.lblMain.ShadowOffsets = New System.Drawing.Point(5, 4)
        Me.lblMain.Size = New System.Drawing.Size(374, 29)
        Me.lblMain.TabIndex = 40
        Me.lblMain.Text = "Main Label"
        '
        'i68SpotForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackgroundImage = My.Resources.Resources.SFAmethyst
        Me.ClientSize = New System.Drawing.Size(1024, 600)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblMain)
        Me.Controls.Add(Me.picTitle)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "i68SpotForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        CType(Me.picTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
