Imports System.Reflection

Public Class ShowFormTests

    ''' <summary>
    ''' Wraps a path as a PatchFile with only SourceName set, so a plain list of paths can become
    ''' the viewer's FileList.
    ''' </summary>
    Private Shared Function Patch(ByVal name As String) As i68FifaForm.PatchFile
        Return New i68FifaForm.PatchFile With {.SourceName = name}
    End Function

    <Fact>
    Public Sub ShowFormShowsATextAnHtmlPageAndAPng()
        Dim folder As String = TempFolder()
        Dim text As String = Path.Combine(folder, "FifaFsDocs.txt")
        File.WriteAllText(text, "fifafs-win help")
        Dim html As String = Path.Combine(folder, "docs.html")
        File.WriteAllText(html, "<html><body>docs</body></html>")
        Dim png As String = Path.Combine(folder, "crest.png")
        ' A blank 30 by 20 bitmap is enough, since only its size is compared later with the
        ' picture box's background image.
        Using b As New Bitmap(30, 20)
            b.Save(png, Imaging.ImageFormat.Png)
        End Using
        OnUi(
            Sub()
                Dim owner As Form = Host(New Label)
                Dim shown As New List(Of i68ShowForm)
                For Each entry In {Tuple.Create(i68ShowForm.InfoModes.Text, text), Tuple.Create(i68ShowForm.InfoModes.Html, html),
                                   Tuple.Create(i68ShowForm.InfoModes.Image, png)}
                    ' Mode and file are set before Show, and the asserts after the loop do not
                    ' wait, so each viewer's content must be loaded by the time Show returns.
                    Dim viewer As New i68ShowForm With {.CurrentMode = entry.Item1, .CurrentFileName = entry.Item2}
                    viewer.Show(owner)
                    shown.Add(viewer)
                Next
                Assert.Equal("fifafs-win help", Part(Of RichTextBox)(shown(0), "textbox").Text)
                Assert.True(Part(Of WebBrowser)(shown(1), "webbox").Visible)
                Assert.Equal(New Size(30, 20), Part(Of PictureBox)(shown(2), "picbox").BackgroundImage.Size)
                ' The image viewer is expected to take on its owner's size, here the host form
                ' built around a 1024 by 640 client area.
                Assert.Equal(owner.Size, shown(2).Size)
                shown(0).ExitForm()
                Assert.True(shown(0).IsDisposed)
                owner.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ShowFormStepsASlideshowOfDdsRx3BigAndTextFiles()
        Dim folder As String = TempFolder()
        Dim text As String = Path.Combine(folder, "readme.txt")
        File.WriteAllText(text, "slides")
        Dim dds As String = Path.Combine(folder, "ball.dds")
        File.WriteAllBytes(dds, GameFiles.Dds(4, 4))
        Dim rx3 As String = Path.Combine(folder, "kit.rx3")
        ' Three leading bytes, then an 8 by 8 and a 6 by 6 texture; the slideshow must find both
        ' and show them in file order.
        File.WriteAllBytes(rx3, New Byte() {1, 2, 3}.Concat(GameFiles.Dds(8, 8)).Concat(GameFiles.Dds(6, 6)).ToArray())
        Dim big As String = Path.Combine(folder, "crests.big")
        File.WriteAllBytes(big, GameFiles.Big(New Dictionary(Of String, Byte()) From {
            {"data/readme.txt", {65, 66}}, {"data/crest.dds", GameFiles.Dds(2, 2)}, {"data/other.dds", GameFiles.Dds(3, 3)}}))
        OnUi(
            Sub()
                Dim owner As Form = Host(New Label)
                ' Index 0 is the .dds, 1 the .big, 2 the .rx3 and 3 the text file, and these are
                ' the indexes the Tick handler records.
                Dim viewer As New i68ShowForm With {.FileList = {dds, big, rx3, text}.Select(AddressOf Patch).ToList()}
                Dim pic As PictureBox = Part(Of PictureBox)(viewer, "picbox")
                Dim widths As New List(Of Integer)
                ' Subscribed before Show, so the first image, the 4 wide .dds, is recorded too.
                AddHandler pic.BackgroundImageChanged, Sub() widths.Add(pic.BackgroundImage.Width)
                ' The delay timer is a non-public instance property reached by reflection and
                ' shortened to 50 ms, so five steps end well inside WaitFor's timeout.
                Dim timer As Timer = CType(GetType(i68ShowForm).GetProperty("tmrDelay", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(viewer), Timer)
                timer.Interval = 50
                Dim shown As New List(Of Integer) ' the file shown after each tick: the text after the .rx3 once
                AddHandler timer.Tick, Sub() shown.Add(viewer.CurrentFileIndex)
                viewer.Show(owner)
                Assert.True(viewer.AutoShowEnabled)
                Assert.True(WaitFor(Function() widths.Count >= 5))
                ' 4 on Show, 2 from the .big, 8 and 6 from the .rx3 over two ticks, nothing on the
                ' text tick, then 4 again after wrapping to index 0.
                Assert.Equal({4, 2, 8, 6, 4}, widths.Take(5))
                Assert.Equal({1, 2, 2, 3, 0}, shown.Take(5))
                Assert.True(WaitFor(Function() viewer.CurrentFileIndex = 3))
                ' While the text file is current, the picture box must be hidden and the rich text
                ' box shown.
                Assert.False(pic.Visible)
                Assert.True(Part(Of RichTextBox)(viewer, "textbox").Visible)
                viewer.ExitForm()
                owner.Close()
            End Sub)
    End Sub

End Class
