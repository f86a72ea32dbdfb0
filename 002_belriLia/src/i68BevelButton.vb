' A Panel-based push button that paints its own bevelled border and centred text. The BackColor
' setter also sets BorderColor, which derives the two edge colours: LightColor for the left and
' top edges, DarkColor for the right and bottom edges. A click toggles IsRaised and raises a
' private event. Its handler repaints at once, waits 250 ms on the calling thread and clears
' IsRaised again, so the button briefly shows a border half as wide. When IsMouseActive is on,
' mouse enter and leave swap BackColor between HoverColor and StoredBackcolor. Enable and Disable
' restore or grey the colours according to DisabledMode.
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.ComponentModel

<DefaultEvent("Click")> _
<ToolboxBitmap(GetType(Panel))> _
Public Class i68BevelButton
    Inherits Panel
    '*----------------------------*
    '| Private Fields
    '*----------------------------*

    Private _BorderColor As Color
    ''' <summary>
    ''' The None default only lasts until the constructor, which sets Solid.
    ''' </summary>
    Private _BorderStyle As ButtonBorderStyle = ButtonBorderStyle.None
    Private _BorderSize As Single
    Private _Text As String
    Private _IsRaised As Boolean
    Private _IsMouseActive As Boolean
    Private _HoverColor As Color
    ''' <summary>
    ''' Edge colours read by Draw3DBorder. The BorderColor setter recomputes them with factors 0.4
    ''' and 0.1; the hover code overwrites them with 0.42 and 0.62.
    ''' </summary>
    Private LightColor As Color
    Private DarkColor As Color
    Private GrayedBackcolor As Color = Color.Gray
    Private GrayedForecolor As Color = ControlPaint.Light(Color.Gray, 0.8)
    Private RaisedBorderSize As Single
    ''' <summary>
    ''' Last BackColor that was neither HoverColor nor the grey colour; mouse leave and Enable put
    ''' it back.
    ''' </summary>
    Private StoredBackcolor As Color
    Private StoredForecolor As Color

    ''' <summary>
    ''' True between mouse enter and leave whether or not the control is enabled; OnClick reads it
    ''' to decide whether to restore the hover colour.
    ''' </summary>
    Private IsMouseOn As Boolean


#Region "Properties"
    ''' <summary>
    ''' Picks which colours Disable greys: None keeps both stored colours, BackcolorOnly greys the
    ''' background, ForecolorOnly greys the text, and Full greys both.
    ''' </summary>
    Public Enum DisabledModes
        None
        BackcolorOnly
        ForecolorOnly
        Full
    End Enum

    Public Property DisabledMode As DisabledModes
    Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            ' Hover and grey colours are temporary, so they are not stored. Storing them would
            ' make mouse leave or Enable restore the wrong colour. A colour that happens to equal
            ' HoverColor is never stored either.
            If value <> HoverColor And value <> GrayedBackcolor Then StoredBackcolor = value
            ' The border follows the background, so any BorderColor set earlier is overwritten
            ' here.
            BorderColor = value
            If DesignMode Then Refresh()
        End Set
    End Property

    <Description("The border color used to paint the control.")> _
    <Category("Appearance")> _
    <DefaultValue(GetType(Color), "WindowFrame")> _
    Property BorderColor() As Color
        Get
            Return Me._BorderColor
        End Get
        Set(ByVal value As Color)
            Me._BorderColor = value
            Me.LightColor = ControlPaint.Light(value, 0.4F)
            Me.DarkColor = ControlPaint.Dark(value, 0.1F)
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    <Category("Appearance")> _
      <Description("The dimension of the border.")> _
      <DefaultValue(4)> _
      Property BorderSize() As Single
        Get
            Return Me._BorderSize
        End Get
        Set(ByVal value As Single)
            Me._BorderSize = value
            ' Values above 10 fall back to 2, not 10. For example, 12 gives a size of 2 and a
            ' raised size of 1.
            If Me._BorderSize > 10 Then Me._BorderSize = 2
            ' Int truncates the half: 5 gives 2.5, which becomes 2, and a size of 1 gives 0.
            Me.RaisedBorderSize = Int(Me._BorderSize / 2)
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property


    <Category("Appearance")> _
    <Description("The style of the border.")> _
    <DefaultValue(5)> _
    Overridable Property BorderStyle() As ButtonBorderStyle
        Get
            Return Me._BorderStyle
        End Get
        Set(ByVal value As ButtonBorderStyle)
            Me._BorderStyle = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Overrides Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
            ' The value is compared as read back from the base property, so assigning the grey
            ' colour leaves StoredForecolor unchanged.
            If MyBase.ForeColor <> GrayedForecolor Then StoredForecolor = value
            If DesignMode Then Refresh()
        End Set
    End Property

    <Category("Appearance")> _
    <DefaultValue(GetType(Color), "SkyBlue")> _
    <Description("The color used when mouse is over the control.")> _
    Property HoverColor() As Color
        Get
            Return Me._HoverColor
        End Get
        Set(ByVal value As Color)
            Me._HoverColor = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    <Description("Definisce se il controllo deve reagire o no al passaggio del mouse")> _
    <Category("Layout")> _
    <DefaultValue(False)> _
    Public Property IsMouseActive As Boolean
        Get
            Return _IsMouseActive
        End Get
        Set(ByVal value As Boolean)
            ' Resynchronises the border and bevel colours with the current background before the
            ' first mouse enter.
            If value = True Then BorderColor = BackColor
            _IsMouseActive = value
            If Me.DesignMode Then Invalidate()
        End Set
    End Property


    <Description("Imposta lo stato 'premuto' del pulsante")> _
    <Category("Layout")> _
    <DefaultValue(False)> _
    Public Property IsRaised As Boolean
        Get
            Return Me._IsRaised
        End Get
        Set(ByVal value As Boolean)
            Me._IsRaised = value
            ' Invalidates even at run time, because IsRaised changes on every click.
            Me.Invalidate()
        End Set
    End Property

    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <Category("Appearance")> _
    <Description("The text of the button.")> _
    Overrides Property Text() As String
        Get
            Return Me._Text
        End Get
        Set(ByVal value As String)
            Me._Text = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Border and text are drawn here through a Graphics object from the window handle, after the
    ''' base background. The border comes first so the text lies on top.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        Me.Draw3DBorder()
        ' A Nothing Text also equals "" in Visual Basic, so no text is drawn in that case either.
        If Me.Text <> "" Then Me.DrawString()
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        ' Normally goes from False to True. The handler of the event raised below sets it back to
        ' False after 250 ms.
        IsRaised = Not IsRaised
        MyBase.OnClick(e)
        ' The handler runs synchronously, so the hover restore below happens only after the 250 ms
        ' wait.
        RaiseEvent RaisedTimerEnabled()
        ' Click handlers may change BackColor. While the pointer stays over the enabled control,
        ' the hover colour and its bevel colours are put back, as on mouse enter.
        If Enabled = True And IsMouseActive = True And IsMouseOn = True Then
            BackColor = HoverColor
            LightColor = ControlPaint.Light(HoverColor, 0.42)
            DarkColor = ControlPaint.Dark(HoverColor, 0.62)
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        If (Enabled = True And IsMouseActive = True) Then
            ' Setting BackColor runs the BorderColor setter, which writes Light/Dark with 0.4 and
            ' 0.1. The two lines after it must follow so the stronger hover factors win.
            BackColor = HoverColor
            LightColor = ControlPaint.Light(HoverColor, 0.42)
            DarkColor = ControlPaint.Dark(HoverColor, 0.62)
            Invalidate()
        End If
        IsMouseOn = True
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        ' Restores StoredBackcolor whenever hover is active, even while the control is disabled.
        If IsMouseActive = True Then
            BackColor = StoredBackcolor
            LightColor = ControlPaint.Light(BackColor, 0.4)
            DarkColor = ControlPaint.Dark(BackColor, 0.1)
            Invalidate()
        End If
        IsMouseOn = False
        MyBase.OnMouseLeave(e)
    End Sub
