Imports System.IO.Compression
Imports System.Text

' Writes the small files the tests read, in BhClass's layouts: .big (BigEinlesen), .bh (BHUeberpruefen, rwBh)
' and a chunkzip file of Deflate chunks (decompressLzmaFile).
Module TestFiles
    ' A .bh for those names: a checked one carries its name's hash, an unchecked one 0.
    Sub WriteBh(file As String, names As String(), checks As Boolean())
        Using w As New BinaryWriter(IO.File.Create(file))
            w.Write(Encoding.ASCII.GetBytes("ViV4")) : w.Write(0) : w.Write(Be(names.Length)) : w.Write(0)
            For i = 0 To names.Length - 1
                Dim hash As ULong = 5381
                For Each c In names(i) : hash = hash * 33UL + AscW(c) : Next
                Dim b = BitConverter.GetBytes(If(checks(i), hash, 0UL))
                Array.Reverse(b)
                w.Write(New Byte(11) {}) : w.Write(b)
            Next
        End Using
    End Sub

    ' A chunkzip file: its header, then each part Deflate-compressed behind its length, at 8 modulo 16.
    Function ChunkZip(ParamArray parts As String()) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        w.Write(Encoding.ASCII.GetBytes("chunkzip")) : w.Write(Be(2)) : w.Write(0)
        w.Write(Be(parts.Sum(Function(p) p.Length))) : w.Write(Be(parts.Length)) : w.Write(New Byte(15) {})
        For Each p In parts
            Dim z As New MemoryStream
            Using d As New DeflateStream(z, CompressionMode.Compress, True)
                d.Write(Encoding.ASCII.GetBytes(p), 0, p.Length)
            End Using
            While ms.Position Mod 16 <> 8 : w.Write(CByte(0)) : End While
            w.Write(Be(z.Length)) : w.Write(0) : w.Write(z.ToArray())
        Next
        Return ms.ToArray()
    End Function
End Module
