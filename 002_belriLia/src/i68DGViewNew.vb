''' <summary>
''' Grid view that turns on double buffering when built and draws bold, control-coloured column
''' headers instead of visual-style ones.
''' </summary>
Public Class i68DGViewNew
    Inherits DataGridView
    Public Property IsDoubleBuffered As Boolean
        Get
            Return MyBase.DoubleBuffered
        End Get
        Set(value As Boolean)
            MyBase.DoubleBuffered = value
            ' Repaints so the new buffering setting takes effect at once.
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        IsDoubleBuffered = True
        ' With visual styles on, the header colours set below would be ignored.
        MyBase.EnableHeadersVisualStyles = False
        SetColumnHeaderStyle()
    End Sub

    Private Sub SetColumnHeaderStyle()
        With MyBase.ColumnHeadersDefaultCellStyle
            .BackColor = Color.FromKnownColor(KnownColor.Control)
            .ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            .Font = New Font(MyBase.Font, FontStyle.Bold)
        End With
    End Sub
End Class
