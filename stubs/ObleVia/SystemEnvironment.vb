' Stand-in for the Windows shell's folder look-up that BhClass.getfifapfad reaches through
' CreateObject("System.Environment"): there is no COM here, so CreateObject finds this class by its ProgId.
Imports System.Runtime.InteropServices

<ProgId("System.Environment")>
Public Class SystemEnvironmentStub
    Public Function GetFolderPath(ByVal name As String) As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & name
    End Function
End Class
