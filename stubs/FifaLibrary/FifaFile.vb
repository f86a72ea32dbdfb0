' Stand-in for FifaLibrary's FifaFile: the bytes of one file held in a game .big archive.
' Data starting with 10 FB is RefPack (QFS) compressed: 10 FB, the uncompressed size as 3 bytes big-endian,
' then the LZ77 opcodes that Decompress expands.
Namespace FifaLibrary
    Public Class FifaFile
        Friend Name As String
        Friend Data As Byte()

        Friend Sub New(name As String, data As Byte())
            Me.Name = name
            Me.Data = data
        End Sub

        Public ReadOnly Property IsCompressed As Boolean
            Get
                Return Data.Length >= 5 AndAlso Data(0) = &H10 AndAlso Data(1) = &HFB
            End Get
        End Property

        Public Sub Decompress()
            If IsCompressed Then Data = RefPack(Data)
        End Sub

        ' Flags byte: &H80 means 4-byte sizes, &H01 means a compressed size comes before the uncompressed one.
        ' The fifafs-win stand-in's -decompress uses it too.
        Friend Shared Function RefPack(src As Byte()) As Byte()
            Dim sizeLen As Integer = If((src(0) And &H80) <> 0, 4, 3)
            Dim pos As Integer = 2 + If((src(0) And 1) <> 0, sizeLen, 0)
            Dim outLen As Integer = 0
            For i As Integer = 0 To sizeLen - 1
                outLen = (outLen << 8) Or src(pos + i)
            Next
            pos += sizeLen
            Dim dst(outLen - 1) As Byte
            Dim o As Integer = 0
            Do While pos < src.Length
                Dim b0 As Integer = src(pos), lit As Integer, len As Integer = 0, dist As Integer = 0, last As Boolean = False
                If b0 < &H80 Then
                    Dim b1 As Integer = src(pos + 1)
                    lit = b0 And 3 : len = ((b0 And &H1C) >> 2) + 3 : dist = ((b0 And &H60) << 3) + b1 + 1 : pos += 2
                ElseIf b0 < &HC0 Then
                    Dim b1 As Integer = src(pos + 1), b2 As Integer = src(pos + 2)
                    lit = b1 >> 6 : len = (b0 And &H3F) + 4 : dist = ((b1 And &H3F) << 8) + b2 + 1 : pos += 3
                ElseIf b0 < &HE0 Then
                    Dim b1 As Integer = src(pos + 1), b2 As Integer = src(pos + 2), b3 As Integer = src(pos + 3)
                    lit = b0 And 3 : len = ((b0 And &HC) << 6) + b3 + 5 : dist = ((b0 And &H10) << 12) + (b1 << 8) + b2 + 1 : pos += 4
                ElseIf b0 < &HFC Then
                    lit = ((b0 And &H1F) << 2) + 4 : pos += 1
                Else
                    lit = b0 And 3 : pos += 1 : last = True
                End If
                Array.Copy(src, pos, dst, o, lit)
                pos += lit : o += lit
                For i As Integer = 1 To len
                    dst(o) = dst(o - dist) : o += 1
                Next
                If last Then Exit Do
            Loop
            Return dst
        End Function
    End Class
End Namespace
