Imports Microsoft.Win32

Public Class FunctionsTests

    <Fact>
    Public Sub FunctionsListSearchAndMarkFiles()
        Dim root As String = TempFolder()
        ' The tree holds crest.PNG at the root, ball.png in sub and kit.txt in sub\deep, plus an
        ' empty Kits folder. That gives 3 files in all and 2 ending in .png regardless of case
        ' across subfolders, but only 1 in the root, which is all CreateFolderFilesList looks at.
        Directory.CreateDirectory(Path.Combine(root, "sub", "deep", "Kits"))
        Dim crest As String = Path.Combine(root, "crest.PNG")
        For Each f As String In {crest, Path.Combine(root, "sub", "ball.png"), Path.Combine(root, "sub", "deep", "kit.txt")}
            File.WriteAllText(f, "x")
        Next
        Dim all As New List(Of String), pngs As New ArrayList
        Assert.True(i68Functions.CreatePathFilesList(root, all))
        Assert.True(i68Functions.CreatePathFilesList(root, ".png", pngs))
        Assert.Equal({3, 2, 1}, {all.Count, pngs.Count, i68Functions.CreateFolderFilesList(root, ".png").Count})
        ' SearchFile and SearchFolder replace these variables with the full path they find.
        ' "KIT.txt" matches kit.txt and "kits" matches Kits, so the match ignores case.
        Dim name As String = "KIT.txt", folder As String = "kits"
        Assert.True(i68Functions.SearchFile(root, name))
        Assert.Equal(Path.Combine(root, "sub", "deep", "kit.txt"), name)
        Assert.Equal(1, i68Functions.SearchFiles(root, "ball.png").Count)
        Assert.True(i68Functions.SearchFolder(root, folder))
        Assert.Equal(Path.Combine(root, "sub", "deep", "Kits"), folder)

        File.SetAttributes(name, FileAttributes.ReadOnly)
        Assert.True(i68Functions.IsReadOnly(name))
        ' The attribute is cleared by passing the root, while the file sits two folders below, so
        ' the removal reaches files in subfolders.
        Assert.True(i68Functions.RemoveReadOnlyAttribute(root))
        Assert.False(i68Functions.IsReadOnly(name))
        Assert.True(i68Functions.SetHiddenAttribute(crest))
        Assert.True(i68Functions.RemoveHiddenAttribute(crest))
        ' Opening the file with FileShare.None makes IsBusy report True. Once the stream is closed
        ' it reports False.
        Using open As New FileStream(crest, FileMode.Open, FileAccess.Read, FileShare.None)
            Assert.True(i68Functions.IsBusy(crest))
        End Using
        Assert.False(i68Functions.IsBusy(crest))
    End Sub

    <Fact>
    Public Sub FunctionsLoadCropAndResizeImagesAndPlaceControls()
        Dim png As String = Path.Combine(TempFolder(), "logo.png")
        ' The source is a 40x20 all-red image. Pixel (9, 4) is the last one of the 10x5 crop.
        Using b As New Bitmap(40, 20)
            Graphics.FromImage(b).Clear(Color.Red)
            b.Save(png, Imaging.ImageFormat.Png)
        End Using
        Dim logo As Image = i68Functions.LoadAndFreeImage(png)
        Assert.Equal(Color.Red.ToArgb(), CType(i68Functions.CropImage(logo, 10, 5), Bitmap).GetPixel(9, 4).ToArgb())
        Assert.Equal(New Size(8, 8), i68Functions.ResizeImage(logo, 8, 8).Size)
        ' The height and width variants keep the 2:1 ratio: height 10 gives 20x10 and width 60
        ' gives 60x30. The six-argument ResizeImage gives the size of its first two numbers.
        Assert.Equal(New Size(20, 10), i68Functions.ResizeImageHeight(logo, 10).Size)
        Assert.Equal(New Size(60, 30), i68Functions.ResizeImageWidth(logo, 60).Size)
        Assert.Equal(New Size(50, 50), i68Functions.ResizeImage(logo, 50, 50, 20, 10, 5, 5).Size)
        ' A missing file gives Nothing rather than an exception.
        Assert.Null(i68Functions.LoadAndFreeImage(png & ".missing"))

        Dim area As Rectangle = SystemInformation.WorkingArea
        ' 900 on the 1440x900 scale maps to the full working-area height, and 1366 to the full
        ' width. CenterOnParentHorizontal(100, 300, 5) = 105 agrees with 5 + (300 - 100) / 2, and
        ' 400 for 300 agrees with 300 * 4 / 3.
        Assert.Equal(area.Height, i68Functions.ConvertHeightfrom1440x900Resolution(900))
        Assert.Equal(area.Width, i68Functions.ConvertWidthfrom1366x768Resolution(1366))
        Assert.Equal(CInt((area.Width - 200) / 2), i68Functions.CenterHorizontal(200))
        Assert.Equal(105, i68Functions.CenterOnParentHorizontal(100, 300, 5))
        Assert.Equal(400, i68Functions.ConvertWidthToWideScreen(300))
    End Sub

    <Fact>
    Public Sub FunctionsConvertStringsDatesAndReadTheSystem()
        Assert.Equal(Color.FromArgb(0, 128, 0), i68Functions.ConvertStringtoRGBColor("128000"))
        ' Each run of digits becomes one number. RemoveNumbersintheString drops digits wherever
        ' they stand.
        Assert.Equal({12, 345}, i68Functions.FindNumbersintheString("ab12cd345"))
        Assert.Equal("Kits", i68Functions.RemoveNumbersintheString("2013Kits1"))
        Assert.Equal("Fifa", i68Functions.RemoveNumbersintheString("Fifa13"))
        Dim list As New ListBox
        list.Items.AddRange({"Rossi", "Totti", "Rossini"})
        ' The search starts after index 1 and leaves index at 2, where "Rossini" begins with
        ' "ROSSI" regardless of case.
        Dim index As Integer = 1
        Assert.False(i68Functions.SearchStringInTheList(list, "ROSSI", index))
        Assert.Equal(2, index)
        Assert.Equal(10, i68Functions.ConvertDatetoGregorianCounter(#10/24/1582#))
        ' A date converted to the counter and back comes out unchanged.
        Assert.Equal(#1/1/2013#, i68Functions.ConvertGregorianCountertoDate(i68Functions.ConvertDatetoGregorianCounter(#1/1/2013#)))
        Assert.Equal("Unknown OS", i68Functions.GetOSVersion())
        ' The legacy architecture check follows PROCESSOR_ARCHITECTURE. GetOSRunningMode follows
        ' the bitness of the running process instead.
        Environment.SetEnvironmentVariable("PROCESSOR_ARCHITECTURE", "AMD64")
        Assert.Equal("64b", i68Functions.GetOSArchitectureLegacy())
        Assert.Equal(If(Environment.Is64BitProcess, "64b", "32b"), i68Functions.GetOSRunningMode())

        Dim tree As String = "SOFTWARE\belriLia Views Tests\FIFA 13"
        ' The key lives under a tree of the test's own, and the Finally block deletes the whole
        ' tree. ReadRegKey drops the trailing backslash and returns Nothing for a missing value.
        ' ReadDefaultKeyValue reads the value with the empty name and gives "" for a missing key.
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(tree)
            key.SetValue("", "FIFA 13")
            key.SetValue("Install Dir", "C:\Games\FIFA 13\")
        End Using
        Try
            Assert.Equal("C:\Games\FIFA 13", i68Functions.ReadRegKey(tree, "Install Dir"))
            Assert.Null(i68Functions.ReadRegKey(tree, "Version"))
            Assert.Equal("FIFA 13", i68Functions.ReadDefaultKeyValue(tree))
            Assert.Equal("", i68Functions.ReadDefaultKeyValue(tree & "\missing"))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\belriLia Views Tests")
        End Try

        Dim kits As New List(Of String) From {"home", "away"}
        Assert.Equal(kits, i68Functions.DeserializeObject(i68Functions.SerializeObject(kits)))
    End Sub

    <Fact>
    Public Sub FunctionsStartCommandsInTheShellAndPrograms()
        Dim folder As String = TempFolder()
        ' The command runs in the given working folder, so the relative file name lands there.
        Dim started As Process = i68Functions.StartDosProcess("echo one> one.txt", folder)
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(folder, "one.txt"))))
        ' With /k the shell then reads its input: ended here when that is a terminal.
        If Not started.WaitForExit(300) Then started.Kill()
        ' Given True, or a form, StartDosProcess returns a Boolean instead of the Process. Each
        ' command ends with exit so the shell closes by itself.
        Assert.True(i68Functions.StartDosProcess("echo two> two.txt & exit", folder, True))
        OnUi(
            Sub()
                Dim tool As Form = Host(New Label)
                Assert.True(i68Functions.StartDosProcess("echo three> three.txt & exit", folder, tool))
                tool.Close()
            End Sub)
        Assert.True(i68Functions.StartWindowsProcess("cmd.exe", "/c echo four> four.txt", folder).WaitForExit(10000))
        ' echo writes a line end after the text, and Trim removes it before comparing.
        Assert.Equal({"one", "two", "three", "four"}, {"one", "two", "three", "four"}.Select(Function(n) File.ReadAllText(Path.Combine(folder, n & ".txt")).Trim()))
    End Sub

End Class
