' Stand-in for FifaLibrary's Rx3File: a container of .dds images. Plain layout read here: each image is the run of
' bytes from one "DDS " magic to the next one (or to the end of the file); anything before the first magic is skipped.
Namespace FifaLibrary
    Public Class Rx3File
        Public ReadOnly Property Images As New List(Of DdsFile)

        Public Sub Load(path As String)
            Dim data As Byte() = File.ReadAllBytes(path)
            Images.Clear()
            Dim starts As New List(Of Integer)
            For i As Integer = 0 To data.Length - 4
                If data(i) = &H44 AndAlso data(i + 1) = &H44 AndAlso data(i + 2) = &H53 AndAlso data(i + 3) = &H20 Then starts.Add(i)
            Next
            For n As Integer = 0 To starts.Count - 1
                Dim stopAt As Integer = If(n + 1 < starts.Count, starts(n + 1), data.Length)
                Dim image(stopAt - starts(n) - 1) As Byte
                Array.Copy(data, starts(n), image, 0, image.Length)
                Images.Add(New DdsFile(image))
            Next
        End Sub

        Public Function GetBitmaps() As Bitmap()
            Dim bitmaps(Images.Count - 1) As Bitmap
            For i As Integer = 0 To Images.Count - 1
                bitmaps(i) = Images(i).GetBitmap()
            Next
            Return bitmaps
        End Function
    End Class
End Namespace
