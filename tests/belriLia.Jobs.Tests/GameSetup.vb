Imports System.Threading

''' <summary>
''' Writes a game folder for the jobs: Game\data0.big with a few entries and its .bh (made by fifafs-win -makebh),
''' the program's PrgData (with FifaFiles), a service folder with Backups, and points i68FifaForm.Manager at them.
''' </summary>
Module GameSetup

    ''' <summary>Stored RefPack-compressed: 4 plain bytes 1 2 3 4.</summary>
    Public Const KitEntry As String = "data/sceneassets/kit/kit_1_0_0.rx3"
    Public Const LuaEntry As String = "data/fifarna/lua/assets/x.lua"
    Public Const LooseLuaEntry As String = "data/fifarna/lua/assets/y.lua"

    Public Root, GameFolder, PrgData, Service As String

    Function NewGame(version As i68GameManager.GameVersions) As i68GameManager
        Root = Path.Combine(Path.GetTempPath, "jobs" & Guid.NewGuid.ToString("N"))
        GameFolder = Root & "/FIFA13"
        PrgData = Root & "/PrgData"
        Service = Root & "/lanvinor"
        Directory.CreateDirectory(GameFolder & "/Game")
        Directory.CreateDirectory(PrgData & "/FifaFiles")
        Directory.CreateDirectory(Service & "/Backups")
        Dim db As DataSet = NewDatabase()
        db.WriteXmlSchema(PrgData & "/FifaFiles/fifa_ng_db-meta.xml")
        db.WriteXml(PrgData & "/FifaFiles/fifa_ng_db.db", XmlWriteMode.IgnoreSchema)
        File.WriteAllText(PrgData & "/FifaFiles/x.lua", "-- x" & vbLf)
        WriteBig(GameFolder & "/Game/data0.big", New Dictionary(Of String, Byte()) From {
            {"data/db/fifa_ng_db.db", File.ReadAllBytes(PrgData & "/FifaFiles/fifa_ng_db.db")},
            {"data/db/fifa_ng_db-meta.xml", File.ReadAllBytes(PrgData & "/FifaFiles/fifa_ng_db-meta.xml")},
            {KitEntry, {&H10, &HFB, 0, 0, 4, &HE0, 1, 2, 3, 4, &HFC}}, {LuaEntry, Text.Encoding.ASCII.GetBytes("-- x" & vbLf)}, {LooseLuaEntry, {45, 45}}})
        Process.Start("fifafs-win", "-makebh """ & GameFolder & "/Game/data0.big""").WaitForExit()
        i68GameManager.GamePath = GameFolder
        Dim m As i68GameManager = i68FifaForm.Manager
        m.GameVersionOn = version
        m.ResourcesPath = PrgData
        m.ServicePath = Service
        m.BackupPath = Service & "\Backups"
        m.DatabaseFileName = GameFolder & "\Game\data\db\fifa_ng_db.db"
        m.DatabaseXMLFileName = GameFolder & "\Game\data\db\fifa_ng_db-meta.xml"
        i68FifaForm.isWorkInterrupted = False
        m.DatabaseIsOpen = False
        i68GameManager.Database = Nothing
        Return m
    End Function

    Function NewDatabase() As DataSet
        Dim db As New DataSet("fifa_ng_db")
        Dim kits As DataTable = db.Tables.Add("teamkits")
        For Each c As String In {"teamkitid", "teamtechid", "teamkittypetechid", "powid", "islocked"}
            kits.Columns.Add(c, GetType(Integer))
        Next
        kits.Rows.Add(633, 1, 0, -1, 0)
        Dim players As DataTable = db.Tables.Add("players")
        For Each c As String In {"playerid", "shoetypecode", "shoecolorcode1", "shoecolorcode2", "shoedesigncode"}
            players.Columns.Add(c, GetType(Integer))
        Next
        players.Rows.Add(1001, 1, 0, 0, 1)
        Return db
    End Function

    ''' <summary>The name hashes of the .bh, in entry order (0 = switched off).</summary>
    Function BhHashes(bh As String) As List(Of ULong)
        Dim data() As Byte = File.ReadAllBytes(bh)
        Return Enumerable.Range(0, (data.Length - 16) \ 20).Select(Function(i) BitConverter.ToUInt64(data, 16 + 20 * i + 12)).ToList
    End Function

    ''' <summary>
    ''' A folder of mod files: a kit the listings know, a teamkits.dbt table, a .dbc command file, a rev-mod .rmc
    ''' for x.lua, a loose y.lua (over one the game has loose already) and an unknown file; listed as the host lists it.
    ''' </summary>
    Function NewMod(form As belriLiaExample.ExampleForm) As List(Of i68FifaForm.PatchFile)
        Dim modFolder As String = Root & "/mod"
        form.ModsPath = modFolder
        Directory.CreateDirectory(modFolder & "/data/sceneassets/kit")
        Directory.CreateDirectory(modFolder & "/data/fifarna/lua/assets")
        Directory.CreateDirectory(GameFolder & "/Game/data/fifarna/lua/assets")
        File.WriteAllBytes(modFolder & "/" & KitEntry, {9, 9})
        File.WriteAllText(modFolder & "/teamkits.dbt", "teamkitid" & vbTab & "teamtechid" & vbTab & "teamkittypetechid" & vbCrLf & "5" & vbTab & "2" & vbTab & "0" & vbCrLf, Text.Encoding.Unicode)
        File.WriteAllText(modFolder & "/boots.dbc", "AssignPlayerBoot 1001 5" & vbCrLf)
        File.WriteAllText(modFolder & "/x.rmc", "-- rev mod")
        File.WriteAllText(modFolder & "/" & LooseLuaEntry, "-- y mod")
        File.WriteAllText(GameFolder & "/Game/" & LooseLuaEntry, "-- y before")
        File.WriteAllText(modFolder & "/readme.txt", "hello")
        Dim files As New List(Of String)
        i68Functions.CreatePathFilesList(modFolder, files)
        Dim list As List(Of i68FifaForm.PatchFile) = files.Select(Function(f) New i68FifaForm.PatchFile With {.SourceName = f, .FileInfo = New FileInfo(f)}).ToList
        i68FifaForm.Manager.GetFifaFilesList()
        Return list
    End Function

    ''' <summary>The example program's form, in English as its default settings file sets it on Load.</summary>
    Function NewForm() As belriLiaExample.ExampleForm
        Dim form As New belriLiaExample.ExampleForm
        form.CurrentLanguage = i68FifaForm.ApplicationLanguages.Ing
        Return form
    End Function

    ''' <summary>Runs the example's job number <paramref name="job"/> as its GO button does.</summary>
    Sub RunExampleJob(form As belriLiaExample.ExampleForm, job As Integer)
        form.cbJobs.SelectedIndex = job
        RunJob(AddressOf form.RunJob)
        Assert.Equal("Operation completed.", form.MainLabelText)
    End Sub

    Function Find(list As List(Of i68FifaForm.PatchFile), name As String) As i68FifaForm.PatchFile
        Return list.First(Function(p) p.SourceName.EndsWith(name))
    End Function

    Function LogText() As String
        Return String.Join(vbLf, Directory.GetFiles(Service, "*.log").Select(Function(f) File.ReadAllText(f)))
    End Function

    ''' <summary>
    ''' Runs a job on a worker thread, as the program does, and answers every i68MsgBox it opens with the given
    ''' result. Returns the titles of the boxes answered.
    ''' </summary>
    Function RunJob(job As ThreadStart, Optional answer As DialogResult = DialogResult.OK, Optional [until] As Func(Of Boolean) = Nothing) As List(Of String)
        Dim answered As New List(Of String)
        Dim seen As New List(Of i68MsgBox)
        Dim worker As New Thread(job)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        Do While worker.IsAlive OrElse ([until] IsNot Nothing AndAlso Not [until]())
            Application.DoEvents()
            For Each box As i68MsgBox In Application.OpenForms.OfType(Of i68MsgBox).ToList
                If box.Visible AndAlso Not seen.Contains(box) Then
                    seen.Add(box)
                    answered.Add(box.Text)
                    box.BeginInvoke(Sub() box.DialogResult = answer)
                End If
            Next
            Thread.Sleep(20)
        Loop
        Return answered
    End Function

End Module

