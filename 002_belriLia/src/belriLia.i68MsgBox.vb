' A borderless, always-on-top dialog that shows a title, a message and, depending on a
' DialogStyle, an OK button, Yes/No, Yes/No/Cancel, or one or two text boxes with OK and Cancel.
' Each constructor runs InitializeComponents inside SuspendLayout/ResumeLayout; it sets the size
' and fonts, builds the controls, and then lets SetControlsStyle pick MasterColor and place the
' buttons. Light and dark shades are derived from MasterColor only after that call, and they
' colour every control. On each repaint OnPaintBackground draws a diagonal gradient and a two-tone
' border from those shades. Every button stores a DialogResult before closing the form.
Imports System.Drawing.Drawing2D

Public Class i68MsgBox

#Region "Fields"

    'Standard
    Private _BorderStyle As ButtonBorderStyle
    Private _BorderSize As Single

    'Color Scheme
    Private colorWhite As Color = Color.FromArgb(255, 250, 250, 250)
    Private colorRed As Color = Color.FromArgb(255, 215, 65, 55)
    Private colorYellow As Color = Color.FromArgb(255, 225, 155, 60)
    Private colorGreen As Color = Color.FromArgb(255, 65, 170, 95)
    Private colorBlue As Color = Color.FromArgb(255, 75, 145, 230)
    ''' <summary>
    ''' Set only by SetControlsStyle; LightColor and DarkColor are derived from it afterwards and
    ''' feed both the control colours and the two painting methods.
    ''' </summary>
    Private MasterColor As Color
    Private LightColor As Color
    Private DarkColor As Color

    'Styles
    Public Enum DialogStyle
        ''' <summary>
        ''' SetControlsStyle picks these members by ranges in this order, so keep this order.
        ''' </summary>
        Information
        Alert
        Exception
        BlockingError
        QuestionYN
        ConflictYN
        ExceptionYN
        QuestionYNC
        ConflictYNC
        ExceptionYNC
        GenericInput
        RangeInput
    End Enum

    Private FontSize As Integer
    ''' <summary>
    ''' Fraction of form height at which the button row sits: 0.65 for message styles and 0.7 for
    ''' input styles, which at Height 230 gives roughly 150 and 161 pixels.
    ''' </summary>
    Private TopPaddingPercentValue As Single

    'Fonts
    Private MessageFont As Font
    Private TitleFont As Font

#End Region

#Region "Properties"

    ''' <summary>
    ''' The title-and-message constructor reads this before InitializeComponents resets it, so its
    ''' default 0 is passed as DialogStyle.Information.
    ''' </summary>
    Public Property DialogMode As Integer

    Public Property BorderSize As Single
        Get
            Return _BorderSize
        End Get
        Set(ByVal value As Single)
            _BorderSize = value
            ' A value above 10 falls back to 2 rather than being capped at 10; zero and negative
            ' values pass through unchanged. The 8 set in InitializeComponents is kept.
            If _BorderSize > 10 Then _BorderSize = 2
            ' At run time the new size appears only at the next normal repaint; only the designer
            ' repaints at once.
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Overridable Property BorderStyle As ButtonBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As ButtonBorderStyle)
            _BorderStyle = value
            If DesignMode Then Invalidate()
        End Set
    End Property

#End Region

#Region "Buttons"

    Private Sub OkButton_Click(sender As Object, e As System.EventArgs) Handles OkButton.Click
        ' Setting DialogResult first means a caller using ShowDialog reads OK after the form
        ' closes.
        Me.DialogResult = DialogResult.OK
        Me.Close(Me.DialogResult)
    End Sub
    Private Sub OkButton_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles OkButton.KeyUp
        ' Acts on key release, so Enter pressed while this button has focus gives the same result
        ' as a click.
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.OK
            Me.Close(Me.DialogResult)
        End If
    End Sub

    Private Sub YesButton_Click(sender As Object, e As System.EventArgs) Handles YesButton.Click
        Me.DialogResult = DialogResult.Yes
        Me.Close(Me.DialogResult)
    End Sub
    Private Sub YesButton_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles YesButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.Yes
            Me.Close(Me.DialogResult)
        End If
    End Sub

    Private Sub NoButton_Click(sender As Object, e As System.EventArgs) Handles NoButton.Click
        Me.DialogResult = DialogResult.No
        Me.Close(Me.DialogResult)
    End Sub
    Private Sub NoButton_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NoButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.No
            Me.Close(Me.DialogResult)
        End If
    End Sub

    Private Sub NullButton_Click(sender As Object, e As System.EventArgs) Handles NullButton.Click
        ' The third button's result is Cancel, both by click and by Enter.
        Me.DialogResult = DialogResult.Cancel
        Me.Close(Me.DialogResult)
    End Sub
    Private Sub NullButton_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NullButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close(Me.DialogResult)
        End If
    End Sub

#End Region

#Region "Methods"

    Public Overloads Sub Close(ByVal dialogresult As DialogResult)
        MyBase.Close()
    End Sub


    ''' <summary>
    ''' The base background is painted first, then the gradient covers the whole client area, then
    ''' the border is drawn over its edges, all anti-aliased.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        DrawArea(e.Graphics, ClientRectangle)
        DrawBorder(e.Graphics, ClientRectangle)
    End Sub

