''' <summary>
''' Builds on i68ActiveLabel, so the hover colour swap and flashing come from the base, and adds a
''' painted shadow. OnPaint draws fading copies of the text along ShadowOffsets, then the text
''' itself in ForeColor, so the base's hover colours show directly. Every text change calls Resize,
''' which sizes the control to the text plus room for the shadow. TextAlign is mapped into
''' TextAlignFormat by SetAlignement, and both DrawString calls use that format.
''' </summary>
Public Class i68ShadowLabel
    Inherits i68ActiveLabel

#Region " Properties "

    Public Property ShadowColor As Color

    Public Property ShadowOffsets As Point

#Region " Hidden Properties (Use Resize to set size appropriately) "

    ''' <summary>
    ''' This is hidden from the property grid and IntelliSense because Resize switches AutoSize
    ''' itself and leaves it off.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property AutoSize As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
        End Set
    End Property

#End Region

    Private _TextAlign As ContentAlignment = ContentAlignment.TopLeft
    Public Overrides Property TextAlign As ContentAlignment
        Get
            Return _TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            _TextAlign = value
            ' Mono's Label constructor sets TextAlign before this class's fields are made.
            If TextAlignFormat Is Nothing Then Return
            ' At run time the new alignment is stored in the format but appears only on the next
            ' paint, because the repaint below happens only in design mode.
            SetAlignement()
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

#End Region ' Properties

#Region " Fields "

    Private TextAlignFormat As New StringFormat()
    Private DrawingColor As Color

#End Region ' Fields

    Public Sub New()
        ' This runs after the i68ActiveLabel constructor, so the base colours and hover defaults
        ' stay; only sizing and shadow defaults are set here.
        AutoSize = False
        Me.ShadowColor = Color.Black
        Me.ShadowOffsets = New Point(2, 2)
    End Sub

    Private Sub i68ShadowLabel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' The label repaints with the new text and then refits its size, so the control grows or
        ' shrinks with every text change.
        Me.Refresh()
        Resize()
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        Dim mainColor As Color
        ' This local hides the ShadowColor property; Me.ShadowColor below still reads the
        ' property.
        Dim ShadowColor As Color

        If Me.Enabled Then
            mainColor = Me.ForeColor
            ShadowColor = Me.ShadowColor
        Else
            mainColor = Color.LightGray
            ShadowColor = Color.DarkGray
        End If

        Dim maxAxis As Integer

        Dim rc As Rectangle = Me.ClientRectangle
        ' The layering is the same as in i68Label. With offsets (4,4), maxAxis is 4, each step
        ' moves (1,1), and the layers get alpha 75, 50, 25 and 0.
        maxAxis = Math.Max(ShadowOffsets.X, ShadowOffsets.Y)

        For i As Integer = 1 To maxAxis

            rc.Offset(ShadowOffsets.X / maxAxis, ShadowOffsets.Y / maxAxis)
            pe.Graphics.DrawString(Me.Text, Font, New SolidBrush(Color.FromArgb((100 - ((100 * i) / maxAxis)), ShadowColor)), rc, TextAlignFormat)

        Next

        pe.Graphics.DrawString(Me.Text, Me.Font, New SolidBrush(mainColor), Me.ClientRectangle, TextAlignFormat)

    End Sub

    Public Sub Resize()
        Dim sz As Size
        Me.AutoSize = True
        sz = Me.Size

        ' Width grows by eight times the X offset and height by Y plus one, so offsets (2,2) add
        ' 16 by 3 pixels to the auto-sized text size.
        sz.Width += (ShadowOffsets.X * 8)
        sz.Height += (ShadowOffsets.Y + 1)
        Me.AutoSize = False
        Me.Size = sz
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' This rebuilds TextAlignFormat from the stored _TextAlign using the same Near, Center and Far
    ''' mapping for the horizontal and vertical parts; the TextAlign setter calls it on every
    ''' change.
    ''' </summary>
    Public Sub SetAlignement()
        Select Case _TextAlign
            Case ContentAlignment.TopLeft
                TextAlignFormat.Alignment = StringAlignment.Near
                TextAlignFormat.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopCenter
                TextAlignFormat.Alignment = StringAlignment.Center
                TextAlignFormat.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopRight
                TextAlignFormat.Alignment = StringAlignment.Far
                TextAlignFormat.LineAlignment = StringAlignment.Near
            Case ContentAlignment.MiddleLeft
                TextAlignFormat.Alignment = StringAlignment.Near
                TextAlignFormat.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleCenter
                TextAlignFormat.Alignment = StringAlignment.Center
                TextAlignFormat.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleRight
                TextAlignFormat.Alignment = StringAlignment.Far
                TextAlignFormat.LineAlignment = StringAlignment.Center
            Case ContentAlignment.BottomLeft
                TextAlignFormat.Alignment = StringAlignment.Near
                TextAlignFormat.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomCenter
                TextAlignFormat.Alignment = StringAlignment.Center
                TextAlignFormat.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomRight
                TextAlignFormat.Alignment = StringAlignment.Far
                TextAlignFormat.LineAlignment = StringAlignment.Far
        End Select
    End Sub

End Class
