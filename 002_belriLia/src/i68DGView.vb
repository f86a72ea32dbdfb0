' Extends the WinForms data grid to color a key column header and an active column header, to
' infer a type description for each column of a bound table, to keep per-cell change and error
' flags, and to copy, cut and paste cell ranges through the clipboard. The data source is used
' late-bound and must expose a Tables collection, such as a DataSet, and CurrentTable picks the
' table. DetectDataRules fills ColumnsDataDescription, either when called directly or on
' DataMemberChanged if AutoDetectDataRules is set. CellValueTest and the DataError handler index
' that array, so detection has to run before them. The data source and data member change handlers
' reallocate the flag arrays, which drops any earlier flags.
Imports System.Drawing
Imports System.Windows.Forms

Public Class i68DGView
    Inherits DataGridView

#Region "Properties"

    ''' <summary>
    ''' Changing the color does not recolor a header that is already marked; the new color applies
    ''' at the next ActiveColumn assignment.
    ''' </summary>
    Public Property ActiveColor As Color
        Get
            Return _ActiveColor
        End Get
        Set(ByVal value As Color)
            _ActiveColor = value
            If DesignMode Then Me.Invalidate()
        End Set
    End Property
    Private _ActiveColor As Color = Color.Plum

    ''' <summary>
    ''' The setter resets the old header to the default header color before coloring the new one.
    ''' Key and active columns share the header style, so for a column that is both, the setter
    ''' called last decides its color.
    ''' </summary>
    Public Property ActiveColumn As Integer
        Get
            Return _ActiveColumn
        End Get
        Set(ByVal value As Integer)
            If _ActiveColumn >= 0 Then Columns(_ActiveColumn).HeaderCell.Style.BackColor = Me.ColumnHeadersDefaultCellStyle.BackColor
            ' Any non-negative value must be a valid column index, or Columns() throws. A negative
            ' value only clears the mark.
            If value >= 0 Then Columns(value).HeaderCell.Style.BackColor = _ActiveColor
            _ActiveColumn = value
            If DesignMode Then Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' -1 means that no column is marked.
    ''' </summary>
    Private _ActiveColumn As Integer = -1

    ''' <summary>
    ''' When true, DetectDataRules runs on every DataMemberChanged.
    ''' </summary>
    Public Property AutoDetectDataRules As Boolean
        Get
            Return _AutoDetectDataRules
        End Get
        Set(ByVal value As Boolean)
            _AutoDetectDataRules = value
        End Set
    End Property
    Private _AutoDetectDataRules As Boolean

    ''' <summary>
    ''' Indexed [column, row]. CellValueChanged sets entries to True, and they are reset only when
    ''' the data source or data member handlers reallocate the array.
    ''' </summary>
    Public Property CellHasChanges As Boolean(,)
        Get
            Return _CellHasChanges
        End Get
        Set(ByVal value As Boolean(,))
            _CellHasChanges = value
        End Set
    End Property
    Private _CellHasChanges(,) As Boolean

    ''' <summary>
    ''' Indexed [column, row] like CellHasChanges and reallocated at the same moments. The painting
    ''' handler reads it.
    ''' </summary>
    Public Property CellHasErrors As Boolean(,)
        Get
            Return _CellHasErrors
        End Get
        Set(ByVal value As Boolean(,))
            _CellHasErrors = value
        End Set
    End Property
    Private _CellHasErrors(,) As Boolean

    ''' <summary>
    ''' Holds one entry per table column ordinal, with one spare slot, because ReDim takes an upper
    ''' bound: 5 columns give 6 entries. Values are "Byte", "Int16", "Int32", "Double", "Boolean",
    ''' "Date" or "String". Entries for unmapped column types stay Nothing.
    ''' </summary>
    Public ReadOnly Property ColumnsDataDescription As String()
        Get
            Return _ColumnsDataDescription
        End Get
    End Property
    Private _ColumnsDataDescription() As String

    ''' <summary>
    ''' Index into DataSource.Tables, 0 by default. The event handlers skip row sizing when it is
    ''' negative, but DetectDataRules uses it unchecked.
    ''' </summary>
    Public Property CurrentTable As Integer
        Get
            Return _CurrentTable
        End Get
        Set(ByVal value As Integer)
            _CurrentTable = value
        End Set
    End Property
    Private _CurrentTable As Integer

    ''' <summary>
    ''' Forwards to the protected DoubleBuffered property, so it can be set from outside the class.
    ''' </summary>
    Public Property IsDoubleBuffered As Boolean
        Get
            Return MyBase.DoubleBuffered
        End Get
        Set(ByVal value As Boolean)
            MyBase.DoubleBuffered = value
            Me.Invalidate()
        End Set
    End Property
    Private _IsDoubleBuffered As Boolean

    Public Property KeyColor As Color
        Get
            Return _KeyColor
        End Get
        Set(ByVal value As Color)
            _KeyColor = value
            If DesignMode Then Me.Invalidate()
        End Set
    End Property
    Private _KeyColor As Color = Color.Khaki

    ''' <summary>
    ''' Works like ActiveColumn: the previous header is reset to the default color and -1 means
    ''' none.
    ''' </summary>
    Public Property KeyColumn As Integer
        Get
            Return _KeyColumn
        End Get
        Set(ByVal value As Integer)
            If _KeyColumn >= 0 Then Columns(_KeyColumn).HeaderCell.Style.BackColor = Me.ColumnHeadersDefaultCellStyle.BackColor
            If value >= 0 Then Columns(value).HeaderCell.Style.BackColor = _KeyColor
            _KeyColumn = value
            If DesignMode Then Me.Invalidate()
        End Set
    End Property
    Private _KeyColumn As Integer = -1

    ''' <summary>
    ''' Set from DataSource.Tables.Count on each non-null data source change. It keeps its value
    ''' when the data source becomes Nothing.
    ''' </summary>
    Public ReadOnly Property TableCount As Integer
        Get
            Return _TableCount
        End Get
    End Property
    Private _TableCount As Integer

#End Region

#Region "Private Variables"

    Private ActiveCellIsChanged As Boolean = False
    ''' <summary>
    ''' Shared scratch state: CellValueTest writes its verdict here instead of returning it, and the
    ''' painting handler reads it afterwards.
    ''' </summary>
    Private ActiveCellHasError As Boolean = False

    Private maxTables As Integer = 100
    ''' <summary>
    ''' Upper bounds for the flag arrays. With the defaults they cover columns 0–120 and rows 0–200.
    ''' maxRows only grows, to the row count of a larger table, and never shrinks.
    ''' </summary>
    Private maxColumns As Integer = 120
    Private maxRows As Integer = 200

    ''' <summary>
    ''' Light green marks a cell that passes validation and light red one that fails, in the custom
    ''' cell painting.
    ''' </summary>
    Private colorGreen As Color = Color.FromArgb(255, 180, 245, 190)
    Private colorRed As Color = Color.FromArgb(255, 245, 180, 180)

    ''' <summary>
    ''' Never assigned, so it holds Nothing. CutSelection converts it to each cell's value type.
    ''' </summary>
    Private NullValue As DBNull

