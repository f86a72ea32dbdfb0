' Stand-in for FifaLibrary's FifaFat: the table of the files held in the game's .big archives,
' that is every *.big directly in <game folder>\Game, read in name order (the first archive holding a name wins).
Namespace FifaLibrary
    Public Class FifaFat
        ' The game folder FifaFat.Create was last given; FifaLibrary11.Team keeps the logos there.
        Friend Shared LastGamePath As String
        Private m_Entries As New Dictionary(Of String, KeyValuePair(Of String, FifaBigFile.BigEntry))

        ''' <summary>Nothing when the folder has no Game folder or an archive cannot be read.</summary>
        Public Shared Function Create(gamePath As String) As FifaFat
            LastGamePath = gamePath
            Try
                Dim fat As New FifaFat
                Dim archives As String() = Directory.GetFiles(Path.Combine(gamePath, "Game"), "*.big")
                Array.Sort(archives, StringComparer.OrdinalIgnoreCase)
                For Each big As String In archives
                    Using s As New FileStream(big, FileMode.Open, FileAccess.Read)
                        For Each e As FifaBigFile.BigEntry In FifaBigFile.ReadIndex(s)
                            Dim k As String = Key(e.Name)
                            If Not fat.m_Entries.ContainsKey(k) Then fat.m_Entries.Add(k, New KeyValuePair(Of String, FifaBigFile.BigEntry)(big, e))
                        Next
                    End Using
                Next
                Return fat
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>The archived file of that name (case and slash direction ignored), or Nothing.</summary>
        Public Function GetArchivedFile(name As String) As FifaFile
            Dim found As KeyValuePair(Of String, FifaBigFile.BigEntry) = Nothing
            If name Is Nothing OrElse Not m_Entries.TryGetValue(Key(name), found) Then Return Nothing
            Dim data(found.Value.Size - 1) As Byte
            Using s As New FileStream(found.Key, FileMode.Open, FileAccess.Read)
                s.Position = found.Value.Offset
                s.Read(data, 0, data.Length)
            End Using
            Return New FifaFile(found.Value.Name, data)
        End Function

        Private Shared Function Key(name As String) As String
            Return name.Replace("\", "/").ToLowerInvariant()
        End Function
    End Class
End Namespace
