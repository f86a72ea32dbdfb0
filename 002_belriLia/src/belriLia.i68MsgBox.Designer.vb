Partial Class i68MsgBox
    Inherits Form

#Region "Controls"

    Friend WithEvents lblTitle As i68Label
    Friend WithEvents lblMessage As i68Label
    Friend WithEvents txtInput As i68TextBox
    Friend WithEvents txtRange As i68TextBox
    Friend WithEvents OkButton As i68BevelButton
    Friend WithEvents NoButton As i68BevelButton
    Friend WithEvents NullButton As i68BevelButton
    Friend WithEvents YesButton As i68BevelButton

#End Region

    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'i68MsgBox
        '
        AutoScaleDimensions = New SizeF(120.0!, 120.0!)
        AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(355, 328)
        Font = New Font("Arial", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Margin = New Padding(4, 4, 4, 4)
        Name = "i68MsgBox"
        ResumeLayout(False)

    End Sub
End Class
