Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Threading.Tasks
Imports ObleVia

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' O2-O8 behind the expiry check: each test makes BhClass's data folder <home>\Documents\FIFA 13 (build.sh gives the run
' a home of its own), a BhClass and a Form1 holding it as Form1_Load would, and removes the folders again.
Public Class JobTests
    Implements IDisposable
    ''' <summary>
    ''' Home is the process's user profile; the constructor checks that it holds neither game folder
    ''' before creating anything, because Dispose deletes both folders recursively.
    ''' </summary>
    ReadOnly Home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
    ReadOnly Data As String = Home & "/Documents/FIFA 13"
    ''' <summary>
    ''' Bh is created only after Data exists, because BhClass.New acts on the files of that folder
    ''' (the read-only test below relies on this).
    ''' </summary>
    ReadOnly Bh As BhClass
    ''' <summary>
    ''' F is a Form1 of its own, not the default instance, and Form1_Load never runs on it; its
    ''' private bh field is filled by reflection in New.
    ''' </summary>
    ReadOnly F As New Form1

    Public Sub New()
        ' If either folder already exists, the test fails here, before any folder is created.
        Assert.False(Directory.Exists(Data) OrElse Directory.Exists(Home & "/DocumentsData"), "the home holds game folders")
        Directory.CreateDirectory(Data)
        Bh = New BhClass
        ' This takes the place of the assignment Form1_Load would make, so every handler called
        ' through Run works on this test's BhClass.
        GetType(Form1).GetField("bh", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, Bh)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed before the folders are deleted; DocumentsData exists only when a
        ' test created it, so it is removed only if present.
        F.Dispose()
        Directory.Delete(Data, True)
        If Directory.Exists(Home & "/DocumentsData") Then Directory.Delete(Home & "/DocumentsData", True)
    End Sub

    ' Calls one of Form1's private subs; a handler gets no sender and empty event args.
    Sub Run(name As String, ParamArray args As Object())
        ' Names ending in _Click get a Nothing sender and EventArgs.Empty, and any args given are
        ' ignored; other names get args as their parameter list, so Run("BhLaden", path) calls
        ' BhLaden(path). An exception thrown inside arrives wrapped in a
        ' TargetInvocationException.
        GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, If(name.EndsWith("_Click"), {Nothing, EventArgs.Empty}, args))
    End Sub

    ' Writes <name>.big with the entries and <name>.bh with their checks; the .bh becomes Form1's path.
    Function Index(name As String, entries As String(), checks As Boolean()) As String
        Dim bhfile = Data & "\" & name & ".bh"
        WriteBig(Data & "\" & name & ".big", entries)
        WriteBh(bhfile, entries, checks)
        ' The *_Click handlers act on the index in Form1's private path field, so the last Index
        ' call decides which .bh they change.
        GetType(Form1).GetField("path", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, bhfile)
        Return bhfile
    End Function

    Function Checks(bhfile As String) As Boolean()
        ' A check is the status that getFilesFromBH reads back for each entry, in file order;
        ' WriteBh stores a checked entry as its name's hash and an unchecked one as 0.
        Return Bh.getFilesFromBH(bhfile).Select(Function(s) s.status).ToArray()
    End Function

    <Fact>
    Public Sub ListsBundlesAndLoadsAnIndexWithItsChecks()
        Dim bundles = Home & "/DocumentsData/bh/" ' DateienLaden's folder: bh.fifapfad & "Data\bh\"
        Directory.CreateDirectory(bundles)
        File.WriteAllText(bundles & "bundle_database_home_alttabmenu_eng.dbfile", "")
        ' Only the .dbfile is expected in BigListBox, so the .txt file beside it must be left out
        ' of the listing.
        File.WriteAllText(bundles & "readme.txt", "")
        Run("DateienLaden")
        Assert.Equal({"bundle_database_home_alttabmenu_eng.dbfile"}, F.BigListBox.Items.Cast(Of String)())
        Run("BhLaden", Index("ov_a", {"data/a.bin", "data/b.bin"}, {True, False}))
        Assert.Equal({"data/a.bin", "data/b.bin"}, F.filelistbox.Items.Cast(Of String)())
        ' Only index 0 is checked, matching the {True, False} written into the .bh.
        Assert.Equal({0}, F.filelistbox.CheckedIndices.Cast(Of Integer)())
        Run("BhLaden", Data & "\missing.bh") ' a failed load gives the buttons and the cursor back
        Assert.True(F.BigListBox.Enabled AndAlso F.orderbytickedbutton.Enabled)
        Assert.Equal(Cursors.Default, F.Cursor)
    End Sub

    <Fact>
    Public Sub SaveStatusSwitchesUncheckedEntriesOff()
        Dim bhfile = Index("ov_a", {"data/a.bin", "data/b.bin", "data/c.bin"}, {True, True, True})
        Run("BhLaden", bhfile)
        ' Unchecking item 1 and saving must switch off only that entry; the other two stay on.
        F.filelistbox.SetItemChecked(1, False)
        Run("savestatusbutton_Click")
        Assert.Equal({True, False, True}, Checks(bhfile))
    End Sub

    <Fact>
    Public Sub RegeneratesOneIndexWithOwnFilesOffOrAllOn()
        ' Both entries start off; own.bin also exists under Data/data, and game.bin does not.
        Dim bhfile = Index("ov_a", {"data/own.bin", "data/game.bin"}, {False, False})
        Directory.CreateDirectory(Data & "/data")
        File.WriteAllText(Data & "/data/own.bin", "") ' an own file lies in the data folder
        Run("regensingleexternbutton_Click")
        ' The extern run leaves own.bin off because the file exists in the data folder, and it
        ' turns game.bin on; the intern run then turns every entry on.
        Assert.Equal({False, True}, Checks(bhfile))
        Run("regensingleinternbutton_Click")
        Assert.Equal({True, True}, Checks(bhfile))
    End Sub

    <Fact>
    Public Sub RegeneratesAllIndexesCountingOnTheProgressBar()
        ' Two indexes have the ov_ prefix and one has the blueheart_ prefix; each holds a single
        ' unchecked entry.
        Dim ov = {Index("ov_a", {"a"}, {False}), Index("ov_b", {"b"}, {False})}
        Dim blueheart = Index("blueheart_a", {"c"}, {False})
        ' BhClass moves the bar of the default My.Forms Form1, not F's, so the test reads that
        ' instance's bar and starts it at 0.
        Dim bar = Global.ObleVia.My.MyProject.Forms.Form1.getProgressBarMain() ' BhClass counts on the default Form1
        bar.Value = 0
        Assert.True(Bh.generateAllBhsExtern())
        ' The extern run must count 2 and switch on only the two ov_ entries; after the intern run
        ' the bar must read 3 and the blueheart entry must be on.
        Assert.Equal(2, bar.Value)
        Assert.Equal({True, True, False}, ov.Append(blueheart).Select(Function(b) Checks(b)(0)))
        Assert.True(Bh.generateAllBhsIntern())
        Assert.Equal(3, bar.Value)
        Assert.True(Checks(blueheart)(0))
        ' Assigning Nothing to a My.Forms instance disposes it, so a later access creates a new
        ' Form1.
        Global.ObleVia.My.MyProject.Forms.Form1 = Nothing
    End Sub

    <Fact>
    Public Sub SortsByCheckOrByNameAndAClickToggles()
        Run("orderbytickedbutton_Click") ' an empty list
        F.filelistbox.Items.Add("c", True) : F.filelistbox.Items.Add("a", False) : F.filelistbox.Items.Add("b", True)
        Run("orderbytickedbutton_Click")
        ' The checked items "c" and "b" move ahead of the unchecked "a" and keep their order;
        ' their checks move with them, so the checked indices are 0 and 1.
        Assert.Equal({"c", "b", "a"}, F.filelistbox.Items.Cast(Of String)())
        Assert.Equal({0, 1}, F.filelistbox.CheckedIndices.Cast(Of Integer)())
        Run("orderbynamebutton_Click")
        Assert.Equal({"a", "b", "c"}, F.filelistbox.Items.Cast(Of String)())
        F.filelistbox.SelectedIndex = 0
        ' After the name sort the checks are a off, b on, c on; a click on index 0 turns a on, and
        ' a click on index 2 turns c off, which leaves indices 0 and 1 checked.
        Run("filelistbox_Click")
        F.filelistbox.SelectedIndex = 2
        Run("filelistbox_Click")
        Assert.Equal({0, 1}, F.filelistbox.CheckedIndices.Cast(Of Integer)())
    End Sub

    <Fact>
    Public Sub DeactivatesExportsDecompressesAndClearsReadOnly()
        Dim bhfile = Index("ov_a", {"data/a.bin", "data/b.bin"}, {True, True})
        ' Only the named entry is switched off; data/b.bin keeps its check.
        Assert.True(Bh.deactivateFromBh(bhfile, {"data/a.bin"}))
        Assert.Equal({False, True}, Checks(bhfile))
        ' The single entry's content is a chunkzip of two Deflate parts.
        WriteBig(Data & "/ov_z.big", {"data/x.chunk"}, ChunkZip("hello ", "chunks"))
        ' With True, the export writes the two parts joined ("hello chunks") to the entry's name
        ' under Data.
        Assert.True(Bh.exportFileFromBig(Data & "/ov_z.big", "data/x.chunk", True))
        Assert.Equal("hello chunks", File.ReadAllText(Data & "/data/x.chunk"))
        Dim locked = Data & "/ov_a.big.Unavailable"
        File.WriteAllText(locked, "")
        File.SetAttributes(locked, FileAttributes.ReadOnly)
        Dim again As New BhClass ' BhClass.New clears read-only on each *.big.Unavailable
        Assert.False(File.GetAttributes(locked).HasFlag(FileAttributes.ReadOnly))
    End Sub

    <Fact>
    Public Sub UpdateCheckReadsTheVersionFileByPost()
        ' Binding a TcpListener to port 0 makes the system pick a free port; the listener is
        ' stopped at once so that HttpListener can take that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add(url)
        listener.Start()
        Dim server = Task.Run(Function()
                                  Dim c = listener.GetContext()
                                  c.Response.OutputStream.Write(Encoding.ASCII.GetBytes("4.0.0.2"), 0, 7)
                                  c.Response.Close()
                                  Return c.Request.HttpMethod
                              End Function)
        Try
            Assert.Equal("4.0.0.2", F.inetReadFile(url & "version.txt"))
            Assert.Equal("POST", server.Result)
        Finally
            ' The listener is closed even when an assert fails, so the final call finds no server.
            listener.Close()
        End Try
        Assert.Equal("0", F.inetReadFile(url & "version.txt")) ' no server: "0", which Form1_Load takes for no update
    End Sub
End Class
