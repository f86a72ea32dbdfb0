''' <summary>
''' A label that switches to hover colours while the mouse rests on it and can blink on a background
''' thread. On hover it saves the current ForeColor and BackColor into the stored fields and applies
''' the hover colours. Leaving restores the saved pair. EnableFlashing starts a thread that runs
''' MakeFlashing, which toggles Visible every FlashingInterval milliseconds until DisableFlashing
''' clears IsFlashingEnabled, and then leaves the label visible.
''' </summary>
Public Class i68ActiveLabel
    Inherits Label

#Region "Private Fields"

    'Flashing Labels
    Private _IsFlashingEnabled As Boolean = False

#End Region

#Region "Properties"

    Private StoredBackcolor As Color
    Private StoredForeColor As Color

    Public Property HoverBackcolor As Color
    Public Property HoverForeColor As Color

    Public Property IsMouseActive As Boolean = True

    Public Property FlashingInterval As Integer
    Public Property IsFlashingEnabled() As Boolean
        Get
            Return _IsFlashingEnabled
        End Get
        Set(ByVal value As Boolean)
            If _IsFlashingEnabled <> value Then

                _IsFlashingEnabled = value

            End If
        End Set
    End Property

#End Region

#Region " Public Methods"

    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        MyBase.OnMouseHover(e)
        If (IsMouseActive) Then
            ' This saves whatever colours are current when the hover happens, and OnMouseLeave
            ' restores exactly these.
            If (StoredForeColor <> ForeColor) Then StoredForeColor = ForeColor
            If (StoredBackcolor <> BackColor) Then StoredBackcolor = BackColor
            Me.ForeColor = HoverForeColor
            Me.BackColor = HoverBackcolor
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        If (IsMouseActive) Then
            Me.ForeColor = StoredForeColor
            Me.BackColor = StoredBackcolor
            Me.Invalidate()
        End If
    End Sub

    Public Sub New()
        IsMouseActive = True
        IsFlashingEnabled = False
        FlashingInterval = 250

        'Schrift und Hintergrundfarbe
        ForeColor = Color.DarkOrange
        BackColor = Color.Transparent
        HoverForeColor = Color.LimeGreen
        HoverBackcolor = Color.Black
        ' Seeding the stored colours means a leave with no earlier hover restores DarkOrange on
        ' Transparent.
        StoredForeColor = Me.ForeColor
        StoredBackcolor = Me.BackColor

    End Sub

    'Stellt das flashing abschaltbar zur verfügung
    Public Sub DisableFlashing()
        IsFlashingEnabled = False
    End Sub

    'Erlaubt es das label flashing zu machen
    Public Sub EnableFlashing()
        IsFlashingEnabled = True
        ' Each call starts its own thread, and every such thread keeps looping until the shared
        ' flag goes false.
        Dim t As New Threading.Thread(AddressOf MakeFlashing)
        t.IsBackground = True
        t.Start()
    End Sub

    'Führt das eigentliche FLashing aus
    Public Sub MakeFlashing()
        Do While IsFlashingEnabled
            Me.Visible = Not Me.Visible
            Me.Refresh()
            ' The interval is in milliseconds, so the default 250 gives four toggles, or two full
            ' blinks, per second.
            Threading.Thread.Sleep(FlashingInterval)
        Loop
        ' Once flashing stops, the label always ends up visible, whichever state the last toggle
        ' left it in.
        Me.Visible = True
        Me.Refresh()
    End Sub

#End Region

End Class