#End Region

#Region "Subs - Public"

    Public Sub New()

        MyBase.New()

        Me.IsDoubleBuffered = True
        MyBase.DoubleBuffered = True

        ' Header visual styles would override HeaderCell.Style.BackColor, so they are turned off
        ' to let the key and active column colors show.
        Me.EnableHeadersVisualStyles = False

        ' Sets the default header colors that KeyColumn and ActiveColumn restore to.
        SetColumnHeaderStyle()

    End Sub

    Public Sub CopySelection()

        ' Clipboard Copy
        ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        ' Nothing is written to the clipboard when no cell is selected, so earlier clipboard
        ' content stays.
        If GetCellCount(DataGridViewElementStates.Selected) > 0 Then Clipboard.SetDataObject(GetClipboardContent())

    End Sub

    ''' <summary>
    ''' Clears the selected cells and leaves the clipboard alone.
    ''' </summary>
    Public Sub CutSelection()

        Dim cell As DataGridViewCell

        If GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            For Each cell In Me.SelectedCells
                Try
                    ' Converting Nothing to a value type such as Int32 throws, and the catch then
                    ' stores 0. Reference-typed cells receive Nothing.
                    cell.Value = Convert.ChangeType(NullValue, cell.ValueType)
                Catch ex As Exception
                    cell.Value = 0
                End Try
            Next cell
        End If

    End Sub

    ''' <summary>
    ''' Reads table CurrentTable and sets one description per column. Known .NET column types map
    ''' directly. String columns are classified by sampling grid cells at the column's ordinal, so
    ''' grid columns must line up with table column ordinals.
    ''' </summary>
    Public Sub DetectDataRules()

        ' Declarations
        Dim cDT As DataTable
        Dim cDC As DataColumn
        Dim cDataColName As String
        Dim cDataHasFloatValues As Boolean
        Dim cDataIsDate As Boolean
        Dim cDataIsBooleanCalc As Boolean
        Dim cDataIsString As Boolean
        Dim cDataMaxValue As Double = 0
        Dim cDataMinValue As Double = 0
        Dim cLoopCounter As Integer
        Dim cRowCounter As Integer
        Dim cTestValue As Double

        ' Check ColumnCount
        If ColumnCount = 0 Then
            ' With no grid columns, the description array keeps its previous contents.
            Exit Sub
        End If

        ' Get Table
        cDT = Me.DataSource.Tables(_CurrentTable)

        ' Erase ColumsDataDescription
        ReDim _ColumnsDataDescription(cDT.Columns.Count)

        ' Loop Columns
        For Each cDC In cDT.Columns
            ' Min and max start at 0 for each column, so min is never above 0 and max never below
            ' 0. For example, values 5 and 7 give min 0 and max 7.
            cDataMaxValue = 0
            cDataMinValue = 0
            cDataHasFloatValues = False
            cDataIsString = False
            cDataIsBooleanCalc = False
            cDataIsDate = False

            cDataColName = cDC.DataType.ToString

            ' Select Case
            Select Case cDataColName
                ' A string column is guessed from up to 8 leading rows and a short run of trailing
                ' rows.
                Case "System.String"

                    ' Values
                    cRowCounter = RowCount
                    ' Reads only the first 8 grid rows, or fewer when the grid is shorter.
                    If cRowCounter > 8 Then cRowCounter = 8

                    For cLoopCounter = 1 To cRowCounter

                        ' Numeric text widens the range and flags fractions. Date text,
                        ' "True"/"False" or other non-empty text sets its flag and ends this loop.
                        ' DBNull is skipped.
                        If IsNumeric(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value) Then

                            ' Values
                            If Me.Item(cDC.Ordinal, cLoopCounter - 1).Value < cDataMinValue Then cDataMinValue = Me.Item(cDC.Ordinal, cLoopCounter - 1).Value
                            If Me.Item(cDC.Ordinal, cLoopCounter - 1).Value > cDataMaxValue Then cDataMaxValue = Me.Item(cDC.Ordinal, cLoopCounter - 1).Value

                            ' FloatValues
                            If Me.Item(cDC.Ordinal, cLoopCounter - 1).Value <> (Int(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value)) Then cDataHasFloatValues = True

                        Else

                            If IsDate(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value) Then
                                cDataIsDate = True
                                ' Exit For leaves only this loop. The tail loop below still runs
                                ' and may set another flag.
                                Exit For

                            ElseIf IsDBNull(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value) Then
                                ' An empty database value tells nothing of the type.

                            ElseIf Me.Item(cDC.Ordinal, cLoopCounter - 1).Value = ("False") Or Me.Item(cDC.Ordinal, cLoopCounter - 1).Value = ("True") Then
                                cDataIsBooleanCalc = True
                                Exit For

                            ElseIf Me.Item(cDC.Ordinal, cLoopCounter - 1).Value <> Nothing Then
                                ' An empty string compares equal to Nothing in VB, so empty cells
                                ' do not mark the column as text.
                                cDataIsString = True
                                Exit For

                            End If

                        End If

                    Next

                    ' Values
                    cRowCounter = RowCount - 5
                    ' The tail loop reads rows cRowCounter-1 to RowCount-2. With RowCount 20 it
                    ' reads rows 14–18, and with RowCount 3 it reads rows 0–1, overlapping the
                    ' head sample.
                    If cRowCounter < 1 Then cRowCounter = 1

                    For cLoopCounter = cRowCounter To RowCount - 1

                        If IsNumeric(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value) Then

                            ' Values
                            If Me.Item(cDC.Ordinal, cLoopCounter - 1).Value < cDataMinValue Then cDataMinValue = Me.Item(cDC.Ordinal, cLoopCounter - 1).Value
                            If Me.Item(cDC.Ordinal, cLoopCounter - 1).Value > cDataMaxValue Then cDataMaxValue = Me.Item(cDC.Ordinal, cLoopCounter - 1).Value

                            ' FloatValues
                            If Me.Item(cDC.Ordinal, cLoopCounter - 1).Value <> (Int(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value)) Then cDataHasFloatValues = True

                        Else

                            If IsDate(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value) Then
                                cDataIsDate = True
                                Exit For

                            ElseIf IsDBNull(Me.Item(cDC.Ordinal, cLoopCounter - 1).Value) Then
                                ' An empty database value tells nothing of the type.

                            ElseIf Me.Item(cDC.Ordinal, cLoopCounter - 1).Value = ("False") Or Me.Item(cDC.Ordinal, cLoopCounter - 1).Value = ("True") Then
                                cDataIsBooleanCalc = True
                                Exit For

                            ElseIf Me.Item(cDC.Ordinal, cLoopCounter - 1).Value <> Nothing Then
                                cDataIsString = True
                                Exit For

                            End If

                        End If

                    Next

                    ' ConfigDataRules
                    If cDataMinValue = 0 And cDataMaxValue = 1 Then cDataIsBooleanCalc = True

                    ' The line above treats a range of exactly 0..1 as Boolean, for example the
                    ' values 0, 1, 1. An all-empty column keeps min and max at 0 and does not
                    ' become Boolean. When no flag is set, only the maximum picks the integer
                    ' width: 200 gives Byte, 1000 gives Int16, 40000 gives Int32, and anything
                    ' larger gives String.
                    If cDataIsString = False And cDataHasFloatValues = False And cDataIsBooleanCalc = False And cDataIsDate = False Then

                        cTestValue = cDataMaxValue

                        ' Select Case
                        If cTestValue <= Byte.MaxValue Then
                            _ColumnsDataDescription(cDC.Ordinal) = "Byte"

                        ElseIf cTestValue >= 256 AndAlso cTestValue <= Int16.MaxValue Then
                            _ColumnsDataDescription(cDC.Ordinal) = "Int16"

                        ElseIf cTestValue >= 32768 AndAlso cTestValue <= Int32.MaxValue Then
                            _ColumnsDataDescription(cDC.Ordinal) = "Int32"

                        Else
                            ' Stop breaks only when a debugger is attached. Without one, execution
                            ' goes straight to the assignment.
                            If Debugger.IsAttached Then Stop
                            _ColumnsDataDescription(cDC.Ordinal) = "String"
                        End If

                    End If

                    ' ConfigDataRules
                    If cDataHasFloatValues Then
                        ' The assignments that follow override earlier ones in the order Double,
                        ' Boolean, String, Date. For example, fractional head values followed by a
                        ' date in the tail give "Date".
                        _ColumnsDataDescription(cDC.Ordinal) = "Double"

                    End If

                    If cDataIsBooleanCalc Then
                        _ColumnsDataDescription(cDC.Ordinal) = "Boolean"
                    End If

                    If cDataIsString Then
                        _ColumnsDataDescription(cDC.Ordinal) = "String"

                    End If

                    If cDataIsDate Then
                        _ColumnsDataDescription(cDC.Ordinal) = "Date"

                    End If

                ' Non-string column types map one to one by their full type name.
                Case "System.Byte"
                    _ColumnsDataDescription(cDC.Ordinal) = "Byte"

                Case "System.Int16"
                    _ColumnsDataDescription(cDC.Ordinal) = "Int16"

                Case "System.Int32"
                    _ColumnsDataDescription(cDC.Ordinal) = "Int32"

                Case "System.Boolean"
                    _ColumnsDataDescription(cDC.Ordinal) = "Boolean"

                Case "System.Double"
                    _ColumnsDataDescription(cDC.Ordinal) = "Double"

                Case "System.DateTime"
                    _ColumnsDataDescription(cDC.Ordinal) = "Date"

                Case Else
                    ' Any other column type shows its type name in a message box and leaves that
                    ' description entry as Nothing.
                    If Debugger.IsAttached Then Stop
                    MsgBox(cDataColName)

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Splits clipboard text into lines on LF and into cells on tab. Writing starts at the row of
    ''' the last entry in SelectedCells and at the column of CurrentCell, then moves down one row
    ''' per non-empty line.
    ''' </summary>
    Public Sub PasteSelection()

        ' Declarations
        Dim cRowsArray() As String
        Dim cColsArray() As String
        Dim cRowString As String
        Dim cColLoop, ActiveColumn, ActiveRow, cCrIndex As Integer

        If GetCellCount(DataGridViewElementStates.Selected) > 0 Then

            cRowsArray = Split(Clipboard.GetText(), vbLf)

            ' Start der Schleife für die Rows (Einträge in cRowsArray => Anzahl der Rows)
            ActiveRow = SelectedCells(SelectedCells.Count - 1).RowIndex
            ActiveColumn = CurrentCell.ColumnIndex

            For Each cRowString In cRowsArray

                ' Rows at index RowCount-1 or beyond are never written. Empty lines, such as the
                ' one after a final LF, are skipped without moving to the next row. For example,
                ' "1⇥2\r\n3⇥4\r\n" yields two rows.
                If ActiveRow < RowCount - 1 And cRowString.Length > 0 Then

                    cColsArray = Split(cRowString, vbTab)

                    ' Start der Schleife für die Cols (Einträge in cColsArray => Anzahl der Cols)
                    For cColLoop = 0 To cColsArray.GetLength(0) - 1

                        If ActiveColumn + cColLoop < ColumnCount Then

                            cCrIndex = cColsArray(cColLoop).IndexOf(ControlChars.Cr)
                            ' Splitting on LF leaves the CR of CRLF line ends on the last cell of
                            ' each line, so it is removed here.
                            If cCrIndex >= 0 Then cColsArray(cColLoop) = cColsArray(cColLoop).Replace(vbCr, "")

                            ' The text is converted to the cell's value type. A failed conversion
                            ' throws out of the method, and cells written before it keep their new
                            ' values.
                            Item(ActiveColumn + cColLoop, ActiveRow).Value = Convert.ChangeType(cColsArray(cColLoop), Item(ActiveColumn + cColLoop, ActiveRow).ValueType)

                        Else
                            ' Clipboard cells beyond the last grid column are dropped.
                            Exit For
                        End If

                    Next

                    ' Ausgabe "cells" ***End
                    ActiveRow = ActiveRow + 1

                End If

            Next

        End If

    End Sub

    Public Sub ReplaceDataSource(ByVal datasource As Object)

        ' The assignment raises DataSourceChanged, which recounts tables and reallocates the flag
        ' arrays.
        Me.DataSource = datasource

    End Sub

#End Region

#Region "Subs - Private"

    Private Sub SetColumnHeaderStyle()

        With Me.ColumnHeadersDefaultCellStyle
            .BackColor = Color.FromKnownColor(KnownColor.Control)
            .ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            .Font = New Font(Me.Font, Drawing.FontStyle.Bold)
        End With

    End Sub

#End Region

#Region "Functions - Private"

    ''' <summary>
    ''' The border starts after the row headers when they are visible. Its width is the total
    ''' visible column width minus the horizontal scroll offset, plus one pixel.
    ''' </summary>
    Private Sub DrawRowBorder(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs, ByVal Color As System.Drawing.Color)
        Dim X As Integer
        If Me.RowHeadersVisible = False Then
            X = 0
        Else
            X = Me.RowHeadersWidth
        End If

        ' Draw the border of the row.
        Dim rectRBord As New Rectangle(X, e.RowBounds.Top, Me.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) - Me.HorizontalScrollingOffset + 1, e.RowBounds.Height)
        ControlPaint.DrawBorder(e.Graphics, rectRBord, Color, ButtonBorderStyle.Solid)
    End Sub

    Private Sub DrawRowBackGround(ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs, ByVal Color As System.Drawing.Color)
        ' Sets the row's style instead of painting, so the color persists after this paint.
        Rows(e.RowIndex).DefaultCellStyle.BackColor = Color
    End Sub

    Private Sub DrawCellBackground(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal Color As System.Drawing.Color)

        ' DrawCellBackground
        Dim rectFill As New SolidBrush(Color)
        e.Graphics.FillRectangle(rectFill, e.CellBounds)
        ' The brush is disposed right after use, because fills can run once per cell on every
        ' repaint.
        rectFill.Dispose()

    End Sub

    ''' <summary>
    ''' Draws only the right and bottom edges, one pixel inside the bounds, so neighboring cells do
    ''' not draw over each other's lines.
    ''' </summary>
    Private Sub DrawCellBorder(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal Color As System.Drawing.Color)

        ' Draw borders on the right and bottom side of the cell.
        Dim rectBorder As New Pen(New SolidBrush(Color))
        e.Graphics.DrawLine(rectBorder, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
        e.Graphics.DrawLine(rectBorder, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
        rectBorder.Dispose()

    End Sub

    Private Sub DrawCellInsetBorder(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal Color As System.Drawing.Color)

        ' Draw inset border of the cell.
        Dim rectInset As New Rectangle(e.CellBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - 4, e.CellBounds.Height - 4)
        Dim rectBorder As New Pen(New SolidBrush(Color))
        e.Graphics.DrawRectangle(rectBorder, rectInset)
        rectBorder.Dispose()

    End Sub

    Private Sub DrawCellText(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal Color As System.Drawing.Color)

        ' Draw text in the cell.
        Dim rectText As New Rectangle(e.CellBounds.X + 1, e.CellBounds.Y + 4, e.CellBounds.Width - 4, e.CellBounds.Height - 8)
        ' Cells whose value is Nothing draw no text. Other values are converted late-bound to a
        ' string for DrawString.
        If Not e.Value Is Nothing Then e.Graphics.DrawString(e.Value, e.CellStyle.Font, New SolidBrush(Color), rectText)

    End Sub

#End Region

#Region "Events"

    Private Sub i68DGView_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Me.CellPainting

        ' Header cells report index -1 and are left to the grid's default painting.
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub

        ActiveCellIsChanged = False

        If ActiveCellIsChanged Then

            ' In this branch, a stored error flag or a CellValueTest verdict picks red or green.
            ' Handled is set in Finally, so default painting is suppressed even if drawing throws.
            Try
                ActiveCellHasError = False
                If _CellHasErrors(e.ColumnIndex, e.RowIndex) Then ActiveCellHasError = True

                ' snForced False lets CellValueTest return at once if the flag is already set,
                ' which is why the flag is reset just above.
                If ActiveCellHasError = False Then CellValueTest(e.ColumnIndex, e.RowIndex, False)

                ' BackColor
                If ActiveCellHasError Then
                    DrawCellBackground(e, colorRed)
                Else
                    DrawCellBackground(e, colorGreen)
                End If

                ' BorderColor
                DrawCellBorder(e, Me.GridColor)

                ' Content
                e.PaintContent(e.ClipBounds)

            Finally
                e.Handled = True
            End Try

        End If

    End Sub

    Private Sub i68DGView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellValueChanged

        ' Flags are indexed [column, row] and are allocated when the data source or data member
        ' changes; a row added past them, or a grid with no data source, gets room here.
        If _CellHasChanges Is Nothing OrElse e.RowIndex > _CellHasChanges.GetUpperBound(1) Then ReDim Preserve _CellHasChanges(maxColumns, e.RowIndex)
        ' Flags are only ever set here. They are cleared when the data source or data member
        ' handlers reallocate the array.
        _CellHasChanges(e.ColumnIndex, e.RowIndex) = True

    End Sub

    ''' <summary>
    ''' Handling DataError stops the grid from showing its default error dialog. Numeric
    ''' descriptions break into an attached debugger, and all other errors pass silently.
    ''' </summary>
    Private Sub i68DGView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles Me.DataError

        ' This lookup runs before On Error takes effect, so an index outside the description array
        ' throws out of the handler.
        Dim cDataDescription As String = _ColumnsDataDescription(sender.currentcelladdress.x)

        On Error GoTo ErrorHandler

        Select Case _ColumnsDataDescription(sender.currentcelladdress.x)
            Case "Byte", "Int16", "Int32", "Double", "Float"
                If Debugger.IsAttached Then Stop
            Case Else

        End Select

ExitSub:
        Exit Sub

ErrorHandler:
        GoTo ExitSub

    End Sub

    ''' <summary>
    ''' Detection runs before the flag arrays are sized. The flag arrays are then rebuilt from
    ''' scratch, so every change and error flag is lost.
    ''' </summary>
    Private Sub i68DGView_DataMemberChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataMemberChanged

        If _AutoDetectDataRules Then DetectDataRules()

        If _CurrentTable >= 0 Then

            ' Tabs - MaxRow
            If Me.DataSource.tables(_CurrentTable).Rows.count > maxRows Then
                maxRows = Me.DataSource.tables(_CurrentTable).Rows.count
            End If

            ' Each array spans 0..maxColumns by 0..maxRows, where maxRows is at least the current
            ' table's row count.
            ReDim _CellHasChanges(maxColumns, maxRows)
            ReDim _CellHasErrors(maxColumns, maxRows)

        End If

    End Sub

    Private Sub i68DGView_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataSourceChanged

        ' A Nothing data source leaves TableCount and the flag arrays as they were. This handler
        ' does not run DetectDataRules.
        If Not DataSource Is Nothing Then

            ' Tabs
            _TableCount = Me.DataSource.tables.count

            If _CurrentTable >= 0 Then

                ' Tabs - MaxRow
                If Me.DataSource.tables(_CurrentTable).Rows.count > maxRows Then
                    maxRows = Me.DataSource.tables(_CurrentTable).Rows.count
                End If

            End If

            ReDim _CellHasChanges(maxColumns, maxRows)
            ReDim _CellHasErrors(maxColumns, maxRows)

        End If

    End Sub

#End Region

#Region "Functions - Public"

    ''' <summary>
    ''' Checks a cell against its column description and stores the verdict in ActiveCellHasError.
    ''' If that flag is already set and snForced is False, the method returns without checking, so
    ''' callers reset the flag or force the check.
    ''' </summary>
    Public Sub CellValueTest(ByVal Column As Integer, ByVal Row As Integer, ByVal snForced As Boolean)

        Dim cColumType As String

        ' Check CellHasError
        If ActiveCellHasError And Not snForced Then Exit Sub

        If IsNumeric(Item(Column, Row).Value) Then
            ' FloatTest
            If Item(Column, Row).Value <> Int(Item(Column, Row).Value) Then
                If _ColumnsDataDescription(Column) <> "Double" Then
                    ActiveCellHasError = True

                Else
                    ActiveCellHasError = False

                End If

                Exit Sub
            End If

            ' Check DataRule
            cColumType = _ColumnsDataDescription(Column)
            ' Only an upper bound is checked. For example, 300 fails in a "Byte" column and passes
            ' in an "Int16" column. Other descriptions, such as "Double" or "Boolean", leave the
            ' flag as it was.
            Select Case cColumType

                Case "Byte"
                    If Item(Column, Row).Value > Byte.MaxValue Then
                        ActiveCellHasError = True

                    Else
                        ActiveCellHasError = False

                    End If

                Case "Int16"
                    If Item(Column, Row).Value > Int16.MaxValue Then
                        ActiveCellHasError = True

                    Else
                        ActiveCellHasError = False

                    End If

                Case "Int32"
                    If Item(Column, Row).Value > Int32.MaxValue Then
                        ActiveCellHasError = True

                    Else
                        ActiveCellHasError = False

                    End If

                Case Else
            End Select

        Else
            If IsDate(Item(Column, Row).Value) Then
                ' A value that parses as a date passes only when the description is "Date".
                If _ColumnsDataDescription(Column) <> "Date" Then
                    ActiveCellHasError = True

                Else
                    ActiveCellHasError = False

                End If

                Exit Sub

            ElseIf Item(Column, Row).Value = "False" Or Item(Column, Row).Value = "True" Then
                ' The text "True" or "False" passes only in a "Boolean" column.
                If _ColumnsDataDescription(Column) <> "Boolean" Then
                    ActiveCellHasError = True

                Else
                    ActiveCellHasError = False

                End If

            Else
                ' Any other value, including empty text, passes only in a "String" column.
                If _ColumnsDataDescription(Column) <> "String" Then
                    ActiveCellHasError = True

                Else
                    ActiveCellHasError = False

                End If

            End If

        End If

    End Sub

#End Region

End Class
