''' <summary>
''' A label that paints its own text over a fading stack of offset shadow copies and can change its
''' text colour on hover. _DrawingColor is the colour OnPaint uses: it follows ForeColor, switches
''' to HoverColor on hover and returns to ForeColor on leave. TextAlign is translated into
''' _TextAlignFormat, which both the shadow and the main DrawString calls use. Resize fits the
''' control to its text plus room for the shadow and then turns AutoSize off.
''' </summary>
Public Class i68Label
    Inherits Label

#Region " Properties "

    Private _TextAlign As ContentAlignment = ContentAlignment.TopLeft

    <System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)> _
    Public Overrides Property AutoSize As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
        End Set
    End Property

    ''' <summary>
    ''' These appearance setters repaint only in design mode, so at run time a new value shows on
    ''' the next paint.
    ''' </summary>
    Public Property HoverColor As Color
        Get
            Return _HoverColor
        End Get
        Set(ByVal value As Color)
            _HoverColor = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Public Property IsMouseActive As Boolean
        Get
            Return _IsMouseActive
        End Get
        Set(ByVal value As Boolean)
            _IsMouseActive = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Public Property ShadowColor As Color
        Get
            Return _ShadowColor
        End Get
        Set(ByVal value As Color)
            _ShadowColor = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Public Property ShadowOffsets As Point
        Get
            Return _ShadowOffsetsXY
        End Get
        Set(ByVal value As Point)
            _ShadowOffsetsXY = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Public Overrides Property TextAlign As ContentAlignment
        Get
            Return _TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            _TextAlign = value
            ' Mono's Label constructor sets TextAlign before this class's fields are made.
            If _TextAlignFormat Is Nothing Then Return

            ' The horizontal part maps Left, Center and Right to Near, Center and Far on
            ' Alignment. The vertical part maps Top, Middle and Bottom the same way on
            ' LineAlignment.
            Select Case _TextAlign
                Case ContentAlignment.TopLeft
                    _TextAlignFormat.Alignment = StringAlignment.Near
                    _TextAlignFormat.LineAlignment = StringAlignment.Near
                Case ContentAlignment.TopCenter
                    _TextAlignFormat.Alignment = StringAlignment.Center
                    _TextAlignFormat.LineAlignment = StringAlignment.Near
                Case ContentAlignment.TopRight
                    _TextAlignFormat.Alignment = StringAlignment.Far
                    _TextAlignFormat.LineAlignment = StringAlignment.Near
                Case ContentAlignment.MiddleLeft
                    _TextAlignFormat.Alignment = StringAlignment.Near
                    _TextAlignFormat.LineAlignment = StringAlignment.Center
                Case ContentAlignment.MiddleCenter
                    _TextAlignFormat.Alignment = StringAlignment.Center
                    _TextAlignFormat.LineAlignment = StringAlignment.Center
                Case ContentAlignment.MiddleRight
                    _TextAlignFormat.Alignment = StringAlignment.Far
                    _TextAlignFormat.LineAlignment = StringAlignment.Center
                Case ContentAlignment.BottomLeft
                    _TextAlignFormat.Alignment = StringAlignment.Near
                    _TextAlignFormat.LineAlignment = StringAlignment.Far
                Case ContentAlignment.BottomCenter
                    _TextAlignFormat.Alignment = StringAlignment.Center
                    _TextAlignFormat.LineAlignment = StringAlignment.Far
                Case ContentAlignment.BottomRight
                    _TextAlignFormat.Alignment = StringAlignment.Far
                    _TextAlignFormat.LineAlignment = StringAlignment.Far
            End Select
            Me.Invalidate()
        End Set
    End Property

#End Region ' Properties

#Region " Fields "

    Private _TextAlignFormat As New StringFormat()
    ''' <summary>
    ''' This is read once, at field initialisation, so it starts as the inherited ForeColor;
    ''' OnForeColorChanged keeps it in step afterwards.
    ''' </summary>
    Private _DrawingColor As Color = Me.ForeColor

    Private _ShadowColor As Color
    Private _ShadowOffsetsXY As Point
    Private _IsMouseActive As Boolean
    Private _HoverColor As Color

#End Region ' Fields

    Public Sub New()
        IsMouseActive = True
        ShadowColor = Me.ForeColor
        Me.ShadowOffsets = New Point(2, 2)
        ' BackColor becomes a darker shade computed from ForeColor by ControlPaint.Dark, and the
        ' shadow starts in the text colour itself.
        Me.BackColor = ControlPaint.Dark(Me.ForeColor, 0.1F)
    End Sub

    Protected Overrides Sub OnForeColorChanged(e As EventArgs)
        MyBase.OnForeColorChanged(e)
        ' A ForeColor change, even during a hover, replaces the drawing colour until the next
        ' hover.
        _DrawingColor = Me.ForeColor
    End Sub

    Protected Overrides Sub OnMouseHover(e As EventArgs)
        MyBase.OnMouseHover(e)
        If _IsMouseActive Then
            ' Only the text colour changes; the background stays as set. With no hover colour set
            ' the text keeps its colour.
            _DrawingColor = If(_HoverColor.IsEmpty, Me.ForeColor, _HoverColor)
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _IsMouseActive Then
            _DrawingColor = Me.ForeColor
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        Dim mainColor As Color
        Dim ShadowColor As Color

        ' A disabled label ignores the hover and shadow colours and draws in fixed greys.
        If Me.Enabled Then
            mainColor = _DrawingColor
            ShadowColor = _ShadowColor
        Else
            mainColor = Color.LightGray
            ShadowColor = Color.DarkGray
        End If

        Dim maxAxis As Integer

        Dim rc As Rectangle = Me.ClientRectangle
        ' The shadow is drawn as maxAxis layers, each shifted one step further. With offsets
        ' (2,2), maxAxis is 2 and each step moves (1,1). Zero or negative offsets skip the loop,
        ' so the division never runs.
        maxAxis = Math.Max(_ShadowOffsetsXY.X, _ShadowOffsetsXY.Y)

        For i As Integer = 1 To maxAxis

            rc.Offset(_ShadowOffsetsXY.X / maxAxis, _ShadowOffsetsXY.Y / maxAxis)
            ' Alpha, out of 255, falls by layer. For offsets (2,2), the layer at (1,1) gets 50 and
            ' the layer at (2,2) gets 0.
            pe.Graphics.DrawString(Me.Text, Me.Font, New SolidBrush(Color.FromArgb((100 - ((100 * i) / maxAxis)), ShadowColor)), rc, _TextAlignFormat)

        Next

        ' The main text is drawn last, on the unshifted rectangle, so it sits over every shadow
        ' layer.
        pe.Graphics.DrawString(Me.Text, Me.Font, New SolidBrush(mainColor), Me.ClientRectangle, _TextAlignFormat)

    End Sub

    Public Sub Resize()
        Dim sz As Size
        ' Turning AutoSize on lets Label size itself to the text. That size is widened by ten
        ' times the X offset and one pixel in height, giving 20 by 1 more for offsets (2,2), and
        ' AutoSize is then switched off so the size sticks.
        Me.AutoSize = True
        sz = Me.Size

        sz.Width += (_ShadowOffsetsXY.X * 10)
        sz.Height += (1)
        Me.AutoSize = False
        Me.Size = sz
        Me.Refresh()
    End Sub

End Class
