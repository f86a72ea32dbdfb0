' Returns the bitmap at zero-based Index from the array GetBitmaps builds; an index outside it
' throws.
Imports FifaLibrary

Public Class RX3File
	Inherits FifaLibrary.Rx3File

	Public Property [FullName] As String

	Public Function GetDDS(Index As Integer) As Drawing.Bitmap
		Dim bitmaps As Drawing.Bitmap() = GetBitmaps()
		Dim bmp As Drawing.Bitmap = bitmaps(Index)
		Return bmp
	End Function

End Class