#End Region

#Region "Timer"
    Private Event RaisedTimerEnabled()
    Private Sub HandleIsRaisedTime() Handles Me.RaisedTimerEnabled
        ' Refresh paints at once so the narrow raised border is visible during the sleep.
        Me.Refresh()
        Thread.Sleep(250)
        IsRaised = False
    End Sub

#End Region

#Region "Construtors"

    Sub New()
        MyBase.New()
        SetDefaultControlStyles()
        CustomizeLayout()
    End Sub

    Private Sub SetDefaultControlStyles()
        'set control styles - define the way this control is gonna behave
        ' Not under Mono: it paints the back buffer over what is drawn through the handle.
        Me.SetStyle(ControlStyles.DoubleBuffer, Type.GetType("Mono.Runtime") Is Nothing)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, False)
        ' Repaints on resize so the centred text and the border follow the new size.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Private Sub CustomizeLayout()
        Me.SuspendLayout()

        'Setting default properties
        BackColor = SystemColors.Control
        BorderColor = BackColor
        HoverColor = Color.SkyBlue
        ' Set explicitly even though the BackColor setter has just stored the same colour.
        StoredBackcolor = BackColor
        StoredForecolor = ForeColor
        DisabledMode = DisabledModes.ForecolorOnly
        BorderStyle = ButtonBorderStyle.Solid
        ' A size of 5 gives a RaisedBorderSize of 2; the next line recomputes that same value.
        BorderSize = 5
        RaisedBorderSize = Int(BorderSize / 2)
        IsRaised = False
        LightColor = ControlPaint.Light(BorderColor, 0.4)
        DarkColor = ControlPaint.Dark(BorderColor, 0.1)

        Me.ResumeLayout(False)

        If Me.DesignMode Then Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Both colours come from the stored fields, which never hold the grey values, so this undoes
    ''' any DisabledMode.
    ''' </summary>
    Sub Enable()
        Me.Enabled = True
        ForeColor = StoredForecolor
        BackColor = StoredBackcolor
    End Sub

    Sub Disable()
        Select Case DisabledMode
            Case DisabledModes.BackcolorOnly
                BackColor = GrayedBackcolor
                ForeColor = StoredForecolor
            Case DisabledModes.ForecolorOnly
                ' Also removes a hover background still shown when Disable is called.
                BackColor = StoredBackcolor
                ForeColor = GrayedForecolor
            Case DisabledModes.Full
                BackColor = GrayedBackcolor
                ForeColor = GrayedForecolor
            Case DisabledModes.None
                BackColor = StoredBackcolor
                ForeColor = StoredForecolor
        End Select
        Me.Enabled = False
    End Sub
