' Declares enums for the form's status modes and its three application languages.
Partial Public Class i68FifaForm

#Region "OPERATION MODES ENUMS"

    Public Enum FormStatusModes
        ''' <summary>
        ''' Opening is value 0, the default.
        ''' </summary>
        Opening
        Initializing
        Loading
        Waiting
        Working
        Closing
        Reading
        Writing
    End Enum

    Public Enum ApplicationLanguages
        Ita
        Ing
        Pol
    End Enum

#End Region

End Class
