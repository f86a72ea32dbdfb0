' Stand-in for Adobe Photoshop, the host program that PhotoshopWorker drives through
' New Photoshop.Application. A plain stand-in that lets the code run: it opens documents that
' exist (one layer each), takes action descriptors and references and turns four-character IDs
' into their numbers as Photoshop does, but it holds no image data and changes no file.
Namespace Global.Photoshop

    Public Class Application
        Public Property Visible As Boolean = True
        Public Property DisplayDialogs As PsDialogModes = PsDialogModes.psDisplayErrorDialogs
        Public Property PlaybackDisplayDialogs As PsDialogModes = PsDialogModes.psDisplayErrorDialogs
        Public ReadOnly Property Preferences As Preferences = New PsPreferences
        Public Property IsRunning As Boolean = True
        Public ReadOnly Property Documents As New List(Of Document)

        Public Function Open(ByVal Document As String, Optional ByVal [As] As Object = Nothing, Optional ByVal AsSmartObject As Object = Nothing) As Document
            If Not IO.File.Exists(Document) Then Throw New IO.FileNotFoundException("Could not open the document.", Document)
            Dim doc As New PsDocument(Document)
            Documents.Add(doc)
            Return doc
        End Function

        Public Sub Quit()
            Documents.Clear()
            IsRunning = False
        End Sub

        ''' <summary>
        ''' The four characters as one big-endian number: "Opn " gives &amp;H4F706E20.
        ''' </summary>
        Public Function CharIDToTypeID(ByVal CharID As String) As Integer
            If CharID Is Nothing OrElse CharID.Length <> 4 Then Throw New ArgumentException("A char ID has four characters.", "CharID")
            Dim id As Integer = 0
            For Each c As Char In CharID
                id = (id << 8) Or (AscW(c) And &HFF)
            Next
            Return id
        End Function

        ''' <summary>
        ''' Open ("Opn ") needs the file named by the descriptor's path; other events are taken as
        ''' done. The answer is an empty descriptor.
        ''' </summary>
        Public Function ExecuteAction(ByVal EventID As Integer, Optional ByVal Descriptor As ActionDescriptor = Nothing, Optional ByVal DisplayDialogs As PsDialogModes = PsDialogModes.psDisplayErrorDialogs) As ActionDescriptor
            If Not IsRunning Then Throw New InvalidOperationException("Photoshop has quit.")
            If EventID = CharIDToTypeID("Opn ") Then
                Dim path As Object = Nothing
                If Descriptor Is Nothing OrElse Not Descriptor.Values.TryGetValue(CharIDToTypeID("null"), path) Then Throw New ArgumentException("No file to open.")
                Open(CStr(path))
            End If
            Return New ActionDescriptor
        End Function
    End Class

    ''' <summary>
    ''' Keys and their values as the Put members set them.
    ''' </summary>
    Public Class ActionDescriptor
        Public ReadOnly Property Values As New Dictionary(Of Integer, Object)

        Public Sub PutEnumerated(ByVal Key As Integer, ByVal EnumType As Integer, ByVal Value As Integer)
            Values(Key) = New Integer() {EnumType, Value}
        End Sub
        Public Sub PutReference(ByVal Key As Integer, ByVal Value As ActionReference)
            Values(Key) = Value
        End Sub
        Public Sub PutPath(ByVal Key As Integer, ByVal Value As String)
            Values(Key) = Value
        End Sub
        Public Sub PutObject(ByVal Key As Integer, ByVal ClassID As Integer, ByVal Value As ActionDescriptor)
            Values(Key) = Value
        End Sub
        Public Sub PutBoolean(ByVal Key As Integer, ByVal Value As Boolean)
            Values(Key) = Value
        End Sub
        Public Sub PutClass(ByVal Key As Integer, ByVal Value As Integer)
            Values(Key) = Value
        End Sub
    End Class

    ''' <summary>
    ''' The named items (class ID and name) in the order they were put.
    ''' </summary>
    Public Class ActionReference
        Public ReadOnly Property Names As New List(Of KeyValuePair(Of Integer, String))

        Public Sub PutName(ByVal DesiredClass As Integer, ByVal Value As String)
            Names.Add(New KeyValuePair(Of Integer, String)(DesiredClass, Value))
        End Sub
    End Class

    Friend Class PsPreferences
        Implements Preferences
        Public Property RulerUnits As PsUnits Implements Preferences.RulerUnits
    End Class

    Friend Class PsDocument
        Implements Document
        Private ReadOnly _Layers As New PsLayers
        Public ReadOnly FullName As String

        Public Sub New(ByVal fileName As String)
            FullName = fileName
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
