Imports System.IO
Imports belriLia.i68FifaForm
Imports belriLia.i68Functions

Partial Public Class i68FifaForm
    Inherits System.Windows.Forms.Form

#Region " Strutture "

    Partial Public Class AlertBox

        ''' <summary>
        ''' Fills Style, Title and Text from MessageCode and _CurrentLanguage. A code with no
        ''' matching Case assigns nothing, so the dialog keeps whatever Style, Title and Text the
        ''' instance already held. Such codes include 7, 253, 553, anything from 401 to 550 and
        ''' anything above 650.
        ''' </summary>
        Private Sub SelectMessage()

            ' Message is only a buffer for building the multi-line text. Each branch starts it
            ' with "=" before appending with "&=", so no text carries over from another branch.
            Dim Message As String

            ' The outer Select only routes by range, and the inner Select then matches the exact
            ' code. A new code must go inside the block whose range contains it. For example, Case
            ' 410 inside the 201 To 400 block is reached, but the same Case inside the 551 To 600
            ' block never is.
            Select Case MessageCode
                ' Besides the gaps listed above, a MessageCode of zero or below matches none of
                ' the four ranges, so it also leaves Style, Title and Text unchanged. Within this
                ' range only twenty codes have their own Case: 1 to 6, 11, 12, 111 to 115, 121,
                ' 126 to 128 and 131 to 133.
                Case 1 To 200   'codici generali, non mandati in db ma consumati al volo

                    ' This inner Select tests MessageCode again, but it is reached only for values
                    ' from 1 to 200. A Case written here for a code outside that span can never
                    ' match.
                    Select Case MessageCode
                        Case 1
                            ' Codes 1 and 11 are the only ones given ExceptionYN. Style is set
                            ' before the language test, so a code gets the same dialog style in
                            ' both languages.
                            Style = i68MsgBox.DialogStyle.ExceptionYN
                            ' Any language other than Ita gets the English text. A new
                            ' ApplicationLanguages value therefore shows English in every Case
                            ' until it gets its own branch.
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                ' Title is a fixed string for each language. Text is filled from
                                ' the Message buffer only once its last line has been appended.
                                Title = "Sistema operativo non supportato!"
                                ' The Italian and English texts are written separately and need
                                ' not have the same number of lines. For code 1 both have four
                                ' lines, joined by three vbCrLf pairs.
                                Message = "L'applicazione potrebbe funzionare lo stesso,"
                                Message &= vbCrLf & "ma non è mai stato fatto alcun test. Le operazioni"
                                Message &= vbCrLf & "potrebbero non essere completate regolarmente"
                                Message &= vbCrLf & "e creare problemi. Si vuole continuare ugualmente?"
                                ' Text is assigned only after the buffer is complete, so the
                                ' instance never holds a half-built message. Without this
                                ' assignment the dialog would pair the new Title with the Text
                                ' from an earlier call.
                                Text = Message
                            Else
                                ' The English branch must set both Title and Text, just as the
                                ' Italian one does. Otherwise one language would show stale text
                                ' for this code.
                                Title = "Unsupported SO."
                                Message = "The application may also work, but has never"
                                Message &= vbCrLf & "been done any testing. Operations may fail"
                                Message &= vbCrLf & "and cause problems."
                                Message &= vbCrLf & "Do you want to continue anyway?"
                                Text = Message
                            End If

                        ' Codes 2, 4 and 5 share the ConflictYN style even though their text
                        ' says the application cannot run. The returned DialogResult is all the
                        ' caller has to act on.
                        Case 2
                            ' ConflictYN is the most common style in this method. Thirteen codes
                            ' use it: 2, 4, 5, 113, 114, 121, 126 to 128, 201, 202, 552 and 554.
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            ' _CurrentLanguage is read each time SelectMessage runs. Changing it
                            ' between two calls changes the language of the next dialog, and no
                            ' other step is needed.
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Gioco non trovato!"
                                Message = "L'eseguibile di Fifa non è stato individuato:"
                                ' Some lines end with a space before vbCrLf. That space stays at
                                ' the end of the displayed line and does not join words across the
                                ' break.
                                Message &= vbCrLf & "nessuna versione compatibile del gioco sembra "
                                Message &= vbCrLf & "essere corretamente installata nel sistema."
                                ' Code 2 has four lines in Italian but three in English, because
                                ' the English text puts its last two sentences on one line.
                                Message &= vbCrLf & "L'applicazione non può essere eseguita."
                                Text = Message
                            Else
                                Title = "Game not found!"
                                Message = "EASport Fifa executable file not found:"
                                Message &= vbCrLf & "any version of the game appears to be correctly"
                                Message &= vbCrLf & "installed on this system. Application can't run."
                                Text = Message
                            End If

                        ' Codes 2, 3 and 6 all use the title "Game not found!" (Italian "Gioco non
                        ' trovato!"), so the title alone cannot tell them apart. Codes 3 and 6
                        ' differ from code 2 by the Alert style.
                        Case 3
                            ' Alert is used by eleven codes: 3, 6, 111, 112, 115, 131 to 133, 251,
                            ' 252 and 561.
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Gioco non trovato!"
                                Message = "Nessuna versione compatibile di Fifa"
                                Message &= vbCrLf & "è stata individuata automaticamente."
                                Message &= vbCrLf & "Se il gioco è installato nel sistema occorre"
                                Message &= vbCrLf & "ricercare manualmente l'eseguibile."
                                Text = Message
                            Else
                                Title = "Game not found!"
                                Message = "No compatible version of FIFA"
                                Message &= vbCrLf & "has been detected automatically."
                                Message &= vbCrLf & "If the game is installed on your system, you need "
                                Message &= vbCrLf & "to manually search for the game executable."
                                Text = Message
                            End If

                        ' Codes 4 and 5 share the title "Unsupported Game Version!" in English and
                        ' "Versione del gioco non supportata!" in Italian. Only code 5 names a
                        ' version, and it takes that name from Info.
                        Case 4
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Versione del gioco non supportata!"
                                Message = "Purtroppo questa applicazione supporta solo"
                                Message &= vbCrLf & "le versioni NG di Fifa."
                                Message &= vbCrLf & "Non è possibile proseguire."
                                Text = Message
                            Else
                                Title = "Unsupported Game Version!"
                                Message = "Sorry, but this application supports only"
                                Message &= vbCrLf & "Fifa NG game versions!"
                                Message &= vbCrLf & "Can't run."
                                Text = Message
                            End If

                        ' Worked example: with Info set to "X", the English text has three lines:
                        ' "Sorry, but this application supports only", then "Fifa X official
                        ' version.", then "Can't run.". The Italian middle line ends in "di Fifa
                        ' X.".
                        Case 5
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Versione del gioco non supportata!"
                                Message = "Purtroppo questa applicazione supporta"
                                ' Me.Info is built into the text, so it must be set before
                                ' SelectMessage runs. A call that passes only a code reuses the
                                ' Info left by an earlier call. If Info is Nothing, the & operator
                                ' treats it as an empty string, giving "Fifa ." in Italian and
                                ' "Fifa  official version." in English.
                                Message &= vbCrLf & "esclusivamente la versione ufficiale di Fifa " & Me.Info & "."
                                ' The Italian text for code 5 ends with the same closing line as
                                ' code 4. Their first lines differ only by the word "solo", and
                                ' only code 5's middle line includes Info.
                                Message &= vbCrLf & "Non è possibile proseguire."
                                Text = Message
                            Else
                                Title = "Unsupported Game Version!"
                                Message = "Sorry, but this application supports only"
                                Message &= vbCrLf & "Fifa " & Me.Info & " official version."
                                Message &= vbCrLf & "Can't run."
                                Text = Message
                            End If

                        ' Like code 3, code 6 tells the user to search for the game manually. Its
                        ' last line also names the executable 'fifa.exe' as fixed text.
                        Case 6
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Gioco non trovato!"
                                Message = "La cartella individuata nel registro"
                                Message &= vbCrLf & "di Windows, non è disponibile."
                                Message &= vbCrLf & "Se il gioco è installato nel sistema occorre"
                                Message &= vbCrLf & "ricercare manualmente l'eseguibile 'fifa.exe'."
                                Text = Message
                            Else
                                Title = "Game not found!"
                                Message = "Tha game folder as found in the"
                                Message &= vbCrLf & "Windows registry, is no more available."
                                Message &= vbCrLf & "If the game is installed on your system, you need "
                                Message &= vbCrLf & "to manually search for the executable 'fifa.exe'."
                                Text = Message
                            End If

                        ' Code 11 warns that the application may misbehave without the
                        ' initialization file and asks whether to go on. Its text says nothing
                        ' about recreating the file.
                        Case 11
                            Style = i68MsgBox.DialogStyle.ExceptionYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nel caricamento!"
                                Message = "Il file di inizializzazione non è stato trovato:"
                                Message &= vbCrLf & "l'applicazione potrebbe non funzionare"
                                Message &= vbCrLf & "regolarmente e creare problemi."
                                Message &= vbCrLf & "Si vuole continuare lo stesso?"
                                Text = Message
                            Else
                                Title = "Loading error!"
                                Message = "The initialization file was not found:"
                                Message &= vbCrLf & "The application may not work properly "
                                Message &= vbCrLf & "and cause problems."
                                Message &= vbCrLf & "Do you want to continue anyway?"
                                Text = Message
                            End If

                        Case 12
                            ' Code 12 shares its title and first line with code 11 but uses a
                            ' different dialog style. The style alone separates the two cases when
                            ' they are shown.
                            Style = i68MsgBox.DialogStyle.QuestionYNC
                            ' QuestionYNC is used only by code 12 in this method.
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nel caricamento!"
                                Message = "Il file di inizializzazione non è stato trovato:"
                                Message &= vbCrLf & "l'applicazione provvederà a ricrearlo"
                                Message &= vbCrLf & "ripristinando le impostazioni di default."
                                Message &= vbCrLf & "Si vuole continuare lo stesso?"
                                Text = Message
                            Else
                                Title = "Loading error!"
                                Message = "The initialization file was not found:"
                                Message &= vbCrLf & "the application will create it "
                                Message &= vbCrLf & "by restoring the default settings."
                                Message &= vbCrLf & "Do you want to continue anyway?"
                                Text = Message
                            End If

                        ' Codes 111 to 133 in this block all use one title per language, "Errore
                        ' nell'inizializzazione!" or "Initializing error!". That makes twelve
                        ' codes with the same title, so only the text and the style set them
                        ' apart.
                        Case 111
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "L'applicazione non può creare le cartelle di"
                                Message &= vbCrLf & "servizio e potrebbe non funzionare correttamente."
                                Message &= vbCrLf & "Il percorso 'documenti' sembra non essere "
                                Message &= vbCrLf & "accessibile: controlla le impostazioni dei software"
                                Message &= vbCrLf & "di sicurezza."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "Application can't create the service folders"
                                Message &= vbCrLf & "and may not work properly. Your user/documents"
                                Message &= vbCrLf & "path seems to be inaccessible: check settings in"
                                Message &= vbCrLf & "your security/system softwares."
                                Text = Message
                            End If

                        ' Code 112 reports that the service folder cannot be accessed, while code
                        ' 111 reports that the folders cannot be created. Both use the Alert
                        ' style.
                        Case 112
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "L'applicazione non può accedere alla cartella di"
                                Message &= vbCrLf & "servizio e potrebbe non funzionare correttamente:"
                                Message &= vbCrLf & "controlla le impostazioni dei tuoi software"
                                Message &= vbCrLf & "di sicurezza."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "Application can't access your user/documents "
                                Message &= vbCrLf & "folder and may not work properly: check"
                                Message &= vbCrLf & "settings in your security/system softwares."
                                Text = Message
                            End If

                        ' Codes 113 and 114 use ConflictYN, while their neighbours 111, 112 and
                        ' 115 use Alert. The style therefore changes within the run 111 to 115.
                        Case 113
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "Il percorso del gioco non è accessibile:"
                                Message &= vbCrLf & "l'applicazione non riesce a rimuovere l'attributo "
                                Message &= vbCrLf & "di sola scrittura. Prova manualmente o non potrà"
                                Message &= vbCrLf & "essere applicato alcun cambiamento."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "Fifa main path appears to be read-only:"
                                Message &= vbCrLf & "Check file's attributes and make all writable"
                                Message &= vbCrLf & "or application shall not apply any changes."
                                Text = Message
                            End If

                        ' Code 114 refers to the .big files only by their extension. It does not
                        ' read Info, so the text cannot say which file failed.
                        Case 114
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "L'applicazione non riesce ad accedere"
                                Message &= vbCrLf & "ad uno o più files principali (.big)."
                                Message &= vbCrLf & "Occorre verificarne l'esistenza e che non "
                                Message &= vbCrLf & "siano stati danneggiati."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "The application can not access one "
                                Message &= vbCrLf & "or more main files (.big). You have to"
                                Message &= vbCrLf & "verify that files exist and they have"
                                Message &= vbCrLf & "not been damaged."
                                Text = Message
                            End If

                        ' Code 115 names the .bh index files by extension only and, like code 114,
                        ' reads no Info.
                        Case 115
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "L'applicazione non riesce ad eseguire"
                                Message &= vbCrLf & "la prevista, iniziale rigenerazione degli"
                                Message &= vbCrLf & "indici (.bh) e potrebbe non essere possibile"
                                Message &= vbCrLf & "proseguire correttamente."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "The application fails to execute the"
                                Message &= vbCrLf & "planned, initial rebuilding of the "
                                Message &= vbCrLf & "indexes (.bh) and it could not be able "
                                Message &= vbCrLf & "to work correctly."
                                Text = Message
                            End If

                        ' Worked example: with Info set to "abc.dll", the second English line is
                        ' "library [abc.dll]. The distribution" and the second Italian line is
                        ' "alla libreria richiesta [abc.dll].".
                        Case 121
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "L'applicazione non riesce ad accedere"
                                ' Info appears between square brackets as the name of the library
                                ' that could not be accessed.
                                Message &= vbCrLf & "alla libreria richiesta [" & Me.Info & "]."
                                Message &= vbCrLf & "Il pacchetto di distribuzione del programma potrebbe "
                                Message &= vbCrLf & "essere danneggiato o il file è stato eliminato."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "The application can not access the requested"
                                Message &= vbCrLf & "library [" & Me.Info & "]. The distribution"
                                Message &= vbCrLf & "package of the program could be corrupted,"
                                Message &= vbCrLf & "or the file was deleted."
                                Text = Message
                            End If

                        ' Code 126 reads no Info, so the text cannot name the folder it failed to
                        ' create. It describes the location only as the game's main path.
                        Case 126
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "Non è stato possibile creare la cartella database"
                                Message &= vbCrLf & "indispensabile al funzionamento dell'applicazione."
                                Message &= vbCrLf & "Il percorso principale del gioco sembra non "
                                Message &= vbCrLf & "essere accessibile: controlla le impostazioni dei "
                                Message &= vbCrLf & "software di sicurezza."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "It wasn't possible to create the database folder"
                                Message &= vbCrLf & "necessary for the operations. The main path of "
                                Message &= vbCrLf & "the game does not seem to be accessible: "
                                Message &= vbCrLf & "check the settings of your security software."
                                Text = Message
                            End If

                        ' Worked example: with Info set to "abc.db", the second English line is
                        ' "[abc.db] from the original EASport archives.". The archive name
                        ' data0.big further down is fixed text and does not come from Info.
                        Case 127
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "Non è stato possibile estrarre il file"
                                ' Info is the file name shown between brackets. Code 128 uses it
                                ' the same way for a failed copy.
                                Message &= vbCrLf & "[" & Me.Info & "] dagli archivi originali EASport."
                                Message &= vbCrLf & "Occorre ripristinare [data0.big] o installare"
                                Message &= vbCrLf & "manualmente i files del database nel percorso"
                                Message &= vbCrLf & "appropriato."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "It wasn't possible to extract the file "
                                Message &= vbCrLf & "[" & Me.Info & "] from the original EASport archives."
                                Message &= vbCrLf & "You have to restore [data0.big] or manually"
                                Message &= vbCrLf & "install the database files to the appropriate"
                                Message &= vbCrLf & "location."
                                Text = Message
                            End If

                        ' Code 128 shares its title, its style and its bracketed Info line with
                        ' code 127. Its closing sentences match code 121's, naming a damaged
                        ' distribution package or a deleted file.
                        Case 128
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "Non è stato possibile copiare il file"
                                Message &= vbCrLf & "[" & Me.Info & "] nel percorso appropriato."
                                Message &= vbCrLf & "Il pacchetto di distribuzione del programma"
                                Message &= vbCrLf & "potrebbe essere danneggiato o il file è stato"
                                Message &= vbCrLf & "eliminato."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "It wasn't possible to copy the file "
                                Message &= vbCrLf & "[" & Me.Info & "] to the appropriate location."
                                Message &= vbCrLf & "The distribution package of the program"
                                Message &= vbCrLf & " could be corrupted, or the file was deleted."
                                Text = Message
                            End If

                        ' Codes 131 to 133 all use Alert, and each of them says the advanced
                        ' graphics features will be missing.
                        Case 131
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "L'applicazione non ha trovato la versione "
                                Message &= vbCrLf & "CS5 di Photoshop installata nel sistema."
                                ' Info starts the third line as the subject of "può funzionare"
                                ' and "can run". Whatever it holds is named as the thing that
                                ' keeps running without the graphics commands.
                                Message &= vbCrLf & Me.Info & " può funzionare lo stesso,"
                                Message &= vbCrLf & "senza i comandi grafici avanzati."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "The application can't found the required"
                                Message &= vbCrLf & "Photoshop CS5 version installed on your system."
                                ' Worked example: with Info set to "abc", the third English line
                                ' is "abc can run loosing Photoshop advanced ", which carries on
                                ' into the fourth line.
                                Message &= vbCrLf & Me.Info & " can run loosing Photoshop advanced "
                                Message &= vbCrLf & "graphics functionality."
                                Text = Message
                            End If

                        ' Codes 132 and 133 read no Info. They differ only in which Photoshop
                        ' resource failed: the actions file for code 132, and the user path or
                        ' action set for code 133.
                        Case 132
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "Photoshop non ha trovato il file delle azioni"
                                Message &= vbCrLf & "o non è riuscito a caricarlo."
                                Message &= vbCrLf & "Le funzionalità grafiche avanzate del programma  "
                                Message &= vbCrLf & "non saranno disponibili."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "Required actions file not found or Photoshop "
                                Message &= vbCrLf & "application fails loading commands."
                                Message &= vbCrLf & "Photoshop advanced graphics functionality"
                                Message &= vbCrLf & "will be disabled."
                                Text = Message
                            End If

                        Case 133
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nell'inizializzazione!"
                                Message = "Non è stato trovato il percorso utente di "
                                Message &= vbCrLf & "Photoshop o l'applicazione non è riuscita a"
                                Message &= vbCrLf & "caricare il set di azioni richiesto. Le funzionalità"
                                Message &= vbCrLf & "grafiche avanzate del programma non saranno"
                                Message &= vbCrLf & "disponibili."
                                Text = Message
                            Else
                                Title = "Initializing error!"
                                Message = "Required Photoshop user path not found"
                                Message &= vbCrLf & "or application fails loading the requested"
                                Message &= vbCrLf & "actions set. Photoshop advanced graphics "
                                Message &= vbCrLf & "functionality will be disabled."
                                Text = Message
                            End If

                    End Select

                ' Only 201, 202, 251 and 252 are handled in this range. Other codes from 201 to
                ' 400 show nothing new.
                Case 201 To 400    'Messaggi di errore nell'accesso a files

                    ' As in the first block, this inner Select tests MessageCode again. It is
                    ' reached only for values from 201 to 400, so Cases outside that span here
                    ' would never match.
                    Select Case MessageCode

                        ' Worked example: with Info set to "abc.txt", the first English line is "A
                        ' problem occured accessing abc.txt." and the first Italian line is "Non è
                        ' stato possibile modificare abc.txt.".
                        Case 201
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Impossibile accedere al file!"
                                ' Codes 201 and 202 share this first line built around Info. Only
                                ' the title and the lines after it differ.
                                Message = "Non è stato possibile modificare " & Me.Info & "."
                                Message &= vbCrLf & "Si consiglia di verificare che il file non"
                                Message &= vbCrLf & "sia impegnato da un altro processo e che "
                                Message &= vbCrLf & "non abbia impostato l'attributo read-only."
                                Text = Message
                            Else
                                Title = "File access error!"
                                Message = "A problem occured accessing " & Me.Info & "."
                                Message &= vbCrLf & "It could be a generic write-protection error. "
                                Message &= vbCrLf & "Verify that the destination directory/file "
                                Message &= vbCrLf & "isn't read only or occupied by another process."
                                Text = Message
                            End If

                        ' Code 202 writes i68Regenerator into both language strings as fixed text.
                        ' Renaming that tool means editing each string.
                        Case 202
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "File indice incompatibile!"
                                Message = "Non è stato possibile modificare " & Me.Info & "."
                                Message &= vbCrLf & "E' necessario rigenerare i files indice"
                                Message &= vbCrLf & "con i68Regenerator prima di ripetere "
                                Message &= vbCrLf & "l'operazione."
                                Text = Message
                            Else
                                Title = "Index file incompatible!"
                                Message = "A problem occured accessing " & Me.Info & "."
                                Message &= vbCrLf & "You need to regenerate the index files "
                                Message &= vbCrLf & "with i68Regenerator before repeating "
                                Message &= vbCrLf & "the operation."
                                Text = Message
                            End If

                        ' Codes 251 and 252 share the title and the opening line. Code 251 refers
                        ' to the .bh files as a group and reads no Info, while code 252 refers to
                        ' a single file named by Info.
                        Case 251
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nella procedura di backup!"
                                Message = "Non è stato possibile effettuare"
                                Message &= vbCrLf & "il backup dei files .bh originali."
                                Message &= vbCrLf & "Si consiglia di provvedere autonomamente."
                                Text = Message
                            Else
                                Title = "Backup error!"
                                Message = "It was not possible to backup"
                                Message &= vbCrLf & "your original .bh files."
                                Message &= vbCrLf & "It is recommended to make by your own."
                                Text = Message
                            End If

                        Case 252
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore nella procedura di backup!"
                                Message = "Non è stato possibile effettuare"
                                ' Info is placed directly in the sentence as the file whose backup
                                ' failed.
                                Message &= vbCrLf & "il backup del file" & Me.Info & "."
                                Message &= vbCrLf & "Non sarà possibile ripristinare il file."
                                Text = Message
                            Else
                                Title = "Backup error!"
                                Message = "It was not possible to backup"
                                ' Worked example: with Info set to "abc.bh", the second English
                                ' line is "your existing abc.bh.".
                                Message &= vbCrLf & "your existing " & Me.Info & "."
                                Message &= vbCrLf & "You can not restore the file."
                                Text = Message
                            End If

                    End Select

                ' Only 551, 552, 554 and 561 are handled in this range.
                Case 551 To 600    'Messaggi generici su files e db picvideo

                    ' This inner Select is reached only for codes from 551 to 600. Code 553 lies
                    ' in this range but has no Case, so it adds nothing.
                    Select Case MessageCode

                        ' The plain Exception style, without YN, is used only by code 551 and by
                        ' each handled code from 601 to 650: 621, 622, 631, 632 and 633.
                        Case 551
                            Style = i68MsgBox.DialogStyle.Exception
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Nessun file da installare!"
                                Message = "Non è stato individuato alcun file"
                                Message &= vbCrLf & "appartenente al gioco."
                                Text = Message
                            Else
                                Title = "Nothing to install!"
                                Message = "Application has not identified"
                                Message &= vbCrLf & "no file belonging to the game."
                                Text = Message
                            End If

                        ' In English, code 552 has the same two text lines as code 551, so only
                        ' its title and style tell it apart. In Italian, the second lines of the
                        ' two codes differ.
                        Case 552
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Pacchetto di distribuzione corrotto!"
                                Message = "Non è stato individuato alcun file"
                                Message &= vbCrLf & "da installare nel gioco."
                                Text = Message
                            Else
                                Title = "Patch package corrupted!"
                                Message = "Application has not identified"
                                Message &= vbCrLf & "no file belonging to the game."
                                Text = Message
                            End If

                        ' Worked example: with Info set to "A1", the last line is "[Ref: A1]" in
                        ' English and "[Rif: A1]" in Italian. Only the tag word changes with the
                        ' language.
                        Case 554
                            Style = i68MsgBox.DialogStyle.ConflictYN
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Errore dell'applicazione."
                                Message = "Il programma non riesce a completare"
                                Message &= vbCrLf & "la routine di controllo dei files."
                                ' Info appears only as a bracketed reference after the text. The
                                ' same layout is used by code 561.
                                Message &= vbCrLf & "[Rif: " & Me.Info & "]"
                                Text = Message
                            Else
                                Title = "Application error!"
                                Message = "Program can't complete"
                                Message &= vbCrLf & "the checking files routine."
                                Message &= vbCrLf & "[Ref: " & Me.Info & "]"
                                Text = Message
                            End If

                        ' Code 561 uses Alert while code 554 uses ConflictYN, even though both end
                        ' with the same bracketed reference line.
                        Case 561
                            Style = i68MsgBox.DialogStyle.Alert
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Formato del file non compatibile"
                                Message = "Il programma non riesce ad elaborare"
                                Message &= vbCrLf & "l'archivio compresso."
                                Message &= vbCrLf & "[Rif: " & Me.Info & "]"
                                Text = Message
                            Else
                                Title = "File format not compatible!"
                                Message = "Program can't process"
                                Message &= vbCrLf & "the compressed archive."
                                Message &= vbCrLf & "[Ref: " & Me.Info & "]"
                                Text = Message
                            End If

                    End Select

                ' Only 621, 622 and 631 to 633 are handled in this range.
                Case 601 To 650    'Errori market

                    ' This inner Select is reached only for codes from 601 to 650. Of those, only
                    ' five have their own Case.
                    Select Case MessageCode

                        ' Worked example: with Info set to "4-4-2", the second Italian line is
                        ' "squadra corrente che si schiera con il 4-4-2." and the second English
                        ' line is "who plays with the 4-4-2.".
                        Case 621
                            Style = i68MsgBox.DialogStyle.Exception
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Scelta non congruente!"
                                Message = "La posizione selezionata non è utilizzabile nella"
                                ' Info completes "si schiera con il" and "plays with the", so it
                                ' names the formation of the current team.
                                Message &= vbCrLf & "squadra corrente che si schiera con il " & Me.Info & "."
                                Message &= vbCrLf & "i68MarketManager non può cambiare il modulo"
                                Message &= vbCrLf & "pre-assegnato."
                                Text = Message
                            Else
                                Title = "Choice is not consistent!"
                                Message = "The selected role is not used "
                                Message &= vbCrLf & "who plays with the " & Me.Info & "."
                                Message &= vbCrLf & "i68MarketManager cannot change formation"
                                Message &= vbCrLf & "assignements."
                                Text = Message
                            End If

                        ' Code 622 reads no Info, so its text names neither the player nor the
                        ' role involved in the replacement.
                        Case 622
                            Style = i68MsgBox.DialogStyle.Exception
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Scelta non congruente!"
                                Message = "Non è stato possibile individuare "
                                Message &= vbCrLf & "automaticamente un calciatore adatto "
                                Message &= vbCrLf & "alla sostituzione richiesta .Si può "
                                Message &= vbCrLf & "provare ad eseguire l'operazione inversa."
                                Text = Message
                            Else
                                Title = "Choice is not consistent!"
                                Message = "It was not possible to automatically"
                                Message &= vbCrLf & "locate a player to execute the requested "
                                Message &= vbCrLf & "replacement. You can try to perform the "
                                Message &= vbCrLf & "inverse operation."
                                Text = Message
                            End If

                        ' Codes 631 and 632 differ only in the word for the group counted and in
                        ' the number shown. Both concern the selling team, while code 633 concerns
                        ' the buying team.
                        Case 631
                            Style = i68MsgBox.DialogStyle.Exception
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Operazione non eseguita!"
                                Message = "Il trasferimento non può aver luogo"
                                Message &= vbCrLf & "poiché la squadra cedente si troverebbe a non "
                                Message &= vbCrLf & "aver più in rosa, il numero minimo di calciatori"
                                ' The limits 18, 2 and 42 in codes 631 to 633 exist here only as
                                ' text, and nothing in this method checks them. A changed limit
                                ' has to be retyped in both languages.
                                Message &= vbCrLf & "previsto dal regolamento (18)."
                                Text = Message
                            Else
                                Title = "Operation is not executed!"
                                Message = "The transfer can not take place because"
                                Message &= vbCrLf & "the team that sells, would not have anymore"
                                Message &= vbCrLf & "in organic, the minimum number of players"
                                Message &= vbCrLf & "expected by the regulation (18)."
                                Text = Message
                            End If

                        Case 632
                            Style = i68MsgBox.DialogStyle.Exception
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Operazione non eseguita!"
                                Message = "Il trasferimento non può aver luogo"
                                Message &= vbCrLf & "poiché la squadra cedente si troverebbe a non "
                                Message &= vbCrLf & "aver più in rosa, il numero minimo di portieri"
                                Message &= vbCrLf & "previsto dal regolamento (2)."
                                Text = Message
                            Else
                                Title = "Operation is not executed!"
                                Message = "The transfer can not take place because"
                                Message &= vbCrLf & "the team that sells, would not have anymore"
                                Message &= vbCrLf & "in organic, the minimum number of goalies"
                                Message &= vbCrLf & "expected by the regulation (2)."
                                Text = Message
                            End If

                        ' Code 633 has three lines in English but four in Italian, because the
                        ' English text puts the limit on its second line.
                        Case 633
                            Style = i68MsgBox.DialogStyle.Exception
                            If _CurrentLanguage = ApplicationLanguages.Ita Then
                                Title = "Operazione non eseguita!"
                                Message = "Il trasferimento non può aver luogo"
                                Message &= vbCrLf & "poiché la squadra acquirente si troverebbe"
                                Message &= vbCrLf & "ad avere in rosa, più calciatori di quanto"
                                Message &= vbCrLf & "previsto dal regolamento (42)."
                                Text = Message
                            Else
                                Title = "Operation is not executed!"
                                Message = "The transfer can not take place because"
                                Message &= vbCrLf & "the team that buys, would have in organic,"
                                Message &= vbCrLf & "more players than expected by the regulation (42)."
                                Text = Message
                            End If

                    End Select

            End Select

        End Sub

        ''' <summary>
        ''' Uses the MessageCode and Info already stored on the instance. With no As clause the
        ''' return type is Object, which holds the DialogResult as a boxed value.
        ''' </summary>
        Public Function ShowMessage()

            ' This overload takes no arguments, so the message comes entirely from whatever
            ' MessageCode and Info the instance already holds. If the stored code has no Case, the
            ' dialog reopens with the Style, Title and Text from the last handled code.
            Me.SelectMessage()
            ' SelectMessage has to run before this line. Style, Title and Text are evaluated as
            ' arguments here, so reassigning them afterwards does not change what this dialog
            ' received.
            Dim f As New i68MsgBox(Me.Style, Me.Title, Me.Text)
            ' ShowDialog does not return until the dialog is closed. Only then does DialogResult
            ' hold the button the user chose.
            f.ShowDialog()

            ' Each call creates a new i68MsgBox, so nothing carries over from one dialog to the
            ' next. Only the AlertBox members keep their values after the call.
            Return f.DialogResult

        End Function

        ''' <summary>
        ''' Sets only the code. Info stays as an earlier call left it, which matters for the codes
        ''' whose text includes Info.
        ''' </summary>
        Public Function ShowMessage(ByVal CodeNumber As Integer)

            ' The handled codes that read Info are 5, 121, 127, 128, 131, 201, 202, 252, 554, 561
            ' and 621. For every other handled code, this overload produces the same dialog as the
            ' two-argument one.
            Me.MessageCode = CodeNumber
            ' This call must come after the assignment above. In the opposite order, Style, Title
            ' and Text would belong to the previous code.
            Me.SelectMessage()
            ' All three overloads repeat the same steps to build, show and return the dialog. A
            ' change to how the dialog is created has to be made in each of them.
            Dim f As New i68MsgBox(Me.Style, Me.Title, Me.Text)
            ' The calling code waits here, so anything after a ShowMessage call runs only once the
            ' user has answered.
            f.ShowDialog()

            ' The result comes back as Object. Under Option Strict On the caller has to convert
            ' it, for example with CType(result, DialogResult), before comparing it with
            ' DialogResult values.
            Return f.DialogResult

        End Function

        ''' <summary>
        ''' Both the code and Info stay on the instance after the call, so a later ShowMessage()
        ''' without arguments shows this same message again.
        ''' </summary>
        Public Function ShowMessage(ByVal CodeNumber As Integer, ByVal InfoString As String)

            ' Worked example: ShowMessage(201, "abc.txt") followed by ShowMessage(5) shows code 5
            ' with "abc.txt" in the place of the version name, because the second call keeps the
            ' stored Info.
            Me.MessageCode = CodeNumber
            Me.Info = InfoString
            ' Both assignments must come before this call, since SelectMessage reads MessageCode
            ' and Info from the instance rather than from these parameters. The two assignments
            ' can be swapped with each other without effect.
            Me.SelectMessage()
            Dim f As New i68MsgBox(Me.Style, Me.Title, Me.Text)
            f.ShowDialog()

            ' As in the other overloads, the value returned is the DialogResult the dialog held
            ' when it closed, boxed as Object.
            Return f.DialogResult

        End Function

    End Class

#End Region

End Class
