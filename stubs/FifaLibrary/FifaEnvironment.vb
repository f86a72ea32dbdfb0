' Stand-in for FifaLibrary's FifaEnvironment (the game modding library belriLia calls; no registry serves it).
' belriLia only creates it; it holds nothing.
Namespace FifaLibrary
    Public Class FifaEnvironment
    End Class
End Namespace

' belriLia only imports these namespaces of the library; each needs one public type to exist.
Namespace FifaLibrary12
    Public NotInheritable Class Placeholder12
    End Class
End Namespace

Namespace FifaLibrary14
    Public NotInheritable Class Placeholder14
    End Class
End Namespace
