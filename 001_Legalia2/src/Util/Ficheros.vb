' Static helpers for reading, writing, moving, deleting and probing files and folders on the local
' file system. Many methods catch every exception and report failure as False or as an enum value.
' The readers and writers instead rethrow a new Exception whose message names the method in
' brackets. Several helpers build on each other: FicheroBorra and DirectorioBorra clear the
' read-only flag through FicheroSoloLectura or DirectorioSoloLectura before deleting, and
' EscribirFichero and the access probes first require FicheroExiste to report Existe. Empty and
' null checks and conversions go through Formato, and the class keeps no state between calls.
Imports System.IO
Imports System.IO.Path
Imports System.Collections.ArrayList
Imports System.Text.RegularExpressions
Imports System.Xml
Namespace Util
    ''' <summary>
    ''' All members are Shared and the class declares no fields, so no call depends on an earlier
    ''' one.
    ''' </summary>
    Friend Class Ficheros


        ''' <summary>
        ''' Result of FicheroExiste: NoHayAcceso only for UnauthorizedAccessException, while every
        ''' other failure collapses into NoExiste.
        ''' </summary>
        Public Enum ExistFicheroEnum
            Existe = 0
            NoExiste = 1
            NoHayAcceso = 2
        End Enum

        ''' <summary>
        ''' Result of DirectorioExiste, mapped the same way from the exceptions of
        ''' Directory.GetFiles.
        ''' </summary>
        Public Enum ExistDirectorioEnum
            Existe = 0
            NoExiste = 1
            NoHayAcceso = 2
        End Enum

        ''' <summary>
        ''' Opens with FileShare.ReadWrite so a file another process is still writing can be read. A
        ''' positive numBytes reads at most that many leading bytes; zero or negative reads the
        ''' whole file. Failures surface as a plain Exception wrapping only the message, so the
        ''' original exception type is lost.
        ''' </summary>
        Public Shared Function LeerFichero(ByVal rutaFichero As String, ByVal numBytes As Integer) As Byte()


            Dim fs As FileStream = Nothing
            Dim datosRet() As Byte
            Dim cont As Integer
            Try
                fs = File.Open(rutaFichero, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                If numBytes > 0 Then
                    'Leemos hasta numBytes.
                    ReDim datosRet(numBytes - 1)
                    ' One Read call can return fewer bytes than asked at end of file: numBytes 100
                    ' on a 40-byte file gives cont 40 and the array is cut to 40 elements; cont 0
                    ' leaves an empty array.
                    cont = fs.Read(datosRet, 0, numBytes)
                    If cont < numBytes Then
                        ReDim Preserve datosRet(cont - 1)
                    End If
                Else
                    'Leemos todos los bytes del fichero
                    ReDim datosRet(Formato.ConvInt(fs.Length, 0) - 1)
                    ' The buffer was sized from the stream length just before, so the whole
                    ' content is requested in a single call.
                    fs.Read(datosRet, 0, datosRet.Length)
                End If
                Return datosRet
            Catch ex As Exception
                Throw New Exception("[" & ex.Message & " en LeerFichero]")
            Finally
                ' fs is still Nothing when File.Open itself threw, hence the check before closing
                ' in both the success and failure paths.
                If Not Formato.ValorNulo(fs) Then fs.Close()
            End Try

        End Function

        ''' <summary>
        ''' Moves only when both paths are absolute, the source folder exists and the target does
        ''' not; otherwise it returns False without touching the disk. Errors from Directory.Move,
        ''' for example when a file is in use, also become False.
        ''' </summary>
        Public Shared Function DirectorioRenombra(ByVal directorioInicial As String, ByVal directorioFinal As String) As Boolean


            Try
                If System.IO.Path.IsPathRooted(directorioInicial) AndAlso System.IO.Path.IsPathRooted(directorioFinal) AndAlso IO.Directory.Exists(directorioInicial) AndAlso Not IO.Directory.Exists(directorioFinal) Then
                    IO.Directory.Move(directorioInicial, directorioFinal)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' FileMode.Create overwrites an existing destination. Invalid base64 makes
        ''' FromBase64String throw before the file is opened, so in that case an existing
        ''' destination stays untouched and the result is False.
        ''' </summary>
        Public Shared Function DecodificarBase64AFichero(ByVal cadBase64 As String, ByVal rutaFicheroDestino As String) As Boolean

            Try
                If Formato.ValorNulo(cadBase64) Then Return False

                Dim datos() As Byte = System.Convert.FromBase64String(cadBase64)
                Dim fic As IO.FileStream = IO.File.Open(rutaFicheroDestino, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                fic.Write(datos, 0, datos.Length)
                fic.Flush()
                fic.Close()

                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' The default ISO-8859-1 encoding maps each character 0-255 to one byte: "ñ" becomes the
        ''' single byte 0xF1, whose base64 is "8Q==". Characters outside that range are replaced by
        ''' "?" before encoding.
        ''' </summary>
        Public Shared Function ConvertirABase64(ByVal cadena As String, Optional ByVal codificacion As System.Text.Encoding = Nothing) As String

            If Formato.ValorNulo(codificacion) Then codificacion = System.Text.Encoding.GetEncoding("ISO_8859_1")
            Return System.Convert.ToBase64String(codificacion.GetBytes(cadena))

        End Function

        ''' <summary>
        ''' Joins a folder and a file name given as Objects, normalising slashes in the folder part
        ''' only. Example: "C:/datos/" and "\a.txt" become "C:\datos" and "a.txt", giving
        ''' "C:\datos\a.txt". Either part with an invalid path character yields an empty string; an
        ''' empty folder returns the file part alone and an empty file part returns the folder
        ''' alone.
        ''' </summary>
        Public Shared Function ConcatenaPathYFichero(ByVal Path As Object, ByVal Fichero As Object) As String

            Try
                Dim pathStr As String = Formato.ConvStr(Path, "", "dd/MM/yyyy").Trim()
                Dim ficheroStr As String = Formato.ConvStr(Fichero, "", "dd/MM/yyyy").Trim()
                pathStr = pathStr.Replace("/"c, "\"c)

                If pathStr.IndexOfAny(System.IO.Path.GetInvalidPathChars) <> -1 OrElse ficheroStr.IndexOfAny(System.IO.Path.GetInvalidPathChars) <> -1 Then Return String.Empty
                ' Only one trailing backslash is removed, so "C:\x\\" keeps one; likewise only one
                ' leading backslash of the file part is removed below.
                pathStr = Regex.Replace(pathStr, "\\$", String.Empty)
                ficheroStr = Regex.Replace(ficheroStr, "^\\", String.Empty)

                If Not Formato.ValorNulo(pathStr) Then
                    If Not Formato.ValorNulo(ficheroStr) Then
                        Return pathStr & "\" & ficheroStr
                    End If
                    Return pathStr
                End If
                Return ficheroStr
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Without an encoding, File.ReadAllText detects a byte-order mark and otherwise reads
        ''' UTF-8. Errors are wrapped with the same "en LeerFichero" text as the byte overload.
        ''' </summary>
        Public Shared Function LeerFichero(ByVal rutaFichero As String, Optional ByVal codificacion As System.Text.Encoding = Nothing) As String

            Try

                If Not Formato.ValorNulo(codificacion) Then
                    Return File.ReadAllText(rutaFichero, codificacion)
                Else
                    Return File.ReadAllText(rutaFichero)
                End If

            Catch ex As Exception
                Throw New Exception("[" & ex.Message & " en LeerFichero]")
            End Try

        End Function

        ''' <summary>
        ''' The text comes back through cCAD, which is emptied first, so on any failure the caller
        ''' gets False and an empty string. The file is opened with FileShare.Read, so opening fails
        ''' while another process holds it for writing.
        ''' </summary>
        Public Shared Function FicheroACadena(ByVal cFichero As String, ByVal encoding As System.Text.Encoding, ByRef cCAD As String) As Boolean


            Dim fsR As FileStream
            Dim ret As Boolean = False
            Dim buffer() As Byte

            cCAD = String.Empty

            Try
                fsR = File.Open(cFichero, FileMode.Open, FileAccess.Read, FileShare.Read)
            Catch ex As Exception
                ' Exit Function here returns the function's default value, False.
                Exit Function
            End Try

            Try
                ' Upper bound Length - 1 means an empty file gives a zero-length buffer and an
                ' empty string.
                ReDim buffer(CInt(fsR.Length - 1))
                fsR.Read(buffer, 0, CInt(fsR.Length))
                fsR.Close()
                fsR = Nothing

                ' When no encoding is passed, the bytes are read as ISO-8859-1, re-encoded into the
                ' system ANSI code page and decoded with that same code page. Characters the code
                ' page lacks come back replaced.
                If Not Formato.ValorNulo(encoding) Then
                    cCAD = encoding.GetString(buffer, 0, buffer.Length)
                Else
                    buffer = System.Text.Encoding.Convert(
                         System.Text.Encoding.GetEncoding("ISO_8859_1"), System.Text.Encoding.Default, buffer, 0, buffer.Length)

                    cCAD = System.Text.Encoding.Default.GetString(buffer, 0, buffer.Length)
                End If

                ret = True

            Catch ex As Exception
                buffer = Nothing
                Exit Function
            End Try

            buffer = Nothing
            Return ret

        End Function

        ''' <summary>
        ''' Overwrites only a file that already exists; a missing path throws "La ruta especificada
        ''' no es válida", wrapped with the method name. Null or empty content leaves the file
        ''' unchanged. If the current file parses as XML, the new text goes through
        ''' Formato.FormatearXml first, and the bytes are written in the system default ANSI code
        ''' page.
        ''' </summary>
        Public Shared Sub EscribirFichero(ByVal contenidoFichero As String, ByVal rutaFichero As String)

            Dim writer As FileStream = Nothing
            Dim bytes() As Byte
            Dim ok As Boolean = False

            Try
                If Not FicheroExiste(rutaFichero) = ExistFicheroEnum.Existe Then Throw New Exception("La ruta especificada no es válida")
                If Formato.ValorNulo(contenidoFichero) Then Exit Sub
                Try
                    Dim xmldoc As New XmlDocument()
                    ' With no resolver, the probe load does not fetch external DTDs or entities.
                    xmldoc.XmlResolver = Nothing
                    xmldoc.Load(rutaFichero)
                    ok = True
                Catch ex As Exception
                End Try

                ' Truncate empties the file, so the XML probe above has to run first while the old
                ' content is still there. Whether to format depends on the old content, not on the
                ' new text.
                writer = File.Open(rutaFichero, FileMode.Truncate, FileAccess.Write, FileShare.ReadWrite)

                If ok Then contenidoFichero = Formato.FormatearXml(contenidoFichero)
                bytes = System.Text.Encoding.Default.GetBytes(contenidoFichero)
                writer.Write(bytes, 0, bytes.Length)

            Catch ex As Exception
                Throw New Exception("[" & ex.Message & " en EscribirFichero]")
            Finally
                If Not Formato.ValorNulo(writer) Then
                    writer.Flush()
                    writer.Close()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Depth-first search of the whole tree below directorioBase. A subfolder is added when its
        ''' last name segment matches the pattern, and its subtree is searched whether it matched or
        ''' not. Example: pattern "^20" under C:\a holding C:\a\2023 and C:\a\b\2024 returns both,
        ''' each parent before its descendants. A relative or missing base gives an empty list, but
        ''' an invalid pattern still throws, since the Regex is built first.
        ''' </summary>
        Public Shared Function BuscarDirectorios(ByVal directorioBase As String, ByVal expresionRegular As String) As ArrayList

            Dim directorios As ArrayList

            Try
                Dim re As New Regex(expresionRegular)
                directorios = New ArrayList

                If Not IsPathRooted(directorioBase) OrElse Not Util.Ficheros.DirectorioHayAcceso(directorioBase) Then Return directorios

                For Each dirEncontrado As String In Directory.GetDirectories(directorioBase)
                    If re.IsMatch(GetFileName(dirEncontrado)) Then
                        directorios.Add(dirEncontrado)
                    End If

                    directorios.AddRange(BuscarDirectorios(dirEncontrado, expresionRegular))
                Next

                Return directorios
            Catch ex As Exception
                Throw New Exception("Error inesperado en BuscarDirectorios. Detalle: " & Formato.DetalleExcepcion(ex))
            End Try

        End Function

        ''' <summary>
        ''' The files of the folder (not its subfolders) whose extension, e.g. ".ZIP", matches in any
        ''' case, as GetFiles does on Windows and not under Mono on Linux.
        ''' </summary>
        Public Shared Function FicherosConExtension(ByVal directorio As String, ByVal extension As String) As String()
            ' The extension is compared as a plain suffix of the full path, so "zip" without the
            ' dot also matches a name such as "copiazip".
            Return Directory.GetFiles(directorio).Where(Function(f) f.EndsWith(extension, StringComparison.OrdinalIgnoreCase)).ToArray()
        End Function

        ''' <summary>
        ''' Needs a path with a folder part, so a bare file name returns False, and it refuses when
        ''' a file or folder already has that name. Missing folders are requested from
        ''' DirectorioCrea, whose result is ignored: File.Create then decides the outcome. The
        ''' stream is closed in Finally, leaving an empty, unlocked file.
        ''' </summary>
        Public Shared Function FicheroCrea(ByVal fichero As String) As Boolean

            Dim fic As FileStream = Nothing
            Try
                Dim directorio As String = GetDirectoryName(fichero)

                If Formato.ValorNulo(directorio) Then Return False
                If IO.Directory.Exists(fichero) OrElse File.Exists(fichero) Then Return False

                Util.Ficheros.DirectorioCrea(directorio)
                fic = IO.File.Create(fichero)
                Return True
            Catch ex As Exception
                Return False
            Finally
                If Not Formato.ValorNulo(fic) Then fic.Close()
            End Try

        End Function

        ''' <summary>
        ''' Both paths must be absolute and the source must exist. With reemplazarDestino, a folder
        ''' at the destination is removed with a non-recursive Directory.Delete, which throws and
        ''' yields False unless it is empty; an existing file is deleted. This happens before the
        ''' move, so a failing File.Move leaves the old destination already gone.
        ''' </summary>
        Public Shared Function FicheroMueve(ByVal ficheroOrigen As String, ByVal ficheroDestino As String, Optional ByVal reemplazarDestino As Boolean = False) As Boolean

            Try
                If Not Path.IsPathRooted(ficheroOrigen) OrElse Not Path.IsPathRooted(ficheroDestino) Then Return False
                If Not File.Exists(ficheroOrigen) Then Return False
                If reemplazarDestino Then
                    If Directory.Exists(ficheroDestino) Then Directory.Delete(ficheroDestino)
                    If File.Exists(ficheroDestino) Then File.Delete(ficheroDestino)
                ElseIf Directory.Exists(ficheroDestino) OrElse File.Exists(ficheroDestino) Then
                    Return False
                End If
                File.Move(ficheroOrigen, ficheroDestino)
                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' A missing file counts as success. The read-only flag is cleared first because
        ''' File.Delete refuses read-only files; the result of that clearing is not checked and only
        ''' the delete decides the outcome.
        ''' </summary>
        Public Shared Function FicheroBorra(ByVal fichero As String) As Boolean

            Try
                If File.Exists(fichero) Then
                    Try
                        FicheroSoloLectura(fichero, False)
                        File.Delete(fichero)
                    Catch ex As Exception
                        Return False
                    End Try
                    Return True
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' A missing folder counts as success. With borrarElPropioDirectorio the whole tree is made
        ''' writable and removed. Otherwise only the folder's contents go: its own files, plus each
        ''' subfolder tree when incluidosSubdirectorios is set. TextoError receives the exception
        ''' message, or is empty on success. The first failure stops the work, so deletion can be
        ''' partial.
        ''' </summary>
        Public Shared Function DirectorioBorra(ByVal directorio As String, ByVal borrarElPropioDirectorio As Boolean, Optional ByVal incluidosSubdirectorios As Boolean = True, Optional ByRef TextoError As String = "") As Boolean

            Try
                TextoError = String.Empty
                If Directory.Exists(directorio) Then
                    Try
                        If borrarElPropioDirectorio Then
                            DirectorioSoloLectura(directorio, False)
                            Directory.Delete(directorio, True)
                        Else
                            ' Only the top-level files are made writable here; each subfolder is
                            ' made writable just before it is deleted below.
                            DirectorioSoloLectura(directorio, False, True)
                            For Each fichero As String In System.IO.Directory.GetFiles(directorio)
                                System.IO.File.Delete(fichero)
                            Next
                            If incluidosSubdirectorios Then
                                For Each subDir As String In System.IO.Directory.GetDirectories(directorio)
                                    DirectorioSoloLectura(subDir, False)
                                    System.IO.Directory.Delete(subDir, True)
                                Next
                            End If
                        End If
                        Return True
                    Catch ex As Exception
                        TextoError = ex.Message
                        Return False
                    End Try
                Else
                    Return True
                End If
            Catch ex As Exception
                TextoError = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns True after setting or clearing the flag, and False when the file is missing or
        ''' its attributes cannot be changed. Other attributes are kept.
        ''' </summary>
        Public Shared Function FicheroSoloLectura(ByVal fichero As String, ByVal soloLectura As Boolean) As Boolean

            Try
                If File.Exists(fichero) Then
                    Try
                        If soloLectura Then
                            File.SetAttributes(fichero, File.GetAttributes(fichero) Or FileAttributes.ReadOnly)
                        Else
                            ' Xor toggles the bit, so it is applied only after confirming the flag
                            ' is set; otherwise a writable file would become read-only.
                            If (File.GetAttributes(fichero) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                                File.SetAttributes(fichero, File.GetAttributes(fichero) Xor FileAttributes.ReadOnly)
                            End If
                        End If
                    Catch ex As Exception
                        Return False
                    End Try
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Changes the read-only flag of the files in the folder and, unless
        ''' modificarSoloFicherosDelDirectorio is set, of every file in its subfolders recursively;
        ''' the folders' own attributes are not touched. It returns False at the first file that
        ''' fails, so earlier files stay changed. A missing folder also gives False.
        ''' </summary>
        Public Shared Function DirectorioSoloLectura(ByVal directorio As String, ByVal soloLectura As Boolean, Optional ByVal modificarSoloFicherosDelDirectorio As Boolean = False) As Boolean

            Try
                If Directory.Exists(directorio) Then
                    Try
                        For Each fichero As String In Directory.GetFiles(directorio)
                            If Not FicheroSoloLectura(fichero, soloLectura) Then
                                Return False
                            End If
                        Next

                        If Not modificarSoloFicherosDelDirectorio Then
                            For Each subDir As String In Directory.GetDirectories(directorio)
                                If Not DirectorioSoloLectura(subDir, soloLectura) Then
                                    Return False
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        Return False
                    End Try
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' A relative path gives False, an existing folder True, and a path taken by a file False.
        ''' CreateDirectory also creates any missing parent folders.
        ''' </summary>
        Public Shared Function DirectorioCrea(ByVal directorio As String) As Boolean

            Try
                If Not Path.IsPathRooted(directorio) Then Return False
                If Directory.Exists(directorio) Then Return True
                If File.Exists(directorio) Then Return False
                Directory.CreateDirectory(directorio)
                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns what Directory.Exists reports; that call also yields False when the caller lacks
        ''' permission, which is how BuscarDirectorios skips such folders.
        ''' </summary>
        Public Shared Function DirectorioHayAcceso(ByVal directorio As String) As Boolean

            Try
                Return Directory.Exists(directorio)
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Probes by listing the files, so a folder that exists but cannot be listed reports
        ''' NoHayAcceso rather than Existe. Empty input and any other error, including a malformed
        ''' path, give NoExiste.
        ''' </summary>
        Public Shared Function DirectorioExiste(ByVal directorio As String) As ExistDirectorioEnum

            If Formato.ValorNulo(directorio) Then Return ExistDirectorioEnum.NoExiste

            Try
                Directory.GetFiles(directorio)
            Catch ex As UnauthorizedAccessException
                Return ExistDirectorioEnum.NoHayAcceso
            Catch ex As DirectoryNotFoundException
                Return ExistDirectorioEnum.NoExiste
            Catch ex As Exception
                Return ExistDirectorioEnum.NoExiste
            End Try

            Return ExistDirectorioEnum.Existe

        End Function

        ''' <summary>
        ''' File.GetAttributes also succeeds on folders, so a folder path reports Existe here. An
        ''' empty or malformed path throws a general exception and maps to NoExiste.
        ''' </summary>
        Public Shared Function FicheroExiste(ByVal fichero As String) As ExistFicheroEnum

            Try
                File.GetAttributes(fichero)
            Catch ex As UnauthorizedAccessException
                Return ExistFicheroEnum.NoHayAcceso
            Catch ex As FileNotFoundException
                Return ExistFicheroEnum.NoExiste
            Catch ex As Exception
                Return ExistFicheroEnum.NoExiste
            End Try

            Return ExistFicheroEnum.Existe

        End Function


        ''' <summary>
        ''' The StreamWriter appends (second argument True), creating the file when missing. The
        ''' encoding is looked up by name, such as "utf-8"; an unknown name throws out of the
        ''' method. With SoloLectura the result is that of FicheroSoloLectura, and a later append to
        ''' the now read-only file throws.
        ''' </summary>
        Public Shared Function GuardarFichero(ByVal FicheroDestino As String, ByVal StringGuardar As String, ByVal Encoding As String, Optional ByVal SoloLectura As Boolean = False) As Boolean
            Dim ret As Boolean = False

            Try

                Dim fwrite As New System.IO.StreamWriter(FicheroDestino, True, System.Text.Encoding.GetEncoding(Encoding))
                fwrite.Write(StringGuardar)
                fwrite.Flush()
                fwrite.Close()
                ret = True
                If SoloLectura Then
                    ret = Util.Ficheros.FicheroSoloLectura(FicheroDestino, SoloLectura)
                End If

            Catch ex As Exception
                Throw ex
            End Try

            Return ret

        End Function

        ''' <summary>
        ''' Retries opening with FileShare.None, without pausing between attempts, until
        ''' MiliSegundosEspera has elapsed since the start: 500 keeps trying for about half a
        ''' second, and 0 returns after the first failed attempt. The stream is closed at once, so
        ''' True only means exclusive access was possible at that moment; the lock is not kept.
        ''' </summary>
        Public Shared Function HayAccesoExclusivo(ByVal rutaFichero As String, ByVal MiliSegundosEspera As Double) As Boolean


            Try
                Dim fs As FileStream = Nothing
                Dim inicio As Date = Date.Now

                If Not FicheroExiste(rutaFichero) = ExistFicheroEnum.Existe Then Return False

                While True
                    Try
                        fs = File.Open(rutaFichero, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                        Exit While
                    Catch ex As Exception
                        ' Elapsed time is measured against the wall clock from Date.Now.
                        If Date.Now.Subtract(inicio).TotalMilliseconds > MiliSegundosEspera Then Return False
                    End Try
                End While

                fs.Close()
                fs.Dispose()

                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Like HayAccesoExclusivo, but only asks to read: other readers may keep the file open.
        ''' Attempts repeat until MiliSegundosEspera has passed.
        ''' </summary>
        Public Shared Function FicheroHayAccesoLectura(ByVal rutaFichero As String, ByVal MiliSegundosEspera As Integer) As Boolean
            Try
                Dim inicio As Date = Date.Now

                If Not FicheroExiste(rutaFichero) = ExistFicheroEnum.Existe Then Return False

                While True
                    Try
                        ' FileShare.Read makes the open fail while another process holds write
                        ' access; the Using block closes the stream immediately.
                        Using fs As FileStream = File.Open(rutaFichero, FileMode.Open, FileAccess.Read, FileShare.Read)
                        End Using
                        Return True
                    Catch ex As Exception
                        If Date.Now.Subtract(inicio).TotalMilliseconds > MiliSegundosEspera Then Return False
                    End Try
                End While
            Catch ex As Exception
                Return False
            End Try
            Return False
        End Function


        ''' <summary>
        ''' Checks that the folder can be written to: a path naming a file gives False, a missing
        ''' folder is created, then a temporary file is created and removed. The name is the current
        ''' time as twelve digits plus ".tmp", so two calls within the same second use the same
        ''' name. The result is that of FicheroBorra, so True means both the create and the delete
        ''' worked.
        ''' </summary>
        Public Shared Function DirectorioComprueba(ByVal PathDirectorio As String) As Boolean

            Try

                If Formato.ValorNulo(PathDirectorio) Then Return False
                If File.Exists(PathDirectorio) Then Return False
                If Not System.IO.Directory.Exists(PathDirectorio) Then IO.Directory.CreateDirectory(PathDirectorio)

                Dim fichero As String = PathDirectorio & "\" & Date.Now.ToString("yyMMddHHmmss") + ".tmp"
                File.Create(fichero).Close()
                Return FicheroBorra(fichero)

            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns True for a missing or unlistable folder and for one with no files. It returns
        ''' False as soon as one top-level file lacks the read-only flag; subfolders are not
        ''' inspected.
        ''' </summary>
        Public Shared Function ContenidoDirectorioEsDeSoloLectura(ByVal PathDirectorio As String) As Boolean


            If DirectorioExiste(PathDirectorio) <> ExistDirectorioEnum.Existe Then Return True

            Dim objDir As New DirectoryInfo(PathDirectorio)

            For Each oFile As FileInfo In objDir.GetFiles("*.*", SearchOption.TopDirectoryOnly)
                If (oFile.Attributes And FileAttributes.ReadOnly) <= 0 Then Return False
            Next

            Return True

        End Function

        ''' <summary>
        ''' Rejects null or empty names and any name containing \ / : &lt; &gt; * ? | or a double
        ''' quote; for example "informe:v2.pdf" gives False.
        ''' </summary>
        Public Shared Function NombreValido(ByVal Nombre As String) As Boolean

            Dim ret As Boolean = False

            If Formato.ValorNulo(Nombre) Then Return False
            If Nombre.Contains("\") Then Return False
            If Nombre.Contains("/") Then Return False
            If Nombre.Contains(":") Then Return False
            If Nombre.Contains("<") Then Return False
            If Nombre.Contains(">") Then Return False
            If Nombre.Contains("*") Then Return False
            If Nombre.Contains("?") Then Return False
            If Nombre.Contains("|") Then Return False
            If Nombre.IndexOf(""""c) >= 0 Then Return False
            ret = True

            Return ret

        End Function

        ''' <summary>
        ''' Builds a System.Uri from the path through UriBuilder and returns its absolute, escaped
        ''' form.
        ''' </summary>
        Private Shared Function CodificaPathLocalAUri(ByVal PathLocal As String) As String


            Dim oUri As New System.UriBuilder(PathLocal)

            Return oUri.Uri.AbsoluteUri

        End Function

        ''' <summary>
        ''' Only swaps backslashes for slashes, with no escaping: "C:\a b\x.txt" becomes "C:/a
        ''' b/x.txt".
        ''' </summary>
        Private Shared Function CodificaPathLocalAWeb(ByVal PathLocal As String) As String


            Return PathLocal.Replace("\", "/")

        End Function

        ''' <summary>
        ''' The public entry point uses the slash-swapping form, not the escaped URI form.
        ''' </summary>
        Public Shared Function CodificaPathLocal(ByVal PathLocal As String) As String


            Return CodificaPathLocalAWeb(PathLocal)

        End Function
    End Class
End Namespace
