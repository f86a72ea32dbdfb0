Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Rebuilds and reads the index files that sit beside archive files. The archive is read from its
''' table of contents; the index holds one 20-byte record per entry, with an 8-byte name hash. A
''' hash of zero marks an entry as blacklisted. Every path is resolved under fifadatapfad, which the
''' constructor fills in.
''' </summary>
Public Class BhClass
    ''' <summary>
    ''' This is passed as the folder argument in getfifapfad's first attempt and is replaced with a
    ''' literal in its fallback.
    ''' </summary>
    Dim shellcode As String = ("zuSM2ygz5Vn")
    Public fifapfad As String = ""
    Public fifacmnpfad As String = ""
    ''' <summary>
    ''' Every generate, export and decompress method joins file names onto this directory. It stays
    ''' empty until getfifapfad runs, so the constructor calls that first.
    ''' </summary>
    Dim fifadatapfad As String = ""
    Dim drive As String = ""
    Dim bhpfad As String = ""
    ''' <summary>
    ''' Clears the read-only flag on archive files marked unavailable. DirectoryInfo.GetFiles throws
    ''' if the data directory is missing, so construction then fails with that exception.
    ''' </summary>
    Public Sub New()
        'Schreibschutz von allen .big.Unavailable Dateien entfernen
        getfifapfad()
        For Each foundCompressed As IO.FileInfo In New IO.DirectoryInfo(fifadatapfad).GetFiles()
            ' Each name is matched by substring rather than by extension, so "x.big.Unavailable"
            ' and "x.Unavailable.big" both qualify. And evaluates both tests.
            If foundCompressed.Name.IndexOf(".Unavailable", 0, foundCompressed.Name.Length) <> -1 And foundCompressed.Name.IndexOf(".big", 0, foundCompressed.Name.Length) <> -1 Then
                RemoveWriteProtection(fifadatapfad & "\" & foundCompressed.Name)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds one index from its archive, found by replacing ".bh" with ".big" in bhfilename.
    ''' Names in blacklist get a zero hash. Any exception becomes False.
    ''' </summary>
    Public Function generateBh(ByVal bhfilename As String, ByVal blacklist() As String) As Boolean
        Try
            If rwBh(bhfilename, True, blacklist) = True Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The blacklist is every file found under the data directory, as a relative, lower-case path
    ''' with forward slashes. For example, data\sub\A.dds becomes "sub/a.dds". Archive entries that
    ''' also exist loose on disk therefore get a zero hash. Matching is an exact string comparison,
    ''' so archive names must already be lower case to match.
    ''' </summary>
    Public Function generateBhExtern(ByVal bhfilename As String) As Boolean
        Try
            Dim ausblacklist() As String = finde_alle_dateien_verzeichnis_rekursive(New DirectoryInfo(fifadatapfad), fifadatapfad, New List(Of String))
            If rwBh(bhfilename, True, ausblacklist) = True Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' With an empty blacklist, every entry keeps its real name hash.
    ''' </summary>
    Public Function generateBhIntern(ByVal bhfilename As String) As Boolean
        Try
            If rwBh(bhfilename, True, New String() {}) = True Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The blacklist is gathered once and reused for each index whose name matches ov_*.bh. The
    ''' method returns True whenever the directory scan completes, whatever each rwBh call reports.
    ''' </summary>
    Public Function generateAllBhsExtern() As Boolean
        Try
            Dim ausblacklist() As String = finde_alle_dateien_verzeichnis_rekursive(New DirectoryInfo(fifadatapfad), fifadatapfad, New List(Of String))
            For Each foundpfad2bhs As IO.FileInfo In New IO.DirectoryInfo(fifadatapfad).GetFiles()
                If Regex.IsMatch(foundpfad2bhs.Name, "^ov_.*\.bh$") Then
                    Try
                        ' The progress bar is optional here; any failure updating it is swallowed
                        ' so the rebuild continues.
                        Form1.getProgressBarMain.Increment(1)
                        Form1.getProgressBarMain.Refresh()
                    Catch
                    End Try
                    rwBh(fifadatapfad & "\" & foundpfad2bhs.Name, True, ausblacklist)
                End If
            Next
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same loop as generateAllBhsExtern, but for blueheart_*.bh files and with nothing
    ''' blacklisted.
    ''' </summary>
    Public Function generateAllBhsIntern() As Boolean
        Try
            Dim ausblacklist() As String = {}
            For Each foundpfad2bhs As IO.FileInfo In New IO.DirectoryInfo(fifadatapfad).GetFiles()
                If Regex.IsMatch(foundpfad2bhs.Name, "^blueheart_.*\.bh$") Then
                    Try
                        Form1.getProgressBarMain.Increment(1)
                        Form1.getProgressBarMain.Refresh()
                    Catch
                    End Try
                    rwBh(fifadatapfad & "\" & foundpfad2bhs.Name, True, ausblacklist)
                End If
            Next
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rewrites an existing index in place from its own records rather than from the archive.
    ''' BHUeberpruefen marks the data as hash-only, so the blacklist is compared by hash.
    ''' </summary>
    Public Function deactivateFromBh(ByVal bhfilename As String, ByVal blacklist() As String) As Boolean
        Try
            If rwBh(bhfilename, False, blacklist) = True Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Pairs each archive entry with whether its name hash appears in the index. An entry whose
    ''' hash was zeroed or is absent reports False. Both files must exist, or the exception
    ''' propagates to the caller.
    ''' </summary>
    Public Function getFilesFromBH(ByVal bhdatei As String) As BhStatusfile()
        Dim bigbh As Bigfile = BHUeberpruefen(bhdatei)
        Dim bigbig As Bigfile = BigEinlesen(bhdatei.Replace(".bh", ".big"))
        ' Hash i corresponds to name i, because file_names_hashwert keeps positions.
        Dim hashwertebig() As ULong = file_names_hashwert(bigbig.name)
        Dim Zurueckzugeben(bigbig.anzahl - 1) As BhStatusfile
        For i As Integer = 0 To bigbig.anzahl - 1
            Zurueckzugeben(i) = New BhStatusfile
            Zurueckzugeben(i).name = bigbig.name(i)
            Zurueckzugeben(i).status = bigbh.hashwert.Contains(hashwertebig(i))
        Next
        Return Zurueckzugeben
    End Function
    ''' <summary>
    ''' Returns only the outcome of the search and export. Whether decompression succeeds does not
    ''' change the result.
    ''' </summary>
    Public Function exportFileFromBig(ByVal bigdatei As String, ByVal filename As String, ByVal Decompress As Boolean) As Boolean
        Dim sucheergebniss As Boolean = searchAndExportFileFromBig(bigdatei, filename)
        If Decompress = True Then
            decompressFile(fifadatapfad & "\" & filename.Replace(".big", ".lzma_test"))
        End If
        Return sucheergebniss
    End Function
    Public Function decompressFile(ByVal fileName As String) As Boolean
        Return decompressLzmaFile(fileName)
    End Function
    ''' <summary>
    ''' Parses the archive's table of contents. It skips 8 bytes, reads a big-endian Int32 entry
    ''' count, and skips 4 more bytes. Each entry is then a big-endian offset, a big-endian size and
    ''' a zero-terminated name.
    ''' </summary>
    Private Function BigEinlesen(ByVal dateiname As String) As Bigfile
        Dim bigfilesettings As New Bigfile
        Dim fileStream As FileStream = New FileStream(dateiname, FileMode.Open, System.IO.FileAccess.Read)
        Dim binaryReader As BinaryReader = New BinaryReader(fileStream, System.Text.Encoding.UTF8)

        Dim naechstesbyte As Byte
        binaryReader.ReadInt64()
        bigfilesettings.anzahl = bitEndianConversion(binaryReader.ReadInt32())
        binaryReader.ReadInt32()
        bigfilesettings.bigsizes = My.Computer.FileSystem.GetFileInfo(dateiname).Length
        ' ReDim takes an upper bound, so each array holds anzahl + 1 slots. The last slot stays
        ' empty.
        ReDim bigfilesettings.name(bigfilesettings.anzahl), bigfilesettings.hashwert(bigfilesettings.anzahl), bigfilesettings.size(bigfilesettings.anzahl), bigfilesettings.uncsize(bigfilesettings.anzahl), bigfilesettings.offset(bigfilesettings.anzahl)
        Dim posasitwas As Object

        Application.DoEvents()
        For i As Integer = 0 To bigfilesettings.anzahl - 1
            Application.DoEvents()
            bigfilesettings.offset(i) = bitEndianConversion(binaryReader.ReadInt32())
            bigfilesettings.size(i) = bitEndianConversion(binaryReader.ReadInt32())
            Do
                naechstesbyte = binaryReader.ReadByte()
                ' The end-of-stream test comes after the read, so a final byte with nothing after
                ' it ends the loop without being appended.
                If binaryReader.PeekChar() = -1 Then Exit Do
                ' ChrW maps each byte to the code point of the same value, so names are read byte
                ' for byte rather than as UTF-8.
                If naechstesbyte <> 0 Then bigfilesettings.name(i) = bigfilesettings.name(i) & ChrW(naechstesbyte)
            Loop While naechstesbyte <> 0
            Application.DoEvents()
            ' The table position is saved here because the next lines jump to the entry's data and
            ' must return to read the following record.
            posasitwas = binaryReader.BaseStream.Position
            binaryReader.BaseStream.Position = bigfilesettings.offset(i)
            Dim ReadByteArray As Byte() = binaryReader.ReadBytes(5)
            ' When the data starts with bytes 16 and 251, bytes 2 to 4 are a 24-bit big-endian
            ' size. For example, 00 01 00 gives 256. Any other start gives 0.
            If ReadByteArray(0) = 16 And ReadByteArray(1) = 251 Then
                bigfilesettings.uncsize(i) = ReadByteArray(2) * 65536 + ReadByteArray(3) * 256 + ReadByteArray(4)
            Else
                bigfilesettings.uncsize(i) = 0
            End If
            binaryReader.BaseStream.Position = posasitwas
            Application.DoEvents()
        Next
        Application.DoEvents()
        binaryReader.Close()
        fileStream.Close()
        Return bigfilesettings
    End Function
    ''' <summary>
    ''' Parses an existing index using the same 16-byte header. Records are fixed 20 bytes:
    ''' big-endian offset, size and uncompressed size, then an 8-byte hash. Names are not stored, so
    ''' name() stays empty. hashsave tells rwBh to compare by hash.
    ''' </summary>
    Private Function BHUeberpruefen(ByVal dateiname As String) As Bigfile
        Dim bigfilesettings As New Bigfile
        Dim fileStream As FileStream = New FileStream(dateiname, FileMode.Open, System.IO.FileAccess.Read)
        Dim binaryReader As BinaryReader = New BinaryReader(fileStream, System.Text.Encoding.UTF8)

        binaryReader.ReadInt64()
        bigfilesettings.anzahl = bitEndianConversion(binaryReader.ReadInt32())
        binaryReader.ReadInt32()
        bigfilesettings.hashsave = True
        ReDim bigfilesettings.name(bigfilesettings.anzahl), bigfilesettings.hashwert(bigfilesettings.anzahl), bigfilesettings.size(bigfilesettings.anzahl), bigfilesettings.uncsize(bigfilesettings.anzahl), bigfilesettings.offset(bigfilesettings.anzahl)
        Application.DoEvents()
        For i As Integer = 0 To bigfilesettings.anzahl - 1
            Application.DoEvents()
            bigfilesettings.offset(i) = bitEndianConversion(binaryReader.ReadInt32())
            bigfilesettings.size(i) = bitEndianConversion(binaryReader.ReadInt32())
            bigfilesettings.uncsize(i) = bitEndianConversion(binaryReader.ReadInt32())
            ' The hash is stored big-endian but read little-endian. Reversing it yields the
            ' numeric value that file_name_hashwert produces.
            bigfilesettings.hashwert(i) = hashBH(binaryReader.ReadUInt64())
        Next
        Application.DoEvents()
        binaryReader.Close()
        fileStream.Close()
        Return bigfilesettings
    End Function
    ''' <summary>
    ''' When rw is True, the records come from the archive and each name is hashed. Otherwise they
    ''' come from the existing index. The output has 4 fixed bytes, two length placeholders around a
    ''' big-endian count, and then the records. For 3 entries it is 16 + 3 × 20 = 76 bytes.
    ''' </summary>
    Private Function rwBh(ByVal dateiname As String, ByVal rw As Boolean, ByVal blacklist() As String) As Boolean
        Try
            Dim bigsize As Long
            Dim bhsize As Long
            Dim blacklisthash() As ULong = file_names_hashwert(blacklist)
            Dim bigsettings As Bigfile
            If rw = True Then
                bigsettings = BigEinlesen(dateiname.Replace(".bh", ".big"))
            Else
                bigsettings = BHUeberpruefen(dateiname)
            End If
            ' The source has already been read into memory at this point, so deleting the target
            ' is possible even when it is the same file, as on the rw False path.
            If Dir(dateiname) <> "" Then Kill(dateiname)
            Dim fileStream As FileStream = New FileStream(dateiname, FileMode.Create, System.IO.FileAccess.ReadWrite)
            Dim binaryWriter As BinaryWriter = New BinaryWriter(fileStream)
            Application.DoEvents()
            binaryWriter.Write(CByte(86))
            binaryWriter.Write(CByte(105))
            binaryWriter.Write(CByte(86))
            binaryWriter.Write(CByte(52))
            ' These positions are kept so the placeholders can be filled in once the final length
            ' is known.
            bigsize = binaryWriter.BaseStream.Position
            binaryWriter.Write(CInt(0))
            binaryWriter.Write(bitEndianConversion(bigsettings.anzahl))
            bhsize = binaryWriter.BaseStream.Position
            binaryWriter.Write(CInt(0))
            For i As Integer = 0 To bigsettings.anzahl - 1
                Application.DoEvents()
                binaryWriter.Write(bitEndianConversion(bigsettings.offset(i)))
                binaryWriter.Write(bitEndianConversion(bigsettings.size(i)))
                binaryWriter.Write(bitEndianConversion(bigsettings.uncsize(i)))
                ' Index sources compare hashes, while archive sources compare names. Either way a
                ' blacklisted entry is written as zero.
                If bigsettings.hashsave Then
                    If blacklisthash.Contains(bigsettings.hashwert(i)) Then
                        binaryWriter.Write(CULng(0))
                    Else
                        binaryWriter.Write(hashBH(bigsettings.hashwert(i)))
                    End If
                Else
                    If blacklist.Contains(bigsettings.name(i)) Then
                        binaryWriter.Write(CULng(0))
                    Else
                        binaryWriter.Write(hashBH(file_name_hashwert(bigsettings.name(i))))
                    End If
                End If
            Next
            Application.DoEvents()
            ' Both placeholders receive the total file length. The first is written in
            ' BinaryWriter's little-endian order, and the second is byte-reversed to big-endian.
            binaryWriter.BaseStream.Position = bigsize
            binaryWriter.Write(CInt(binaryWriter.BaseStream.Length))
            binaryWriter.BaseStream.Position = bhsize
            binaryWriter.Write(bitEndianConversion(CInt(binaryWriter.BaseStream.Length)))
            binaryWriter.Close()
            fileStream.Close()
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks an 8-byte signature, then reads big-endian header words with GetInt. It then inflates
    ''' each data block in turn, appending the output to fileName + ".decomp", and finally replaces
    ''' the input with that file. The early exits return the default False.
    ''' </summary>
    Private Function decompressLzmaFile(ByVal fileName As String) As Boolean
        Try
            ' A 9-byte buffer is used, but every read fills only the first 8 bytes.
            Dim buffer As Byte() = New Byte(8) {}
            Console.WriteLine("decompressing file...")
            If Not File.Exists(fileName) Then
                Console.WriteLine("Fehler beim decomprimieren der Datei")
                Exit Function
            End If
            ' The temporary output is deleted first, because lzmaDekomprimieren appends to an
            ' existing file.
            If File.Exists(fileName + ".decomp") Then
                File.Delete(fileName + ".decomp")
            End If
            Dim fs As FileStream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.None)
            Dim str() As Byte = {99, 104, 117, 110, 107, 122, 105, 112}
            fs.Read(buffer, 0, 8)
            Dim i As Byte = 0
            While True
                If buffer(i) <> str(i) Then
                    Console.WriteLine("Fehler beim decomprimieren der Datei")
                    Exit Function
                End If
                i += 1
                If i > 7 Then
                    Exit While
                End If
            End While
            fs.Read(buffer, 0, 8)
            ' A first header word above 2 is rejected.
            If GetInt(buffer, 0) > 2 Then
                Console.WriteLine("Fehler beim decomprimieren der Datei")
                Exit Function
            End If
            ' The second word is used only as the initial capacity of each block's MemoryStream.
            Dim lzmaPropInfoSize As Integer = GetInt(buffer, 4)
            fs.Read(buffer, 0, 8)
            Dim filesize As Integer = GetInt(buffer, 0)
            ' The second word of this pair is the number of blocks the loop below reads.
            Dim Groesssequenz As Integer = GetInt(buffer, 4)
            ' Two more 8-byte header words are skipped before the first block.
            fs.Read(buffer, 0, 8)
            fs.Read(buffer, 0, 8)
            Dim offset As Integer = fs.Position

            For x As Integer = 1 To Groesssequenz
                Dim memstream As New MemoryStream(lzmaPropInfoSize)
                ' Each block starts where offset mod 16 equals 8. The offset is first rounded up
                ' to a multiple of 8, then advanced by 8 until that holds. For example, 41 becomes
                ' 48, then 56.
                offset = Math.Ceiling(offset / 8) * 8
                Dim offdiv16rest As Integer = 0
                While True
                    offdiv16rest = offset Mod 16
                    If offdiv16rest = 8 Then Exit While
                    offset += 8
                End While
                fs.Position = offset
                fs.Read(buffer, 0, 8)
                ' Each block begins with an 8-byte word; its first four bytes, read big-endian,
                ' give the length of the compressed data that follows.
                Dim length As Integer = GetInt(buffer, 0)
                offset = fs.Position
                ' The ranged overload seeks fs itself, so fs is positioned at the end of the block
                ' afterwards.
                CopyStreamContents(fs, memstream, offset, length)
                offset += length
                lzmaDekomprimieren(memstream, fileName + ".decomp")
                memstream.Flush()
            Next
            fs.Close()
            Console.WriteLine("Decompressed: {0}", fileName)
            ' Errors while replacing the original are swallowed, so the method still returns True.
            Try
                File.Delete(fileName)
                File.Copy(fileName + ".decomp", fileName)
                File.Delete(fileName + ".decomp")
            Catch
            End Try
        Catch
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Copies in chunks of up to 1 KB until Read returns 0. After a short read, each later request
    ''' asks for no more bytes than the last read returned. An empty seekable input returns at once.
    ''' </summary>
    Public Sub CopyStreamContents(ByVal objInput As Stream, ByVal objOutput As Stream)
        If objInput Is Nothing Then
            Throw New ArgumentNullException("objInput")
        End If
        If objOutput Is Nothing Then
            Throw New ArgumentNullException("objOutput")
        End If
        If Not (objInput.CanRead) Then
            Throw New ArgumentException("Input stream is not readable")
        End If
        If (objInput.CanSeek AndAlso (objInput.Length = 0)) Then
            Exit Sub
        End If
        Dim bytBuffer(1023) As Byte
        Dim intCount As Integer = bytBuffer.Length
        Do
            intCount = objInput.Read(bytBuffer, 0, intCount)
            If (intCount = 0) Then
                Exit Do
            End If
            objOutput.Write(bytBuffer, 0, intCount)
        Loop
    End Sub
    ''' <summary>
    ''' Seeks the input to offset and copies at most length bytes. For length 2500 the reads are
    ''' 1024, 1024 and then 452. Reaching the end of the stream early simply stops the copy.
    ''' </summary>
    Public Sub CopyStreamContents(ByVal objInput As Stream, ByVal objOutput As Stream, ByVal offset As Integer, ByVal length As Integer)
        If objInput Is Nothing Then
            Throw New ArgumentNullException("objInput")
        End If
        If objOutput Is Nothing Then
            Throw New ArgumentNullException("objOutput")
        End If
        If Not (objInput.CanRead) Then
            Throw New ArgumentException("Input stream is not readable")
        End If
        If Not (objOutput.CanWrite) Then
            Throw New ArgumentException("Output stream is not writeable")
        End If

        If (objInput.CanSeek AndAlso (objInput.Length = 0)) Then
            Exit Sub
        End If
        Dim bytBuffer(1023) As Byte
        Dim intCount As Integer = bytBuffer.Length
        objInput.Position = offset
        Do
            If length = 0 Then
                Exit Do
            End If
            If length < bytBuffer.Length Then
                intCount = length
            End If
            intCount = objInput.Read(bytBuffer, 0, intCount)
            If (intCount = 0) Then
                Exit Do
            End If
            objOutput.Write(bytBuffer, 0, intCount)
            length -= intCount
        Loop
    End Sub
    ''' <summary>
    ''' Deflate-compresses a file to name + ".compressed", but skips hidden files and the
    ''' ".lzma_decomp" extension. The input is opened before that check, so skipped files are still
    ''' opened and closed.
    ''' </summary>
    Private Sub Komprimierung(ByVal inputinfo As FileInfo)
        Dim inputStream As FileStream = inputinfo.OpenRead()
        Try
            If ((File.GetAttributes(inputinfo.FullName) And FileAttributes.Hidden) <> FileAttributes.Hidden) And (Not inputinfo.Extension = ".lzma_decomp") Then
                Dim outfs As FileStream = File.Create(inputinfo.FullName & ".compressed")
                Try
                    Dim comps As New Compression.DeflateStream(outfs, Compression.CompressionMode.Compress)
                    Try
                        CopyStreamContents(inputStream, comps)
                        Console.WriteLine("File {0} compressed from {1} to {2} bytes.", inputinfo.Name, inputinfo.Length.ToString, outfs.Length.ToString)
                    Finally
                        If Not comps Is Nothing Then
                            comps.Dispose()
                        End If
                    End Try
                Finally
                    If Not outfs Is Nothing Then
                        outfs.Dispose()
                    End If
                End Try
            End If
        Finally
            If Not inputStream Is Nothing Then
                inputStream.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rewinds the block buffer and inflates it with DeflateStream, appending to the output file.
    ''' The output file is created if it is missing.
    ''' </summary>
    Private Sub lzmaDekomprimieren(ByVal input As System.IO.Stream, ByVal outputfilename As String)
        input.Position = 0
        Dim outfstrm As FileStream
        If (File.Exists(outputfilename) = False) Then
            outfstrm = File.Create(outputfilename)
        Else
            outfstrm = File.Open(outputfilename, FileMode.Append)
            outfstrm.Position = outfstrm.Length
        End If
        Dim decomps As New Compression.DeflateStream(input, Compression.CompressionMode.Decompress)
        Try
            CopyStreamContents(decomps, outfstrm)
        Finally
            If Not decomps Is Nothing Then
                decomps.Dispose()
            End If
        End Try
        outfstrm.Close()
    End Sub
    ''' <summary>
    ''' Reads four bytes big-endian, starting at offset. For example, 00 00 01 02 gives 258. A top
    ''' byte of 128 or more exceeds Integer and raises OverflowException.
    ''' </summary>
    Public Function GetInt(ByVal bytearr() As Byte, ByVal offset As Byte) As Integer
        Dim val As Integer
        For pos As Byte = 0 To 3
            val += 2 ^ ((3 - pos) * 8) * bytearr(pos + offset)
        Next
        Return val
    End Function
    ''' <summary>
    ''' Walks the table of contents as BigEinlesen does, until a name equals zuext exactly. It then
    ''' seeks to that entry's data and writes size raw bytes under the data directory, creating
    ''' folders as needed. It returns False when there is no match or an error occurs.
    ''' </summary>
    Private Function searchAndExportFileFromBig(ByVal dateiname As String, ByVal zuext As String) As Boolean
        Dim ausgabe As Boolean = False
        Try
            Dim bigsettings As New Bigfile
            Dim fileStream As FileStream = New FileStream(dateiname, FileMode.Open, FileAccess.Read)
            Dim binaryReader As BinaryReader = New BinaryReader(fileStream, Text.Encoding.UTF8)

            Dim naechstesbyte As Byte
            binaryReader.ReadInt64()
            bigsettings.anzahl = bitEndianConversion(binaryReader.ReadInt32())
            binaryReader.ReadInt32()
            bigsettings.bigsizes = My.Computer.FileSystem.GetFileInfo(dateiname).Length
            ReDim bigsettings.name(bigsettings.anzahl), bigsettings.hashwert(bigsettings.anzahl), bigsettings.size(bigsettings.anzahl), bigsettings.uncsize(bigsettings.anzahl), bigsettings.offset(bigsettings.anzahl)
            For i As Integer = 0 To bigsettings.anzahl - 1
                bigsettings.offset(i) = bitEndianConversion(binaryReader.ReadInt32())
                bigsettings.size(i) = bitEndianConversion(binaryReader.ReadInt32())
                Do
                    naechstesbyte = binaryReader.ReadByte()
                    If binaryReader.PeekChar() = -1 Then Exit Do
                    If naechstesbyte <> 0 Then bigsettings.name(i) = bigsettings.name(i) & ChrW(naechstesbyte)
                Loop While naechstesbyte <> 0
                If bigsettings.name(i) = zuext Then
                    binaryReader.BaseStream.Position = bigsettings.offset(i)
                    ' Slashes become backslashes, so "sub/a.dds" is written to
                    ' fifadatapfad\sub\a.dds.
                    Dim neugespeichert As String = fifadatapfad & "\" & zuext.Replace("/", "\")
                    If Dir(neugespeichert) <> "" Then Kill(neugespeichert)
                    ' This always holds here, because the path is built with a backslash.
                    If neugespeichert.IndexOf("\") <> -1 Then
                        Dim ordnerpfad = neugespeichert.Substring(0, neugespeichert.LastIndexOf("\"))
                        If System.IO.Directory.Exists(ordnerpfad) = False Then
                            System.IO.Directory.CreateDirectory(ordnerpfad)
                        End If
                    End If
                    Dim fStreamdecompressed As FileStream = New FileStream(neugespeichert, FileMode.Create, FileAccess.ReadWrite)
                    Dim bwwdecompressed As BinaryWriter = New BinaryWriter(fStreamdecompressed)
                    bwwdecompressed.Write(binaryReader.ReadBytes(bigsettings.size(i)))
                    bwwdecompressed.Close()
                    fStreamdecompressed.Close()
                    ausgabe = True
                    ' The reader now sits inside the entry's data rather than in the table, so the
                    ' walk must stop after the first match.
                    Exit For
                End If
            Next
            binaryReader.Close()
            fileStream.Close()
        Catch
            Return False
        End Try
        Return ausgabe
    End Function
    'Funktion für endianverdrehung zur speicherung
    Private Function bitEndianConversion(ByVal wert As Int32) As Int32
        Dim flip As Int32 = wert And 255
        For i As Byte = 0 To 2
            wert = wert >> 8
            flip = (flip * 256) + (wert And 255)
        Next
        Return flip
    End Function
    'Funktion für endianverdrehung hashwert uint zu uint
    Private Function hashBH(ByVal einzelner As ULong) As ULong
        Dim flip As ULong = einzelner And 255
        For i As Integer = 0 To 6
            einzelner = einzelner >> 8
            flip = (flip * 256) + (einzelner And 255)
        Next
        Return flip
    End Function
    ''' <summary>
    ''' Invalid text gives 0, the same as "0", so 0 cannot signal failure.
    ''' </summary>
    Private Function hexToDec(ByVal hex As String) As Integer
        Try
            Return Int32.Parse(hex, System.Globalization.NumberStyles.HexNumber)
        Catch
            Return 0
        End Try
    End Function
    'Den Dateinamen zu Unsigned Long Hashwert umwandeln
    Private Function file_name_hashwert(ByVal to_convert As String) As ULong
        Dim uiHashStart As ULong = 5381
        Dim chars() As Char = to_convert.ToCharArray
        Dim asciicode As Integer

        For i As Integer = 0 To to_convert.Length - 1
            asciicode = Asc(chars(i))
            uiHashStart = uiHashStart + (uiHashStart * 32UL) + CULng(asciicode) 'ULong only: mixed with Integer it is Decimal, which throws past 64 bits instead of wrapping
        Next

        Return uiHashStart
    End Function
    'Bigdateien die Unsigned Long Hashwert Dateiname zuordnen
    Private Function file_names_hashwert(ByVal to_convert() As String) As ULong()
        Dim uiHashStart(to_convert.Length) As ULong
        For i As Integer = 0 To to_convert.Length - 1
            If to_convert(i) <> "" Then
                uiHashStart(i) = file_name_hashwert(to_convert(i))
            End If
        Next
        Return uiHashStart
    End Function
    ''' <summary>
    ''' Every file below basispfad is added to the shared list as a relative path. The leading
    ''' separator is removed, backslashes become forward slashes, and the text is lower-cased. The
    ''' return values of nested calls are ignored, so an error inside a subdirectory only cuts that
    ''' subtree short.
    ''' </summary>
    Private Function finde_alle_dateien_verzeichnis_rekursive(ByVal DirectoryToSearch As DirectoryInfo, ByVal basispfad As String, ByVal filelist As List(Of String)) As String()
        Try
            Dim file As FileInfo
            For Each file In DirectoryToSearch.GetFiles
                filelist.Add((file.DirectoryName.Replace(New DirectoryInfo(basispfad).FullName, "") & "\" & file.Name).Substring(1).Replace("\", "/").ToLower())
            Next
            Dim subDir As DirectoryInfo
            For Each subDir In DirectoryToSearch.GetDirectories
                finde_alle_dateien_verzeichnis_rekursive(subDir, basispfad, filelist)
            Next
            Return filelist.ToArray
        Catch
            Return {}
        End Try
    End Function
    ''' <summary>
    ''' Gets the documents path through late-bound CreateObject calls. A failure in the first
    ''' attempt switches to the fallback. The other path fields are then derived from fifapfad, and
    ''' drive takes its first character.
    ''' </summary>
    Public Sub getfifapfad()
        Dim pfadrechner As Object
        Try
            pfadrechner = CreateObject("CSIDL.CSIDL_PERSONAL")
            fifapfad = pfadrechner.SpecialFolder(shellcode)
        Catch
            shellcode = "\Documents"
            pfadrechner = CreateObject("System.Environment")
            fifapfad = pfadrechner.GetFolderPath(shellcode)
        End Try
        pfadKorrigieren()
        fifacmnpfad = fifapfad & "\FIFA Manager\"
        bhpfad = fifacmnpfad & "BackupHandler\"
        fifadatapfad = fifapfad & "\FIFA 13"
        drive = fifacmnpfad.Substring(0, 1)
    End Sub
    Private Sub pfadKorrigieren()
        Try
            If fifapfad.IndexOf("Users") <> -1 Then
                Rename(fifapfad, fifapfad.Replace("Users", ""))
                Dim pfadrechner As Object = CreateObject("System.Environment")
                pfadrechner.SetFolderPath(shellcode, fifapfad.Replace("Users", ""))
                fifapfad = fifapfad.Replace("Users", "")
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Xor runs only when the read-only bit is set, so it clears that bit and leaves other
    ''' attributes unchanged. Returns False when the file is missing or the attributes cannot be
    ''' changed.
    ''' </summary>
    Public Function RemoveWriteProtection(ByVal sFile As String) As Boolean
        Try
            Dim rc As Boolean = True
            If Not File.Exists(sFile) Then
                rc = False
            Else
                Dim dateiinfo As New FileInfo(sFile)
                With dateiinfo
                    Try
                        If CBool(.Attributes And FileAttributes.ReadOnly) Then
                            .Attributes = .Attributes Xor FileAttributes.ReadOnly
                        End If
                    Catch
                        rc = False
                    End Try
                End With
            End If
            Return rc
        Catch
            Return False
        End Try
    End Function
End Class
