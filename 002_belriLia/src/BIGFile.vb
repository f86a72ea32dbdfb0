' Opens a big archive by path and decodes its first DDS entry into a bitmap, returning Nothing
' when none exists.
Imports FifaLibrary

Public Class BIGFile
	Inherits FifaBigFile


	Public Sub New(FullName As String)
		MyBase.New(FullName)
	End Sub

	Public Property [FullName] As String

	Public Function GetDDS() As Drawing.Bitmap
		Dim DDS As FifaFile = GetFirstDds()
		If DDS Is Nothing Then Return Nothing

		Dim d As New DdsFile(DDS)
		Dim bitmap As Drawing.Bitmap = d.GetBitmap()
		Return bitmap
	End Function


End Class
