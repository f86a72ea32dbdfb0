' L13: the file readers INIFile, TXTFile and XLSXFile (ACCDBFile needs an Access file, which cannot be made here).
Public Class ReaderTests
    <Fact>
    Sub IniKeysWrittenReadAndMissingKeyFlagged()
        ' The name is given without an extension, so the ".ini" ending checked next is added by
        ' INIFile; TempFolder's name has no dot, so only this name decides it.
        Dim ini As New INIFile With {.FileName = Path.Combine(TempFolder(), "settings"), .SectionName = "Game", .KeyName = "Path"}
        Assert.EndsWith("settings.ini", ini.FileName)
        ini.WriteKey("C:\Games\FIFA 13")
        ini.KeyName = "Version"
        ini.WriteKey("13")
        ini.KeyName = "Path"
        Assert.Equal("C:\Games\FIFA 13", ini.ReadKey())
        Assert.False(ini.KeyReadError)
        ' A key that was never written reads back as an empty string and sets KeyReadError.
        ini.KeyName = "Language"
        Assert.Equal("", ini.ReadKey())
        Assert.True(ini.KeyReadError)
        ini.KeyName = "Version"
        ' A later successful read does not reset the flag: KeyReadError stays True until
        ' ClearError is called.
        Assert.Equal("13", ini.ReadKey())
        Assert.True(ini.KeyReadError)
        ini.ClearError()
        Assert.False(ini.KeyReadError)
    End Sub

    <Fact>
    Sub TextTableLinesAndSearch()
        Dim d = TempFolder()
        ' The Roma line has four tab-separated fields for three columns, and the Lazio line ends
        ' in an empty field.
        IO.File.WriteAllLines(Path.Combine(d, "kits.txt"), {"teamid" & vbTab & "name" & vbTab & "note", "5" & vbTab & "Roma" & vbTab & "a" & vbTab & "b", "7" & vbTab & "Lazio" & vbTab})
        Dim t As New TXTFile With {.Path = d, .FileName = "kits.txt", .FullName = Path.Combine(d, "kits.txt")}
        Assert.True(t.LoadTable())
        Assert.Equal({"teamid", "name", "note"}, t.Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        ' The surplus field stays inside the last column, so note holds "a", a tab and "b"; the
        ' trailing tab gives an empty note.
        Assert.Equal({"5|Roma|a" & vbTab & "b", "7|Lazio|"}, t.Table.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        Dim lines As New List(Of String)
        Assert.True(t.Read(lines))
        Assert.Equal(3, lines.Count)
        Assert.True(t.SearchString("Lazio"))
        Assert.False(t.SearchString("Milan"))
        Assert.Equal("5" & vbTab & "Roma" & vbTab & "a" & vbTab & "b", t.SearchStringLine("Roma"))
        Assert.Null(t.SearchStringLine("Milan"))
        ' The header line is searched too: it and the Roma line contain "m", the Lazio line does
        ' not, which gives 2.
        Assert.Equal(2, t.SearchStringLines("m").Count)
        Assert.False(New TXTFile With {.Path = d, .FileName = "none.txt", .EncodingSet = "unicode"}.LoadTable())
    End Sub

    <Fact>
    Sub WorkbookSheetsLoaded()
        Dim f = Path.Combine(TempFolder(), "teams.xlsx")
        WriteXlsx(f, {"fifaid", "name", "founded"}, {5.0, "Roma", 1927.0}, {7.0, "Lazio", Nothing})
        Dim x As New XLSXFile With {.FullName = f}
        Assert.True(x.Load())
        Dim sheet = x.DataSet.Tables("Teams")
        Assert.Equal({"fifaid", "name", "founded"}, sheet.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        ' Whole-number doubles come back without decimals (1927.0 as 1927), and the Nothing cell
        ' comes back as an empty field.
        Assert.Equal({"5|Roma|1927", "7|Lazio|"}, sheet.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        ' A missing workbook makes Load return False rather than throw.
        Assert.False(New XLSXFile With {.Path = Path.GetDirectoryName(f), .FileName = "none.xlsx"}.Load())
    End Sub
End Class
