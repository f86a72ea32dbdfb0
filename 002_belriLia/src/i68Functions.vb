' Collects independent helper routines: Win32 declarations, BinaryFormatter round trips,
' byte-order swaps used to read and write integers at fixed offsets of a MemoryStream, string
' parsing and screen layout arithmetic, process launching, recursive file and folder searches,
' bitmap copying and rescaling, OS and registry queries, and file attribute changes. The module
' keeps no shared state; each routine works only on its arguments and on system sources such as
' the screen working area, environment variables, the registry and the file system. ReadBytesInt32
' and WriteBytesInt32 both go through SwapEndiannes32, so a value written with a given SwapEndian
' flag reads back correctly with the same flag. The recursive listing and search routines hand one
' caller-owned list, or one ByRef name, down through every level instead of building separate
' results.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Text
Imports System.IO
Imports System.IO.Path
Imports System.Globalization
Imports System.Runtime
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32

''' <summary>
''' Being a Module, every member is shared and callable unqualified across the project, which is how
''' the recursive routines below call themselves.
''' </summary>
Public Module i68Functions

    'Font function to load font into system http://msdn.microsoft.com/en-us/library/ms533843(v=vs.85).aspx. Needed for the game 

    <DllImport("gdi32.dll", EntryPoint:="AddFontResource")>
    Public Function AddFontResource(ByVal FontPath As String) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Function SendMessage(ByVal hWnd As Integer, ByVal Msg As UInteger, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' SetLastError is on, so after a zero return the Win32 error code can be read with
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="WriteProfileString", SetLastError:=True)>
    Public Function WriteProfileString(ByVal lpszSection As String, ByVal lpszKeyName As String, ByVal lpszString As String) As Integer
    End Function

    ''' <summary>
    ''' Reverses SerializeObject: the stream wraps the whole buffer, and the returned Object is
    ''' whatever graph was serialized, so the caller must cast it. If Deserialize throws, the
    ''' exception reaches the caller and the stream is not closed here.
    ''' </summary>
    Public Function DeserializeObject(ByRef buffer As Byte()) As Object
        Dim bf As New BinaryFormatter()
        Dim stms As New MemoryStream(buffer, 0, buffer.Length)

        Dim result = bf.Deserialize(stms)

        stms.Close()
        Return result
    End Function
    ''' <summary>
    ''' Reads four bytes at an absolute offset and turns them into an Integer in machine byte order.
    ''' SwapEndian reverses them for data stored the other way. Example on a little-endian machine:
    ''' bytes 00 00 01 00 give 65536 as read, or 256 when swapped. If fewer than four bytes remain,
    ''' the unread positions of bIn stay zero.
    ''' </summary>
    Public Function ReadBytesInt32(ByVal DataStream As IO.MemoryStream, ByVal Offset As Integer, ByVal SwapEndian As Boolean) As Integer

        Dim bInt As Integer
        Dim bIn(3) As Byte

        DataStream.Seek(Offset, IO.SeekOrigin.Begin)
        DataStream.Read(bIn, 0, 4)
        bInt = BitConverter.ToInt32(bIn, 0)

        If SwapEndian = True Then bInt = SwapEndiannes32(bInt)
        Return bInt

    End Function
    ''' <summary>
    ''' The object graph must be marked serializable or BinaryFormatter throws. The result is
    ''' assigned through the function name, and ToArray returns only the written bytes, not the
    ''' stream's spare capacity.
    ''' </summary>
    Public Function SerializeObject(ByVal obj As Object) As Byte()
        Dim bf As New BinaryFormatter()
        Dim stms As New MemoryStream()

        bf.Serialize(stms, obj)

        SerializeObject = stms.ToArray()

        stms.Close()
    End Function
    ''' <summary>
    ''' Swaps the two bytes of a 16-bit value using Integer arithmetic. Example: &amp;H1234 gives
    ''' &amp;H12 from the high byte plus &amp;H3400 from the low byte, so &amp;H3412.
    ''' </summary>
    Public Function SwapEndiannes16(ByVal myInt16 As Int16) As Int16

        Dim ByteA As Integer = (myInt16 And &HFF00) >> 8
        ByteA += (myInt16 And &HFF) * 256
        ' Sums above 32767 are folded back into the negative Short range so CShort does not
        ' overflow. Example: &H00FF becomes 65280, then -256.
        If ByteA > Short.MaxValue Then ByteA -= 65536

        Return CShort(ByteA)

    End Function
    ''' <summary>
    ''' Builds the reversed value in a Long by taking bytes from lowest to highest and multiplying
    ''' the accumulator by 256 each time. Example: &amp;H12345678 gives &amp;H78, &amp;H7856,
    ''' &amp;H785634, then &amp;H78563412. The arithmetic right shift of a negative input does not
    ''' matter, because only the low byte is kept each step.
    ''' </summary>
    Public Function SwapEndiannes32(ByVal myInt32 As Int32) As Int32

        Dim ByteA As Long = myInt32 And &HFF
        myInt32 >>= 8
        ByteA = ByteA * &H100I + (myInt32 And &HFF)
        myInt32 >>= 8
        ByteA = ByteA * &H100I + (myInt32 And &HFF)
        myInt32 >>= 8
        ByteA = ByteA * &H100I + (myInt32 And &HFF)
        ' Results above Integer.MaxValue are mapped to their two's-complement negative. Example:
        ' &HFF becomes 4278190080, which is returned as -16777216.
        If ByteA > Integer.MaxValue Then ByteA -= 4294967296L

        Return CInt(ByteA)

    End Function
    ''' <summary>
    ''' Reverses the first four bytes in place and returns the same array, so the caller's buffer is
    ''' changed too. The array needs at least four elements; bytes after index 3 are untouched.
    ''' </summary>
    Public Function SwapEndiannes32(ByVal buffer() As Byte) As Byte()

        Dim SwapByteA As Byte = buffer(0)
        Dim SwapByteB As Byte = buffer(1)

        buffer(0) = buffer(3)
        buffer(1) = buffer(2)

        buffer(2) = SwapByteB
        buffer(3) = SwapByteA

        Return buffer

    End Function
    ''' <summary>
    ''' Seeks to an absolute offset and writes the four bytes of Value, optionally in reversed
    ''' order, overwriting whatever was there. It returns True whenever no exception is thrown; a
    ''' failed Seek or Write throws to the caller.
    ''' </summary>
    Public Function WriteBytesInt32(ByVal DataStream As IO.MemoryStream, ByVal Offset As Integer, ByVal Value As Integer, ByVal SwapEndian As Boolean) As Boolean

        Dim sValue As Byte()

        DataStream.Seek(Offset, IO.SeekOrigin.Begin)

        If SwapEndian = True Then Value = SwapEndiannes32(Value)
        sValue = BitConverter.GetBytes(Value)

        DataStream.Write(sValue, 0, 4)

        Return True

    End Function

    'This function converts a RGB string color in a more useuful RGB Value (for VB.net)
    Public Function ConvertStringtoRGBColor(ByVal ColorString As String) As Color
        ' The expected form is nine decimal digits, three per channel, so "255128064" means R=255,
        ' G=128, B=64.
        Try
            Dim R, G, B As Integer


            ' Shorter strings are padded with leading zeros. Example: "255128" becomes
            ' "000255128", giving R=0, G=255, B=128.
            If ColorString.Length < 9 Then ColorString = ColorString.PadLeft(9, ("0"c))

            R = Convert.ToInt32(ColorString.Substring(0, 3))
            G = Convert.ToInt32(ColorString.Substring(3, 3))
            ' Blue takes everything after position 6, so a longer string gives blue more digits.
            B = Convert.ToInt32(ColorString.Substring(6))

            Return Color.FromArgb(255, R, G, B)
        Catch ex As Exception
            ' Non-digit text or a channel above 255 throws, and this returns the default Color,
            ' which is Color.Empty.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Counts whole days from 14 October 1582. TimeSpan.Days truncates toward zero, so the time of
    ''' day is dropped; 15 October 1582 at any hour gives 1, and earlier dates give negative counts.
    ''' </summary>
    Public Function ConvertDatetoGregorianCounter(ByVal DDay As Date) As Integer
        Dim referenceDate As New DateTime(1582, 10, 14, New GregorianCalendar())
        Return (DDay - referenceDate).Days
    End Function

    ''' <summary>
    ''' Inverse of ConvertDatetoGregorianCounter: 0 gives midnight of 14 October 1582, and the
    ''' result always has a zero time of day.
    ''' </summary>
    Public Function ConvertGregorianCountertoDate(ByVal GregCounter As Integer) As Date
        Dim referenceDate As New DateTime(1582, 10, 14, New GregorianCalendar())
        Return referenceDate.AddDays(GregCounter)
    End Function
    ''' <summary>
    ''' Passes the address to Process.Start as the file name. Any exception from Start gives False
    ''' instead of propagating.
    ''' </summary>
    Public Function ShowWebPage(ByVal Address As String) As Boolean

        Try
            Dim DefaultBrowser As New Process
            DefaultBrowser.StartInfo.FileName = Address
            DefaultBrowser.Start()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Runs ProgramName inside a hidden cmd.exe with /k, which keeps the shell alive after the
    ''' program ends. The call does not wait. The Process is returned as Object, so the caller is
    ''' the one who can watch or end it.
    ''' </summary>
    Public Function StartDosProcess(ByVal ProgramName As String, ByVal WorkingPath As String)
        Dim myPid As New Process

        myPid.StartInfo.FileName = "cmd.exe"
        myPid.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        myPid.StartInfo.WorkingDirectory = WorkingPath
        myPid.StartInfo.Arguments = "/k " + ProgramName

        myPid.Start()
        Return myPid
    End Function
    ''' <summary>
    ''' Returns only after the shell process has exited. A hidden shell runs ProgramName with /c and
    ''' ends with it; a shown one keeps /k, so that happens only when the shell itself is closed.
    ''' </summary>
    Public Function StartDosProcess(ByVal ProgramName As String, ByVal WorkingPath As String, ByVal IsHidden As Boolean) As Boolean
        Dim myPid As New Process

        myPid.StartInfo.FileName = "cmd.exe"
        If IsHidden = True Then
            myPid.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        Else
            myPid.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        End If
        myPid.StartInfo.WorkingDirectory = WorkingPath
        myPid.StartInfo.Arguments = If(IsHidden, "/c ", "/k ") + ProgramName
        myPid.Start()
        'Wait until the process has exited
        While myPid.HasExited = False

        End While

        ' Reached only once the process has exited. The Process object is released before True is
        ' returned.
        myPid.Dispose()
        myPid.Close()

        Return True
    End Function
    ''' <summary>
    ''' myWindow is late-bound and must expose Handle, Width and Height. The console is shown
    ''' normally with /k, and the call blocks until that shell is closed.
    ''' </summary>
    Public Function StartDosProcess(ByVal ProgramName As String, ByVal WorkingPath As String, ByVal myWindow As Object) As Boolean

        Dim myPid As New Process
        Dim DosHandle As IntPtr
        Dim myPidHandle As Integer

        Dim MainWindowSize As Rectangle
        Dim DosSize As Rectangle

        'Start process 
        myPid.StartInfo.FileName = "cmd.exe"
        myPid.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        myPid.StartInfo.WorkingDirectory = WorkingPath
        myPid.StartInfo.Arguments = "/k " + ProgramName
        myPid.Start()

        'Adjust position and size
        Threading.Thread.Sleep(20)
        ' After the short sleep, pending messages are pumped before MainWindowHandle is read. The
        ' handle is zero if the console window does not exist yet.
        Application.DoEvents()
        DosHandle = myPid.MainWindowHandle
        SetParent(DosHandle, myWindow.Handle)
        ' The handle is copied into an Integer because GetWindow and MoveWindow are called with it
        ' in that form.
        myPidHandle = myPid.MainWindowHandle

        MainWindowSize = New Rectangle
        GetWindow(myPidHandle, MainWindowSize)

        DosSize = New Rectangle
        ' The offsets are fractions of the host window, and the second Width assignment leaves
        ' Width equal to the window width. Example: a 1000x600 window gives X=-5, Y=-48,
        ' Width=1000, Height=660.
        DosSize.Y = -myWindow.Height * 0.08
        DosSize.X = -myWindow.Width * 0.005
        DosSize.Height = myWindow.Height * 1.1
        DosSize.Width = myWindow.Width * 1.1
        DosSize.Width = myWindow.Width

        'Move window to the right position and the right size
        MoveWindow(myPidHandle, DosSize.X, DosSize.Y, DosSize.Width, DosSize.Height, 1)

        ' Because of /k, the shell ends only when it is closed, so the calling thread stays here
        ' until then.
        While myPid.HasExited = False

        End While
        myPid.Dispose()
        myPid.Close()
        Return True
    End Function
    ''' <summary>
    ''' Starts ProgramName directly in a normal window and returns its Process, as Object, without
    ''' waiting.
    ''' </summary>
    Public Function StartWindowsProcess(ByVal ProgramName As String)
        Dim myPid As New Process

        myPid.StartInfo.FileName = ProgramName
        myPid.StartInfo.WindowStyle = ProcessWindowStyle.Normal

        myPid.Start()
        Return myPid
    End Function
    ''' <summary>
    ''' Starts ProgramName hidden and returns only after it exits. An empty WorkingPath leaves the
    ''' working directory at its default.
    ''' </summary>
    Public Function StartWindowsProcess(ByVal ProgramName As String, ByVal WorkingPath As String) As Boolean

        Dim myPid As New Process

        myPid.StartInfo.FileName = ProgramName
        myPid.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        If WorkingPath <> "" Then myPid.StartInfo.WorkingDirectory = WorkingPath
        myPid.Start()
        While myPid.HasExited = False

        End While

        myPid.Dispose()
        myPid.Close()

        Return True
    End Function
    ''' <summary>
    ''' Starts ProgramName hidden, with optional arguments and working directory; empty strings
    ''' leave those unset. It returns the Process without waiting.
    ''' </summary>
    Public Function StartWindowsProcess(ByVal ProgramName As String, ByVal ProgramAttribute As String, ByVal ProgramPath As String)
        Dim myPid As New Process

        myPid.StartInfo.FileName = ProgramName
        myPid.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        If ProgramPath <> "" Then myPid.StartInfo.WorkingDirectory = ProgramPath
        If ProgramAttribute <> "" Then myPid.StartInfo.Arguments = ProgramAttribute

        myPid.Start()
        Return myPid
    End Function
    ''' <summary>
    ''' NewExtension must include its dot. Example: "C:\a\b.txt" with ".bak" gives "C:\a\b.bak". A
    ''' bare "b.txt" has an empty directory part and gives "\b.bak".
    ''' </summary>
    Public Function ChangeExtension(ByVal FileName As String, ByVal NewExtension As String)

        Dim fullName As String
        fullName = GetDirectoryName(FileName) + "\" + GetFileNameWithoutExtension(FileName) + NewExtension
        Return fullName

    End Function
    ''' <summary>
    ''' Lists only the folder's own files, without recursion. The lowercased extension is compared
    ''' with ExtensionFilter as given, so the filter must be lowercase with its dot. A missing
    ''' folder or any exception gives Nothing, not an empty list.
    ''' </summary>
    Public Function CreateFolderFilesList(ByVal FolderName As String, ByVal ExtensionFilter As String) As ArrayList

        Dim sList As New ArrayList
        Dim sFiles As String()
        Dim sFile As String

        Try


            'Check for directory existance
            If Directory.Exists(FolderName) = False Then Return Nothing

            sFiles = Directory.GetFiles(FolderName)

            For Each sFile In sFiles
                ' A matching extension adds the file; otherwise the filter ".*" adds it. Either
                ' way, each file is added at most once.
                If GetExtension(sFile).ToLower = ExtensionFilter Then sList.Add(sFile) Else If ExtensionFilter = ".*" Then sList.Add(sFile)
            Next


        Catch ex As Exception
            Return Nothing
        End Try

        Return sList

    End Function
    ''' <summary>
    ''' Appends every file under PathName to the caller's list, adding a folder's own files before
    ''' descending into its subfolders. Each recursive call catches its own exceptions and its
    ''' result is not read, so a failing subfolder is skipped. Files it listed before failing stay
    ''' in the list.
    ''' </summary>
    Public Function CreatePathFilesList(ByVal PathName As String, ByVal sbFileList As List(Of String)) As Boolean

        Try
            'Check for directory existance
            If Directory.Exists(PathName) = False Then Return False

            For Each sFile In Directory.GetFiles(PathName)
                sbFileList.Add(sFile)
            Next

            For Each sDir In Directory.GetDirectories(PathName)

                CreatePathFilesList(sDir, sbFileList)

            Next

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Same traversal, but only files whose extension equals ExtensionFilter, compared after
    ''' lowercasing both sides. Example: ".TXT" matches "notes.txt".
    ''' </summary>
    Public Function CreatePathFilesList(ByVal PathName As String, ByVal ExtensionFilter As String, ByVal sbFileList As List(Of String)) As Boolean

        Dim sExt As String

        Try
            'Check for directory existance
            If Directory.Exists(PathName) = False Then Return False

            For Each sFile In Directory.GetFiles(PathName)

                sExt = GetExtension(sFile).ToLower
                If sExt = ExtensionFilter.ToLower Then sbFileList.Add(sFile)

            Next

            For Each sDir In Directory.GetDirectories(PathName)

                CreatePathFilesList(sDir, ExtensionFilter, sbFileList)

            Next

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' ArrayList form of the filtered listing. The recursive call binds to this overload because of
    ''' the list's type.
    ''' </summary>
    Public Function CreatePathFilesList(ByVal PathName As String, ByVal ExtensionFilter As String, ByVal sbFileList As ArrayList) As Boolean

        Dim sExt As String

        Try
            'Check for directory existance
            If Directory.Exists(PathName) = False Then Return False

            For Each sFile In Directory.GetFiles(PathName)

                sExt = GetExtension(sFile).ToLower
                If sExt = ExtensionFilter.ToLower Then sbFileList.Add(sFile)

            Next

            For Each sDir In Directory.GetDirectories(PathName)

                CreatePathFilesList(sDir, ExtensionFilter, sbFileList)

            Next

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Tries to open the file for read/write with no sharing. Any exception makes the result True,
    ''' so a missing file or denied access also counts as busy.
    ''' </summary>
    Public Function IsBusy(ByVal FullFileName As String) As Boolean

        Dim TestStream As FileStream

        IsBusy = False

        Try
            TestStream = New FileStream(FullFileName, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            TestStream.Close()
        Catch ex As Exception
            'If i'm here i just want to inform you that file is busy...whether it's still open.
            IsBusy = True

        End Try

    End Function
    Public Function IsReadOnly(ByVal PathName As String) As Boolean

        IsReadOnly = False

        ' GetAttr returns VB's FileAttribute flags; a nonzero ReadOnly bit converts to True. A
        ' missing path makes GetAttr throw to the caller.
        If (GetAttr(PathName) And FileAttribute.ReadOnly) Then IsReadOnly = True
    End Function
    'This Function implement a recursive search of a file in the system. The search start from the path starting
    'do a loop checking every file in the path
    Public Function SearchFile(ByVal StartingPath As String, ByRef FileName As String) As Boolean

        Try
            'Check for directory existance
            If Directory.Exists(StartingPath) = False Then Return False

            For Each sFile In Directory.GetFiles(StartingPath)
                If GetFileName(sFile).ToLower = FileName.ToLower Then
                    FileName = sFile
                    Return True
                End If
            Next

            For Each sDir In Directory.GetDirectories(StartingPath)
                If SearchFile(sDir, FileName) = True Then Return True
            Next

        Catch ex As Exception
            Return False
        End Try

        Return False

    End Function
    ''' <summary>
    ''' Collects every case-insensitive match rather than stopping at the first. FileName is not
    ''' changed. A missing start folder, or any exception such as one unreadable folder, returns
    ''' Nothing and discards matches already found.
    ''' </summary>
    Public Function SearchFiles(ByVal StartingPath As String, ByRef FileName As String) As ArrayList

        Dim mylist As New ArrayList

        Try
            'Check for directory existance
            If Directory.Exists(StartingPath) = False Then Return Nothing

            For Each sFile In Directory.GetFiles(StartingPath)
                If GetFileName(sFile).ToLower = FileName.ToLower Then mylist.Add(sFile)
            Next

            ' AllDirectories already yields every nested folder, so one flat loop covers the whole
            ' tree with no recursion.
            For Each sDir In Directory.GetDirectories(StartingPath, "*.*", IO.SearchOption.AllDirectories)
                For Each sFiles In Directory.GetFiles(sDir)
                    If GetFileName(sFiles).ToLower = FileName.ToLower Then mylist.Add(sFiles)
                Next
            Next

        Catch ex As Exception
            Return Nothing
        End Try

        Return mylist

    End Function
    'This Function implement a recursive search of a Folder in the system. The search start from the path starting
    'do a loop checking every folder in the path
    Public Function SearchFolder(ByVal StartingPath As String, ByRef DirName As String) As Boolean

        Try
            'Check for directory Folder
            If Directory.Exists(StartingPath) = False Then Return False

            For Each sdir In Directory.GetDirectories(StartingPath)
                If GetFileName(sdir).ToLower = DirName.ToLower Then
                    DirName = sdir
                    Return True
                End If
            Next

            For Each sDir In Directory.GetDirectories(StartingPath)
                If SearchFolder(sDir, DirName) = True Then Return True
            Next

        Catch ex As Exception
            Return False
        End Try

        Return False

    End Function
    ''' <summary>
    ''' Copies the loaded bitmap into a new Bitmap and disposes the original, which releases GDI+'s
    ''' lock on the file. Any load failure returns Nothing. The result is set through the function
    ''' name.
    ''' </summary>
    Public Function LoadAndFreeImage(ByVal FileName As String) As Image

        Try

            Dim myImage As New Bitmap(FileName)
            LoadAndFreeImage = New Bitmap(myImage)
            myImage.Dispose()

        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Copies the top-left CropAreaWidth x CropAreaHeight pixels of the source unscaled. If the
    ''' source is smaller, the rest of the new 32-bit ARGB bitmap stays transparent. The output
    ''' bitmap is created before the Try, so an invalid size throws to the caller.
    ''' </summary>
    Public Function CropImage(ByVal SourceImage As Image, ByVal CropAreaWidth As Integer, ByVal CropAreaHeight As Integer) As Image

        Dim outputImage As New Bitmap(CropAreaWidth, CropAreaHeight)
        Dim g As Graphics

        Dim Position As New Rectangle(0, 0, CropAreaWidth, CropAreaHeight)

        Try
            g = Graphics.FromImage(outputImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(SourceImage, 0, 0, Position, GraphicsUnit.Pixel)
            g.Dispose()

        Catch ex As Exception
            Return Nothing
        End Try

        Return outputImage

    End Function
    ''' <summary>
    ''' Stretches the whole source to exactly areaWidth x areaHeight without keeping its aspect
    ''' ratio.
    ''' </summary>
    Public Function ResizeImage(ByVal SourceImage As Image, ByVal areaWidth As Integer, ByVal areaHeight As Integer) As Image

        Dim outputImage As New Bitmap(areaWidth, areaHeight)
        Dim g As Graphics

        Try
            g = Graphics.FromImage(outputImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            g.DrawImage(SourceImage, 0, 0, areaWidth, areaHeight)
            g.Dispose()

        Catch ex As Exception
            Return Nothing
        End Try

        Return outputImage

    End Function
    ''' <summary>
    ''' The canvas is area-sized, but the source is drawn at the top-left scaled to imageWidth x
    ''' imageHeight. Example: a 200x100 area with a 100x100 image leaves the right half transparent;
    ''' anything past the area is clipped.
    ''' </summary>
    Public Function ResizeImage(ByVal SourceImage As Image, ByVal areaWidth As Integer, ByVal areaHeight As Integer, ByVal imageWidth As Integer, ByVal imageHeight As Integer) As Image

        Dim outputImage As New Bitmap(areaWidth, areaHeight)
        Dim g As Graphics

        Try

            g = Graphics.FromImage(outputImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            g.DrawImage(SourceImage, 0, 0, imageWidth, imageHeight)

            g.Dispose()

        Catch ex As Exception
            Return Nothing
        End Try

        Return outputImage

    End Function
    ''' <summary>
    ''' Like the previous overload, but the scaled image starts at imageLeft, imageTop; negative
    ''' offsets move part of it off the canvas.
    ''' </summary>
    Public Function ResizeImage(ByVal SourceImage As Image, ByVal areaWidth As Integer, ByVal areaHeight As Integer, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal imageLeft As Integer, ByVal imageTop As Integer) As Image

        Dim outputImage As New Bitmap(areaWidth, areaHeight)
        Dim g As Graphics

        Try

            g = Graphics.FromImage(outputImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            g.DrawImage(SourceImage, imageLeft, imageTop, imageWidth, imageHeight)

            g.Dispose()

        Catch ex As Exception
            Return Nothing
        End Try

        Return outputImage

    End Function

    Public Function ResizeImageHeight(ByVal SourceImage As Image, ByVal areaHeight As Integer) As Image

        Dim areaWidth As Integer
        ' Width follows the source aspect ratio; the Double result is rounded into the Integer.
        ' Example: an 800x600 source with areaHeight 300 gives 0.5 * 800 = 400.
        areaWidth = (areaHeight / SourceImage.Height) * SourceImage.Width
        Dim outputImage As New Bitmap(areaWidth, areaHeight)
        Dim g As Graphics

        Try
            g = Graphics.FromImage(outputImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            g.DrawImage(SourceImage, 0, 0, areaWidth, areaHeight)
            g.Dispose()

        Catch ex As Exception
            Return Nothing
        End Try

        Return outputImage

    End Function
    Public Function ResizeImageWidth(ByVal SourceImage As Image, ByVal areaWidth As Integer) As Image

        Dim areaheight As Integer
        ' Height follows the source aspect ratio. Example: an 800x600 source with areaWidth 200
        ' gives 0.25 * 600 = 150.
        areaheight = (areaWidth / SourceImage.Width) * SourceImage.Height


        Dim outputImage As New Bitmap(areaWidth, areaheight)
        Dim g As Graphics

        Try

            g = Graphics.FromImage(outputImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            g.DrawImage(SourceImage, 0, 0, areaWidth, areaheight)

            g.Dispose()

        Catch ex As Exception
            Return Nothing
        End Try

        Return outputImage

    End Function
    ''' <summary>
    ''' Scales a value designed for a 768-pixel-high screen to the working area, which excludes the
    ''' taskbar. Example: working height 1040 and value 100 give about 135.4, returned as 135. The
    ''' three siblings below apply the same rule to their own reference size.
    ''' </summary>
    Public Function ConvertHeightfrom1366x768Resolution(ByVal myHeightValue As Integer) As Integer

        Return My.Computer.Screen.WorkingArea.Height / 768 * myHeightValue

    End Function
    Public Function ConvertHeightfrom1440x900Resolution(ByVal myHeightValue As Integer) As Integer

        Return My.Computer.Screen.WorkingArea.Height / 900 * myHeightValue

    End Function
    Public Function ConvertWidthfrom1366x768Resolution(ByVal myWidthValue As Integer) As Integer

        Return My.Computer.Screen.WorkingArea.Width / 1366 * myWidthValue

    End Function
    Public Function ConvertWidthfrom1440x900Resolution(ByVal myWidthValue As Integer) As Integer

        Return My.Computer.Screen.WorkingArea.Width / 1440 * myWidthValue

    End Function
    ''' <summary>
    ''' The factor is (16/9)/(4/3) = 4/3, so 300 becomes 400. There is no declared return type, so
    ''' the Double is returned as Object.
    ''' </summary>
    Public Function ConvertWidthToWideScreen(ByVal Value As Integer)
        Dim wideRatio As Double
        Dim screenRatio As Double
        Dim convertedRatio As Double = 4 / 3
        screenRatio = 16 / 9 'The width of 16:9
        wideRatio = screenRatio / convertedRatio
        Return Value * wideRatio
    End Function
    ''' <summary>
    ''' Inverse factor 3/4, so 400 becomes 300.
    ''' </summary>
    Public Function ConvertWidthToStandardScreen(ByVal Value As Integer)
        Dim wideRatio As Double
        Dim screenRatio As Double
        Dim convertedRatio As Double = 4 / 3
        screenRatio = 16 / 9
        wideRatio = convertedRatio / screenRatio
        Return Value * wideRatio
    End Function
    ''' <summary>
    ''' Uses the working area, not the full screen. Example: 1366x728 gives 1.876 and True; 1024x738
    ''' gives about 1.388 and False.
    ''' </summary>
    Public Function IsWide()
        Dim ratio As Single
        ratio = SystemInformation.WorkingArea.Width / SystemInformation.WorkingArea.Height
        If ratio >= 1.4066 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function CenterHorizontal(ByVal myControlWidth As Integer) As Integer

        ' The Double from / is rounded into the Integer, halves to even. Example: working width
        ' 1366 and control 301 give 532.5, which becomes 532.
        Return (SystemInformation.WorkingArea.Width - myControlWidth) / 2

    End Function
    Public Function CenterVertical(ByVal myControlHeight As Integer) As Integer

        Return (SystemInformation.WorkingArea.Height - myControlHeight) / 2

    End Function
    Public Function CenterOnParentHorizontal(ByVal myControlWidth As Integer, ByVal myParentWidth As Integer, ByVal Pad As Integer) As Integer

        ' Pad shifts the centered position; a control wider than its parent gives a negative
        ' offset before Pad.
        Return (myParentWidth - myControlWidth) / 2 + Pad

    End Function
    Public Function CenterOnParentVertical(ByVal myControlHeight As Integer, ByVal myParentHeigth As Integer, ByVal Pad As Integer) As Integer

        Return (myParentHeigth - myControlHeight) / 2 + Pad

    End Function
    Public Function PlaceControlIntoMenu(ByVal controlheight As Integer) As Integer

        ' Centers a control within a strip five pixels taller than the system menu height; a
        ' taller control gives a negative offset.
        Return (SystemInformation.MenuHeight + 5 - controlheight) / 2

    End Function
    Public Function PlaceControlNearTheTop(ByVal controlheight As Integer) As Integer

        ' Leaves one fifth of the spare height above the control. Example: working height 1040 and
        ' control 240 give 160.
        Return (SystemInformation.WorkingArea.Height - controlheight) / 5

    End Function
    ''' <summary>
    ''' Splits the text into runs of digits and parses each run. Signs and separators end a run.
    ''' Example: "a12b-345" gives 12 and 345, and text with no digits gives a single 0. A run
    ''' outside Int32 range, or of non-ASCII digits that Char.IsDigit accepts but TryParse rejects,
    ''' adds 0. A Nothing Str is caught and gives Nothing.
    ''' </summary>
    Public Function FindNumbersintheString(ByVal Str As String) As List(Of Integer)

        Dim myString As String
        Dim numberFound As String
        Dim currentChar As String
        Dim myVal As Integer
        Dim myIntVal As Integer

        Try

            myString = New String(Str.ToCharArray)

            Dim myNumberList As New List(Of Integer)
            numberFound = ""

            For Each currentChar In myString

                If Char.IsDigit(currentChar) Then
                    numberFound = numberFound + currentChar
                Else
                    If numberFound <> "" Then
                        'Parse the string number
                        Int32.TryParse(numberFound, myIntVal)
                        myNumberList.Add(myIntVal)
                        numberFound = ""
                    End If
                End If

            Next

            ' Flushes a run that reaches the end of the text, so the returned list is never empty.
            If numberFound <> "" Then
                'Parse the string number
                Int32.TryParse(numberFound, myVal)
                myNumberList.Add(myVal)
                numberFound = ""
            ElseIf myNumberList.Count = 0 Then
                myNumberList.Add(0)
            End If
            Return myNumberList

        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    Public Function RemoveNumbersintheString(ByVal str As String) As String

        Dim counter As Integer
        Dim counterString As String

        'Remove all numbers from 0 to 9 into the String
        For counter = 0 To 9

            ' The Integer converts to its digit character, so only ASCII 0 to 9 are removed.
            ' Example: "a1b22" becomes "ab". A Nothing str throws at Replace, since nothing here
            ' catches it.
            counterString = counter
            str = str.Replace(counterString, "")

        Next

        Return str

    End Function
    ''' <summary>
    ''' Scans from the starting Index for items containing the lowercased search text. Index becomes
    ''' the first match, or -1 if there is none. True comes back only when a second match follows.
    ''' Example: with "apple", "pineapple", "pear", searching "apple" from 0 returns True with Index
    ''' 0; from 1 it returns False with Index 1.
    ''' </summary>
    Public Function SearchStringInTheList(ByVal List As ListBox, ByVal StringtoSearch As String, ByRef Index As Integer) As Boolean

        Dim found As Boolean = False
        Dim x As Integer = Index
        Dim stopSearch As Boolean

        Dim searchText As String = StringtoSearch.ToLower()


        'If the string is invalid must returns false
        If StringtoSearch = "" Then Return False

        'If the list is empty must returns flase
        If List.Items.Count - Index = 0 Then Return False

        Index = -1
        stopSearch = False

        While stopSearch = False And x <= List.Items.Count - 1
            Dim current As String = List.Items.Item(x).ToString.ToLower

            If searchText = current OrElse current.IndexOf(searchText) >= 0 Then
                If Not found Then
                    found = True
                    Index = x
                Else
                    stopSearch = True
                    Exit While
                End If
            End If
            x = x + 1
        End While
        Return stopSearch
    End Function
    Public Function GetOSArchitectureLegacy() As String
        'Processor_Architecture variable holds the name of the processor architecture of the
        'processor that executes your code (x86 or IA-64)

        Dim sProcessorArchitecture As String =
            System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE")

        ' A missing variable or one starting with "x86", compared case-insensitively on three
        ' characters, gives "32b"; any other value, such as "AMD64", gives "64b". The variable
        ' reflects the running process's view.
        Return IIf(String.IsNullOrEmpty(sProcessorArchitecture) OrElse
            String.Compare(sProcessorArchitecture, 0, "x86", 0, 3, True) = 0, 32, 64).ToString & "b"


    End Function
    Public Function GetOSRunningMode() As String
        ' Pointer size describes the current process, so a 32-bit process on a 64-bit OS still
        ' reports "32b".
        If IntPtr.Size = 8 Then
            Return "64b"
        Else
            Return "32b"
        End If
    End Function
    Public Function GetOSVersion() As String

        Dim sReturn As String = "Unknown OS"

        ' Combinations not listed keep "Unknown OS". Example: version 6.2 whose full name lacks
        ' "Windows 8" stays unknown.
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S
                sReturn = "Windows 3.1"
            Case PlatformID.Win32Windows  'This is windows 95,98 or ME

                Select Case Environment.OSVersion.Version.Minor
                    Case 0
                        sReturn = "Windows 95"
                    Case 10
                        sReturn = "Windows 98"
                    Case 90
                        sReturn = "Windows ME"
                End Select

            Case PlatformID.Win32NT  'This cover windows 2k,XP,server2003,Vista

                Select Case Environment.OSVersion.Version.Major
                    Case 3
                        sReturn = "Windows NT 3.51"
                    Case 4
                        sReturn = "Windows NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                sReturn = "Windows 2000"
                            Case 1
                                sReturn = "Windows XP"
                            Case 2
                                sReturn = "Windows 2003"
                        End Select
                    Case 6
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                ' Client and server editions share these version numbers, so the
                                ' full OS name text decides between them.
                                If My.Computer.Info.OSFullName.IndexOf("Vista") <> -1 Then
                                    sReturn = "Windows Vista"
                                Else
                                    sReturn = "Windows 2008 Longhorn"
                                End If
                            Case 1
                                If My.Computer.Info.OSFullName.IndexOf("Windows 7") <> -1 Then
                                    sReturn = "Windows 7"
                                Else
                                    sReturn = "Windows Server 2008"
                                End If
                            Case 2
                                If My.Computer.Info.OSFullName.IndexOf("Windows 8") <> -1 Then
                                    sReturn = "Windows 8"
                                End If
                        End Select
                End Select
        End Select

        Return sReturn

    End Function
    ''' <summary>
    ''' Opens the HKEY_LOCAL_MACHINE key read-only and reads its unnamed default value. A missing
    ''' key returns an empty string, and a missing default value returns Nothing. An exception
    ''' returns False, which reaches the caller as the string "False".
    ''' </summary>
    Public Function ReadDefaultKeyValue(ByVal KeyTree As String) As String

        Try

            Dim QueryTree As RegistryKey
            Dim QueryValue As String = ""
            QueryTree = Registry.LocalMachine.OpenSubKey(KeyTree, False)
            If Not (QueryTree Is Nothing) Then
                QueryValue = QueryTree.GetValue("")
                QueryTree.Close()
            End If

            Return QueryValue

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads one named value from HKEY_LOCAL_MACHINE. A single trailing backslash is stripped, so
    ''' "C:\Game\" becomes "C:\Game". A missing key or value gives Nothing, and an exception gives
    ''' the string "False".
    ''' </summary>
    Public Function ReadRegKey(ByVal KeyTree As String, ByVal KeyName As String) As String

        Try
            Dim regValue As String = Nothing

            Dim oRegKey As Microsoft.Win32.RegistryKey = _
                        Registry.LocalMachine.OpenSubKey(KeyTree)

            Dim oRegKeyNumber As Integer = _
                Registry.LocalMachine.SubKeyCount

            Dim RegKeyNumber As Integer = _
                Registry.LocalMachine.SubKeyCount

            If Not oRegKey Is Nothing Then
                regValue = oRegKey.GetValue(KeyName)
                If regValue IsNot Nothing AndAlso regValue.EndsWith("\") Then regValue = regValue.Substring(0, regValue.Length - 1)
                oRegKey.Close()
            End If

            Return regValue

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Setting Normal replaces every attribute, so read-only, system and archive flags are cleared
    ''' along with hidden. Under a debugger a failure breaks first; it then returns False as Object.
    ''' </summary>
    Public Function RemoveHiddenAttribute(ByVal FileName As String)

        Try
            'Set the file attribute to normal
            IO.File.SetAttributes(FileName, IO.FileAttributes.Normal)

        Catch Wha As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Walks the tree and clears only the ReadOnly flag on files, leaving other flags and folder
    ''' attributes alone. The listing runs before any Try, so a missing PathName throws to the
    ''' caller. An exception while changing a file, or one thrown out of a nested call, stops the
    ''' walk with False.
    ''' </summary>
    Public Function RemoveReadOnlyAttribute(ByVal PathName As String)

        Dim myDirectory As New IO.DirectoryInfo(PathName)
        Dim myDir As IO.DirectoryInfo
        Dim myFiles As IO.FileInfo() = myDirectory.GetFiles("*.*")
        Dim myDirs As IO.DirectoryInfo() = myDirectory.GetDirectories("*.*")

        For Each myfile As IO.FileInfo In myFiles
            Try
                If (myfile.Attributes And System.IO.FileAttributes.ReadOnly) <> 0 Then
                    myfile.Attributes = myfile.Attributes And Not IO.FileAttributes.ReadOnly
                End If
            Catch wow As Exception
                Return False
            End Try
        Next

        For Each myDir In myDirs
            Try
                RemoveReadOnlyAttribute(myDir.FullName)
            Catch wow As Exception
                Return False
            End Try
        Next

        Return True

    End Function
    ''' <summary>
    ''' Clears System first and then adds Hidden, each step re-reading the current attributes so
    ''' that other flags survive. Any failure returns False.
    ''' </summary>
    Public Function SetHiddenAttribute(ByVal FileName As String)

        Try
            'Set the file attribute to hidden
            IO.File.SetAttributes(FileName, IO.File.GetAttributes(
                FileName) And Not IO.FileAttributes.System)
            IO.File.SetAttributes(FileName, IO.File.GetAttributes(
                FileName) Or IO.FileAttributes.Hidden)

        Catch Wha As Exception
            Return False
        End Try
        Return True
    End Function
End Module
