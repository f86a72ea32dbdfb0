Imports System.Drawing
Imports System.ComponentModel
<ToolboxBitmap(GetType(System.Windows.Forms.Panel))> Public Class i68BevelBox
    Inherits System.Windows.Forms.Panel

    Dim LightColor, DarkColor As Color
    Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
            ' Setting the background also replaces any border color set earlier, so set
            ' BorderColor after BackColor to keep a different one.
            BorderColor = Value
            ' Outside the designer a new color shows only on the next repaint.
            If Me.DesignMode Then Invalidate()
        End Set
    End Property
    Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal Value As Color)
            _BorderColor = Value
            LightColor = ControlPaint.Light(Value, 0.55)
            DarkColor = ControlPaint.Dark(Value, 0.1)
            If Me.DesignMode Then Invalidate()
        End Set
    End Property
    Property BorderSize() As Single
        Get
            Return _BorderSize
        End Get
        Set(ByVal Value As Single)
            _BorderSize = Value
            ' Sizes above 10 fall back to 2 rather than being capped at 10, so 12 gives 2 while 10
            ' stays 10.
            If _BorderSize > 10 Then _BorderSize = 2
            If Me.DesignMode Then Invalidate()
        End Set
    End Property
    Overridable Property BorderStyle() As ButtonBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal Value As ButtonBorderStyle)
            _BorderStyle = Value
            Invalidate()
        End Set
    End Property
    'private designer methods
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The border is drawn after the base paint so it sits on top of the background.
        Draw3DBorder()
    End Sub

    'OBJECT CONSTRUCTION AND SHARED PROCEDURES
    Public Sub New()
        'Set this default control style
        SetDefaultControlStyles()
        'Initialize the appearance & layout of the control
        CustomizeLayout()
    End Sub
    Private Sub SetDefaultControlStyles()
        ' Create optimized double-buffered control
        ' Not under Mono: it paints the back buffer over what is drawn through the handle.
        SetStyle(ControlStyles.DoubleBuffer, Type.GetType("Mono.Runtime") Is Nothing)
        SetStyle(ControlStyles.AllPaintingInWmPaint, False)
        ' Repaint on resize so the border moves to the new edges.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Overridable Sub CustomizeLayout()
        Me.SuspendLayout()
        BackColor = System.Drawing.SystemColors.Control
        BorderColor = BackColor
        BorderStyle = ButtonBorderStyle.Solid
        BorderSize = 5
        LightColor = ControlPaint.Light(BorderColor, 0.55)
        DarkColor = ControlPaint.Dark(BorderColor, 0.1)
        Me.ResumeLayout(False)
    End Sub

    'other private methods
    Protected Sub Draw3DBorder()
        'Begin by obtaining a copy of the control client rectangle
        Dim r As Rectangle = Me.ClientRectangle
        'But expand if necessary to avoid degenerate rectangle
        If Me.ClientRectangle.Width = 0 Then r.Width += 1
        If Me.ClientRectangle.Height = 0 Then r.Height += 1
        'create a paint event to access graphics surface
        Dim g As Graphics = Graphics.FromHwnd(Me.Handle)
        Dim pe As New PaintEventArgs(g, r)
        'Paint the bevel lines on all four sides
        ControlPaint.DrawBorder(pe.Graphics, pe.ClipRectangle, LightColor, CInt(BorderSize), BorderStyle, LightColor, CInt(BorderSize), BorderStyle, DarkColor, CInt(BorderSize), BorderStyle, DarkColor, CInt(BorderSize), BorderStyle)
        'dispose of Graphics object
        g.Dispose()
        pe.Dispose()
    End Sub
    Private _BorderSize As Single
    Private _BorderColor As System.Drawing.Color
    Private _BorderStyle As System.Windows.Forms.ButtonBorderStyle
End Class
