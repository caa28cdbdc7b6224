Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Compresión con SharpZipLib.
''' </summary>
Friend Class cZipUtil
    Implements IDisposable

    ''' <summary>
    ''' CreaZip returns these values, and Excepcion also covers every failure that is not a
    ''' cancellation.
    ''' </summary>
    Public Enum eCodigoRetorno
        Correcto = 0
        CanceladoPorElUsuario = 1
        Excepcion = 2
    End Enum

    Private Const kBytesBloque As Integer = 65536

    ''' <summary>
    ''' Comprime los ficheros (sin su carpeta) en pathZip. El progreso avanza por bytes leídos y se
    ''' puede cancelar; si no termina, el ZIP a medias se borra.
    ''' </summary>
    Public Function CreaZip(ByVal ficheros As String(), ByVal pathZip As String, ByVal vProgreso As cProgreso, ByRef caderror As String) As eCodigoRetorno
        ' Starts as Excepcion so that the Finally block deletes the unfinished ZIP on every exit
        ' that does not reach the success assignment.
        Dim resultado As eCodigoRetorno = eCodigoRetorno.Excepcion
        Try
            If vProgreso IsNot Nothing Then
                ' The progress maximum is the total size of the inputs, capped at
                ' Integer.MaxValue. A missing input file makes FileInfo.Length throw before the
                ' ZIP is created.
                vProgreso.IniciarProcesoConValorMaximo(CInt(Math.Min(ficheros.Sum(Function(f) New FileInfo(f).Length), Integer.MaxValue)), True, 0)
                vProgreso.ActualizarProgresoGeneral("2/3")
            End If
            Using zip As New ZipOutputStream(File.Create(pathZip))
                zip.SetLevel(9)
                Dim bloque(kBytesBloque - 1) As Byte
                For Each fichero As String In ficheros
                    ' Entries hold only the file name, so the folder structure is lost in the
                    ' archive.
                    Dim entrada As New ZipEntry(Path.GetFileName(fichero))
                    entrada.DateTime = File.GetLastWriteTime(fichero)
                    entrada.CompressionMethod = CompressionMethod.Deflated
                    zip.PutNextEntry(entrada)
                    Using fs As FileStream = File.OpenRead(fichero)
                        Do
                            Dim leidos As Integer = fs.Read(bloque, 0, bloque.Length)
                            If leidos = 0 Then Exit Do
                            zip.Write(bloque, 0, leidos)
                            ' Cancellation is checked after each 64 KiB block. The Return leaves
                            ' through the Using blocks, which close the streams, and then through
                            ' Finally, which deletes the ZIP.
                            If vProgreso IsNot Nothing AndAlso Not vProgreso.ActualizarProgreso(Path.GetFileName(pathZip), leidos) Then
                                resultado = eCodigoRetorno.CanceladoPorElUsuario
                                Return resultado
                            End If
                        Loop
                    End Using
                    zip.CloseEntry()
                Next
                zip.Finish()
            End Using
            resultado = eCodigoRetorno.Correcto
        Catch ex As Exception
            caderror = ex.Message
        Finally
            If vProgreso IsNot Nothing Then vProgreso.FinalizarProceso()
            If resultado <> eCodigoRetorno.Correcto Then
                ' Errors while deleting are swallowed, so the result and caderror from the real
                ' failure are kept.
                Try
                    File.Delete(pathZip)
                Catch ex As Exception
                End Try
            End If
        End Try
        Return resultado
    End Function

    ''' <summary>
    ''' Nothing is held between calls, so there is nothing to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
