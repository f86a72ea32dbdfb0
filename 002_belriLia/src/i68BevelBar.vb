' A composite progress control that layers a bar, a backing box, a label and a button, maps their
' colors and range onto its own properties, and re-raises their mouse and click events as its own.
' Value clamps every request into both the Minimum..Maximum range and the narrower
' StepMinimum..StepMaximum window, and passes sets made off the UI thread back to it.
' EnableAutoIncrement starts a background thread that creeps Value up to StepMaximum.
' DisableAutoIncrement runs the bar up to Maximum, restores defaults and aborts that thread, while
' StopImmediately jumps to Maximum and only clears the loop flag.
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing.Design

Public Class i68BevelBar

#Region "Public properties"

    ''' <summary>
    ''' The step window starts at 0..100. The Value setter never leaves it, so it caps how far auto
    ''' increment climbs.
    ''' </summary>
    Private _StepMinimum As Integer = 0
    Private _StepMaximum As Integer = 100
    ''' <summary>
    ''' Maximum is kept here as well as on the bar, and the bar is written only when the two differ.
    ''' </summary>
    Private _Maximum As Integer = 100
    ''' <summary>
    ''' The worker thread running IncrementValue is created by EnableAutoIncrement and aborted by
    ''' DisableAutoIncrement.
    ''' </summary>
    Private trdBar As Thread

#Region "Function"

    ''' <summary>
    ''' Milliseconds slept after each single step of auto increment; zero or less means no sleep.
    ''' </summary>
    Public Property Delay As Integer
    Public Property ComboItems As List(Of String)
    ''' <summary>
    ''' The worker loop checks this flag on every pass, so clearing it ends the loop.
    ''' </summary>
    Public Property IsAutoIncrementEnabled As Boolean
#End Region

#Region "From progressbar"
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overloads Property Text As String
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Browsable(False)>
    Public Overloads Property BackColor As Color
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Browsable(False)>
    Public Overloads Property ForeColor As Color

    Public Property BarColor As Color
        Get
            Return bar.ForeColor
        End Get
        Set(ByVal Value As Color)
            bar.ForeColor = Value
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property BoxColor As Color
        Get
            Return box.BackColor
        End Get
        Set(ByVal Value As Color)
            box.BackColor = Value
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property LabelColor As Color
        Get
            Return label.ForeColor
        End Get
        Set(ByVal Value As Color)
            label.ForeColor = Value
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property LabelText As String
        Get
            Return label.Text
        End Get
        Set(ByVal Value As String)
            If (label.Text <> Value) Then
                label.Text = Value
            End If
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal Value As Integer)
            _Maximum = Value
            If (bar.Maximum <> _Maximum) Then
                bar.Maximum = _Maximum
            End If
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property Minimum As Integer
        Get
            Return bar.Minimum
        End Get
        Set(ByVal Value As Integer)
            bar.Minimum = Value
            If DesignMode Then Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base Size so that a resize made through this type also recomputes the child
    ''' layout.
    ''' </summary>
    Public Overloads Property Size As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
            CustomizeLayout()
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property StepMinimum As Integer
        Get
            Return _StepMinimum
        End Get
        Set(ByVal Value As Integer)
            _StepMinimum = Value
            ' Raising the lower bound above the current value pulls the value up to it at once.
            If _StepMinimum > Me.Value Then
                Me.Value = _StepMinimum
            End If
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property StepMaximum As Integer
        Get
            Return _StepMaximum
        End Get
        Set(ByVal Value As Integer)
            _StepMaximum = Value
            ' Lowering the upper bound below the current value pulls the value down to it.
            If _StepMaximum < Me.Value Then
                Me.Value = _StepMaximum
            End If
            If DesignMode Then Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' This writes the same label color as LabelColor.
    ''' </summary>
    Public Property TextColor As Color
        Get
            Return label.ForeColor
        End Get
        Set(ByVal Value As Color)
            label.ForeColor = Value
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Property Value As Integer
        Get
            Return bar.Value
        End Get
        Set(ByVal Value As Integer)
            ' A value set on the increment or a worker thread is handed to the bar's own thread:
            ' under Mono, unlike Windows, painting across threads breaks the drawing.
            If InvokeRequired AndAlso IsHandleCreated Then BeginInvoke(New Action(Of Integer)(Sub(v) Me.Value = v), Value) : Exit Property
            ' The comparison is made before clamping, so a request equal to the bar's current
            ' value is dropped unchanged.
            If (bar.Value = Value) Then
                Exit Property
            End If
            ' Clamping runs lower bounds first, then upper bounds, so the upper bounds win when
            ' the windows conflict. With Maximum 100 and StepMaximum 60, a request of 80 becomes
            ' 60. With Minimum 0 and StepMinimum 10, a request of -5 becomes 0 and then 10.
            If Value < Minimum Then
                Value = Minimum
            End If
            If Value < StepMinimum Then
                Value = StepMinimum
            End If
            If Value >= Maximum Then
                Value = Maximum
            End If
            If Value >= StepMaximum Then
                Value = StepMaximum
            End If
            bar.Value = Value
            ' Refresh repaints the bar now instead of waiting for the next paint cycle.
            bar.Refresh()
        End Set
    End Property
#End Region

#End Region

