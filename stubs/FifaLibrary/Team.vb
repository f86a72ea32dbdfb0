' Stand-in for FifaLibrary11's Team (its logos). The logos are PNG files in the game folder that
' FifaLibrary.FifaFat.Create was last given: <game folder>\teamlogos\<team id>_large.png and <team id>_small.png.
Namespace FifaLibrary11
    Public Class Team
        Private m_TeamId As Integer

        Public Sub New(teamId As Integer)
            m_TeamId = teamId
        End Sub

        ''' <summary>Nothing when the team has no small logo file.</summary>
        Public Function GetSmallLogo() As Bitmap
            Dim fileName As String = LogoFile("small")
            If Not File.Exists(fileName) Then Return Nothing
            ' Read through a copy so the file stays free for SetSmallLogo.
            Using s As New MemoryStream(File.ReadAllBytes(fileName)), b As New Bitmap(s)
                Return New Bitmap(b)
            End Using
        End Function

        Public Sub SetLargeLogo(bitmap As Bitmap)
            SaveLogo(bitmap, LogoFile("large"))
        End Sub

        Public Sub SetSmallLogo(bitmap As Bitmap)
            SaveLogo(bitmap, LogoFile("small"))
        End Sub

        Private Function LogoFile(size As String) As String
            Return Path.Combine(Path.Combine(FifaLibrary.FifaFat.LastGamePath, "teamlogos"), m_TeamId.ToString & "_" & size & ".png")
        End Function

        Private Shared Sub SaveLogo(bitmap As Bitmap, fileName As String)
            Directory.CreateDirectory(Path.GetDirectoryName(fileName))
            bitmap.Save(fileName, Imaging.ImageFormat.Png)
        End Sub
    End Class
End Namespace
