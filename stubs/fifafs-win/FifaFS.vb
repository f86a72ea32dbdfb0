' Stand-in for fifafs-win, the EA game-archive tool that belriLia's FifaFSWorker starts for every .big/.bh
' operation. It does the commands FifaFSWorker passes:
'   -l <big> <list.txt>        list the entries, one a line: name (with "/"), size and offset, separated by ";"
'   -makebh <big>              write the .bh index beside the archive, every entry switched on
'   -e <big> <entry> <out>     copy the entry's stored bytes into <out>, making its folder
'   -delfrombh <big> <entry>   switch the entry off (hash 0) in the .bh beside the archive (by the name's hash when -del dropped it)
'   -del <big> <entry>         drop the entry from the archive's directory; the other entries keep their offsets
'   -decompress <file>         unpack a RefPack (QFS) file, one starting with 10 FB, in place; others stay as they are
' The .big and .bh layouts and the name hash are those that 001_ObleVia's BhClass reads and writes (BigEinlesen,
' BHUeberpruefen, rwBh, file_name_hashwert). Entry names are matched ignoring case.
' Exit code 0 on success, 1 on failure.
Module FifaFS

    Class Entry
        Public Offset, Size, UncSize As Integer
        Public Hash As ULong
        Public Name As String = ""
    End Class

    Function Main(args() As String) As Integer
        Try
            Select Case args(0).ToLower
                Case "-l"
                    File.WriteAllLines(args(2), ReadBig(args(1)).Select(Function(e) e.Name & ";" & e.Size & ";" & e.Offset))
                Case "-makebh"
                    WriteBh(BhOf(args(1)), ReadBig(args(1)))
                Case "-e"
                    Dim e As Entry = FindEntry(ReadBig(args(1)), args(2))
                    Dim folder As String = Path.GetDirectoryName(args(3))
                    If folder <> "" Then Directory.CreateDirectory(folder)
                    Using r As New BinaryReader(File.OpenRead(args(1)))
                        r.BaseStream.Position = e.Offset
                        File.WriteAllBytes(args(3), r.ReadBytes(e.Size))
                    End Using
                Case "-delfrombh"
                    Dim hash As ULong = If(ReadBig(args(1)).FirstOrDefault(Function(e) String.Equals(e.Name, args(2), StringComparison.OrdinalIgnoreCase)), New Entry With {.Hash = NameHash(args(2))}).Hash
                    Dim rows As List(Of Entry) = ReadBh(BhOf(args(1)))
                    rows.Where(Function(r) r.Hash = hash).ToList.ForEach(Sub(r) r.Hash = 0)
                    WriteBh(BhOf(args(1)), rows)
                Case "-del"
                    Dim headerEnd As Long
                    Dim entries As List(Of Entry) = ReadBig(args(1), headerEnd)
                    entries.Remove(FindEntry(entries, args(2)))
                    Using w As New BinaryWriter(New FileStream(args(1), FileMode.Open, FileAccess.ReadWrite))
                        w.BaseStream.Position = 8
                        w.Write(BE(entries.Count))
                        w.BaseStream.Position = 16
                        For Each e As Entry In entries
                            w.Write(BE(e.Offset))
                            w.Write(BE(e.Size))
                            w.Write(e.Name.Select(Function(c) CByte(AscW(c))).ToArray)
                            w.Write(CByte(0))
                        Next
                        w.Write(New Byte(CInt(headerEnd - w.BaseStream.Position) - 1) {})
                    End Using
                Case "-decompress"
                    Dim data() As Byte = File.ReadAllBytes(args(1))
                    If data.Length >= 5 AndAlso (data(0) And &H7E) = &H10 AndAlso data(1) = &HFB Then
                        File.WriteAllBytes(args(1), FifaLibrary.FifaFile.RefPack(data))
                    End If
                Case Else
                    Throw New ArgumentException("unknown command " & args(0))
            End Select
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("fifafs-win: " & ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' The .bh beside the archive: "x\data3.big" gives "x\data3.bh".
    ''' </summary>
    Function BhOf(big As String) As String
        Return Path.ChangeExtension(big, ".bh")
    End Function

    Function FindEntry(entries As List(Of Entry), name As String) As Entry
        Dim found As Entry = entries.FirstOrDefault(Function(e) String.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase))
        If found Is Nothing Then Throw New ArgumentException("no entry " & name)
        Return found
    End Function

    ''' <summary>
    ''' The archive's entries as FifaLibrary's FifaBigFile.ReadIndex reads the header (BhClass.BigEinlesen's layout),
    ''' each with its name hash; UncSize is the 24-bit size after 10 FB.
    ''' </summary>
    Function ReadBig(big As String, Optional ByRef headerEnd As Long = 0) As List(Of Entry)
        Dim entries As New List(Of Entry)
        Using r As New BinaryReader(File.OpenRead(big))
            For Each b As FifaLibrary.FifaBigFile.BigEntry In FifaLibrary.FifaBigFile.ReadIndex(r.BaseStream)
                entries.Add(New Entry With {.Offset = b.Offset, .Size = b.Size, .Name = b.Name, .Hash = NameHash(b.Name)})
            Next
            headerEnd = r.BaseStream.Position
            For Each e As Entry In entries
                r.BaseStream.Position = e.Offset
                Dim head() As Byte = r.ReadBytes(5)
                If head.Length = 5 AndAlso head(0) = &H10 AndAlso head(1) = &HFB Then e.UncSize = head(2) * 65536 + head(3) * 256 + head(4)
            Next
        End Using
        Return entries
    End Function

    ''' <summary>
    ''' Layout as BhClass.BHUeberpruefen reads it: "ViV4", length, count and length big-endian, then per entry
    ''' offset, size, uncompressed size and the 8-byte name hash, all big-endian.
    ''' </summary>
    Function ReadBh(bh As String) As List(Of Entry)
        Using r As New BinaryReader(File.OpenRead(bh))
            r.ReadInt64()
            Dim count As Integer = BE(r.ReadInt32())
            r.ReadInt32()
            Return Enumerable.Range(0, count).Select(Function(i) New Entry With {.Offset = BE(r.ReadInt32()), .Size = BE(r.ReadInt32()), .UncSize = BE(r.ReadInt32()), .Hash = BE64(r.ReadUInt64())}).ToList
        End Using
    End Function

    ''' <summary>
    ''' Writes the .bh as BhClass.rwBh does: the first length little-endian, the second big-endian.
    ''' </summary>
    Sub WriteBh(bh As String, entries As List(Of Entry))
        Dim length As Integer = 16 + 20 * entries.Count
        Using w As New BinaryWriter(File.Create(bh))
            w.Write(Encoding.ASCII.GetBytes("ViV4"))
            w.Write(length)
            w.Write(BE(entries.Count))
            w.Write(BE(length))
            For Each e As Entry In entries
                w.Write(BE(e.Offset))
                w.Write(BE(e.Size))
                w.Write(BE(e.UncSize))
                w.Write(BE64(e.Hash))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The name hash of BhClass.file_name_hashwert (h = h * 33 + character code from 5381), wrapping at 64 bits.
    ''' </summary>
    Function NameHash(name As String) As ULong
        Dim h As ULong = 5381
        For Each c As Char In name
            h = h + h * 32UL + CULng(Asc(c))
        Next
        Return h
    End Function

    Function BE(v As Integer) As Integer
        Dim b() As Byte = BitConverter.GetBytes(v)
        Array.Reverse(b)
        Return BitConverter.ToInt32(b, 0)
    End Function

    Function BE64(v As ULong) As ULong
        Dim b() As Byte = BitConverter.GetBytes(v)
        Array.Reverse(b)
        Return BitConverter.ToUInt64(b, 0)
    End Function

End Module
