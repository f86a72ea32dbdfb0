Imports System.Drawing
Imports System.ComponentModel

''' <summary>
''' TextBox with a border drawn over its edge in BorderColor (flat, or sunken with a light and a
''' dark edge) and a colour for the disabled state chosen by DisabledColorMode.
''' </summary>
<ToolboxBitmap(GetType(TextBox))> _
Public Class i68TextBox
    Inherits TextBox

    ''' <summary>
    ''' None makes WndProc skip the border, FixedSingle draws a one-pixel line in BorderColor, and
    ''' Fixed3D, the default, draws a two-tone edge from shades of BorderColor.
    ''' </summary>
    Public Enum BorderStyles
        None
        FixedSingle
        Fixed3D
    End Enum

    Private _BorderMode As BorderStyles = BorderStyles.Fixed3D
    Private _BorderColor As Color = SystemColors.WindowFrame
    Private _DisabledColor As Color = Color.Gray
    ''' <summary>
    ''' OnEnabledChanged acts only on BackcolorOnly, ForecolorOnly and Full; any other value of this
    ''' borrowed enum leaves both colours as they are while disabled.
    ''' </summary>
    Private _DisabledColorMode As i68BevelButton.DisabledModes = i68BevelButton.DisabledModes.BackcolorOnly
    ''' <summary>
    ''' Both stay Color.Empty until the first disable, which lets enabling a control that was never
    ''' disabled leave its colours untouched.
    ''' </summary>
    Private StoredBackcolor As Color
    Private StoredForecolor As Color

    <Category("Appearance")> _
    <Description("The border drawn over the edge of the control.")> _
    Property BorderMode() As BorderStyles
        Get
            Return _BorderMode
        End Get
        Set(ByVal value As BorderStyles)
            _BorderMode = value
            ' Outside the designer no repaint is requested, so a new setting shows at the next
            ' WM_PAINT; the other three appearance setters work the same way.
            If DesignMode Then Invalidate()
        End Set
    End Property

    <Category("Appearance")> _
    <Description("The border color used to paint the control.")> _
    Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
            If DesignMode Then Invalidate()
        End Set
    End Property

    <Category("Appearance")> _
    <Description("The color shown while the control is disabled.")> _
    Property DisabledColor() As Color
        Get
            Return _DisabledColor
        End Get
        Set(ByVal value As Color)
            _DisabledColor = value
            If DesignMode Then Invalidate()
        End Set
    End Property

    <Category("Appearance")> _
    <Description("Which colours DisabledColor replaces while the control is disabled.")> _
    Property DisabledColorMode() As i68BevelButton.DisabledModes
        Get
            Return _DisabledColorMode
        End Get
        Set(ByVal value As i68BevelButton.DisabledModes)
            _DisabledColorMode = value
            If DesignMode Then Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        ' The colours in use are kept on disabling and put back on enabling.
        If Not Enabled Then
            ' The colours are saved before they are replaced, and any colour set while disabled is
            ' overwritten by these on enabling.
            StoredBackcolor = BackColor
            StoredForecolor = ForeColor
            ' Full matches both this line and the next, so the background and the text both take
            ' DisabledColor.
            If _DisabledColorMode = i68BevelButton.DisabledModes.BackcolorOnly Or _DisabledColorMode = i68BevelButton.DisabledModes.Full Then BackColor = _DisabledColor
            If _DisabledColorMode = i68BevelButton.DisabledModes.ForecolorOnly Or _DisabledColorMode = i68BevelButton.DisabledModes.Full Then ForeColor = _DisabledColor
        ElseIf Not StoredBackcolor.IsEmpty Then
            BackColor = StoredBackcolor
            ForeColor = StoredForecolor
        End If
        ' The base call comes after the swap, so EnabledChanged handlers already see the new
        ' colours.
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' WM_PAINT: the text box paints itself, then the border goes on top.
        If m.Msg = &HF And _BorderMode <> BorderStyles.None Then DrawBorder()
    End Sub

    Protected Sub DrawBorder()
        ' Drawing through the window handle paints straight onto the client area, over the text
        ' box's own painting and outside any paint event.
        Dim g As Graphics = Graphics.FromHwnd(Me.Handle)
        If _BorderMode = BorderStyles.FixedSingle Then
            ' ClientRectangle puts the line on the outermost ring of client pixels.
            ControlPaint.DrawBorder(g, ClientRectangle, _BorderColor, ButtonBorderStyle.Solid)
        Else
            ' Sunken: dark left and top edges over light right and bottom edges.
            Dim LightColor As Color = ControlPaint.Light(_BorderColor, 0.55)
            ' Light at 0.55 lies a little past halfway toward the lightest shade, and Dark at 0.1
            ' stays close to the plain dark shade.
            Dim DarkColor As Color = ControlPaint.Dark(_BorderColor, 0.1)
            ' This overload takes the edges in the order left, top, right and bottom, each one
            ' pixel wide.
            ControlPaint.DrawBorder(g, ClientRectangle, DarkColor, 1, ButtonBorderStyle.Solid, DarkColor, 1, ButtonBorderStyle.Solid, _
                                    LightColor, 1, ButtonBorderStyle.Solid, LightColor, 1, ButtonBorderStyle.Solid)
        End If
        ' Each WM_PAINT makes a new Graphics, so it is released here every time.
        g.Dispose()
    End Sub

End Class