#End Region

#Region "Drawing"
    Protected Sub Draw3DBorder()
        Dim ClientArea As Rectangle = Me.ClientRectangle
        ' A zero width or height is widened to 1 before drawing.
        If Me.ClientRectangle.Width = 0 Then ClientArea.Width += 1
        If Me.ClientRectangle.Height = 0 Then ClientArea.Height += 1
        Dim g As Graphics = Graphics.FromHwnd(Me.Handle)
        Dim p As New PaintEventArgs(g, ClientArea)

        If IsRaised = False Then
            ControlPaint.DrawBorder(p.Graphics, p.ClipRectangle, Me.LightColor, Me.BorderSize, Me.BorderStyle _
                                    , Me.LightColor, Me.BorderSize, Me.BorderStyle _
                                    , Me.DarkColor, Me.BorderSize, Me.BorderStyle _
                                    , Me.DarkColor, Me.BorderSize, Me.BorderStyle)
        Else
            ControlPaint.DrawBorder(p.Graphics, p.ClipRectangle, Me.LightColor, Me.RaisedBorderSize, Me.BorderStyle _
                                    , Me.LightColor, Me.RaisedBorderSize, Me.BorderStyle _
                                    , Me.DarkColor, Me.RaisedBorderSize, Me.BorderStyle _
                                    , Me.DarkColor, Me.RaisedBorderSize, Me.BorderStyle)
        End If

        g.Dispose()
        p.Dispose()

    End Sub

    Protected Sub DrawString()
        Dim g As Graphics = Graphics.FromHwnd(Me.Handle)
        Dim MeasuredString As SizeF = g.MeasureString(Me.Text, Me.Font)
        ' The measured size is a Single, and \ rounds it to an integer before dividing. For
        ' example, a width of 100 with text 40.6 wide gives 59.4, which rounds to 59, and 59 \ 2 =
        ' 29.
        Dim X As Integer = (Me.Width - MeasuredString.Width) \ 2
        Dim Y As Integer = (Me.Height - MeasuredString.Height) \ 2
        ' The brush uses the current ForeColor, so a greyed fore colour shows while disabled.
        Dim br As New SolidBrush(ForeColor)
        g.DrawString(Me.Text, Me.Font, br, X, Y)
        br.Dispose()
        g.Dispose()
    End Sub

#End Region

End Class
