Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs each test body on its own STA thread, as a tool's UI thread, and reaches the designer's
''' parts of a control by name.
''' </summary>
Module Views

    Sub OnUi(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim ui As New Thread(
            Sub()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(60000), "the UI thread did not end")
        If failure IsNot Nothing Then Throw New Exception(failure.ToString)
    End Sub

    ''' <summary>Pumps the message loop until the condition holds or the time runs out.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 8000) As Boolean
        Dim stopAt As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition()
            If Date.Now > stopAt Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    Function Part(Of T As Control)(ByVal owner As Control, ByVal name As String) As T
        Return CType(owner.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Raises the control's own OnClick, OnMouseDown and the like.</summary>
    Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Function Host(ByVal c As Control) As Form
        Dim f As New Form With {.ClientSize = New Size(1024, 640)}
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function TempFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>An uncompressed 32-bit .dds image of one colour.</summary>
    Function Dds(ByVal width As Integer, ByVal height As Integer) As Byte()
        Dim s As New MemoryStream
        Dim w As New BinaryWriter(s)
        w.Write(Text.Encoding.ASCII.GetBytes("DDS "))
        For Each v As Integer In {124, &H100F, height, width, width * 4, 0, 1}
            w.Write(v)
        Next
        w.Write(New Byte(43) {})
        For Each v As Integer In {32, &H41, 0, 32, &HFF0000, &HFF00, &HFF, &HFF000000, &H1000, 0, 0, 0, 0}
            w.Write(v)
        Next
        For i As Integer = 1 To width * height
            w.Write(&HFF3366CC)
        Next
        Return s.ToArray()
    End Function

    ''' <summary>A .big archive holding the named files, in the game's layout.</summary>
    Function Big(ByVal files As Dictionary(Of String, Byte())) As Byte()
        Dim index As New MemoryStream
        Dim header As Integer = 16 + files.Keys.Sum(Function(n) 9 + n.Length)
        Dim offset As Integer = header
        Dim data As New MemoryStream
        For Each f In files
            index.Write(BE(offset), 0, 4)
            index.Write(BE(f.Value.Length), 0, 4)
            index.Write(Text.Encoding.ASCII.GetBytes(f.Key & vbNullChar), 0, f.Key.Length + 1)
            data.Write(f.Value, 0, f.Value.Length)
            offset += f.Value.Length
        Next
        Dim all As New MemoryStream
        all.Write(Text.Encoding.ASCII.GetBytes("BIGF"), 0, 4)
        all.Write(BitConverter.GetBytes(offset), 0, 4)
        all.Write(BE(files.Count), 0, 4)
        all.Write(BE(header), 0, 4)
        index.WriteTo(all)
        data.WriteTo(all)
        Return all.ToArray()
    End Function

    Private Function BE(ByVal v As Integer) As Byte()
        Return BitConverter.GetBytes(v).Reverse().ToArray()
    End Function

End Module
