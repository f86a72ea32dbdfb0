' Reads and writes one key of an INI file through the Windows profile-string functions, so
' SectionName, KeyName and FileName must be set before ReadKey or WriteKey. A read that comes back
' empty raises a private event whose handler sets KeyReadError, which then stays True across later
' reads until ClearError resets it.
Imports System.Text

Public Class INIFile

	Private _FileName As String
	Public Property SectionName As String
	Public Property KeyName As String
	Private _KeyReadError As Boolean

	Private Event KeyReadErrorDetected()

	''' <summary>
	''' Adds ".ini" when the name has no dot, and prefixes the startup folder when it has no drive
	''' part and is not rooted: "config" becomes StartupPath\config.ini.
	''' </summary>
	Public Property FileName() As String
		Get
			Return _FileName
		End Get
		Set(value As String)
			_FileName = value
			If InStr(_FileName, ".") = 0 Then
				_FileName = _FileName + ".ini"
			End If
			If InStr(_FileName, ":\") = 0 And Not IO.Path.IsPathRooted(_FileName) Then
				_FileName = Application.StartupPath & "\" & _FileName
			End If
		End Set
	End Property

	Public ReadOnly Property KeyReadError() As Boolean
		Get
			Return _KeyReadError
		End Get
	End Property

	Private Sub OnKeyReadErrorDetected() Handles Me.KeyReadErrorDetected
		_KeyReadError = True
	End Sub

	Public Function ReadKey() As String
		Dim intResult As Integer
		Dim sbResult As New StringBuilder(255)
		Dim strResult As String

		intResult = GetPrivateProfileString(SectionName, KeyName, "", sbResult, sbResult.Capacity, _FileName)
		' The call returns the number of characters copied, and Left trims the buffer to that
		' count; values longer than the 255-character buffer come back cut short.
		strResult = Left(sbResult.ToString, intResult)
		' In VB, comparing a string to Nothing also matches an empty string, so a missing key and
		' a key with an empty value both set the error flag.
		If sbResult.ToString = Nothing Then
			RaiseEvent KeyReadErrorDetected()
		End If

		Return strResult
	End Function

	Public Function WriteKey(ByVal strKeyContent As String) As String
		Return WritePrivateProfileString(_SectionName, _KeyName, strKeyContent, _FileName)
	End Function

	Public Sub ClearError()
		_KeyReadError = False
	End Sub


End Class
