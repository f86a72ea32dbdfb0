' Wraps a panel named box holding a grid, a combo and a search field in one control that lays its
' children out from its own size. Mouse presses, moves and releases on the control or on box are
' raised again as DataBox events with the control as sender. BoxColor also tints the grid with a
' gray derived by FindGray. ShowTable binds the grid to dset, so dset must be assigned first.
Imports System.ComponentModel

Partial Public Class i68DataBox
    Inherits UserControl
    ''' <summary>
    ''' These three delegates share one signature and type the DataBox mouse events declared further
    ''' down.
    ''' </summary>
    Public Delegate Sub DataBoxMouseDownEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub DataBoxMouseMoveEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub DataBoxMouseUpEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)

#Region "autodefined properties"
    ''' <summary>
    ''' ShowTable reads its twentieth table, index 19, so it needs at least twenty tables.
    ''' </summary>
    Public Property dset As DataSet
    ''' <summary>
    ''' These redeclared members are hidden from the designer and IntelliSense; inside this class,
    ''' ForeColor refers to this auto-property.
    ''' </summary>
    <Browsable(False), _
    EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property Text As String
    <Browsable(False), _
    EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property BackColor As Color
    <Browsable(False), _
    EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property ForeColor As Color

#End Region

#Region "default subs"
    Public Sub New()
        InitializeComponent()
        DoubleBuffered = True
        ' This runs after InitializeComponent because it sizes children that the call creates.
        CustomizeLayout()
    End Sub
#End Region

#Region "custom events"
    ''' <summary>
    ''' The sender is replaced with Me, so subscribers never see box as the source.
    ''' </summary>
    Private Sub Control_OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown, box.MouseDown
        RaiseEvent DataBoxMouseDown(Me, e)
    End Sub
    Private Sub Control_OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove, box.MouseMove
        RaiseEvent DataBoxMouseMove(Me, e)
    End Sub
    Private Sub Control_OnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp, box.MouseUp

        RaiseEvent DataBoxMouseUp(Me, e)
    End Sub
    Public Event DataBoxMouseDown As DataBoxMouseDownEventHandler
    Public Event DataBoxMouseMove As DataBoxMouseMoveEventHandler
    Public Event DataBoxMouseUp As DataBoxMouseUpEventHandler

#End Region

#Region "accessible properties"

    Public Property BoxColor As Color
        Get
            Return box.BackColor
        End Get
        Set(ByVal value As Color)
            box.BackColor = value
            ' The grid background follows each change of the box color.
            grid.BackgroundColor = FindGray(box.BackColor)
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Overloads Property IsDoubleBuffered As Boolean
        Get
            Return MyBase.DoubleBuffered
        End Get
        Set(ByVal value As Boolean)
            MyBase.DoubleBuffered = value
            Invalidate()
        End Set
    End Property

    Public Overloads Property TextColor As Color
        Get
            Return Me.ForeColor
        End Get
        Set(ByVal value As Color)
            ' The value is stored in the redeclared ForeColor and copied to box.
            ForeColor = value
            box.ForeColor = value
            If DesignMode Then Invalidate()
        End Set
    End Property

    Public Overloads Property Size As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
            ' Only a resize made through this property re-runs the layout.
            CustomizeLayout()
            Refresh()
        End Set
    End Property
#End Region

#Region "pseudo-automatic layout customization"

    Public Sub CustomizeLayout()
        box.Size = Size
        grid.Size = New Point(Width - i68Functions.ConvertHeightfrom1440x900Resolution(40), Height - i68Functions.ConvertHeightfrom1440x900Resolution(65))

        grid.Location = New Point(i68Functions.ConvertHeightfrom1440x900Resolution(21), i68Functions.ConvertHeightfrom1440x900Resolution(46))
        ' The combo width is 30 percent of the grid width plus one, so a 500 pixel grid gives 151.
        combo.Size = New Point(CInt(grid.Width * 30 / 100 + 1), i68Functions.ConvertHeightfrom1440x900Resolution(22))
        combo.Location = New Point(grid.Left, i68Functions.ConvertHeightfrom1440x900Resolution(21))
        searchbutton.Size = New Point(40, i68Functions.ConvertHeightfrom1440x900Resolution(22))
        ' The button keeps a fixed width of 40 and sits 60 pixels in from the right edge.
        searchbutton.Location = New Point(Width - 60, i68Functions.ConvertHeightfrom1440x900Resolution(22))
        searchtext.Size = New Point(combo.Width - 40, i68Functions.ConvertHeightfrom1440x900Resolution(22))
        ' The search text ends exactly where the button starts and is 40 pixels narrower than the
        ' combo.
        searchtext.Location = New Point(Width - 60 - searchtext.Width, i68Functions.ConvertHeightfrom1440x900Resolution(22))

    End Sub

#End Region

#Region "color functions"

    Public Function FindGray(ByVal color As Color) As Color
        Dim R As Integer = color.R
        ' Each channel moves toward 127 by saturation minus 2/1200, so pure red (255,0,0) gives
        ' about (127,127,127).
        R = CInt(R + (127 - R) * (color.GetSaturation - 2 / 1200))
        Dim G As Integer = color.G
        G = CInt(G + (127 - G) * (color.GetSaturation - 2 / 1200))
        Dim B As Integer = color.B
        B = CInt(B + (127 - B) * (color.GetSaturation - 2 / 1200))

        ' A fully unsaturated channel gives a small negative factor, so a 0 channel can round
        ' below zero; these lines clamp it.
        If R <= 0 Then R = 0
        If G <= 0 Then G = 0
        If B <= 0 Then B = 0

        Return Color.FromArgb(R, G, B)
    End Function
#End Region

#Region "ShowTable"

    Public Sub ShowTable()
        ' Scroll bars are off during binding and are always set to Both afterwards.
        grid.ScrollBars = ScrollBars.None
        grid.ForeColor = Color.DarkBlue
        grid.DataSource = dset
        grid.DataMember = dset.Tables(19).TableName
        grid.ScrollBars = ScrollBars.Both
    End Sub

#End Region
End Class
