' Drives a hidden Photoshop instance through its COM scripting interface. Open starts the
' application with dialogs suppressed and pixel units, and LoadFile opens a document. The
' remaining methods build action descriptors and run them with ExecuteAction to play, delete,
' convert, save as PNG or close. CurrentDocument is shared by AutoContrast, Update and the
' CurrentLayer setter, so these need the parameterless LoadFile to have succeeded first.
' LoadActionsPalette and RestoreActionsPalette swap the actions palette file in the user settings
' folder, backing it up and then putting it back, and are meant to be called in that order.
Imports Photoshop
Public Class PhotoshopWorker

    ''' <summary>
    ''' Backing field for CurrentLayer; holds the clamped, 1-based layer index.
    ''' </summary>
    Private _CurrentLayer As Integer
    Private appPS As Photoshop.Application
    ''' <summary>
    ''' Set only by the parameterless LoadFile; AutoContrast, Update and the CurrentLayer setter all
    ''' act on it.
    ''' </summary>
    Private CurrentDocument As Document

    Public Property ApplicationPath As String
    Public Property CurrentFileName As String
    Public Property IsFileOpen As Boolean
    ''' <summary>
    ''' Filled from the opened document's layer count; the CurrentLayer setter clamps against it, so
    ''' it must be set before CurrentLayer.
    ''' </summary>
    Public Property LayersCount As Integer
    Public Property UserSettingsPath As String
    Public Property CurrentLayer As Integer
        Get
            Return _CurrentLayer
        End Get
        Set(value As Integer)
            ' Clamps to 1..LayersCount before selecting: with 5 layers, 7 becomes 5 and 0 becomes
            ' 1; with LayersCount 0 the value ends at 1 because the lower bound is checked last.
            If value > LayersCount Then value = LayersCount
            If value < 1 Then value = 1
            _CurrentLayer = value
            ' Makes the chosen layer the active layer in Photoshop, so later layer operations such
            ' as AutoContrast use it; with no document loaded, CurrentDocument is Nothing and this
            ' line throws.
            CurrentDocument.ActiveLayer = CurrentDocument.Layers(CurrentLayer)
        End Set
    End Property

    Public Sub AutoContrast()
        ' Works on whatever layer CurrentLayer last activated, then saves the document in place
        ' through Update.
        Dim AL As ArtLayer = CurrentDocument.ActiveLayer
        AL.AutoContrast()
        Update()
    End Sub

    ''' <summary>
    ''' Runs the close event with an enumerated saving option so the active document closes without
    ''' a save prompt; returns True, or False when Photoshop rejects the action.
    ''' </summary>
    Public Function CloseWithoutSaving()

        Dim Sub1Desc1 As ActionDescriptor
        Dim Sub1_IDKey1 As Integer

        Dim IDKey As Integer = appPS.CharIDToTypeID("Cls ")

        Sub1Desc1 = New ActionDescriptor
        Dim Sub1_IDKey2 As Integer = appPS.CharIDToTypeID("Svng")
        Dim Sub2_IDKey1 As Integer = appPS.CharIDToTypeID("YsN ")
        Sub1_IDKey1 = appPS.CharIDToTypeID("N   ")
        Sub1Desc1.PutEnumerated(Sub1_IDKey2, Sub2_IDKey1, Sub1_IDKey1)

        Try
            appPS.ExecuteAction(IDKey, Sub1Desc1, PsDialogModes.psDisplayNoDialogs)
        Catch ex As Exception
            Return False
        End Try

        Return True


    End Function

    ''' <summary>
    ''' Quits the Photoshop instance started by Open; does nothing if Open was never called.
    ''' </summary>
    Public Sub Dispose()

        If IsNothing(appPS) = False Then
            appPS.Quit()
        End If

    End Sub

    ''' <summary>
    ''' Looks for Photoshop.exe, first in the default value of the registry open-command key and
    ''' otherwise by searching install folders; returns True after setting ApplicationPath, False
    ''' when nothing is found.
    ''' </summary>
    Public Function GetApplicationPath() As Boolean

        Dim appName As String = Nothing
        appName = "SOFTWARE\\Classes\\Applications\\Photoshop.exe\\shell\\open\\command"
        ApplicationPath = i68Functions.ReadDefaultKeyValue(appName)

        ' ReadDefaultKeyValue gives "" for a missing key, which then falls to the folder search.
        If ApplicationPath <> "" Then
            ' Drops the first character and the last 19 characters of the command string; for a
            ' 60-character value it keeps characters 1 through 40. A value shorter than 20
            ' characters makes Substring throw, and this branch has no Try.
            ApplicationPath = ApplicationPath.Substring(1, ApplicationPath.Length - 20)


            Return True
        Else
            Dim TargetFile As String = "Photoshop.exe"

            ' Searches narrowest first, the Adobe folders under both Program Files trees and then
            ' the whole trees; the first hit wins, and any exception from a search ends in False.
            Try
                If i68Functions.SearchFile("C:\Program Files (x86)\Adobe", TargetFile) = True Then
                    ApplicationPath = TargetFile
                    Return True
                End If

                If i68Functions.SearchFile("C:\Program Files\Adobe", TargetFile) = True Then
                    ApplicationPath = TargetFile
                    Return True
                End If

                If i68Functions.SearchFolder("C:\Program Files (x86)", TargetFile) = True Then
                    ApplicationPath = TargetFile
                    Return True
                End If

                If i68Functions.SearchFolder("C:\Program Files", TargetFile) = True Then
                    ApplicationPath = TargetFile
                    Return True
                End If

            Catch ex As Exception

            End Try



            Return False

        End If



    End Function

    ''' <summary>
    ''' Builds the Photoshop settings folder path under the roaming application data folder; the
    ''' folder is not checked, so True only means the path was built.
    ''' </summary>
    Public Function GetUserDefaultsPath() As Boolean
        Try


            Dim directory As String
            directory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            UserSettingsPath = directory & "\Adobe\Adobe Photoshop CS5\Adobe Photoshop CS5 Settings"

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Backs up the user's actions palette file as a .lanvinor copy, then overwrites it with the
    ''' palette in SourcePath. Returns False if the user's palette is missing, in which case nothing
    ''' is copied, or if SourcePath has no palette, in which case only the backup was made.
    ''' </summary>
    Public Function LoadActionsPalette(SourcePath As String) As Boolean

        Call GetUserDefaultsPath()
        Dim SourceFile As String
        Dim TargetFile As String

        SourceFile = UserSettingsPath & "\Actions Palette.psp"
        TargetFile = UserSettingsPath & "\Actions Palette.lanvinor"

        If IO.File.Exists(SourceFile) Then
            IO.File.Copy(SourceFile, TargetFile, True)
        Else
            Return False
        End If

        SourceFile = SourcePath & "\Actions Palette.psp"
        TargetFile = UserSettingsPath & "\Actions Palette.psp"

        If IO.File.Exists(SourceFile) Then
            IO.File.Copy(SourceFile, TargetFile, True)
        Else
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Runs the delete event against the action set named GroupName; when Photoshop refuses, alert
    ''' 22 is shown with the group name instead of raising.
    ''' </summary>
    Public Sub LoadActionSet(GroupName As String)

        Dim IDKey As Integer = appPS.CharIDToTypeID("Dlt ")

        Dim Sub1Ref1 As ActionReference = New ActionReference
        Call Sub1Ref1.PutName(appPS.CharIDToTypeID("ASet"), GroupName)


        Dim Sub1Desc1 As ActionDescriptor = New ActionDescriptor
        Call Sub1Desc1.PutReference(appPS.CharIDToTypeID("null"), Sub1Ref1)

        Try
            appPS.ExecuteAction(IDKey, Sub1Desc1, PsDialogModes.psDisplayNoDialogs)
        Catch ex As Exception
            Dim GameManager As New i68GameManager
            GameManager.ShowAlertMessage(22, GroupName)
            GameManager.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens CurrentFileName through the document object model so that CurrentDocument, LayersCount
    ''' and the active layer are set; IsFileOpen records the outcome and is also the return value.
    ''' </summary>
    Public Function LoadFile() As Boolean

        Try
            CurrentDocument = appPS.Open(CurrentFileName)
            IsFileOpen = True
            LayersCount = CurrentDocument.Layers.Count
            ' Must follow LayersCount: the setter clamps against it and then activates the first
            ' layer.
            CurrentLayer = 1
        Catch ex As Exception
            IsFileOpen = False

        End Try

        Return IsFileOpen

    End Function


    ''' <summary>
    ''' Opens FileName by running the open event, which leaves CurrentDocument, CurrentFileName and
    ''' LayersCount as they were; on failure IsFileOpen is also left unchanged.
    ''' </summary>
    Public Function LoadFile(ByVal FileName As String) As Boolean

        Dim IDKey As Integer = appPS.CharIDToTypeID("Opn ")


        Dim Sub1Desc1 As ActionDescriptor = New ActionDescriptor
        Call Sub1Desc1.PutPath(appPS.CharIDToTypeID("null"), FileName)

        Try
            appPS.ExecuteAction(IDKey, Sub1Desc1, PsDialogModes.psDisplayNoDialogs)
            IsFileOpen = True
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' Starts a hidden instance with dialogs off for both scripting and action playback, and with
    ''' ruler units in pixels so measurement values are read as pixels.
    ''' </summary>
    Public Sub Open()
        appPS = New Photoshop.Application

        appPS.Visible = False
        appPS.DisplayDialogs = PsDialogModes.psDisplayNoDialogs
        appPS.PlaybackDisplayDialogs = PsDialogModes.psDisplayNoDialogs

        appPS.Preferences.RulerUnits = PsUnits.psPixels

    End Sub

    ''' <summary>
    ''' Same start-up as the parameterless Open, then stores FileName and loads it; the Boolean
    ''' result of LoadFile is dropped, so callers check IsFileOpen.
    ''' </summary>
    Public Sub Open(FileName As String)

        appPS = New Photoshop.Application

        appPS.Visible = False
        appPS.DisplayDialogs = PsDialogModes.psDisplayNoDialogs
        appPS.PlaybackDisplayDialogs = PsDialogModes.psDisplayNoDialogs

        appPS.Preferences.RulerUnits = PsUnits.psPixels
        CurrentFileName = FileName
        LoadFile()

    End Sub

    ''' <summary>
    ''' Plays ActionName from the action set GroupName; the reference holds the action first and its
    ''' set second, and any error raised by Photoshop yields False.
    ''' </summary>
    Public Function PlayAction(ActionName As String, GroupName As String) As Boolean

        Dim IDKey As Integer = appPS.CharIDToTypeID("Ply ")

        Dim Sub1Ref1 As ActionReference = New ActionReference
        Call Sub1Ref1.PutName(appPS.CharIDToTypeID("Actn"), ActionName)
        Call Sub1Ref1.PutName(appPS.CharIDToTypeID("ASet"), GroupName)



        Dim Sub1Desc1 As ActionDescriptor = New ActionDescriptor
        Call Sub1Desc1.PutReference(appPS.CharIDToTypeID("null"), Sub1Ref1)

        Try
            appPS.ExecuteAction(IDKey, Sub1Desc1, PsDialogModes.psDisplayNoDialogs)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Copies the .lanvinor backup made by LoadActionsPalette back over the actions palette; the
    ''' backup file stays in place. Returns False if no backup exists.
    ''' </summary>
    Public Function RestoreActionsPalette() As Boolean

        Call GetUserDefaultsPath()

        Dim TargetFile As String = UserSettingsPath & "\Actions Palette.psp"
        Dim SourceFile As String = UserSettingsPath & "\Actions Palette.lanvinor"

        If IO.File.Exists(SourceFile) Then
            IO.File.Copy(SourceFile, TargetFile, True)
        Else
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Saves the active document as PNG at the given path; the two enumerated PNG options go in a
    ''' nested descriptor attached to the As key, and the path plus a boolean flag set to True go in
    ''' the outer one.
    ''' </summary>
    Public Function SaveFileAsPNG(FileNameWithoutExt As String) As Boolean


        Dim Sub1Desc1 As New ActionDescriptor
        Dim IDKey As Integer = appPS.CharIDToTypeID("save")

        Dim Sub1Desc2 As New ActionDescriptor
        Dim Sub1_IDKey1 As Integer = appPS.CharIDToTypeID("As  ")

        Dim Sub2_IDKey1 As Integer = appPS.CharIDToTypeID("PGIT")
        Dim Sub2_IDKey2 As Integer = appPS.CharIDToTypeID("PGIT")
        Dim Sub2_IDKey3 As Integer = appPS.CharIDToTypeID("PGIN")
        Sub1Desc2.PutEnumerated(Sub2_IDKey1, Sub2_IDKey2, Sub2_IDKey3)

        Dim Sub2_IDKey4 As Integer = appPS.CharIDToTypeID("PNGf")
        Dim Sub2_IDKey5 As Integer = appPS.CharIDToTypeID("PNGf")
        Dim Sub2_IDKey6 As Integer = appPS.CharIDToTypeID("PGAd")
        Sub1Desc2.PutEnumerated(Sub2_IDKey4, Sub2_IDKey5, Sub2_IDKey6)

        Dim Sub2_IDKey7 As Integer = appPS.CharIDToTypeID("PNGF")
        Sub1Desc1.PutObject(Sub1_IDKey1, Sub2_IDKey7, Sub1Desc2)

        Dim Sub1_IDKey2 As Integer = appPS.CharIDToTypeID("In  ")
        ' The name is passed exactly as given; no extension is added here.
        Sub1Desc1.PutPath(Sub1_IDKey2, FileNameWithoutExt)

        Dim Sub1_IDKey3 As Integer = appPS.CharIDToTypeID("Cpy ")
        Sub1Desc1.PutBoolean(Sub1_IDKey3, True)
        Try
            appPS.ExecuteAction(IDKey, Sub1Desc1, PsDialogModes.psDisplayNoDialogs)

        Catch ex As Exception
            Return False
        End Try
        Return True


    End Function

    ''' <summary>
    ''' Runs the mode conversion event on the active document with an RGB class as the target;
    ''' returns False if Photoshop rejects it.
    ''' </summary>
    Public Function SwitchColorMethodToRGB() As Boolean

        Dim Sub1Desc1 As ActionDescriptor
        Dim Sub1_IDKey2 As Integer

        Dim IDKey As Integer = appPS.CharIDToTypeID("CnvM")

        Sub1Desc1 = New ActionDescriptor
        Sub1_IDKey2 = appPS.CharIDToTypeID("T   ")
        Dim Sub2_IDKey1 As Integer = appPS.CharIDToTypeID("RGBM")
        Sub1Desc1.PutClass(Sub1_IDKey2, Sub2_IDKey1)

        Try
            appPS.ExecuteAction(IDKey, Sub1Desc1, PsDialogModes.psDisplayNoDialogs)
        Catch ex As Exception
            Return False
        End Try

        Return True


    End Function

    ''' <summary>
    ''' Saves CurrentDocument to its own file in its own format; AutoContrast calls this after every
    ''' change.
    ''' </summary>
    Public Sub Update()
        CurrentDocument.Save()
    End Sub

End Class
