Imports System.Drawing
Imports System.ComponentModel

''' <summary>
''' Horizontal track bar drawn by the control itself: a sunken groove and a thumb in ThumbColor,
''' DragColor while the mouse drags it. A click on the groove moves the value by LargeChange
''' toward the pointer.
''' </summary>
<DefaultEvent("ValueChanged")> _
<ToolboxBitmap(GetType(TrackBar))> _
Public Class i68TrackBar
    Inherits Control

    ''' <summary>
    ''' Only the Value setter raises this, and only on a real change, whether that change comes from
    ''' code, a groove click, a drag or a smaller Maximum.
    ''' </summary>
    Public Event ValueChanged As EventHandler

    Private _Value As Integer = 0
    Private _Maximum As Integer = 10
    ''' <summary>
    ''' Kept as given. Each groove click adds or subtracts it, and the Value setter clamps the
    ''' result.
    ''' </summary>
    Private _LargeChange As Integer = 5
    Private _ThumbColor As Color = SystemColors.Highlight
    Private _DragColor As Color = SystemColors.HotTrack
    ''' <summary>
    ''' A left press on the thumb sets this and mouse up clears it. While it is set, mouse moves
    ''' drive Value and the thumb is filled with DragColor.
    ''' </summary>
    Private IsDragging As Boolean
    ''' <summary>
    ''' The thumb's left edge runs from 0 to Width - 11, so its centre runs from 5.5 to Width - 5.5,
    ''' which is the span of the groove.
    ''' </summary>
    Private Const ThumbWidth As Integer = 11

    <Category("Behavior")> _
    Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal value As Integer)
            ' Kept between 0 and Maximum; ValueChanged is raised only when the value changes.
            value = Math.Max(0, Math.Min(_Maximum, value))
            ' Example: with Maximum 10, setting 12 stores 10, and if Value was already 10, nothing
            ' is repainted or raised.
            If value = _Value Then Return
            _Value = value
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    <Category("Behavior")> _
    <DefaultValue(10)> _
    Property Maximum() As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal value As Integer)
            _Maximum = Math.Max(0, value)
            ' Going through the Value setter clamps the value and raises ValueChanged. The
            ' Invalidate that follows is still needed because the thumb position depends on
            ' Maximum.
            If _Value > _Maximum Then Me.Value = _Maximum
            Invalidate()
        End Set
    End Property

    <Category("Behavior")> _
    <DefaultValue(5)> _
    Property LargeChange() As Integer
        Get
            Return _LargeChange
        End Get
        Set(ByVal value As Integer)
            _LargeChange = value
        End Set
    End Property

    <Category("Appearance")> _
    <Description("The color of the thumb.")> _
    Property ThumbColor() As Color
        Get
            Return _ThumbColor
        End Get
        Set(ByVal value As Color)
            _ThumbColor = value
            If DesignMode Then Invalidate()
        End Set
    End Property

    <Category("Appearance")> _
    <Description("The color of the thumb while it is dragged.")> _
    Property DragColor() As Color
        Get
            Return _DragColor
        End Get
        Set(ByVal value As Color)
            _DragColor = value
            If DesignMode Then Invalidate()
        End Set
    End Property

    Sub New()
        MyBase.New()
        ' Double buffering stops drags from flickering, ResizeRedraw repaints when a new width
        ' moves the thumb, and UserPaint hands all drawing to OnPaint.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        Size = New Size(104, 27)
    End Sub

    ''' <summary>
    ''' The value whose thumb position is nearest to x.
    ''' </summary>
    Private Function ValueAt(ByVal x As Integer) As Integer
        Dim track As Integer = Math.Max(1, Width - ThumbWidth)
        ' This is the inverse of ThumbLeft, measured from the thumb centre: at width 104 and
        ' Maximum 10, x = 52 gives (52 - 5.5) * 10 / 93 = 5, and any result outside 0 to Maximum
        ' is clamped by the setter.
        Return CInt(Math.Round((x - ThumbWidth / 2) * _Maximum / track))
    End Function

    Private Function ThumbLeft() As Integer
        If _Maximum = 0 Then Return 0
        ' Example: Value 5, Width 104 and Maximum 10 give 5 * 93 / 10 = 46.5, which CInt rounds to
        ' the even 46.
        Return CInt(_Value * (Width - ThumbWidth) / _Maximum)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim middle As Integer = Height \ 2
        ' The groove is 4 pixels tall and centred, starting at x = 5 and spanning Width - 11
        ' pixels; at height 27 it covers rows 11 to 14.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(ThumbWidth \ 2, middle - 2, Math.Max(1, Width - ThumbWidth), 4), Border3DStyle.Sunken)
        Dim thumb As New Rectangle(ThumbLeft(), 2, ThumbWidth, Height - 4)
        Using br As New SolidBrush(If(IsDragging, _DragColor, _ThumbColor))
            e.Graphics.FillRectangle(br, thumb)
        End Using
        ControlPaint.DrawBorder3D(e.Graphics, thumb, Border3DStyle.Raised)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        Dim left As Integer = ThumbLeft()
        ' A hit counts from the thumb's left edge, inclusive, up to 11 pixels further on,
        ' exclusive.
        If e.X >= left And e.X < left + ThumbWidth Then
            IsDragging = True
            Invalidate()
        ElseIf e.X < left Then
            ' Each press moves one step; for example, Value 3 with LargeChange 5 gives -2, which
            ' is clamped to 0.
            Value -= _LargeChange
        Else
            Value += _LargeChange
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Every move recomputes Value, but ValueChanged fires only when the rounded value differs
        ' from the current one.
        If IsDragging Then Value = ValueAt(e.X)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If IsDragging Then
            IsDragging = False
            Invalidate()
        End If
    End Sub

End Class
