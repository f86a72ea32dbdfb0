' Shows the files of a list full-window over another form, one at a time, each in the control that
' suits its type. Show copies the caller's size and position, then asks AnalyzeFile to pick a
' display mode and load any image, and ShowFile puts the result on screen before the form fades
' in. When the list has more than one file, or the file has several textures, a timer steps
' through textures first and then through files, wrapping to the start, and each tick repeats the
' AnalyzeFile and ShowFile pair. Double-click, the menu, End and Escape dispose the active control
' and close the form, which fades it out.
Imports System.ComponentModel
Imports FifaLibrary
Imports System.Threading
Imports System.IO

Public Class i68ShowForm
    ''' <summary>
    ''' Picks which child control ShowFile fills and how it loads the current file.
    ''' </summary>
    Public Enum InfoModes As Integer
        Text
        UnicodeText
        RichText
        Html
        Image
        Video
        Font
    End Enum
    Private _Height As Integer
    Private _Width As Integer
    Private _Top As Integer
    Private _Left As Integer
    ''' <summary>
    ''' Setting True restarts the slideshow from file 0 through EnableAutoShow; setting False only
    ''' stores the flag, which the F12 key reads before toggling the timer.
    ''' </summary>
    Public Property AutoShowEnabled() As Boolean
        Get
            Return m_AutoShowEnabled
        End Get
        Set(ByVal value As Boolean)
            m_AutoShowEnabled = value
            If AutoShowEnabled Then
                EnableAutoShow()
            End If
        End Set
    End Property
    Private m_AutoShowEnabled As Boolean
    ''' <summary>
    ''' The getter reads the picture box's layout, so the backing field only mirrors what was last
    ''' set.
    ''' </summary>
    Public Property ImageLayout() As ImageLayout
        Get
            Return Me.picbox.BackgroundImageLayout
        End Get
        Set(ByVal value As ImageLayout)
            m_ImageLayout = value
            Me.picbox.BackgroundImageLayout = m_ImageLayout
        End Set
    End Property
    Private m_ImageLayout As ImageLayout
    ''' <summary>
    ''' Besides moving the form, pins the child controls at fixed offsets and places the info label
    ''' so its bottom sits 8 pixels below the text box's bottom.
    ''' </summary>
    Public Shadows Property Location() As Point
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As Point)
            MyBase.Location = value
            Dim ptg As Point, ptl As Point
            ptg.X = 10
            ptg.Y = 10
            Me.bbox.Location = ptg
            ptl.X = 4
            ptl.Y = 5
            Me.textbox.Location = ptl
            Me.webbox.Location = ptl
            Me.picbox.Location = ptl
            Me.lblInfo.Left = Me.textbox.Left
            Me.lblInfo.Width = Me.textbox.Width
            Me.lblInfo.Top = Me.textbox.Bottom - lblInfo.Height + 8
        End Set
    End Property
    ''' <summary>
    ''' Keeps a 24-pixel margin around the frame box and a further 8 by 9 inside it; a 600 by 400
    ''' form gives a 576 by 376 box and 568 by 367 content controls.
    ''' </summary>
    Public Shadows Property Size() As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
            Dim siz As Size
            siz = value
            siz.Height = value.Height - 24
            siz.Width = value.Width - 24
            Me.bbox.Size = siz
            siz.Width = siz.Width - 8
            siz.Height = siz.Height - 9
            Me.textbox.Size = siz
            Me.webbox.Size = siz
            Me.picbox.Size = siz
        End Set
    End Property

    Private Sub ShowForm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick, mnuDxClose.Click, picbox.DoubleClick, textbox.DoubleClick, bbox.DoubleClick
        Me.ExitForm()
    End Sub

    ''' <summary>
    ''' Every close, including the one ExitForm ends with, runs the fade-out first.
    ''' </summary>
    Private Sub ShowForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.FadeOut()
    End Sub

    Private Sub ShowForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, textbox.KeyDown, picbox.KeyDown, bbox.KeyDown
        ' Disposes only the control for the current mode, and the frame box, before closing.
        If e.KeyCode = Keys.End Or e.KeyCode = Keys.Escape Then
            Select Case CurrentMode
                Case InfoModes.Html
                    Me.webbox.Dispose()
                Case InfoModes.Image
                    Me.picbox.Dispose()
                Case Else
                    Me.textbox.Dispose()
            End Select
            Me.bbox.Dispose()
            Me.Close()
        End If
        ' F12 pauses or resumes the slideshow, but only once auto show has been turned on.
        If e.KeyCode = Keys.F12 And AutoShowEnabled Then Me.tmrDelay.Enabled = Not Me.tmrDelay.Enabled
    End Sub
    Private Sub TmrDelay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDelay.Tick
        ' The label checks use the indexes from before this tick's step, so it appears on the
        ' first file and hides once either index has passed 3.
        If CurrentFileIndex = 0 Then Me.lblInfo.Visible = True
        If CurrentFileIndex > 3 Or CurrentFileTexturesIndex > 3 Then Me.lblInfo.Visible = False
        ' Textures are walked before files: with 3 textures in file 0, ticks move the texture
        ' index to 1, then 2, then back to 0 while the file index goes to 1.
        If (CurrentFileTexturesCount > 1) Then
            CurrentFileTexturesIndex += 1
            If (CurrentFileTexturesIndex = CurrentFileTexturesCount) Then
                CurrentFileTexturesIndex = 0
                CurrentFileIndex += 1
                If (CurrentFileIndex = Me.FileList.Count) Then CurrentFileIndex = 0
            End If
        Else
            CurrentFileIndex += 1
            If (CurrentFileIndex = Me.FileList.Count) Then CurrentFileIndex = 0
        End If
        CurrentFileName = Me.FileList(CurrentFileIndex).SourceName
        If Not AnalyzeFile() Then Me.ExitForm()
        Me.ShowFile()
    End Sub
    ''' <summary>
    ''' End and Escape are caught here because the browser is not among the controls wired to the
    ''' form's KeyDown handler.
    ''' </summary>
    Private Sub WebBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles webbox.PreviewKeyDown
        If e.KeyCode = Keys.End Or e.KeyCode = Keys.Escape Then
            Me.webbox.Dispose()
            Me.Close()
        End If
    End Sub
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        CustomizeLayout()
    End Sub
    Public Sub New(ByVal Manager As i68GameManager)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        CustomizeLayout()
    End Sub
    ''' <summary>
    ''' Chooses the display mode from the extension alone, and for image types decodes the file into
    ''' Image. An extension not listed keeps the mode of the previous file.
    ''' </summary>
    Public Function AnalyzeFile() As Boolean
        Dim ext As String, ddsf As DdsFile, rx3f As RX3File, bif As BIGFile

        ext = System.IO.Path.GetExtension(Me.CurrentFileName)
        ' One texture unless the file holds more, so a file after an .rx3 does not keep its count.
        Me.CurrentFileTexturesCount = 1
        Select Case ext
            Case ".lua", ".ini", ".txt", ".nfo", ".dat", ".dbt", ".dbc", ".dbtab", ".dbcom"
                Me.CurrentMode = InfoModes.Text
            Case ".bmp", ".jpg", ".png"
                Me.CurrentMode = InfoModes.Image
                Me.Image = i68Functions.LoadAndFreeImage(Me.FileList(CurrentFileIndex).SourceName)
            Case ".dds"
                Me.CurrentMode = InfoModes.Image
                Me.CurrentFileTexturesCount = 1
                ddsf = New DdsFile(Me.FileList(CurrentFileIndex).SourceName)
                Me.CurrentFileTexturesCount = 1
                Me.Image = ddsf.GetBitmap()
            Case ".rx3"
                Me.CurrentMode = InfoModes.Image
                rx3f = Nothing
                rx3f = New RX3File()
                rx3f.Load(Me.FileList(CurrentFileIndex).SourceName)
                Me.CurrentFileTexturesCount = rx3f.Images.Count()
                ' The texture index chosen by the timer selects which image of the .rx3 file is
                ' shown.
                Me.Image = rx3f.GetDDS(Me.CurrentFileTexturesIndex)
            Case ".big"
                Me.CurrentMode = InfoModes.Image
                bif = Nothing
                bif = New BIGFile(Me.FileList(CurrentFileIndex).SourceName)
                Me.CurrentFileTexturesCount = 1
                Me.Image = bif.GetDDS
            Case ".htm", ".html"
                Me.CurrentMode = InfoModes.Html
            Case ".ttf"
                Me.CurrentMode = InfoModes.Font
        End Select
        Return True

    End Function
    Public Sub CustomizeLayout()
        Me.Width = 600
        Me.Height = 400
        ' Manual placement lets the Location set in Show take effect.
        Me.StartPosition = FormStartPosition.Manual

        Me.bbox.BackColor = Color.SlateGray
        Me.bbox.ForeColor = Color.Beige

        Dim pth As String
        ' The background picture is optional; without it the fades run slower.
        pth = Application.StartupPath() & "\" & "PrgData" & "\" & "i68bgd.jpg"
        If File.Exists(pth) Then
            Me.BackgroundImage = i68Functions.LoadAndFreeImage(pth)
        End If

        Me.textbox.Visible = False
        Me.webbox.Visible = False
        Me.picbox.Visible = False
        ' Everything starts hidden; ShowFile makes one content control visible and Show makes the
        ' form visible.
        Me.Visible = False

    End Sub

    ''' <summary>
    ''' Called through the AutoShowEnabled setter, so the slideshow always starts over at the first
    ''' file.
    ''' </summary>
    Public Sub EnableAutoShow()
        Me.CurrentFileIndex = 0
        Me.tmrDelay.Enabled = True
        Me.lblInfo.Visible = True
    End Sub
    ''' <summary>
    ''' Stopping the timer first keeps a later tick from touching the disposed controls. Close then
    ''' raises FormClosing and its fade-out.
    ''' </summary>
    Public Sub ExitForm()
        Select Case Me.CurrentMode
            Case InfoModes.Html
                Me.webbox.Dispose()
            Case InfoModes.Image
                Me.picbox.Dispose()
            Case Else
                Me.textbox.Dispose()
        End Select
        Me.tmrDelay.Enabled = False
        Me.bbox.Dispose()
        Me.Close()
    End Sub
    Public Sub FadeIn()
        ' Twelve steps take the opacity from 0 to 0.99; with no background image each step waits
        ' 50 ms, about 0.6 s in all.
        For i As Integer = 0 To 99 Step 9
            Me.Opacity = i / 100
            If Me.BackgroundImage Is Nothing Then Thread.Sleep(50)
            Me.Refresh()
        Next
    End Sub
    Public Sub FadeOut()
        ' The mirror of FadeIn, twelve steps from 0.99 down to 0.
        For i As Integer = 99 To 0 Step -9
            Me.Opacity = i / 100
            If Me.BackgroundImage Is Nothing Then Thread.Sleep(50)
            Me.Refresh()
        Next
    End Sub
    ''' <summary>
    ''' Takes the size and position of the given form, going through the shadowed setters so the
    ''' child controls are laid out too.
    ''' </summary>
    Public Sub Show(ByVal Form As Form)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Size = Form.Size
        Me.Location = Form.Location
        ' With no file list, ShowFile still runs using whatever mode and file name were set
        ' beforehand.
        If Not IsNothing(FileList) Then
            CurrentFileName = Me.FileList(CurrentFileIndex).SourceName
            If Not Me.AnalyzeFile() Then Me.ExitForm()
        End If
        Me.ShowFile()
        ' Opacity is zeroed before the form becomes visible so it does not flash at full strength
        ' before fading in.
        Me.Opacity = 0
        Me.Visible = True
        Me.FadeIn()

        If Not IsNothing(FileList) Then
            ' The slideshow starts only after the fade-in, and only when there is something to
            ' step to.
            If Me.FileList.Count > 1 Or Me.CurrentFileTexturesCount > 1 Then Me.AutoShowEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Each entry's SourceName is used as a file path; CurrentFileIndex indexes this list.
    ''' </summary>
    Public Property FileList As Generic.List(Of i68FifaForm.PatchFile)
    Public Property CurrentMode As InfoModes
    Public Property CurrentFileName As String
    Public Property CurrentFileIndex As Integer
    Public Property CurrentFileTexturesCount As Integer
    Public Property CurrentFileTexturesIndex As Integer
    Public Property Image As Bitmap
    Public Sub ShowFile()
        ' All three controls are hidden first, so only the one for the current mode ends up
        ' showing.
        Me.textbox.Visible = False
        Me.webbox.Visible = False
        Me.picbox.Visible = False
        Select Case Me.CurrentMode
            Case InfoModes.Text
                Me.textbox.LoadFile(Me.CurrentFileName, RichTextBoxStreamType.PlainText)
                ' Selecting all text applies the font and dark blue colour to the whole file; the
                ' selection is then collapsed to the start.
                Me.textbox.SelectAll()
                Me.textbox.SelectionFont = New Font("Verdana", 10, FontStyle.Regular)
                Me.textbox.SelectionColor = Color.FromArgb(0, 0, 65)
                Me.textbox.Select(0, 0)
                Me.textbox.Visible = True
            Case InfoModes.UnicodeText
                Me.textbox.LoadFile(Me.CurrentFileName, RichTextBoxStreamType.UnicodePlainText)
                Me.textbox.SelectAll()
                Me.textbox.SelectionFont = New Font("Verdana", 10, FontStyle.Regular)
                Me.textbox.SelectionColor = Color.FromArgb(0, 0, 65)
                Me.textbox.Select(0, 0)
                Me.textbox.Visible = True
            Case InfoModes.RichText
                Me.textbox.LoadFile(Me.CurrentFileName, RichTextBoxStreamType.RichText)
                Me.textbox.Visible = True
            Case InfoModes.Html
                Me.webbox.Navigate(Me.CurrentFileName)
                Me.webbox.Visible = True
            Case InfoModes.Font
            Case InfoModes.Image
                If Not IsNothing(Me.Image) Then
                    ' Oversized images are scaled to 98% of the box, height first and then width;
                    ' an image 800 high in a 367-high box becomes 360 high, since CInt rounds
                    ' 359.66.
                    If Me.Image.Height > Me.picbox.Height Then Me.Image = i68Functions.ResizeImageHeight(Me.Image, CInt((Me.picbox.Height * 98) / 100))
                    If Me.Image.Width > Me.picbox.Width Then Me.Image = i68Functions.ResizeImageWidth(Me.Image, CInt((Me.picbox.Width * 98) / 100))
                    Me.ImageLayout = Windows.Forms.ImageLayout.Center
                    Me.picbox.BackgroundImage = Me.Image
                Else
                    ' Without a decoded image, the file is loaded directly and stretched to fill
                    ' the box.
                    Me.ImageLayout = Windows.Forms.ImageLayout.Stretch
                    Me.picbox.BackgroundImage = i68Functions.LoadAndFreeImage(Me.CurrentFileName)
                End If
                Me.picbox.Visible = True
            Case Else
                ' Modes with no case here stop in the debugger when one is attached and otherwise
                ' show nothing.
                If Debugger.IsAttached Then Debugger.Break()
        End Select
    End Sub

End Class
