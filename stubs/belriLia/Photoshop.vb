' Stand-in for Adobe Photoshop, the host program that PhotoshopWorker drives through
' New Photoshop.Application. A plain stand-in that lets the code run: Open gives a document with
' one layer, actions are taken as done, and four-character IDs turn into their numbers as
' Photoshop does. It holds no image data and changes no file.
Namespace Global.Photoshop

    Public Class Application
        Public Property Visible As Boolean = True
        Public Property DisplayDialogs As PsDialogModes = PsDialogModes.psDisplayErrorDialogs
        Public Property PlaybackDisplayDialogs As PsDialogModes = PsDialogModes.psDisplayErrorDialogs
        Public ReadOnly Property Preferences As Preferences = New PsPreferences

        ''' <summary>
        ''' Any path gives a document here, even one of no existing file, unlike Photoshop, whose
        ''' Open fails when the file cannot be opened.
        ''' </summary>
        Public Function Open(ByVal Document As String, Optional ByVal [As] As Object = Nothing, Optional ByVal AsSmartObject As Object = Nothing) As Document
            Return New PsDocument
        End Function

        Public Sub Quit()
        End Sub

        ''' <summary>
        ''' The four characters as one big-endian number: "Opn " gives &amp;H4F706E20.
        ''' </summary>
        Public Function CharIDToTypeID(ByVal CharID As String) As Integer
            Dim id As Integer = 0
            For Each c As Char In CharID
                id = (id << 8) Or (AscW(c) And &HFF)
            Next
            Return id
        End Function

        Public Function ExecuteAction(ByVal EventID As Integer, Optional ByVal Descriptor As ActionDescriptor = Nothing, Optional ByVal DisplayDialogs As PsDialogModes = PsDialogModes.psDisplayErrorDialogs) As ActionDescriptor
            Return New ActionDescriptor
        End Function
    End Class

    Public Class ActionDescriptor
        Public Sub PutEnumerated(ByVal Key As Integer, ByVal EnumType As Integer, ByVal Value As Integer)
        End Sub
        Public Sub PutReference(ByVal Key As Integer, ByVal Value As ActionReference)
        End Sub
        Public Sub PutPath(ByVal Key As Integer, ByVal Value As String)
        End Sub
        Public Sub PutObject(ByVal Key As Integer, ByVal ClassID As Integer, ByVal Value As ActionDescriptor)
        End Sub
        Public Sub PutBoolean(ByVal Key As Integer, ByVal Value As Boolean)
        End Sub
        Public Sub PutClass(ByVal Key As Integer, ByVal Value As Integer)
        End Sub
    End Class

    Public Class ActionReference
        Public Sub PutName(ByVal DesiredClass As Integer, ByVal Value As String)
        End Sub
    End Class

    Friend Class PsPreferences
        Implements Preferences
        Public Property RulerUnits As PsUnits Implements Preferences.RulerUnits
    End Class

    Friend Class PsDocument
        Implements Document
        Private ReadOnly _Layers As New PsLayers

        Public Sub New()
            ActiveLayer = _Layers(1)
        End Sub
        Public Property ActiveLayer As Object Implements Document.ActiveLayer
        Public ReadOnly Property Layers As Layers Implements Document.Layers
            Get
                Return _Layers
            End Get
        End Property
        Public Sub Save() Implements Document.Save
        End Sub
    End Class

    Friend Class PsLayers
        Implements Layers
        Private ReadOnly _Items As New List(Of Object) From {New PsArtLayer}

        Public ReadOnly Property Count As Integer Implements Layers.Count
            Get
                Return _Items.Count
            End Get
        End Property
        ''' <summary>Layers count from 1.</summary>
        Default Public ReadOnly Property Item(ByVal ItemKey As Object) As Object Implements Layers.Item
            Get
                Return _Items(CInt(ItemKey) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _Items.GetEnumerator()
        End Function
    End Class

    Friend Class PsArtLayer
        Implements ArtLayer
        Public Sub AutoContrast() Implements ArtLayer.AutoContrast
        End Sub
    End Class

End Namespace
