' Sends requests to a remote service over HTTPS with a client certificate and reports the outcome
' through CodigoRespuesta and DescripcionError. Each public call resets those two values, picks
' the base URL, builds a list of name/value parameters and passes it to one of two private
' senders. LlamadaServidor posts a URL-encoded form and returns the response body.
' LlamadaServidorMultiPart streams the parameters and a zip file as multipart form data while
' driving a progress object. The senders catch every exception themselves: they set the shared
' error fields and return an empty string, which the public methods turn into a False result.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Web
Imports RalvaRia.Util
Imports CORPMEeFirma

Friend Class cComunicaciones
    Implements IDisposable

    ''' <summary>
    ''' Holds one request field. The value can be changed because ConcatenaParametros overwrites it
    ''' with its URL-encoded form, so the caller's objects hold the encoded text after a form post.
    ''' </summary>
    Private Class ClasParametro
        Private _nombreParametro As String
        Private _valorParametro As String
        Public Sub New(ByVal nombre As String, ByVal valor As String)
            _nombreParametro = nombre
            _valorParametro = valor
        End Sub
        Public Property NombreParametro() As String
            Get
                Return _nombreParametro
            End Get
            Set(ByVal Value As String)
                _nombreParametro = Value
            End Set
        End Property
        Public Property ValorParametro As String
            Get
                Return _valorParametro
            End Get
            Set(ByVal Value As String)
                _valorParametro = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Outcome of the last public call. Correcto means success, EnvioCancelado means the progress
    ''' object stopped the upload, and the other values tell which kind of exception ended the
    ''' request.
    ''' </summary>
    Enum eCodigoRespuesta
        Correcto = 0
        EnvioCancelado = 1
        ExcepcionHttp = 2
        ExcepcionWeb = 3
        ExcepcionOtra = 4
    End Enum
    '--------------------------------------------------------------------------

    Private Const SOLICITUD_TRAMITE As String = "/solicitar-tramite"
    Private Const SELLO_TIEMPO As String = "/sello-tiempo"
    Private Const ENVIAR_TRAMITE As String = "/enviar-tramite"
    '--------------------------------------------------------------------------
    Private Const kSolTra_codigoAplicacion As String = "codigoAplicacion"
    Private Const kSolTra_versionAplicacion As String = "versionAplicacion"
    Private Const kSolTra_tipoSolicitud As String = "tipoSolicitud"
    '--------------------------------------------------------------------------
    Private Const kEnvTra_idTramite As String = "idTramite"
    Private Const kEnvTra_codAccesoNif As String = "codAccesoNif"
    Private Const kEnvTra_tipoRegistro As String = "tipoRegistro"
    Private Const kEnvTra_codigoRegistro As String = "codigoRegistro"
    Private Const kEnvTra_ip As String = "ip"
    Private Const kEnvTra_numEntrada As String = "numEntrada"
    Private Const kEnvTra_numeroDocumento As String = "numeroDocumento"
    Private Const kEnvTra_fechaDocumento As String = "fechaDocumento"

    ''' <summary>
    ''' Presenter fields are optional. EnviarTramite adds them only when the matching argument is
    ''' not empty.
    ''' </summary>
    Private Const kEnvTra_nombrePresentante As String = "nombrePresentante"
    Private Const kEnvTra_apellidosPresentante As String = "apellidosPresentante"
    Private Const kEnvTra_emailPresentante As String = "emailPresentante"

    Private Const kSelTie_idTramite As String = "idTramite"
    Private Const kSelTie_hash As String = "hash"
    Private Const kSelTie_algoritmo As String = "algoritmo"
    '--------------------------------------------------------------------------
    Private Const kRespuestaCuandoElEnvioConstaComoCorrecto As String = "El envío que está intentando realizar ya se llevó a cabo con éxito"
    '--------------------------------------------------------------------------
    Private _CodError As eCodigoRespuesta
    ''' <summary>
    ''' SolicitarTramite, SelladoDeTiempo and EnviarTramite reset this value at the start, and the
    ''' senders update it. Read it after one of those calls returns False to learn which failure
    ''' occurred.
    ''' </summary>
    Public ReadOnly Property CodigoRespuesta() As eCodigoRespuesta
        Get
            Return _CodError
        End Get
    End Property

    Private _DesError As String
    ''' <summary>
    ''' Holds the exception text, the server's error body, or a localized message for an empty
    ''' reply. It stays empty after success and after a cancelled upload, because the cancel path
    ''' sets only the code.
    ''' </summary>
    Public ReadOnly Property DescripcionError() As String
        Get
            Return _DesError
        End Get
    End Property

    ''' <summary>
    ''' Client certificate added to every request made by both senders, so the server can
    ''' authenticate the caller.
    ''' </summary>
    Private _certificate2 As X509Certificate2
    Public Sub New(ByVal Certificate2 As X509Certificate2)
        _certificate2 = Certificate2
    End Sub

    Private disposed As Boolean = False
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            Me.disposed = True
        End If

    End Sub
    '--------------------------------------------------------------------------


    Public Function SolicitarTramite(ByVal CodigoAplicacion As String, ByVal VersionAplicacion As String, ByVal TipoSolicitud As String, ByRef XMLeDoc As String) As Boolean
        ' Reset first, so the properties describe only this call and not an earlier failure.
        _CodError = eCodigoRespuesta.Correcto
        _DesError = String.Empty

        Dim ListaParametros As New List(Of ClasParametro)
        Dim XMLeDocAux As String

        ' The development override replaces the service URL whenever ValorNulo does not treat it
        ' as empty. The same rule is repeated in each public method.
        Dim UrlBase As String = Configuracion.Servicio.UrlBase
        If Not ValorNulo(Configuracion.Desarrollo.ForzarUrlBase) Then
            UrlBase = Configuracion.Desarrollo.ForzarUrlBase
        End If

        ListaParametros.Add(New ClasParametro(kSolTra_codigoAplicacion, CodigoAplicacion))
        ListaParametros.Add(New ClasParametro(kSolTra_versionAplicacion, VersionAplicacion))
        ListaParametros.Add(New ClasParametro(kSolTra_tipoSolicitud, TipoSolicitud))

        ' LlamadaServidor returns an empty string on failure, so the error code, not the text,
        ' decides the result. XMLeDoc is left untouched when the call fails.
        XMLeDocAux = LlamadaServidor(
                                       UrlBase & SOLICITUD_TRAMITE,
                                       ListaParametros
                                    )
        If _CodError <> eCodigoRespuesta.Correcto Then
            Return False
        End If
        XMLeDoc = XMLeDocAux
        Return True
    End Function

    Public Function SelladoDeTiempo(ByVal Id_Tramite As String, ByVal Hash As String, ByVal Algoritmo As String, ByRef TimeStampToken As String) As Boolean
        _CodError = eCodigoRespuesta.Correcto
        _DesError = String.Empty

        Dim UrlBase As String = Configuracion.Servicio.UrlBase
        If Not ValorNulo(Configuracion.Desarrollo.ForzarUrlBase) Then
            UrlBase = Configuracion.Desarrollo.ForzarUrlBase
        End If

        Dim ListaParametros As List(Of ClasParametro) = New List(Of ClasParametro)()
        ' The first field uses kEnvTra_idTramite, whose text is the same as kSelTie_idTramite, so
        ' the form name sent is idTramite either way.
        ListaParametros.Add(New ClasParametro(kEnvTra_idTramite, Id_Tramite))
        ListaParametros.Add(New ClasParametro(kSelTie_hash, Hash))
        ListaParametros.Add(New ClasParametro(kSelTie_algoritmo, Algoritmo))

        ' Unlike the other methods, the ByRef output is assigned before the check. A failed call
        ' therefore hands the caller an empty string rather than leaving its variable unchanged.
        TimeStampToken = LlamadaServidor(
                                            UrlBase & SELLO_TIEMPO,
                                            ListaParametros
                                        )
        If _CodError <> eCodigoRespuesta.Correcto Then
            Return False
        End If
        Return True
    End Function

    Public Function EnviarTramite(
                                            ByVal Id_Tramite As String,
                                            ByVal CodAccesoNif As String,
                                            ByVal TipoRegistro As String,
                                            ByVal CodgoRegistro As String,
                                            ByVal RutaZip As String,
                                            ByVal NumeroDocumento As String,
                                            ByVal FechaDocumento As String,
                                            ByVal NombreConfirmado As String,
                                            ByVal ApellidosConfirmados As String,
                                            ByVal CorreoElectronicoConfirmado As String,
                                            ByRef vProgreso As cProgreso,
                                            ByRef XMLeDocNE As String,
                                            ByRef SeHaCompletadoEnvioTramite As Boolean
                                ) As Boolean

        _CodError = eCodigoRespuesta.Correcto
        _DesError = String.Empty
        ' Both outputs are cleared first, so a failure before the upload finishes leaves them
        ' empty and False.
        XMLeDocNE = String.Empty

        SeHaCompletadoEnvioTramite = False

        Dim UrlBase As String = Configuracion.Servicio.UrlBase
        If Not ValorNulo(Configuracion.Desarrollo.ForzarUrlBase) Then
            UrlBase = Configuracion.Desarrollo.ForzarUrlBase
        End If

        Dim ListaParametros As New List(Of ClasParametro)
        ' Takes the first IPv4 address of the local host. If the host has none, calling ToString
        ' on Nothing throws here, outside any handler, so the exception reaches the caller instead
        ' of setting CodigoRespuesta.
        Dim IPv4 As String = Dns.GetHostEntry(My.Computer.Name).AddressList.FirstOrDefault(Function(i) i.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork).ToString
        ListaParametros.Add(New ClasParametro(kEnvTra_idTramite, Id_Tramite))
        ListaParametros.Add(New ClasParametro(kEnvTra_codAccesoNif, CodAccesoNif))
        ListaParametros.Add(New ClasParametro(kEnvTra_tipoRegistro, TipoRegistro))
        ListaParametros.Add(New ClasParametro(kEnvTra_codigoRegistro, CodgoRegistro))
        ListaParametros.Add(New ClasParametro(kEnvTra_ip, IPv4))
        ' In Visual Basic, a Nothing string compares equal to String.Empty. These guards therefore
        ' skip both Nothing and empty arguments, and those fields are left out of the request
        ' entirely.
        If NumeroDocumento <> String.Empty Then ListaParametros.Add(New ClasParametro(kEnvTra_numeroDocumento, NumeroDocumento))
        If FechaDocumento <> String.Empty Then ListaParametros.Add(New ClasParametro(kEnvTra_fechaDocumento, FechaDocumento))

        If NombreConfirmado <> String.Empty Then ListaParametros.Add(New ClasParametro(kEnvTra_nombrePresentante, NombreConfirmado))
        If ApellidosConfirmados <> String.Empty Then ListaParametros.Add(New ClasParametro(kEnvTra_apellidosPresentante, ApellidosConfirmados))
        If CorreoElectronicoConfirmado <> String.Empty Then ListaParametros.Add(New ClasParametro(kEnvTra_emailPresentante, CorreoElectronicoConfirmado))

        ' SeHaCompletadoEnvioTramite is passed through by reference and becomes True once the
        ' whole zip has been written. It stays True even if reading the response fails afterwards,
        ' so the caller can tell an upload that reached the server from one that did not.
        Dim XMLeDocAux As String = LlamadaServidorMultiPart(
                                                                    UrlBase & ENVIAR_TRAMITE,
                                                                    ListaParametros, RutaZip,
                                                                    vProgreso,
                                                                    SeHaCompletadoEnvioTramite
                                                            )
        If _CodError <> eCodigoRespuesta.Correcto Then
            Return False
        End If
        ' When the server replied with the already-sent message, the code is reset to Correcto but
        ' the body is empty. This method then returns True with an empty XMLeDocNE.
        XMLeDocNE = XMLeDocAux
        Return True
    End Function

    Public Function ConsultarTramiteNOEXISTE(
                                                ByVal CodigoAplicacion As String,
                                                ByVal VersionAplicacion As String,
                                                ByVal TipoSolicitud As String,
                                                ByVal IdTramite As String,
                                                ByRef XMLeDocNE As String
                                            ) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Posts the parameters as a URL-encoded form and returns the whole response body as text. Any
    ''' failure yields an empty string, with the reason stored in _CodError and _DesError.
    ''' </summary>
    Private Function LlamadaServidor(ByVal url As String, ByVal listaParametros As List(Of ClasParametro)) As String
        Dim objHttpRequest As HttpWebRequest = Nothing
        Dim objStream As IO.Stream = Nothing
        Dim objHttpResponse As WebResponse = Nothing
        Dim XMLeRetornoSolicitud As String = String.Empty


        Try
            ' The configured encoding is used for the body bytes here and again by
            ' ConcatenaParametros for URL-encoding, so the two stay consistent.
            Dim strEncoding As Encoding = Encoding.GetEncoding(Configuracion.Servicio.Encoding)
            Dim strParametros As String = ConcatenaParametros(listaParametros)
            Dim PostData As Byte() = strEncoding.GetBytes(strParametros)

            objHttpRequest = CType(WebRequest.Create(url), HttpWebRequest)
            objHttpRequest.ClientCertificates.Add(_certificate2)
            objHttpRequest.KeepAlive = True

            objHttpRequest.Method = "POST"
            objHttpRequest.Headers.Clear()

            objHttpRequest.Timeout = Configuracion.Servicio.MiliSegundosTimeOutTotal
            ' ContentLength is taken from the encoded bytes, which is exactly what is written to
            ' the request stream below.
            objHttpRequest.ContentLength = PostData.Length

            objHttpRequest.ContentType = "application/x-www-form-urlencoded"  'Indica que se posteará un formulario sin ficheros incrustados

            ' This callback is process-wide, so it also governs other HTTPS requests in the
            ' process. It accepts a server certificate only when there are no SSL policy errors.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)

            objHttpRequest.GetRequestStream.Write(PostData, 0, PostData.Length)
            objHttpRequest.GetRequestStream.Close()

            ' The inner handlers cover the response phase. The outer ones catch failures earlier,
            ' such as an unknown encoding name, URL creation or writing the body.
            Try
                objHttpResponse = objHttpRequest.GetResponse()
                Using objHttpResponseStream As IO.Stream = objHttpResponse.GetResponseStream()
                    Using objStreamReader As New System.IO.StreamReader(objHttpResponseStream)
                        XMLeRetornoSolicitud = objStreamReader.ReadToEnd
                    End Using
                End Using
                ' A reply with no content counts as a failure, even though the HTTP exchange
                ' itself succeeded.
                If ValorNulo(XMLeRetornoSolicitud) Then
                    _CodError = eCodigoRespuesta.ExcepcionOtra
                    _DesError = Idioma.ObtenerMensaje(cIdioma.enumMensajes.RespuestaDelServicioSinContenido, Nothing, Nothing, Nothing)
                    Return String.Empty
                End If

            Catch ex_http As HttpException
                _CodError = eCodigoRespuesta.ExcepcionHttp
                _DesError = ex_http.Message
                Return String.Empty
            Catch ex_web As WebException
                GestionarErrorWebExcepction(ex_web)
                Return String.Empty
            End Try

            Return XMLeRetornoSolicitud

        Catch ex_http As HttpException
            _CodError = eCodigoRespuesta.ExcepcionHttp
            _DesError = ex_http.Message
            Return String.Empty
        Catch ex_web As WebException
            GestionarErrorWebExcepction(ex_web)
            Return String.Empty
        Catch ex As Exception
            _CodError = eCodigoRespuesta.ExcepcionOtra
            _DesError = ex.Message
            Return String.Empty
        Finally
            ' Cleanup runs on every path, including the early returns, and its own errors are
            ' swallowed so they cannot replace the result already chosen.
            Try
                If Not objHttpRequest Is Nothing Then
                    objHttpRequest.Abort()
                    objHttpRequest = Nothing
                End If
                If Not objStream Is Nothing Then
                    objStream.Close()
                    objStream.Dispose()
                    objStream = Nothing
                End If
                If Not objHttpResponse Is Nothing Then
                    objHttpResponse.Close()
                    objHttpResponse.Dispose()
                    objHttpResponse = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Builds a multipart body by hand: one part per parameter, then the zip file as a part named
    ''' zip, then the closing boundary. The total length is computed in advance, and the file is
    ''' streamed in chunks while the progress object is updated and can cancel the send.
    ''' </summary>
    Private Function LlamadaServidorMultiPart(
                                                ByVal url As String,
                                                ByVal listaParametros As List(Of ClasParametro),
                                                ByVal pathficherozip As String,
                                                ByRef vProgreso As cProgreso,
                                                ByRef SeHaCompletadoEnvioTramite As Boolean
                                            ) As String

        Dim XMLeRetornoSolicitud As String = String.Empty
        Dim objHttpRequest As HttpWebRequest = Nothing
        Dim objStream As IO.Stream = Nothing
        Dim objHttpResponse As WebResponse = Nothing

        Try
            ' Tamaño del archivo que se va a enviar
            Dim flInfo = New FileInfo(pathficherozip)
            Dim TamañoArchivo As Long = flInfo.Length

            If Not vProgreso Is Nothing Then
                ' The progress maximum is the file size in bytes, so each chunk reports the number
                ' of bytes just read. The CInt conversion limits this to files that fit in an
                ' Integer.
                vProgreso.IniciarProcesoConValorMaximo(CInt(TamañoArchivo), Configuracion.EnviarTramiteCancelable, Configuracion.SegundosTramiteCancelable)
                vProgreso.ActualizarProgresoGeneral("3/3")
            End If

            Dim Sep As String = Environment.NewLine

            Dim strEncoding As Encoding = Encoding.GetEncoding(Configuracion.Servicio.Encoding)
            ' The boundary is a run of dashes followed by the current tick count in hex, which
            ' makes it unlikely to appear inside the parts.
            Dim boundary As String = "---------------------------" & DateTime.Now.Ticks.ToString("x")
            Dim Separador1 As Byte() = strEncoding.GetBytes("--" & boundary & vbCrLf)
            '--------------------------------------------------------------------------------------------------------------
            objHttpRequest = CType(WebRequest.Create(url), HttpWebRequest)
            objHttpRequest.ClientCertificates.Add(_certificate2)
            objHttpRequest.KeepAlive = False

            objHttpRequest.Method = "POST"
            objHttpRequest.Headers.Clear()
            objHttpRequest.ContentType = "multipart/form-data; boundary=" & boundary

            ' Timeout limits the wait for the request stream and the response. ReadWriteTimeout
            ' limits each individual write of the body.
            objHttpRequest.Timeout = Configuracion.Servicio.MiliSegundosTimeOutMultipartTotal
            objHttpRequest.ReadWriteTimeout = Configuracion.Servicio.MiliSegundosTimeOutMultipart

            System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)


            '----------------------------------------------------------------------------------------------------------
            Dim LengContenido As Long = 0

            ' Example with a two-character newline and a single-byte encoding: the field ip with
            ' value a becomes the 41-character disposition line, two newlines, a, and CRLF, which
            ' is 48 bytes, plus the separator in front of it.
            Dim AuxFormatoHeaderAdicional As String = "Content-Disposition: form-data; name=""{0}""" & Sep & Sep & "{1}" & vbCrLf

            For Each vClasParametro As ClasParametro In listaParametros
                LengContenido += Separador1.Length
                Dim AuxHeaderAdicional As String = String.Format(
                                                                    AuxFormatoHeaderAdicional,
                                                                    vClasParametro.NombreParametro,
                                                                    vClasParametro.ValorParametro
                                                                )
                Dim AuxContenidoBytes As Byte() = strEncoding.GetBytes(AuxHeaderAdicional)
                LengContenido += AuxContenidoBytes.Length
            Next
            ' One more separator precedes the file part, matching the write right after the
            ' parameter loop.
            LengContenido += Separador1.Length

            Dim AuxFormatoFicheroHeader As String = "Content-Disposition: form-data; name=""{0}""; filename=""{1}""" & Sep & "Content-Type: {2}" & Sep & Sep
            Dim AuxContentType As String = "application/zip"
            Dim AuxFicheroHeader As String = String.Format(AuxFormatoFicheroHeader, "zip", Path.GetFileName(pathficherozip), AuxContentType)
            Dim FicheroHeader As Byte() = strEncoding.GetBytes(AuxFicheroHeader)
            LengContenido += FicheroHeader.Length
            LengContenido += TamañoArchivo

            ' The footer starts with a newline, which ends the file bytes before the final
            ' boundary with trailing dashes.
            Dim FooterLenGth As Byte() = strEncoding.GetBytes(Sep & "--" & boundary & "--")
            LengContenido += FooterLenGth.Length
            '----------------------------------------------------------------------------------------------------------
            objHttpRequest.ContentLength = LengContenido
            '----------------------------------------------------------------------------------------------------------

            objStream = objHttpRequest.GetRequestStream()

            For Each vClasParametro As ClasParametro In listaParametros
                objStream.Write(Separador1, 0, Separador1.Length)
                Dim AuxHeaderAdicional As String = String.Format(
                                                                    AuxFormatoHeaderAdicional,
                                                                    vClasParametro.NombreParametro,
                                                                    vClasParametro.ValorParametro
                                                                )
                Dim AuxContenidoBytes As Byte() = strEncoding.GetBytes(AuxHeaderAdicional)
                objStream.Write(AuxContenidoBytes, 0, AuxContenidoBytes.Length)
            Next

            objStream.Write(Separador1, 0, Separador1.Length)

            objStream.Write(FicheroHeader, 0, FicheroHeader.Length)

            ' Visual Basic arrays are declared by their upper bound, so subtracting one gives a
            ' buffer of exactly BytesBufferEnvio bytes.
            Dim LongitudMinReadBytes As Integer = Configuracion.Servicio.BytesBufferEnvio - 1
            Dim bin(LongitudMinReadBytes) As Byte
            Dim read As Integer = 0

            Using fsArchivo As New FileStream(pathficherozip, FileMode.Open, FileAccess.Read)
                Do
                    read = fsArchivo.Read(bin, 0, bin.Length)
                    ' Progress is checked after every read, including the final zero-byte read. If
                    ' ActualizarProgreso returns False, the method stops with EnvioCancelado, and
                    ' the Finally block aborts the partly sent request.
                    If Not vProgreso Is Nothing AndAlso Not vProgreso.ActualizarProgreso(
                                                                                            "Enviando",
                                                                                            read
                                                                                            ) Then
                        _CodError = eCodigoRespuesta.EnvioCancelado
                        Return String.Empty
                    End If
                    If read = 0 Then Exit Do
                    objStream.Write(bin, 0, read)
                Loop
                fsArchivo.Close()
            End Using

            objStream.Write(FooterLenGth, 0, FooterLenGth.Length)

            objStream.Close()

            If Not vProgreso Is Nothing Then vProgreso.FinalizarProceso()

            ' Set only after the footer is written and the stream closed, meaning the server has
            ' received the full body.
            SeHaCompletadoEnvioTramite = True

            ' While waiting for the reply, the progress display switches to an indeterminate mode
            ' with a waiting message.
            If Not vProgreso Is Nothing Then
                vProgreso.IniciarProcesoSinValorMaximo(False, 0)
                vProgreso.ActualizarProgreso(
                                                Idioma.ObtenerMensaje(cIdioma.enumMensajes.ObteniendoRespuestaTramite, Nothing, Nothing, Nothing),
                                                1
                                            )
                vProgreso.ActualizarProgresoGeneral("")
            End If

            Try
                ' A separate response timeout applies from here, because the upload can finish
                ' long before the server answers.
                objHttpRequest.Timeout = Configuracion.Servicio.MiliSegundosTimeOutMultipartResponse
                objHttpResponse = objHttpRequest.GetResponse()
                objHttpRequest.Timeout = Configuracion.Servicio.MiliSegundosTimeOutMultipartResponse * 2
                Using objHttpResponseStream As IO.Stream = objHttpResponse.GetResponseStream()
                    Using objStreamReader As New System.IO.StreamReader(objHttpResponseStream)
                        XMLeRetornoSolicitud = objStreamReader.ReadToEnd
                    End Using
                End Using

            Catch ex_http As HttpException
                _CodError = eCodigoRespuesta.ExcepcionHttp
                _DesError = ex_http.Message
                Return String.Empty
            Catch ex_web As WebException
                GestionarErrorWebExcepction(ex_web)
                ' The server rejects a repeat submission with an error whose body is exactly this
                ' constant. That case is treated as success, with no response text to return.
                If _DesError = kRespuestaCuandoElEnvioConstaComoCorrecto Then
                    _CodError = eCodigoRespuesta.Correcto
                End If
                Return String.Empty
            End Try

            Return XMLeRetornoSolicitud

        Catch ex_http As HttpException
            _CodError = eCodigoRespuesta.ExcepcionHttp
            _DesError = ex_http.Message
            Return String.Empty
        Catch ex_web As WebException
            GestionarErrorWebExcepction(ex_web)
            Return String.Empty
        Catch ex As Exception
            _CodError = eCodigoRespuesta.ExcepcionOtra
            _DesError = ex.Message
            Return String.Empty
        Finally
            Try
                ' FinalizarProceso also runs here, so the progress display is closed on every
                ' path, including cancellation and exceptions.
                If Not vProgreso Is Nothing Then vProgreso.FinalizarProceso()
                If Not objHttpRequest Is Nothing Then
                    objHttpRequest.Abort()
                    objHttpRequest = Nothing
                End If
                If Not objStream Is Nothing Then
                    objStream.Close()
                    objStream.Dispose()
                    objStream = Nothing
                End If
                If Not objHttpResponse Is Nothing Then
                    objHttpResponse.Close()
                    objHttpResponse.Dispose()
                    objHttpResponse = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Accepts the server only when the TLS handshake reports no policy errors of any kind.
    ''' </summary>
    Private Function ValidateServerCertificate(sender As Object, certificate As X509Certificate, chain As X509Chain, erroresSsl As System.Net.Security.SslPolicyErrors) As Boolean
        Return erroresSsl = System.Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Sets ExcepcionWeb with the status and message, for example "ProtocolError: ..." or "Timeout:
    ''' ...". If the server sent an error body that is not empty, that body replaces the
    ''' description, and LlamadaServidorMultiPart relies on this when it compares against the
    ''' already-sent text.
    ''' </summary>
    Private Sub GestionarErrorWebExcepction(ex_web As WebException)
        Try

            _CodError = eCodigoRespuesta.ExcepcionWeb
            _DesError = ex_web.Status.ToString & ": " & ex_web.Message
            Dim objWebResponse As WebResponse = ex_web.Response
            If Not objWebResponse Is Nothing Then
                ' If the response is not an HttpWebResponse, this cast throws. The empty handler
                ' then keeps the status-and-message description set above.
                Dim objHttpWebResponse = CType(objWebResponse, HttpWebResponse)
                Dim reader As StreamReader
                ' The charset declared in the response is used when there is one. Otherwise the
                ' reader detects the encoding from a byte order mark.
                If Not ValorNulo(objHttpWebResponse.CharacterSet) Then
                    reader = New StreamReader(objWebResponse.GetResponseStream, Encoding.GetEncoding(objHttpWebResponse.CharacterSet))
                Else
                    reader = New StreamReader(objWebResponse.GetResponseStream, True)
                End If
                Using reader
                    Dim st As String = reader.ReadToEnd()
                    If Not ValorNulo(st) Then
                        _DesError = st
                    End If
                    reader.Close()
                End Using

                objWebResponse.Close()
                objWebResponse.Dispose()
            End If
        Catch ex2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Joins the parameters as name=value pairs separated by ampersands, URL-encoding only the
    ''' values. For example, codigoAplicacion "A B" and tipoSolicitud "x" give
    ''' codigoAplicacion=A+B&amp;tipoSolicitud=x.
    ''' </summary>
    Private Function ConcatenaParametros(listaParamtros As List(Of ClasParametro)) As String
        Dim boolPrimero As Boolean = True
        Dim ListaConcatenada As String = String.Empty
        ' A Nothing or empty list yields an empty string, which is then posted as a zero-length
        ' body.
        If Not listaParamtros Is Nothing AndAlso listaParamtros.Count > 0 Then
            For Each vClasParametro As ClasParametro In listaParamtros
                vClasParametro.ValorParametro = HttpUtility.UrlEncode(vClasParametro.ValorParametro, Encoding.GetEncoding(Configuracion.Servicio.Encoding))
                If boolPrimero Then
                    ListaConcatenada = vClasParametro.NombreParametro & "=" & vClasParametro.ValorParametro
                    boolPrimero = False
                Else
                    ListaConcatenada = ListaConcatenada & "&" & vClasParametro.NombreParametro & "=" & vClasParametro.ValorParametro
                End If
            Next
        End If
        Return ListaConcatenada
    End Function


End Class
