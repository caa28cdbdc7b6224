' Extracts, lists, checks and builds zip archives with SharpZipLib streams, reporting failure
' through return values and, for extraction and creation, a ByRef error string. Both extraction
' methods read the archive twice: a first pass sums entry sizes so Progreso gets a total, then a
' second pass writes the chosen entries flat into the target folder. When a Progreso is passed,
' the calls go SiguienteProceso with the total, MostrarProgreso with a running count of
' uncompressed bytes, and ProcesoTerminado from a Finally block even when the work fails.
#If Not Conf_2003 Then
Imports ICSharpCode.SharpZipLib.Checksums
#End If
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Windows.Forms
Class ZipUtil

    ''' <summary>
    ''' Extracts every file entry of zipFic into DirectorioDestino (created if missing) and returns
    ''' True only if the archive was read to its end; otherwise CadError holds the message and files
    ''' already written stay on disk. File.Create overwrites, so two entries with the same file name
    ''' in different folders leave only the later one.
    ''' </summary>
    Public Function Descomprimir(ByVal zipFic As String, ByVal DirectorioDestino As String, _
                                    ByRef CadError As String, Optional ByRef vProgreso As Progreso = Nothing) As Boolean
        Dim Retorno As Boolean = False
        Dim z As ZipInputStream = Nothing
        Dim lngTotal As Long = 0
        Dim lngAcumulado As Long = 0

        Try

            ' Cleared first, so a True return always comes with an empty CadError.
            CadError = String.Empty
            ' Exit Try skips the work but not the Finally, so ProcesoTerminado still runs and the
            ' result is False.
            If (Not (File.Exists(zipFic))) Then
                CadError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, zipFic, Nothing, Nothing)
                Exit Try
            End If
            If (Not (Directory.Exists(DirectorioDestino))) Then
                Directory.CreateDirectory(DirectorioDestino)
            End If
            Dim TieneTotal As Boolean = False
            If (Not vProgreso Is Nothing) Then
                TieneTotal = True
            End If
            ' The size pre-pass runs only when progress is wanted, since it costs a separate pass
            ' over the archive.
            If TieneTotal Then
                Try
                    z = New ZipInputStream(File.OpenRead(zipFic))
                    Dim ze As ZipEntry
                    Do
                        ze = z.GetNextEntry()
                        If ze Is Nothing Then
                            Exit Do
                        End If
                        Try
                            ' Reading the entry size can throw; then the pre-pass stops and the
                            ' total is dropped.
                            lngTotal = lngTotal + z.Length
                        Catch ex As Exception
                            TieneTotal = False
                            Exit Do
                        End Try
                    Loop
                    z.Close()
                Catch ex As Exception
                    TieneTotal = False
                End Try
            End If
            ' A partial sum is never reported: with one entry of 100 bytes and one whose size
            ' throws, the total becomes 0, not 100.
            If Not TieneTotal Then
                lngTotal = 0
            End If
            If (Not vProgreso Is Nothing) Then
                vProgreso.SiguienteProceso(lngTotal, Idioma.ObtenerLiteral(IdiomaC.enumLiterales.DescomprimiendoZip))
            End If
            If Not z Is Nothing Then z.Close()
            ' A fresh stream is needed because the pre-pass stream has been consumed and reads
            ' forward only.
            z = New ZipInputStream(File.OpenRead(zipFic))
            Dim entry As ZipEntry
            Do
                entry = z.GetNextEntry()
                If entry Is Nothing Then
                    Exit Do
                End If

                If Not entry.IsDirectory Then
                    ' Only the last name segment is kept: entry "docs/sub/a.txt" becomes
                    ' DirectorioDestino\a.txt.
                    Dim filename As String = Path.Combine(DirectorioDestino, Path.GetFileName(entry.Name))

                    Dim fs As FileStream

                    ' If the parent folder is missing, it is created and the create is retried
                    ' once; a second failure goes to the outer Catch.
                    Try
                        fs = File.Create(filename)
                    Catch ex As DirectoryNotFoundException
                        Directory.CreateDirectory(Path.GetDirectoryName(filename))
                        fs = File.Create(filename)
                    End Try


                    Dim size As Int32
                    ' VB array bounds are inclusive, so this holds 1,048,577 bytes, allocated anew
                    ' for each entry.
                    Dim data(1024 * 1024) As Byte
                    Try
                        Do
                            ' Returns decompressed bytes of the current entry only; 0 marks the
                            ' end of that entry.
                            size = z.Read(data, 0, data.Length)

                            If size > 0 Then
                                fs.Write(data, 0, size)
                                ' Running total across all entries, in the same units as the
                                ' pre-pass total, so the value passed to MostrarProgreso climbs
                                ' toward it.
                                lngAcumulado += size
                                If Not vProgreso Is Nothing Then
                                    vProgreso.MostrarProgreso(lngAcumulado)
                                End If
                            Else
                                Exit Do
                            End If
                        Loop
                    Finally
                        ' Closes the file even when a read or write throws; the exception still
                        ' reaches the outer Catch.
                        fs.Close()
                    End Try
                    Dim fic As New FileInfo(filename)
                    ' Set after the file is closed, since writing to it would change the time
                    ' again.
                    fic.LastWriteTime = entry.DateTime
                End If
            Loop

            Retorno = True
        Catch ex As Exception
            ' Any exception, including one from folder or file creation, ends here as a False
            ' result with its message.
            CadError = ex.Message
        Finally
            'cerrar el objeto ZipInputStream
            Try
                ' Cleanup errors are swallowed so they cannot replace the result or message
                ' already set.
                If Not z Is Nothing Then z.Close()
                If Not z Is Nothing Then z.Dispose()
                z = Nothing
                If (Not vProgreso Is Nothing) Then
                    vProgreso.ProcesoTerminado()
                End If
            Catch ex As Exception

            End Try

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the entries of zipFic in archive order, or Nothing both for an archive with no
    ''' entries and for any read failure, so callers cannot tell the two apart.
    ''' </summary>
    Public Function Contenido(ByVal zipFic As String) As ZipEntry()
        Dim z As ZipInputStream = Nothing
        Dim Retorno() As ZipEntry = Nothing
        Dim pos As Integer = -1

        Try
            z = New ZipInputStream(File.OpenRead(zipFic))
            Dim entry As ZipEntry
            Do
                entry = z.GetNextEntry()
                If entry Is Nothing Then
                    Exit Do
                End If
                ' pos starts at -1, so the first entry goes to index 0; ReDim Preserve copies the
                ' array each time it grows.
                pos += 1
                ReDim Preserve Retorno(pos)
                Retorno(pos) = entry
                ' Entry data is read and discarded; a failure while reading any entry sends
                ' control to the Catch, and the whole list is lost.
                Dim data(1024 * 1024) As Byte
                Do
                    Dim size As Int32
                    size = z.Read(data, 0, data.Length)
                    If size <= 0 Then
                        Exit Do
                    End If
                Loop
            Loop
        Catch ex As Exception
            Retorno = Nothing
        Finally
            'cerrar el objeto ZipInputStream
            Try
                ' If File.OpenRead failed, z is Nothing and this throws; the empty Catch absorbs
                ' it.
                z.Close()
                z.Dispose()
                z = Nothing
            Catch ex As Exception

            End Try

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' True only if the entry names include both DATOS.TXT and NOMBRES.TXT, compared on the full
    ''' name in upper case, so "datos.txt" matches but "dir/DATOS.TXT" does not. An unreadable or
    ''' empty archive gives False.
    ''' </summary>
    Public Function CompruebaContenido(ByVal zipFic As String) As Boolean
        Dim Retorno As Boolean = False
        Dim TieneDatosTxt As Boolean = False
        Dim TieneNombresTxt As Boolean = False
        Dim losFicheros() As ZipEntry = Nothing
        losFicheros = Contenido(zipFic)
        If Not (losFicheros Is Nothing) Then
            For Each ficherozip As ZipEntry In losFicheros
                If ficherozip.Name.ToUpper = "DATOS.TXT" Then
                    TieneDatosTxt = True
                End If
                If ficherozip.Name.ToUpper = "NOMBRES.TXT" Then
                    TieneNombresTxt = True
                End If
                ' Stops scanning once both names are found.
                If TieneDatosTxt And TieneNombresTxt Then
                    Exit For
                End If
            Next
            If TieneDatosTxt And TieneNombresTxt Then
                Retorno = True
            End If
        End If
        Return Retorno
    End Function
    ''' <summary>
    ''' Compresses each path in fileNames into a new zipFic at level 9, naming each entry by file
    ''' name only and keeping its last-write time. Returns True when every file was added; an empty
    ''' zipFic returns False with CadError still empty.
    ''' </summary>
    Public Function CreaZip(ByVal fileNames() As String, _
                            ByVal zipFic As String, _
                            ByRef CadError As String, _
                            ByRef vProgreso As Progreso) As Boolean

        ' Upper bound 4095 gives exactly 4096 bytes, reused for all files.
        Dim buffer(4096 - 1) As Byte

        Dim TotalBytesLeidos As Long = 0

        ' Assigning the function name sets the result; it stays False unless the end of the Try is
        ' reached.
        CreaZip = False
        Try
            CadError = String.Empty

            ' ProcesoTerminado still runs from the Finally here, although SiguienteProceso was
            ' never called.
            If zipFic = String.Empty Then Exit Try

            Dim fic As FileInfo
            Dim Fichero As String
            Dim lngTotal As Long = 0
            ' The total is the sum of uncompressed sizes, e.g. files of 1000 and 500 bytes give
            ' 1500. FileInfo.Length throws for a missing file, so that failure happens before
            ' zipFic is created.
            For Each Fichero In fileNames
                fic = New FileInfo(Fichero)
                lngTotal += fic.Length
            Next
            If Not vProgreso Is Nothing Then
                vProgreso.SiguienteProceso(lngTotal, Idioma.ObtenerLiteral(IdiomaC.enumLiterales.GenerandoZip))
            End If
            Dim zipStream As ZipOutputStream

            ' File.Create overwrites an existing zipFic; if a later step fails, the partly written
            ' file remains.
            zipStream = New ZipOutputStream(File.Create(zipFic))

            Try

                'Se establece el radio de compresión entre 0 y 9 (9 max compresión)
                zipStream.SetLevel(9)
                ' Holds the byte count of each chunk read, not a file length.
                Dim fileLength As Integer
                'Se hace un bucle por todos los ficheros a comprimir
                For Each Fichero In fileNames

                    'Se crea el FileStream
                    Dim fs As New FileStream(Fichero, _
                    FileMode.Open, _
                    FileAccess.Read, _
                    FileShare.ReadWrite)

                    'Se crea una entrada en el zipstream
                    Try

                        'Se crea la entrada del fichero dentro del zip
                        Dim nombreEntrada As String = Path.GetFileName(Fichero)
                        Dim entrada As New ZipEntry(nombreEntrada)
                        'Se informa de la fecha de modificación del fichero comprimido que se va a meter dentro
                        'dle zip
                        fic = New FileInfo(Fichero)
                        ' Date, size and method are set before PutNextEntry, which begins the
                        ' entry.
                        entrada.DateTime = fic.LastWriteTime
                        entrada.Size = fs.Length
                        entrada.CompressionMethod = CompressionMethod.Deflated
                        zipStream.PutNextEntry(entrada)

                        'Se escribe la entraa en el zipstream
                        Do
                            fileLength = fs.Read(buffer, 0, buffer.Length)
                            If fileLength = 0 Then
                                Exit Do
                            End If
                            ' Counts uncompressed bytes across all files, the same units as
                            ' lngTotal, so after the last chunk MostrarProgreso receives the full
                            ' 1500 in the example above.
                            TotalBytesLeidos += fileLength
                            zipStream.Write(buffer, 0, fileLength)
                            If Not vProgreso Is Nothing Then
                                vProgreso.MostrarProgreso(TotalBytesLeidos)
                            End If
                        Loop
                        zipStream.CloseEntry()
                        entrada = Nothing

                        'Se cierra el FileStream
                        fs.Close()
                    Finally
                        If Not fs Is Nothing Then
                            DirectCast(fs, IDisposable).Dispose()
                        End If
                    End Try

                Next

                'Se genera el fichero zip
                zipStream.Finish()

                'Se cierra el zipstream y se destruye
                zipStream.Close()
                ' The Finally below disposes the stream again and also covers exception paths that
                ' never reach this line.
                DirectCast(zipStream, IDisposable).Dispose()

            Finally
                If Not zipStream Is Nothing Then
                    DirectCast(zipStream, IDisposable).Dispose()
                End If
            End Try
            CreaZip = True

        Catch ex As Exception
            ' Returns the message of the first failure; the remaining files are not attempted.
            CadError = ex.Message
        Finally
            If Not vProgreso Is Nothing Then
                vProgreso.ProcesoTerminado()
            End If
        End Try


    End Function
    ''' <summary>
    ''' Works like Descomprimir, but extracts only entries whose full name matches one of
    ''' NombresADescomprimir, ignoring case. Requested names absent from the archive are skipped and
    ''' the call still returns True. If NombresADescomprimir is Nothing, the match throws and the
    ''' call returns False with that message.
    ''' </summary>
    Public Function DescomprimirSelectivo(ByVal zipFic As String, ByVal DirectorioDestino As String, _
                                   ByVal NombresADescomprimir() As String, _
                                   ByRef CadError As String, Optional ByRef vProgreso As Progreso = Nothing) As Boolean
        Dim Retorno As Boolean = False
        Dim z As ZipInputStream = Nothing
        Dim lngTotal As Long = 0
        Dim lngAcumulado As Long = 0

        Try

            CadError = String.Empty
            If (Not (File.Exists(zipFic))) Then
                CadError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, zipFic, Nothing, Nothing)
                Exit Try
            End If
            If (Not (Directory.Exists(DirectorioDestino))) Then
                Directory.CreateDirectory(DirectorioDestino)
            End If
            Dim TieneTotal As Boolean = False
            If (Not vProgreso Is Nothing) Then
                TieneTotal = True
            End If
            If TieneTotal Then
                Try
                    z = New ZipInputStream(File.OpenRead(zipFic))
                    Dim ze As ZipEntry
                    Do
                        ze = z.GetNextEntry()
                        If ze Is Nothing Then
                            Exit Do
                        End If
                        ' Only selected entries are counted, so the total matches the bytes this
                        ' call writes.
                        If EstaNombreEnArray(NombresADescomprimir, ze.Name) Then
                            Try
                                lngTotal = lngTotal + z.Length
                            Catch ex As Exception
                                TieneTotal = False
                                Exit Do
                            End Try
                        End If
                    Loop
                    z.Close()
                Catch ex As Exception
                    TieneTotal = False
                End Try
            End If
            If Not TieneTotal Then
                lngTotal = 0
            End If
            If (Not vProgreso Is Nothing) Then
                vProgreso.SiguienteProceso(lngTotal, Idioma.ObtenerLiteral(IdiomaC.enumLiterales.DescomprimiendoZip))
            End If
            If Not z Is Nothing Then z.Close()
            z = New ZipInputStream(File.OpenRead(zipFic))
            Dim entry As ZipEntry
            Do
                entry = z.GetNextEntry()
                If entry Is Nothing Then
                    Exit Do
                End If

                ' Matching uses the full entry name, but the file is written under its last
                ' segment. Asking for "dir/a.txt" writes DirectorioDestino\a.txt, while asking for
                ' "a.txt" does not match that entry. There is no IsDirectory check here, unlike
                ' Descomprimir.
                If EstaNombreEnArray(NombresADescomprimir, entry.Name) Then

                    Dim filename As String = Path.Combine(DirectorioDestino, Path.GetFileName(entry.Name))

                    Dim fs As FileStream

                    Try
                        fs = File.Create(filename)
                    Catch ex As DirectoryNotFoundException
                        Directory.CreateDirectory(Path.GetDirectoryName(filename))
                        fs = File.Create(filename)
                    End Try


                    Dim size As Int32
                    Dim data(1024 * 1024) As Byte
                    Try
                        Do
                            size = z.Read(data, 0, data.Length)

                            If size > 0 Then
                                fs.Write(data, 0, size)
                                lngAcumulado += size
                                If Not vProgreso Is Nothing Then
                                    vProgreso.MostrarProgreso(lngAcumulado)
                                End If
                            Else
                                Exit Do
                            End If
                        Loop
                    Finally
                        fs.Close()
                    End Try
                    Dim fic As New FileInfo(filename)
                    fic.LastWriteTime = entry.DateTime
                End If
            Loop

            Retorno = True
        Catch ex As Exception
            CadError = ex.Message
        Finally
            'cerrar el objeto ZipInputStream
            Try
                If Not z Is Nothing Then z.Close()
                If Not z Is Nothing Then z.Dispose()
                z = Nothing
                If (Not vProgreso Is Nothing) Then
                    vProgreso.ProcesoTerminado()
                End If
            Catch ex As Exception

            End Try

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Case-insensitive exact match via ToUpper on both sides; returns at the first hit and gives
    ''' False for an empty array.
    ''' </summary>
    Private Function EstaNombreEnArray(ByVal NombresADescomprimir() As String, _
                                       ByVal NombreBuscado As String) As Boolean
        Dim Retorno As Boolean
        For Each Nombre As String In NombresADescomprimir
            If Nombre.ToUpper = NombreBuscado.ToUpper Then
                Retorno = True
                Return Retorno
            End If
        Next
        Retorno = False
        Return Retorno
    End Function
End Class
