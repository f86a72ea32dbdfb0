Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Net

''' <summary>
''' Main window of the editor: it lists the bundle files found under Data\bh, shows the entries of
''' the selected bundle with their check state, and sends regenerate and save requests to the shared
''' BhClass instance for the current path.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Compared with the trimmed text of version.txt on the server to decide whether to update, and
    ''' shortened for the window title.
    ''' </summary>
    Public Const programmversion = "4.0.0.1"
    Public Const debugversion = "4.0.0.1"
    Public Const debugname = "MELVIFEN-BH-Editor"
    Public Const debugcopyright = "Copyright © Max Mustermann - http://editing.example"
    Public Const debugbeschreibung = "MELVIFEN-BH-Editor"
    Public Const debugfirma = "VelbeTro"
    Public Const debugprodukt = "MELVIFEN-BH-Editor"
    Public Const fifaversion = "14"
    '--------------------------Var-------------------------------------
    Dim ablaufdatum As DateTime
    ''' <summary>
    ''' Created in Form1_Load and used by every handler, so all actions depend on Load having
    ''' reached its Try block.
    ''' </summary>
    Dim bh As BhClass
    ''' <summary>
    ''' Full path of the current bundle's dbfile, rebuilt whenever BigListBox changes and passed to
    ''' every BhClass call.
    ''' </summary>
    Dim path As Object
    ''' <summary>
    ''' Set only while the selection handler restores the previous item, so the event raised by that
    ''' restore is skipped instead of prompting again.
    ''' </summary>
    Dim zuruecksetzen As Boolean
    ''' <summary>
    ''' Row index of the previous click in filelistbox, so a second click on the same row does not
    ''' toggle it again.
    ''' </summary>
    Dim lastindex As Integer = -1
    '--------------------------------------Windows-----------------------------------------------
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both times are turned from 100-nanosecond ticks into rounded seconds, so only a
        ' difference of at least about one second closes the form.
        If Math.Round(DateTime.Now.Ticks * 0.0000001) > Math.Round(ablaufdatum.Ticks * 0.0000001) Then
            MsgBox("Diese Version ist abgelaufen.")
            Me.Close()
        Else
            Try
                Me.Text = "MELVIFEN-BH-Editor-V" & programmversion.Replace(".0.", "")
                bh = New BhClass
                ' The base path must be resolved before the label, the update step and the file
                ' list read fifapfad.
                bh.getfifapfad()
                fifapfadlabel.Text = bh.fifapfad
                'Update
                Dim version As String = inetReadFile("http://update.example/" & debugname & "/version.txt")
                ' A failed request returns 0, which becomes the string "0" and fails the length
                ' test, so only a reply of 3 to 19 characters that differs from programmversion
                ' starts the update.
                If version.Length > 2 And version.Length < 20 And version <> "0" And version <> "" And version <> "0.0" And version.Trim() <> programmversion Then
                    updatemethode()
                End If
                ' ENDE
                DateienLaden()
                ' Setting the index raises BigListBox_SelectedIndexChanged before path is assigned
                ' here. If no bundle was found this line throws and the empty Catch leaves the
                ' form with no bundle loaded.
                BigListBox.SelectedIndex = 0
                ' List items are file names with the fixed dbfile suffix stripped, so the suffix
                ' is appended again after a backslash to rebuild the full path.
                path = bh.fifapfad & "Data\bh\" & BigListBox.SelectedItem.ToString() & "\bundle_database_home_alttabmenu_cht.dbfile"
                BhLaden(path)
            Catch ex As Exception
            End Try
        End If
    End Sub
    '--------------------------------------Funktionen--------------------------------------------
    Public Function getProgressBarMain() As ProgressBar
        Return ProgressBar
    End Function
    ''' <summary>
    ''' The steps run in this order: read the updater location, end this program's process through
    ''' cmd, fetch the archive and the DLL into MyMELVIFENTemp, launch the starter, then close. Any
    ''' failure still ends in Me.Close.
    ''' </summary>
    Public Sub updatemethode()
        Try
            Dim pfad As String = inetReadFile("http://update.example/" & debugname & "/updater.txt")
            MsgBox("Es wird nun ein Update ausgefügt.")
            ' cmd runs on its own, so the code goes on to the downloads without waiting for
            ' TASKKILL.
            Process.Start("cmd.exe", "/k TASKKILL /F /IM " & debugname & ".exe")
            Try
                DateiHerunterladen(pfad, debugname & ".tar.7z", bh.fifacmnpfad & "\MyMELVIFENTemp")
                ' The DLL folder URL is the updater location with "updater" removed and "dll"
                ' appended.
                DateiHerunterladen(Replace(pfad, "updater", "") & "dll", "System.Data.SQLite.dll", bh.fifacmnpfad & "\MyMELVIFENTemp")
            Catch
            End Try

            Dim startinfo As New ProcessStartInfo(bh.fifacmnpfad & "\MyMELVIFENTempStarter.exe")
            startinfo.Verb = "runas"
            Try
                ' Backslashes become '#' and each path is quoted. With C:\A as the current
                ' directory and D:\B as fifacmnpfad, the argument is "C:#A""D:#B".
                Process.Start(bh.fifacmnpfad & "\MyMELVIFENTempStarter.exe", """" & Directory.GetCurrentDirectory.Replace("\", "#") & """""" & bh.fifacmnpfad.Replace("\", "#") & """")
            Catch
            End Try
            Me.Close()
        Catch
            Try
                Me.Close()
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Sends an empty POST and returns the whole response body. Any exception yields 0, which the
    ''' caller sees as "0".
    ''' </summary>
    Public Function inetReadFile(sURL As String) As String
        Try
            Dim wr       As WebRequest = WebRequest.Create(sURL)
            wr.Method = "POST"
            wr.ContentLength = 0 'Mono sends a POST without a length otherwise; servers answer 411
            Dim hResponse As WebResponse = wr.GetResponse()
            ' The body is decoded with the system's default ANSI code page, not with a charset
            ' from the response.
            Dim sr       As New StreamReader(hResponse.GetResponseStream(), System.Text.Encoding.Default)
            Dim data     As String = sr.ReadToEnd()
            sr.Close()
            hResponse.Close()
            Return data
        Catch
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Streams the response to ordner\dateiname and then stamps the file's creation time with the
    ''' server's Last-Modified. A later call with an unchanged server date skips the download.
    ''' </summary>
    Private Sub DateiHerunterladen(ByVal url As String, ByVal dateiname As String, ByVal ordner As String)
        ' The array has 1025 elements, but each read asks for at most 1024 bytes.
        Dim buffer As Byte() = New Byte(1024) {}
        Dim reader As IO.BinaryReader
        Dim bytessize As Integer
        Dim zaehler As Integer = 1
        Dim DateiAnderungsdatum As String
        Dim stream As IO.FileStream
        Dim linecount As Integer = 0
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
        ' The target folder is created before its file is checked or written.
        If IO.Directory.Exists(ordner) = False Then
            MkDir(ordner)
        End If
        DateiAnderungsdatum = response.LastModified
        ' A missing file always forces a download. Otherwise the file is rewritten only when its
        ' creation time differs from the server date.
        If System.IO.File.GetCreationTime(ordner & "\" & dateiname) <> CDate(DateiAnderungsdatum) Or System.IO.File.Exists(ordner & "\" & dateiname) = False Then
            ' FileMode.Create truncates an existing file, so a stale copy is overwritten and never
            ' appended to.
            stream = New IO.FileStream(ordner & "\" & dateiname, IO.FileMode.Create)
            reader = New IO.BinaryReader(response.GetResponseStream())
            Dim writer = New IO.BinaryWriter(stream)
            Do
                zaehler = zaehler + 1
                If linecount > 131 Then
                    linecount = 0
                End If
                If zaehler >= 37 Then
                    zaehler = 1
                    linecount = linecount + 1
                End If
                bytessize = reader.Read(buffer, 0, 1024)
                writer.Write(buffer, 0, bytessize)
            Loop While Not (bytessize = 0)
            writer.Close()
            reader.Close()
            stream.Close()
            ' This stamp is what the date comparison above reads on the next call.
            System.IO.File.SetCreationTime(ordner & "\" & dateiname, DateiAnderungsdatum)
        End If
        response.Close()
    End Sub
    ' ----------------------- Buttons ----------------------------------
    Private Sub regensingleexternbutton_Click(sender As Object, e As EventArgs) Handles regensingleexternbutton.Click
        Try
            ' All controls are locked and Save is hidden while the single current bundle is
            ' regenerated, then the list is reloaded to show the new state.
            BhButtonStatus(False)
            savestatusbutton.Visible = False
            Me.Cursor = Cursors.WaitCursor
            bh.generateBhExtern(path)
            BhLaden(path)
            Me.Cursor = Cursors.Default
            savestatusbutton.Visible = True
            BhButtonStatus(True)
        Catch
        End Try
    End Sub
    Private Sub regensingleinternbutton_Click(sender As Object, e As EventArgs) Handles regensingleinternbutton.Click
        Try
            BhButtonStatus(False)
            savestatusbutton.Visible = False
            Me.Cursor = Cursors.WaitCursor
            bh.generateBhIntern(path)
            BhLaden(path)
            Me.Cursor = Cursors.Default
            savestatusbutton.Visible = True
            BhButtonStatus(True)
        Catch
        End Try
    End Sub
    Private Sub regenexternbutton_Click(sender As Object, e As EventArgs) Handles regenexternbutton.Click
        Try
            BhButtonStatus(False)
            savestatusbutton.Visible = False
            Me.Cursor = Cursors.WaitCursor
            ' The bar gets a range of seven steps here and is exposed through getProgressBarMain.
            ' It is reset to zero once all bundles are done.
            ProgressBar.Maximum = 7
            ProgressBar.Value = 0
            bh.generateAllBhsExtern()
            BhLaden(path)
            ProgressBar.Value = 0
            Me.Cursor = Cursors.Default
            savestatusbutton.Visible = True
            BhButtonStatus(True)
        Catch
        End Try
    End Sub
    Private Sub regeninternbutton_Click(sender As Object, e As EventArgs) Handles regeninternbutton.Click
        Try
            BhButtonStatus(False)
            savestatusbutton.Visible = False
            Me.Cursor = Cursors.WaitCursor
            ProgressBar.Maximum = 7
            ProgressBar.Value = 0
            bh.generateAllBhsIntern()
            BhLaden(path)
            ProgressBar.Value = 0
            Me.Cursor = Cursors.Default
            savestatusbutton.Visible = True
            BhButtonStatus(True)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the list with the entries BhClass reads from the given dbfile. Each status sets the
    ''' item's initial check. On failure, cursor and controls are restored anyway.
    ''' </summary>
    Private Sub BhLaden(datei As String)
        Try
            BhButtonStatus(False)
            Me.Cursor = Cursors.WaitCursor
            Dim liste As BhStatusfile() = bh.getFilesFromBH(datei)
            filelistbox.Items.Clear()
            For i As Integer = 0 To liste.Length - 1
                filelistbox.Items.Add(liste(i).name, liste(i).status)
            Next
            Me.Cursor = Cursors.Default
            BhButtonStatus(True)
        Catch
            Me.Cursor = Cursors.Default
            BhButtonStatus(True)
        End Try
    End Sub
    ''' <summary>
    ''' Each unchecked entry's name goes to generateBh together with the current path. Save stays
    ''' disabled until the next list click.
    ''' </summary>
    Private Sub savestatusbutton_Click(sender As Object, e As EventArgs) Handles savestatusbutton.Click
        Try
            BhButtonStatus(False)
            savestatusbutton.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Dim list As New List(Of String)
            For count As Integer = 0 To filelistbox.Items.Count - 1
                ' Only Unchecked is collected, so Indeterminate items are treated like checked
                ' ones.
                If filelistbox.GetItemCheckState(count) = CheckState.Unchecked Then
                    list.Add(filelistbox.Items(count).ToString)
                End If
            Next
            bh.generateBh(path, list.ToArray)
            Me.Cursor = Cursors.Default
            BhButtonStatus(True)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Any click counts as an edit and enables Save, which makes a bundle switch ask for
    ''' confirmation.
    ''' </summary>
    Private Sub filelistbox_Click(sender As Object, e As EventArgs) Handles filelistbox.Click
        Try
            savestatusbutton.Enabled = True
            ' The toggle applies only when the click moves to another row. With no selection,
            ' GetItemCheckState throws and the Catch ignores the click.
            If lastindex <> filelistbox.SelectedIndex Then
                If filelistbox.GetItemCheckState(filelistbox.SelectedIndex) = CheckState.Checked Then
                    filelistbox.SetItemCheckState(filelistbox.SelectedIndex, CheckState.Unchecked)
                Else
                    filelistbox.SetItemCheckState(filelistbox.SelectedIndex, CheckState.Checked)
                End If
            End If
            lastindex = filelistbox.SelectedIndex
        Catch
        End Try
    End Sub
    ' ------------------- Laden -------------------
    Private Sub DateienLaden()
        Try
            BigListBox.Items.Clear()
            ' Only files directly in Data\bh whose names start with the fixed prefix are listed.
            For Each MyFile As FileInfo In (New DirectoryInfo(bh.fifapfad & "Data\bh\")).GetFiles
                If Regex.IsMatch(MyFile.Name, "^bundle_database_home_alttabmenu_") Then
                    BigListBox.Items.Add(MyFile.Name.Replace("bundle_database_home_alttabmenu_cht.dbfile", ""))
                End If
            Next
        Catch
        End Try
    End Sub
    Private Sub BigListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles BigListBox.SelectedIndexChanged
        Try
            ' Sorting is switched off so a newly loaded bundle keeps the order returned by
            ' BhClass.
            filelistbox.Sorted = False
            If zuruecksetzen = False Then
                ' An enabled Save marks unsaved changes, so switching bundles first asks for
                ' confirmation.
                If savestatusbutton.Enabled = True Then
                    If MsgBox("Expertenmodus? Wollen sie wirklich löschen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        savestatusbutton.Enabled = False
                        path = bh.fifapfad & "Data\bh\" & BigListBox.SelectedItem.ToString() & "\bundle_database_home_alttabmenu_cht.dbfile"
                        BhLaden(path)
                    Else
                        ' Restoring the old item raises this event again, and the flag makes that
                        ' nested call skip straight to the reset.
                        zuruecksetzen = True
                        BigListBox.SelectedItem = "bundle_database_home_alttabmenu_" & path.Substring(path.Length - 4, 1)
                    End If
                Else
                    path = bh.fifapfad & "Data\bh\" & BigListBox.SelectedItem.ToString() & "\bundle_database_home_alttabmenu_cht.dbfile"
                    BhLaden(path)
                End If
            End If
            ' The flag is cleared at the end, so the next selection made by the user is handled
            ' normally.
            zuruecksetzen = False
        Catch
        End Try
    End Sub
    Private Sub myfhleditingbutton_Click(sender As Object, e As EventArgs) Handles myfhleditingbutton.Click
        Try
            Process.Start("http://editing.example")
        Catch
        End Try
    End Sub
    Private Sub helpbutton_Click(sender As Object, e As EventArgs) Handles helpbutton.Click
        Try
            Process.Start("http://forum.example/forumdisplay.php?58-MELVIFEN-Bh-Editor-Tool-V3")
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Save is left out on purpose, because callers set its Visible and Enabled state separately.
    ''' </summary>
    Private Sub BhButtonStatus(ByVal enabled As Boolean)
        BigListBox.Enabled = enabled
        filelistbox.Enabled = enabled
        regensingleexternbutton.Enabled = enabled
        regensingleinternbutton.Enabled = enabled
        regenexternbutton.Enabled = enabled
        regeninternbutton.Enabled = enabled
        helpbutton.Enabled = enabled
        myfhleditingbutton.Enabled = enabled
        orderbynamebutton.Enabled = enabled
        orderbytickedbutton.Enabled = enabled
    End Sub
    ' -------------------- Sotierung -------------------------
    Private Sub orderbynamebutton_Click(sender As Object, e As EventArgs) Handles orderbynamebutton.Click
        ' With Sorted set, the list also keeps alphabetical order for items added later, until a
        ' bundle reload switches it off.
        filelistbox.Sorted = True
    End Sub
    Private Sub orderbytickedbutton_Click(sender As Object, e As EventArgs) Handles orderbytickedbutton.Click
        filelistbox.Sorted = False
        Liste_Sortieren(filelistbox)
    End Sub
    ''' <summary>
    ''' Rebuilds the list with checked items first and unchecked items after, each group in its
    ''' previous order. Indeterminate items are dropped.
    ''' </summary>
    Sub Liste_Sortieren(ByVal Liste As CheckedListBox)
        Dim S As String = ""
        Dim i As Long

        For i = 0 To Liste.Items.Count - 1
            ' Each item is written as "name; State" followed by ", ". For example, A unchecked and
            ' B checked give "A; Unchecked, B; Checked, ".
            S = S & Liste.Items(i) & "; " & Liste.GetItemCheckState(i).ToString & ", "
        Next

        ' The trailing ", " is cut off before splitting back into pairs.
        If Len(S) > 0 Then S = S.Substring(0, Len(S) - 2)

        Dim aufteilung() As String = S.Split({", "}, StringSplitOptions.RemoveEmptyEntries)

        With Liste
            .Items.Clear()
            ' The list is hidden while it is refilled, so the two passes below are not drawn step
            ' by step.
            .Visible = False
        End With
        Dim status() As String
        For i = 0 To aufteilung.Length - 1
            status = Split(aufteilung(i), "; ")
            ' The first pass adds the checked items. The second pass adds the unchecked ones, so
            ' for the example above B comes before A.
            If status(1) = "Checked" Then Liste.Items.Add(status(0), True)
        Next
        For i = 0 To aufteilung.Length - 1
            status = Split(aufteilung(i), "; ")
            If status(1) = "Unchecked" Then Liste.Items.Add(status(0), False)
        Next

        Liste.Visible = True
    End Sub
End Class
