' Part of the form that nests PatchFile, which holds several name strings, a FileInfo and Boolean
' category flags for one file; it has only auto-properties and no logic.
Partial Public Class i68FifaForm
    Inherits System.Windows.Forms.Form
#Region "PATCH CLASSES"

    Class PatchFile

#Region "Properties"
        Property SourceName As String
        Property FifaName As String
        Property FileName As String
        Property RelativeName As String
        Property BigName As String
        Property PackFileName As String

        Property FileInfo As IO.FileInfo

        ''' <summary>
        ''' Every flag starts False, so a new PatchFile has no category until code sets one, and
        ''' nothing here stops several flags being True at once.
        ''' </summary>
        Property IsAmbiguous As Boolean = False
        Property IsBHIndexedFile As Boolean = False
        Property IsBHExtraFile As Boolean = False
        Property IsDBCommandFile As Boolean = False
        Property IsRMODCommandFile As Boolean = False
        Property IsFolderFile As Boolean = False
        Property IsUnknownFile As Boolean = False

#End Region

    End Class

#End Region

End Class
