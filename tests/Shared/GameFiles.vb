Imports System.Text

' The game's files the test projects write, in one place: .big archives in the layout that BhClass.BigEinlesen,
' fifafs-win and FifaLibrary read, uncompressed .dds images, and temporary folders.
Module GameFiles
    Function Be(value As Integer) As Byte()
        Dim b = BitConverter.GetBytes(value)
        Array.Reverse(b)
        Return b
    End Function

    ' A .big archive holding each name with its content (five bytes when none is given): "BIGF", 0, then big-endian
    ' the entry count and the header size, per entry big-endian offset and size and the name ending in a 0 byte.
    Function Big(names As String(), ParamArray contents As Byte()()) As Byte()
        If contents.Length = 0 Then contents = names.Select(Function(n) Encoding.ASCII.GetBytes("00000")).ToArray()
        Dim offset = 16 + names.Sum(Function(n) n.Length + 9)
        Dim ms As New IO.MemoryStream
        Dim w As New IO.BinaryWriter(ms)
        w.Write(Encoding.ASCII.GetBytes("BIGF")) : w.Write(0) : w.Write(Be(names.Length)) : w.Write(Be(offset))
        For i = 0 To names.Length - 1
            w.Write(Be(offset)) : w.Write(Be(contents(i).Length)) : w.Write(Encoding.ASCII.GetBytes(names(i) & vbNullChar))
            offset += contents(i).Length
        Next
        For Each c In contents : w.Write(c) : Next
        Return ms.ToArray()
    End Function

    Function Big(files As Dictionary(Of String, Byte())) As Byte()
        Return Big(files.Keys.ToArray(), files.Values.ToArray())
    End Function

    Sub WriteBig(file As String, names As String(), ParamArray contents As Byte()())
        IO.File.WriteAllBytes(file, Big(names, contents))
    End Sub

    Sub WriteBig(file As String, files As Dictionary(Of String, Byte()))
        IO.File.WriteAllBytes(file, Big(files))
    End Sub

    ' An uncompressed 32-bit DDS of one colour.
    Function Dds(width As Integer, height As Integer) As Byte()
        Dim ms As New IO.MemoryStream
        Dim w As New IO.BinaryWriter(ms)
        w.Write(Encoding.ASCII.GetBytes("DDS ")) : w.Write(124) : w.Write(&H100F) : w.Write(height) : w.Write(width) : w.Write(width * 4)
        w.Write(0) : w.Write(1) : w.Write(New Byte(43) {})
        w.Write(32) : w.Write(&H41) : w.Write(0) : w.Write(32) : w.Write(&HFF0000) : w.Write(&HFF00) : w.Write(&HFF) : w.Write(&HFF000000)
        w.Write(&H1000) : w.Write(New Byte(15) {})
        For i = 1 To width * height : w.Write(&HFF2040C0) : Next
        Return ms.ToArray()
    End Function

    ' A new folder under the temporary folder, its name without a dot (INIFile adds ".ini" to a path without one).
    Function TempFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