#Region "Public events"

    Public Event BarMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event BarMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event BarMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event LogButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
        DoubleBuffered = True
        CustomizeLayout()
        SetDefaults()
    End Sub
#End Region

#Region "Protected event methods"

    Private Sub Control_LogButtonClick(sender As Object, e As EventArgs) Handles button.Click
        RaiseEvent LogButtonClick(Me, e)
    End Sub

    Private Sub Control_OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown, bar.MouseDown, box.MouseDown, label.MouseDown
        RaiseEvent BarMouseDown(Me, e)
    End Sub

    Private Sub Control_OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove, bar.MouseMove, box.MouseMove, label.MouseMove
        RaiseEvent BarMouseMove(Me, e)
    End Sub

    Private Sub Control_OnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp, bar.MouseUp, box.MouseUp, label.MouseUp
        RaiseEvent BarMouseUp(Me, e)
    End Sub
#End Region

#Region "Public methods"

    Public Sub CustomizeLayout()
        ' Update properties that are calculated from others
        box.Size = Size

        ' The bar gets 10 px side margins, a height of a third plus one, and a top at the vertical
        ' middle. For a 300x90 control the bar is 280x31 at (10,45).
        bar.Size = New Drawing.Size(width:=Width - 20, height:=Height \ 3 + 1)
        bar.Location = New Point(x:=(Width - bar.Width) \ 2, y:=Height \ 2)

        button.Size = New Drawing.Size(50, 18)
        ' The button sits 10 px from the right edge at a seventh of the height, which for 300x90
        ' is (240,12).
        button.Location = New Point(Width - 50 - 10, Height \ 7)

        label.Size = New Drawing.Size(Width - 50 - 18, 18)
        label.Location = New Point(bar.Left, Height \ 7)

        button.BackColor = Color.RoyalBlue
        button.HoverColor = ControlPaint.Light(Color.RoyalBlue, 0.8F)
    End Sub

    ''' <summary>
    ''' Disables the auto increment functionality
    ''' </summary>
    Public Sub DisableAutoIncrement()
        ' The flag is cleared first so the worker loop stops adding its own steps.
        IsAutoIncrementEnabled = False
        Try
            ' Without raising StepMaximum, the Value setter would stop the run-up short of
            ' Maximum.
            StepMaximum = Maximum
            Dim val As Integer = Value
            Dim i As Integer = val
            ' The bar rushes up without pausing to Maximum-3, then takes the last steps 50 ms
            ' apart. From 40 with Maximum 100, the first loop sets 40..97 and leaves i at 98, and
            ' the second sets 98, 99 and 100. If the value already starts within 3 of Maximum,
            ' only the slow loop runs.
            If val < Maximum - 3 Then
                For i = val To Maximum - 3
                    Value = i
                Next
            End If

            If i < Maximum Then
                For j As Integer = i To Maximum
                    Value = j
                    Thread.Sleep(50)
                Next
            End If

            Thread.Sleep(300)
            SetDefaults()
            Thread.Sleep(100)

            ' Any exception in this sequence, including from Abort, is swallowed, and it breaks
            ' into the debugger only when one is attached.
            trdBar.Abort()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Sub

    Public Sub EnableAutoIncrement()
        ' The reset to 0 is still clamped to Minimum and StepMinimum.
        Value = 0
        IsAutoIncrementEnabled = True
        trdBar = New Thread(AddressOf IncrementValue)
        trdBar.IsBackground = True
        trdBar.Start()
    End Sub

    Private Sub IncrementValue()
        While IsAutoIncrementEnabled
            ' A value from StepMinimum up to StepMaximum-2 steps by one with Delay. At
            ' StepMaximum-1 it takes one last step and pauses 250 ms. Anywhere else the loop
            ' repeats without sleeping until the flag is cleared. With StepMaximum 100, the value
            ' climbs 0..99 with Delay, reaches 100, pauses, and then spins.
            Dim val As Integer = Value

            ' Increment the value slowly 
            If val >= StepMinimum AndAlso val <= StepMaximum - 2 Then
                Value += 1
                If Delay > 0 Then
                    Thread.Sleep(Delay)
                End If

                ' Pause a little bit on the step maximum value.
                ' This mimics the motion of the native progress bar animation.
            ElseIf val = StepMaximum - 1 Then
                Value += 1
                Thread.Sleep(250)
            End If
        End While
    End Sub


    ''' <summary>
    ''' Sets the properties to their default values
    ''' </summary>
    Public Sub SetDefaults()
        ' Maximum and StepMaximum are reset before Value, so the 0 set here is clamped against the
        ' restored range. The auto increment flag is also cleared.
        Minimum = 0
        Maximum = 100
        StepMinimum = 0
        StepMaximum = 100
        Delay = 10
        Value = 0
        IsAutoIncrementEnabled = False
    End Sub

    ''' <summary>
    ''' Disables auto increment and immediately sets progress bar value to the maximum
    ''' </summary>
    Public Sub StopImmediately()
        ' This is still clamped to StepMaximum, so the bar reaches Maximum only when StepMaximum
        ' is at least Maximum. The worker thread is not aborted: it exits on its next pass after
        ' the flag is cleared.
        Value = Maximum
        IsAutoIncrementEnabled = False
    End Sub
#End Region

End Class
