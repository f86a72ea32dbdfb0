' Stand-in for FifaLibrary's FifaBigFile: one game .big archive, in the layout 001_ObleVia's BhClass.BigEinlesen reads:
' 8 bytes, entry count (Int32 big-endian), 4 bytes; then per entry offset and size (Int32 big-endian) and a zero-ended name.
Namespace FifaLibrary
    Public Class FifaBigFile
        Private m_Files As New List(Of FifaFile)

        Public Sub New(path As String)
            Me.New(New FifaFile(IO.Path.GetFileName(path), File.ReadAllBytes(path)))
        End Sub

        Public Sub New(file As FifaFile)
            Using s As New MemoryStream(file.Data)
                For Each e As BigEntry In ReadIndex(s)
                    Dim d(e.Size - 1) As Byte
                    Array.Copy(file.Data, e.Offset, d, 0, e.Size)
                    m_Files.Add(New FifaFile(e.Name, d))
                Next
            End Using
        End Sub

        ''' <summary>The first entry whose name ends in .dds, or Nothing.</summary>
        Public Function GetFirstDds() As FifaFile
            For Each f As FifaFile In m_Files
                If f.Name.EndsWith(".dds", StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        Friend Class BigEntry
            Friend Name As String, Offset As Integer, Size As Integer
        End Class

        Friend Shared Function ReadIndex(s As Stream) As List(Of BigEntry)
            Dim r As New BinaryReader(s)
            r.ReadBytes(8)
            Dim count As Integer = ReadBE(r)
            r.ReadBytes(4)
            Dim list As New List(Of BigEntry)
            For i As Integer = 1 To count
                Dim e As New BigEntry
                e.Offset = ReadBE(r)
                e.Size = ReadBE(r)
                Dim name As New Text.StringBuilder
                Dim b As Byte = r.ReadByte()
                Do While b <> 0
                    name.Append(ChrW(b))
                    b = r.ReadByte()
                Loop
                e.Name = name.ToString
                list.Add(e)
            Next
            Return list
        End Function

        Private Shared Function ReadBE(r As BinaryReader) As Integer
            Dim b As Byte() = r.ReadBytes(4)
            Return (CInt(b(0)) << 24) Or (CInt(b(1)) << 16) Or (CInt(b(2)) << 8) Or b(3)
        End Function
    End Class
End Namespace