#End Region

#Region "Constructors and Initialisers"
    'Constructors

    Public Sub New(ByVal title As String, ByVal message As String)
        ' Layout stays suspended while the controls are added and positioned, so the form lays out
        ' once when ResumeLayout runs.
        Me.SuspendLayout()
        InitializeComponents(Me.DialogMode, title, message)
        Me.ResumeLayout()
    End Sub

    Public Sub New(ByVal style As DialogStyle, ByVal title As String, ByVal message As String)
        Me.SuspendLayout()
        InitializeComponents(style, title, message)
        Me.ResumeLayout()
    End Sub

    Public Sub New(ByVal style As DialogStyle, ByVal message As String)
        ' The application's product name becomes the title.
        Me.SuspendLayout()
        InitializeComponents(style, Application.ProductName, message)
        Me.ResumeLayout()
    End Sub

    'InitializeComponents

    Private Sub InitializeComponents(ByVal style As DialogStyle, ByVal title As String, ByVal message As String)

        'General
        StartPosition = FormStartPosition.CenterParent
        TopMost = True
        DialogMode = 0
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        BorderStyle = Windows.Forms.ButtonBorderStyle.Solid
        BorderSize = 8
        Height = 230
        Width = 410

        With Me
            .Top = (SystemInformation.WorkingArea.Height - .Height) / 2.5
        End With

        SetFont()

        'Title Label
        lblTitle = New i68Label
        lblTitle.Text = title
        lblTitle.Font = TitleFont
        lblTitle.Width = Width - (Width * 10 / 100)
        lblTitle.Top = Width * 5 / 100
        lblTitle.Left = (Width - lblTitle.Width) / 2
        lblTitle.TextAlign = ContentAlignment.MiddleCenter
        lblTitle.BorderStyle = Windows.Forms.BorderStyle.None
        lblTitle.ShadowOffsets = New Point(2, 3)
        lblTitle.ShadowColor = colorWhite
        lblTitle.IsMouseActive = False

        'Message Label
        lblMessage = New i68Label
        lblMessage.Text = message
        lblMessage.Font = MessageFont
        lblMessage.Top = Width * 15 / 100
        lblMessage.Width = Width - (Width * 8 / 100)
        lblMessage.Left = Width * 5 / 100
        lblMessage.Height = Height * 50 / 100
        lblMessage.TextAlign = ContentAlignment.TopLeft
        lblMessage.ForeColor = colorWhite
        lblMessage.ShadowOffsets = New Point(2, 3)
        lblMessage.ShadowColor = Color.Black
        lblMessage.IsMouseActive = False

        'Input Field
        txtInput = New i68TextBox
        txtInput.Font = MessageFont
        txtInput.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        txtInput.Width = Width / 5

        txtInput.Top = Height * 53 / 100

        'Input Up To Field
        txtRange = New i68TextBox
        txtRange.Font = MessageFont
        txtRange.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        txtRange.Width = Width / 5

        txtRange.Top = Height * 53 / 100

        'Dialog Buttons
        OkButton = New i68BevelButton
        OkButton.Height = Width / 7
        OkButton.Text = "Ok"

        NoButton = New i68BevelButton
        NoButton.Height = Width / 7
        NoButton.Text = "No"

        NullButton = New i68BevelButton
        NullButton.Height = Width / 7
        NullButton.Text = "Cancel"

        YesButton = New i68BevelButton
        YesButton.Height = Width / 7
        YesButton.Text = "Yes"

        'Dialog Style
        SetControlsStyle(style)

        'Buttons, backcolor etc.
        BackColor = MasterColor
        LightColor = ControlPaint.Light(MasterColor, 0.55)
        DarkColor = ControlPaint.Dark(MasterColor, 0.1)

        lblTitle.ForeColor = MasterColor
        lblTitle.ForeColor = DarkColor
        lblTitle.BackColor = LightColor
        lblMessage.BackColor = Color.Transparent

        OkButton.BackColor = MasterColor
        OkButton.BorderColor = MasterColor
        OkButton.HoverColor = LightColor
        OkButton.ForeColor = ControlPaint.DarkDark(LightColor)

        NoButton.BackColor = MasterColor
        NoButton.BorderColor = MasterColor
        NoButton.HoverColor = LightColor
        NoButton.ForeColor = ControlPaint.DarkDark(LightColor)

        NullButton.BackColor = MasterColor
        NullButton.BorderColor = MasterColor
        NullButton.HoverColor = LightColor
        NullButton.ForeColor = ControlPaint.DarkDark(LightColor)

        YesButton.BackColor = MasterColor
        YesButton.BorderColor = MasterColor
        YesButton.HoverColor = LightColor
        YesButton.ForeColor = ControlPaint.DarkDark(LightColor)

        txtInput.BackColor = colorWhite
        txtInput.ForeColor = MasterColor
        txtRange.BackColor = colorWhite
        txtRange.ForeColor = MasterColor

        Select Case style
            Case DialogStyle.Information, DialogStyle.Alert, DialogStyle.Exception, DialogStyle.BlockingError
                Me.Controls.Add(OkButton)
                Me.ActiveControl = OkButton
            Case DialogStyle.QuestionYN, DialogStyle.ConflictYN, DialogStyle.ExceptionYN
                Me.Controls.Add(YesButton)
                Me.Controls.Add(NoButton)
                Me.ActiveControl = NoButton
            Case DialogStyle.QuestionYNC, DialogStyle.ConflictYNC, DialogStyle.ExceptionYNC
                Me.Controls.Add(YesButton)
                Me.Controls.Add(NoButton)
                Me.Controls.Add(NullButton)
                Me.ActiveControl = NullButton
            Case DialogStyle.GenericInput
                Me.Controls.Add(txtInput)
                Me.Controls.Add(OkButton)
                Me.Controls.Add(NullButton)
                Me.ActiveControl = txtInput
            Case DialogStyle.RangeInput
                Me.Controls.Add(txtInput)
                Me.Controls.Add(txtRange)
                Me.Controls.Add(OkButton)
                Me.Controls.Add(NullButton)
                Me.ActiveControl = txtInput
        End Select

        Me.Controls.Add(lblTitle)
        Me.Controls.Add(lblMessage)

    End Sub

    'DrawArea
    Private Sub DrawArea(ByVal g As Graphics, ByVal rectangle As Rectangle)
        ' A zero width or height is raised to 1, because LinearGradientBrush cannot be built on an
        ' empty rectangle; the rectangle is a copy, so the caller's value is unchanged.
        If rectangle.Width = 0 Then
            rectangle.Width = rectangle.Width + 1
        End If

        If rectangle.Height = 0 Then
            rectangle.Height = rectangle.Height + 1
        End If

        ' ForwardDiagonal runs from LightColor at the top-left corner to DarkColor at the
        ' bottom-right.
        Dim brush As New LinearGradientBrush(rectangle, LightColor, DarkColor, LinearGradientMode.ForwardDiagonal)
        Dim path As New GraphicsPath
        path.AddRectangle(rectangle)

        g.FillPath(brush, path)
        brush.Dispose()
        path.Dispose()
    End Sub

    'DrawBorder
    Private Sub DrawBorder(ByVal g As Graphics, ByVal rectangle As Rectangle)
        If rectangle.Width = 0 Then
            rectangle.Width = rectangle.Width + 1
        End If

        If rectangle.Height = 0 Then
            rectangle.Height = rectangle.Height + 1
        End If

        Dim pevent As PaintEventArgs
        ' The border is drawn on a Graphics created from the window handle, not on the one passed
        ' in, so that object is disposed here once drawing ends.
        g = Graphics.FromHwnd(Handle)
        pevent = New PaintEventArgs(g, rectangle)

        ' The left and top edges use LightColor and the right and bottom edges use DarkColor, each
        ' _BorderSize wide, so the border follows the gradient's light and dark corners.
        ControlPaint.DrawBorder(pevent.Graphics, _
                                pevent.ClipRectangle, _
                                LightColor, _
                                _BorderSize, _
                                _BorderStyle, _
                                LightColor, _
                                _BorderSize, _
                                _BorderStyle, _
                                DarkColor, _
                                _BorderSize, _
                                _BorderStyle, _
                                DarkColor, _
                                _BorderSize, _
                                _BorderStyle)

        g.Dispose()
        pevent.Dispose()

    End Sub

    'Set Controls Style
    Sub SetControlsStyle(ByVal style As Integer)

        ' Reset on every call; only the two input styles raise it, moving the buttons below the
        ' text boxes, which sit at 53% of the height.
        TopPaddingPercentValue = 0.65F

        ' Cases take DialogStyle ranges (0–3 OK-only, 4–6 Yes/No, 7–9 Yes/No/Cancel, 10
        ' GenericInput, 11 RangeInput), so reordering that enum changes every dialog's colour and
        ' layout. Any other value leaves MasterColor and the button positions unset.
        Select Case style
            Case DialogStyle.Information To DialogStyle.BlockingError 'Message Boxes
                If style = DialogStyle.Information Then MasterColor = colorGreen
                If style = DialogStyle.Alert Then MasterColor = colorYellow
                If style = DialogStyle.Exception Or style = DialogStyle.BlockingError Then MasterColor = colorRed

                ' OK takes the middle fifth: at Width 410 it is 82 wide with Left 164, which
                ' leaves 164 on each side.
                OkButton.Top = Height * TopPaddingPercentValue
                OkButton.Width = Width / 5
                OkButton.Left = Width / 5 * 2
            Case DialogStyle.QuestionYN To DialogStyle.ExceptionYN 'Question
                If style = DialogStyle.QuestionYN Then MasterColor = colorGreen
                If style = DialogStyle.ConflictYN Then MasterColor = colorYellow
                If style = DialogStyle.ExceptionYN Then MasterColor = colorRed

                YesButton.Top = Height * TopPaddingPercentValue
                NoButton.Top = Height * TopPaddingPercentValue
                YesButton.Width = Width / 5
                NoButton.Width = Width / 5
                ' Yes takes the second fifth and No the fourth (Left 82 and 246 at Width 410),
                ' with one empty fifth between them.
                YesButton.Left = Width / 5 * 1
                NoButton.Left = Width / 5 * 3
            Case DialogStyle.QuestionYNC To DialogStyle.ExceptionYNC 'Question with Cancel
                If style = DialogStyle.QuestionYNC Then MasterColor = colorGreen
                If style = DialogStyle.ConflictYNC Then MasterColor = colorYellow
                If style = DialogStyle.ExceptionYNC Then MasterColor = colorRed

                YesButton.Top = Height * TopPaddingPercentValue
                NoButton.Top = Height * TopPaddingPercentValue
                NullButton.Top = Height * TopPaddingPercentValue
                ' Each of the three buttons is two tenths wide (82 at Width 410), placed at tenths
                ' 1, 4 and 7 (Left 41, 164 and 287), with a one-tenth gap between neighbours.
                YesButton.Width = Width / 10 * 2
                NoButton.Width = Width / 10 * 2
                NullButton.Width = Width / 10 * 2
                YesButton.Left = Width / 10 * 1
                NoButton.Left = Width / 10 * 4
                NullButton.Left = Width / 10 * 7

            Case DialogStyle.GenericInput 'Generic Inputbox 
                MasterColor = colorBlue
                TopPaddingPercentValue = 0.7F

                OkButton.Top = Height * TopPaddingPercentValue
                NullButton.Top = Height * TopPaddingPercentValue
                OkButton.Width = Width / 5
                NullButton.Width = Width / 5
                OkButton.Left = Width / 5 * 1
                NullButton.Left = Width / 5 * 3
                ' The input box takes the middle fifth (Left 164), directly above the gap between
                ' OK (82–164) and Cancel (246–328).
                txtInput.Left = Width / 5 * 2

            Case DialogStyle.RangeInput 'Range Inputbox 
                MasterColor = colorBlue
                TopPaddingPercentValue = 0.7F

                OkButton.Top = Height * TopPaddingPercentValue
                NullButton.Top = Height * TopPaddingPercentValue
                OkButton.Width = Width / 5
                NullButton.Width = Width / 5
                OkButton.Left = Width / 5 * 1
                NullButton.Left = Width / 5 * 3
                txtInput.Left = Width / 5 * 2
                ' The upper-bound box takes the last fifth (Left 328 at Width 410), on the same
                ' row as the first box and one fifth to its right.
                txtRange.Left = Width / 5 * 4

        End Select

    End Sub


    'Set Font
    Sub SetFont()
        Dim strFontFamily As String

        ' Set Values
        strFontFamily = "Arial"

        ' Set Fonts & Sizes
        MessageFont = New Font(strFontFamily, 10, FontStyle.Regular)
        ' InitializeComponents assigns these fonts to the labels and text boxes, so SetFont must
        ' run before those controls are built. Setting the form's Font also gives child controls
        ' that inherit their font the message font.
        TitleFont = New Font(strFontFamily, 12, FontStyle.Bold)

        ' Set Generic Font for Sub Controls
        Font = MessageFont

    End Sub

#End Region
End Class
