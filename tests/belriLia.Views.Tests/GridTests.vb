''' <summary>
''' Exercises the custom grid controls on the UI thread against a small three-team table built by
''' Table. Its number-like columns are stored as strings, so the grid's rule detection has values to
''' infer types from. The i68DGView test goes through copy, cut and paste via the clipboard, a
''' rejected edit, rule checks on rows far down the table and a replaced data source. i68DataBox and
''' i68DGViewNew are checked only for what they bind and display. Application.DoEvents follows each
''' binding or batch of new rows, so the grid's rows exist before they are read.
''' </summary>
Public Class GridTests

    Private Shared Function Table(ByVal name As String) As DataTable
        Dim t As New DataTable(name)
        t.Columns.Add("teamid", GetType(Integer))
        t.Columns.Add("overall", GetType(String))
        t.Columns.Add("name", GetType(String))
        t.Columns.Add("rating", GetType(String))
        t.Columns.Add("active", GetType(String))
        t.Rows.Add(1, "70", "Milan", "7.5", "1")
        t.Rows.Add(2, "300", "Inter", "8", "0")
        t.Rows.Add(3, "65", "Roma", "6", "1")
        Return t
    End Function

    <Fact>
    Public Sub DGViewCopiesCutsPastesAndDetectsTheDataRules()
        OnUi(
            Sub()
                Dim ds As New DataSet
                ds.Tables.Add(Table("teams"))
                Dim grid As New i68DGView With {.AutoDetectDataRules = True, .Dock = DockStyle.Fill}
                Dim form As Form = Host(grid)
                grid.DataSource = ds
                grid.DataMember = "teams"
                Application.DoEvents()
                ' Detected types follow the string values: "70", "300" and "65" give Int16 rather
                ' than Byte, since 300 exceeds 255. "7.5", "8" and "6" give Double, and "1" and
                ' "0" give Boolean.
                Assert.Equal({"Int32", "Int16", "String", "Double", "Boolean"}, grid.ColumnsDataDescription.Take(5))

                grid.ClearSelection()
                grid.Rows(0).Cells(1).Selected = True
                grid.Rows(0).Cells(2).Selected = True
                grid.CopySelection()
                ' Copy puts the two selected cells of row 0 on the clipboard, tab-separated. After
                ' the cut, the assertion accepts either DBNull or an empty string in the cleared
                ' cell.
                Assert.Equal("70" & vbTab & "Milan", Clipboard.GetText().TrimEnd())
                grid.CutSelection()
                Assert.True(IsDBNull(ds.Tables(0).Rows(0)("name")) Or ds.Tables(0).Rows(0)("name").ToString = "")

                grid.ClearSelection()
                ' Pasting at row 1, column 1 fills columns 1 and 2 from the copied cells.
                grid.CurrentCell = grid.Rows(1).Cells(1)
                grid.PasteSelection()
                Assert.Equal({"70", "Milan"}, {ds.Tables(0).Rows(1)(1), ds.Tables(0).Rows(1)(2)})

                ' a wrong value in a row past the column count: the handler looks up the column
                For i As Integer = 4 To 10
                    ds.Tables(0).Rows.Add(i, "60", "Team" & i, "5", "1")
                Next
                Application.DoEvents()
                ' Rows 0-2 hold teams 1-3 and rows 3-9 hold 4-10, so row 8 has teamid 9. The "abc"
                ' edit is rejected and 9 stays.
                grid.CurrentCell = grid.Rows(8).Cells(0)
                grid.BeginEdit(True)
                grid.EditingControl.Text = "abc"
                grid.EndEdit()
                Assert.Equal(9, ds.Tables(0).Rows(8)("teamid"))

                ' values checked by the detected rules, a row past the first 201 edited, a data source with an empty
                ' name and a date column
                Dim hasError = Function(column As Integer, row As Integer) As Boolean
                                   ' CellValueTest is run with its last argument True, and the
                                   ' private ActiveCellHasError field it leaves is read by
                                   ' reflection as the result.
                                   grid.CellValueTest(column, row, True)
                                   Return CBool(GetType(i68DGView).GetField("ActiveCellHasError", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(grid))
                               End Function
                ' Row 0's rating "7.5" passes the detected Double rule.
                Assert.False(hasError(3, 0))
                ' Teams 11-205 bring the table to 205 rows, so row 204 is the last. Writing to its
                ' cell must reach the DataTable.
                For i As Integer = 11 To 205
                    ds.Tables(0).Rows.Add(i, "60", "Team" & i, "5", "1")
                Next
                Application.DoEvents()
                grid.Rows(204).Cells(2).Value = "Last"
                Assert.Equal("Last", ds.Tables(0).Rows(204)("name"))
                Dim other As New DataSet
                Dim since As DataTable = Table("teams")
                other.Tables.Add(since)
                ' The replacement table adds a "since" column of date strings and a null name in
                ' row 0. After ReplaceDataSource and DataMember, DetectDataRules is called again.
                ' The null name still yields String, and the new column yields Date.
                since.Columns.Add("since", GetType(String))
                For Each r As DataRow In since.Rows
                    r("since") = "2013-01-01"
                Next
                since.Rows(0)("name") = DBNull.Value
                grid.ReplaceDataSource(other)
                grid.DataMember = "teams"
                grid.DetectDataRules()
                Assert.Equal({"String", "Double", "Boolean", "Date"}, grid.ColumnsDataDescription.Skip(2).Take(4))
                Assert.False(hasError(5, 0))
                form.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DataBoxShowsItsTableAndDGViewNewShowsABoundTable()
        OnUi(
            Sub()
                Dim ds As New DataSet
                For i As Integer = 0 To 19
                    ds.Tables.Add(Table("table" & i))
                Next
                Dim box As New i68DataBox With {.dset = ds}
                Dim form As Form = Host(box)
                ' With 20 tables in the set, ShowTable shows "table19", the last one, with its 5
                ' columns and "Inter" in row 1.
                box.ShowTable()
                Dim grid As i68DGView = Part(Of i68DGView)(box, "grid")
                Assert.Equal("table19", grid.DataMember)
                Assert.Equal(5, grid.Columns.Count)
                Assert.Equal("Inter", grid.Rows(1).Cells(2).Value)

                ' i68DGViewNew is bound straight to a DataTable, with no DataMember. Its column
                ' headers come out bold.
                Dim plain As New i68DGViewNew With {.DataSource = ds.Tables(0), .Dock = DockStyle.Bottom}
                form.Controls.Add(plain)
                Application.DoEvents()
                Assert.Equal("Roma", plain.Rows(2).Cells(2).Value)
                Assert.True(plain.ColumnHeadersDefaultCellStyle.Font.Bold)
                form.Close()
            End Sub)
    End Sub

End Class
