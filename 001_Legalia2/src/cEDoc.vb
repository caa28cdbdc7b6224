''' <summary>
''' Builds the eDoc XML request for a book-legalization filing, sends it through the RalvaRia
''' signing and sending service, and records the outcome in mlform.Datos. EnviarPorServicio drives
''' the flow. On a first send it checks the ZIP and the attachments, then calls GenerareDocInicial.
''' GenerareDocInicial validates the fields with CompruebaTodosLosNodos, then writes the XML in one
''' pass through a single Util.XmlTexto by calling the Generar* methods in the order the elements
''' must nest. The service's reply XML is read back into mlform.Datos and saved with
''' GuardaDatosGenerales, both after a success and after a retryable failure, so that a later call
''' with EsReenvio set can resend using those stored values.
''' </summary>
Friend Class ceDoc

    ' Respuesta del servicio
    Private Const kRespuestaRalvaRiaRespuesta As String = "RalvaRia-Respuesta"
    ''' <summary>
    ''' Each of these constants is an element name looked up by Util.XmlTexto.LeeNodo in the reply
    ''' XML that FirmaEnvio or Reenvio returns.
    ''' </summary>
    Private Const kRespuestaCodigoRespuesta As String = "CodigoRespuesta"
    Private Const kRespuestaDescripcionRespuesta As String = "DescripcionRespuesta"
    Private Const kRespuestaIdTramite As String = "Id_Tramite"
    Private Const kRespuestaNombreFicheroDPRZip As String = "NombreFicheroDPRZip"
    Private Const kRespuestaNombreFicheroNE As String = "NombreFicheroNE"
    Private Const kRespuestaNombreFicheroAcuseEntrada As String = "NombreFicheroAcuseEntrada"
    Private Const kRespuestaEnvioReintentable As String = "EnvioReintentable"
    Private Const kRespuestaCodAccesoNif As String = "CodAccesoNif"
    Private Const kRespuestaPresentanteNombreConfirmado As String = "PresentanteNombreConfirmado"
    Private Const kRespuestaPresentanteApellidosConfirmados As String = "PresentanteApellidosConfirmados"
    Private Const kRespuestaPresentanteCorreoElectronicoConfirmado As String = "PresentanteCorreoElectronicoConfirmado"

    ''' <summary>
    ''' codigoRespuesta comes from RalvaRia and is compared with these members by numeric value.
    ''' Each value here must stay equal to the code the service returns, or the checks at 129, 151
    ''' and 172 stop matching.
    ''' </summary>
    Private Enum eCodigoRespuesta
        Correcta = 0 ' La ejecución del método ha ido correctamente
        ErrorParametrosEntrada = 1 ' Error por argumento(s), o bien porque éstos son incompletos o tienen formato incorrecto
        ErroreDocEntrada = 2 ' Problemas accediendo al fichero o servicio de eDoc de entrada
        ErrorTamanioMaximoSuperado = 3 ' Tamaño máximo superado
        ErrorSolicitarTramite = 4 ' Error al pedir trámite, el usuario no está autenticado por otros medios, no tiene certificado digital en su equipo o no tiene permisos.
        ErroreDocRespuestaSolicitarTramite = 5 ' El eDoc recibido como respuesta al trámite tiene errores o el servicio no está accesible.
        ErrorSeleccionCertificados = 6 ' Error al seleccionar certificados
        ErrorConfirmacionEnvio = 7 ' Error al confirmar estado del envío
        ErrorFirmaEnvio = 8 ' Error en la firma de DPRes, falta de recursos o datos
        ErrorFirmareDocMemoriaInsuficiente = 9 ' Error al firmar eDoc, espacio en memoria insuficiente
        ErrorFirmareDocSolicitarTimeStamp = 10 ' Error al firmar eDoc, error al solicitar timestamp
        ErrorFirmareDocOtro = 11 ' Error al firmar eDoc, otros errores
        ErrorGenerarZip = 12 ' Error al generar ZIP con la firma de DPRes
        ErrorEnviarTramite = 13 ' Error al enviar trámite, fallos en el servicio o problemas con la conexión
        ErrorProcesarRespuestaEnvioTramiteCorrecto = 14 ' Error al procesar la respuesta al envío, en el servicio se ha realizado el trámite de forma correcta
        ''' <summary>
        ''' EnviarPorServicio counts this code as a completed submission. It stores the returned
        ''' identifiers exactly as on success, but it still shows a warning and returns False.
        ''' </summary>
        ErrorEnvioTramiteCorrectoSinNE = 15 ' El envío ha sido correcto pero no ha sido posible obtener la nota de entrada

        ' Códigos de respuesta que indican que el usuario ha pulsado Cancelar o ha dejado pasar el tiempo de espera y los diálogos se han cerrado automáticamente
        SeleccionCertificadosCancelado = 100 ' Diálogo cerrado por el usuario o vencimiento de tiempo de espera 
        ''' <summary>
        ''' Together with SeleccionCertificadosCancelado above, the cancellation codes share a
        ''' single Case in EnviarPorServicio. That Case returns False without showing any message.
        ''' </summary>
        ConfirmacionEnvioCancelado = 101 ' Diálogo cerrado por el usuario o vencimiento de tiempo de espera
        FirmareDocCancelada = 102 ' Diálogo cerrado por el usuario o vencimiento de tiempo de espera
        GenerarZipCancelado = 103 ' Diálogo cerrado por el usuario o vencimiento de tiempo de espera
        EnviarTramiteCancelado = 104 ' Diálogo cerrado por el usuario o vencimiento de tiempo de espera

        ''' <summary>
        ''' Any code not matched explicitly, this one included, reaches the Case Else in
        ''' EnviarPorServicio and shows the generic ErrorAlEnviarTramite message with the service's
        ''' description.
        ''' </summary>
        ErrorNoContemplado = 999 ' No está previsto como retorno del método
    End Enum

    ''' <summary>
    ''' Returns True only when the service reports success and the entry note was obtained. Every
    ''' other path returns False, and all of them except cancellation and the already-sent guard
    ''' report something to the user. EsReenvio = False builds a fresh eDoc and signs and sends it.
    ''' EsReenvio = True skips generation and resends mlform.PathFicheroEnviado, using the NIF
    ''' access code and confirmed presenter data stored by an earlier call.
    ''' </summary>
    Public Function EnviarPorServicio(EsReenvio As Boolean) As Boolean
        ' Only the first-send branch assigns a path here, so on a resend this stays an empty
        ' string.
        Dim eDocPath As String = ""
        Dim objFirmaEnvio As New RalvaRia.FirmaEnvio
        Dim xmlRespuesta As String = String.Empty
        ' The service call fills this ByRef argument. Its numeric value is then compared against
        ' the local eCodigoRespuesta members.
        Dim codigoRespuesta As RalvaRia.FirmaEnvio.eCodigoRespuesta
        Dim idTramite As String = String.Empty
        Dim descripcionRespuesta As String = String.Empty
        Dim reintentable As String = String.Empty
        Dim nombreFicheroDPRZip As String = String.Empty
        Dim nombreFicheroNE As String = String.Empty
        Dim nombreFicheroAcuseEntrada As String = String.Empty
        Dim envioCorrecto As Boolean
        Dim codAccesoNif As String = String.Empty
        Dim PresentanteNombreConfirmado As String = String.Empty
        Dim PresentanteApellidosConfirmados As String = String.Empty
        Dim PresentanteCorreoElectronicoConfirmado As String = String.Empty

        Dim xmlU As New Util.XmlTexto

        Try

            ' Refuses a second submission once the stored state says the service already accepted
            ' this filing.
            If mlform.Datos.EstadoeEnvio = cDatos.eEstadoEnvio.EnviadaPorServicioCorrectamente Then
                mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.EnvioServicioYaRealizado)
                Return False
            End If

            If Not EsReenvio Then

                ' The ZIP to be signed must already exist on disk. GenerarDocumentos lists this
                ' path as the first Fichero of the eDoc.
                If Not System.IO.File.Exists(mlform.PathFicheroZip) Then
                    mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, mlform.PathFicheroZip)
                    Return False
                End If

                ' Attachment validation failing ends the send here, with no extra message added by
                ' this method.
                If Not mlform.Adjuntos.Valida() Then
                    Return False
                End If

                eDocPath = mlform.PathFicheroeDocInicial
                ' The previous eDoc file is removed before regenerating. If it cannot be deleted,
                ' the method stops rather than risk sending a stale request.
                If Not Util.Ficheros.FicheroBorra(eDocPath) Then
                    mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.ErrorAlBorrarFichero, eDocPath)
                    Return False
                End If
                ' GenerareDocInicial reports its own errors, so a False here just aborts.
                If Not GenerareDocInicial(eDocPath) Then
                    Return False
                End If

            End If

            If Not EsReenvio Then
                ' The response code and the raw reply XML come back through the last two ByRef
                ' arguments. The Boolean result is the service's own success flag.
                envioCorrecto = objFirmaEnvio.FirmaEnvio(MGeneral.Configuracion.ServicioEnvioCodigoAplicacion, _
                                                              MGeneral.Configuracion.Version,
                                                              MGeneral.Configuracion.ServicioEnvioTipoSolicitud, _
                                                              eDocPath, _
                                                              False, _
                                                              codigoRespuesta, _
                                                              xmlRespuesta)
            Else

                ' The stored presenter fields passed here were written into mlform.Datos by an
                ' earlier call of this method, either on success or in the retryable-failure
                ' branch below.
                envioCorrecto = objFirmaEnvio.Reenvio(MGeneral.Configuracion.ServicioEnvioCodigoAplicacion,
                                                       mlform.PathFicheroEnviado,
                                                       mlform.Datos.CodAccesoNif,
                                                       mlform.Datos.PresentanteNombreConfirmado,
                                                       mlform.Datos.PresentanteApellidosConfirmados,
                                                       mlform.Datos.PresentanteCorreoElectronicoConfirmado,
                                                           codigoRespuesta, _
                                                           xmlRespuesta)
            End If

            ' All reply fields are read before the outcome is known, because both the success
            ' branch and the retryable-failure branch store several of them.
            xmlU.LeeNodo(xmlRespuesta, kRespuestaDescripcionRespuesta, descripcionRespuesta)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaIdTramite, idTramite)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaNombreFicheroDPRZip, nombreFicheroDPRZip)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaNombreFicheroNE, nombreFicheroNE)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaNombreFicheroAcuseEntrada, nombreFicheroAcuseEntrada)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaEnvioReintentable, reintentable)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaCodAccesoNif, codAccesoNif)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaPresentanteNombreConfirmado, PresentanteNombreConfirmado)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaPresentanteApellidosConfirmados, PresentanteApellidosConfirmados)
            xmlU.LeeNodo(xmlRespuesta, kRespuestaPresentanteCorreoElectronicoConfirmado, PresentanteCorreoElectronicoConfirmado)

            ' A send that was accepted but returned no entry note is still recorded as sent.
            ' Otherwise the filing could be submitted again.
            If codigoRespuesta = eCodigoRespuesta.ErrorEnvioTramiteCorrectoSinNE Then
                envioCorrecto = True
            End If

            If envioCorrecto Then
                mlform.Datos.Enviado = System.DateTime.Now.ToString
                mlform.Datos.eDocIdTramite = idTramite
                mlform.Datos.eDocNombreFicheroEnviado = nombreFicheroDPRZip
                mlform.Datos.eDocNombreFicheroNE = nombreFicheroNE
                mlform.Datos.eDocNombreFicheroAcuseEntrada = nombreFicheroAcuseEntrada

                ' Clearing the retry flag marks that no pending resend remains for this filing.
                mlform.Datos.EnvioReintentable = "" ' Se resetea

                mlform.Datos.CodAccesoNif = codAccesoNif
                mlform.Datos.PresentanteNombreConfirmado = PresentanteNombreConfirmado
                mlform.Datos.PresentanteApellidosConfirmados = PresentanteApellidosConfirmados
                mlform.Datos.PresentanteCorreoElectronicoConfirmado = PresentanteCorreoElectronicoConfirmado

                ' Saving here persists the identifiers just copied, so they survive even when the
                ' warning below leads to a False result.
                mlform.GuardaDatosGenerales()

                ' The generated eDoc is no longer needed once the service has accepted it.
                Util.Ficheros.FicheroBorra(eDocPath)

                ' The caller gets False here even though the data were saved as sent, and the user
                ' sees a warning instead of an error.
                If codigoRespuesta = eCodigoRespuesta.ErrorEnvioTramiteCorrectoSinNE Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.EnvioCorrectoSinObtenerNE,
                                                   MessageBoxIcon.Warning)
                    Return False
                End If
                Return True
            Else
                ' A non-empty retry flag from the service means a resend is possible. The tramite
                ' id, the sent file name, the flag and the confirmed presenter data are saved, and
                ' a later EsReenvio call reads them back.
                If reintentable <> "" Then
                    mlform.Datos.eDocIdTramite = idTramite
                    mlform.Datos.eDocNombreFicheroEnviado = nombreFicheroDPRZip

                    mlform.Datos.EnvioReintentable = reintentable

                    mlform.Datos.CodAccesoNif = codAccesoNif
                    mlform.Datos.PresentanteNombreConfirmado = PresentanteNombreConfirmado
                    mlform.Datos.PresentanteApellidosConfirmados = PresentanteApellidosConfirmados
                    mlform.Datos.PresentanteCorreoElectronicoConfirmado = PresentanteCorreoElectronicoConfirmado

                    mlform.GuardaDatosGenerales()
                End If

                ' Memory and input-eDoc errors get dedicated messages carrying the service's
                ' description. Cancellations stay silent, and everything else shows the generic
                ' send error.
                Select Case codigoRespuesta
                    Case eCodigoRespuesta.ErrorFirmareDocMemoriaInsuficiente
                        mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.MemoriaInsuficienteFirma, descripcionRespuesta)
                    Case eCodigoRespuesta.ErroreDocEntrada
                        mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.Excepcion, descripcionRespuesta)
                    Case eCodigoRespuesta.SeleccionCertificadosCancelado,
                        eCodigoRespuesta.ConfirmacionEnvioCancelado,
                        eCodigoRespuesta.FirmareDocCancelada,
                        eCodigoRespuesta.GenerarZipCancelado,
                        eCodigoRespuesta.EnviarTramiteCancelado
                        Return False
                    Case Else
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlEnviarTramite,
                                                       MessageBoxIcon.Error,
                                                       Nothing,
                                                       descripcionRespuesta)
                End Select
                Return False
            End If
        Catch ex As Exception
            ' Any exception, including one from the service call or from XML reading, is reported
            ' with its message and yields False.
            mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.Excepcion, ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Extracts the digits used for the Hoja element. For "M-12345": the string is not numeric,
    ''' InStr finds the dash at 1-based position 2, and Substring(2, 5) gives "12345". If the text
    ''' after the first dash is not numeric, as in "AB-12C", digits are taken from the whole string,
    ''' giving "12". A string that is already numeric still passes through DameNumeros.
    ''' </summary>
    Public Function DameHojaeDoc(HojaLegalia As String) As String
        Dim hojaeDoc As String
        If IsNumeric(HojaLegalia) Then
            hojaeDoc = DameNumeros(HojaLegalia)
        Else
            Dim PosicionGuion As Integer
            Dim CadenaPosteriorAGuion As String
            ' InStr is 1-based, so PosicionGuion is also the 0-based index of the character after
            ' the dash, which is why it is passed straight to Substring.
            PosicionGuion = InStr(HojaLegalia, "-", CompareMethod.Text)
            If PosicionGuion > 0 Then
                CadenaPosteriorAGuion = HojaLegalia.Substring(PosicionGuion, HojaLegalia.Length - PosicionGuion)
                If IsNumeric(CadenaPosteriorAGuion) Then
                    hojaeDoc = DameNumeros(CadenaPosteriorAGuion)
                    Return hojaeDoc
                End If
            End If
            hojaeDoc = DameNumeros(HojaLegalia)
        End If
        Return hojaeDoc
    End Function
    ''' <summary>
    ''' Splits an entry reference written as libro/año/número into its three parts. "7/20/345" gives
    ''' "7", "20" and "345". Because empty entries are removed, "7//345" gives libro "7" and anyo
    ''' "345", with numero left empty. Parts after the third are ignored.
    ''' </summary>
    Public Sub DameDatosEntrada(entrada As String, ByRef libro As String, ByRef anyo As String, ByRef numero As String)
        Dim aDatosEntrada() As String

        ' The outputs are reset first, so parts missing from the input come back as empty strings,
        ' never as the caller's old values.
        libro = String.Empty
        anyo = String.Empty
        numero = String.Empty

        aDatosEntrada = entrada.Split("/".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        If aDatosEntrada.Length > 0 Then
            libro = aDatosEntrada(0)
        End If
        If aDatosEntrada.Length > 1 Then
            anyo = aDatosEntrada(1)
        End If
        If aDatosEntrada.Length > 2 Then
            numero = aDatosEntrada(2)
        End If

    End Sub
    ''' <summary>
    ''' Returns True only after the whole document has been written to pathficherodestino.
    ''' Validation runs before any XML is produced. Each Generar* step appends to the same writer,
    ''' so their order fixes the element order and nesting, and a failed step leaves no file
    ''' written.
    ''' </summary>
    Private Function GenerareDocInicial(pathficherodestino As String) As Boolean
        Dim ok As Boolean = False
        Dim xmlU As New Util.XmlTexto

        Try


            If Not CompruebaTodosLosNodos() Then
                Return False
            End If

            If Not GenerarCabeceraYComienzo(xmlU) Then
                Return False
            End If
            If Not GenerarIdentificacionPresentante(xmlU) Then
                Return False
            End If

            If Not GenerarDatosFacturacion(xmlU) Then
                Return False
            End If

            If Not GenerarObjetos(xmlU) Then
                Return False
            End If

            If Not GenerarIdentificacion_Documento(xmlU) Then
                Return False
            End If


            ' These close the Envio_Tramite and Datos_PRIVADO elements opened by
            ' GenerarCabeceraYComienzo. Documentos is therefore written directly under the root
            ' element, outside Datos_PRIVADO.
            xmlU.EscribeFinNodo("Envio_Tramite")
            xmlU.EscribeFinNodo("Datos_PRIVADO")

            GenerarDocumentos(xmlU)


            xmlU.EscribeFinNodo("CORPME-eDoc")

            ' The file is written in UTF-8, matching the encoding declared by EscribeInicioXml. A
            ' write failure is reported with the target path.
            If Not xmlU.GuardarEnFichero(pathficherodestino, "UTF-8") Then
                mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.EscrituraFicheroFallida, pathficherodestino)
                Return False
            End If

            ok = True

        Catch ex As Exception
            mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.Excepcion, ex.Message)
        End Try

        Return ok

    End Function

    ''' <summary>
    ''' Opens the three outer elements that GenerareDocInicial later closes in reverse order. The
    ''' root is opened with False and finished by EscribeFinNombreNodo after Codigo_Registro is
    ''' written, so the attribute sits on the root element.
    ''' </summary>
    Private Function GenerarCabeceraYComienzo(ByRef txmlsal As Util.XmlTexto) As Boolean
        txmlsal.EscribeInicioXml("UTF-8")
        txmlsal.EscribeInicioNodo("CORPME-eDoc", False)
        txmlsal.EscribeAtributo("Codigo_Registro", DameCodigoRegistro(mlform.Presentacion.RegistroMercantilDestinoCodigo), False)
        txmlsal.EscribeFinNombreNodo()
        txmlsal.EscribeInicioNodo("Datos_PRIVADO")
        txmlsal.EscribeInicioNodo("Envio_Tramite")
        Return True
    End Function
    Private Function DameCodigoRegistro(CodigoRegistro As String) As String
        Dim registro As String
        ' Left-pads with zeros to exactly five characters. "37" becomes "00037". A longer code
        ' keeps only its last five characters, so "123456" becomes "23456".
        registro = Right("00000" + CodigoRegistro, 5)
        Return registro
    End Function
    ''' <summary>
    ''' Writes the presenter block. Tipo_Personalidad is always "1" here, whatever the filing's
    ''' TipoPersona.
    ''' </summary>
    Private Function GenerarIdentificacionPresentante(ByRef txmlsal As Util.XmlTexto) As Boolean

        txmlsal.EscribeInicioNodo("Identificacion_Presentante")
        txmlsal.EscribeInicioNodo("Presentante")
        txmlsal.EscribeNodo("Tipo_Personalidad", "1")
        txmlsal.EscribeNodo("Nombre", mlform.Presentacion.Presentante.Nombre)
        ' The second surname is appended with a space only when present, so a single surname is
        ' sent alone.
        Dim apellidos As String = mlform.Presentacion.Presentante.Apellido1
        If Not Util.Formato.ValorNulo(mlform.Presentacion.Presentante.Apellido2) Then
            apellidos += " " + mlform.Presentacion.Presentante.Apellido2
        End If

        txmlsal.EscribeNodo("Apellidos", apellidos)
        txmlsal.EscribeFinNodo("Presentante")
        txmlsal.EscribeInicioNodo("Datos_Contacto")
        txmlsal.EscribeNodo("Correo_Electronico", mlform.Presentacion.Presentante.Email)
        txmlsal.EscribeFinNodo("Datos_Contacto")
        txmlsal.EscribeFinNodo("Identificacion_Presentante")

        Return True
    End Function
    ''' <summary>
    ''' Writes the billing recipient and address. TipoPersona "F" produces Tipo_Personalidad 1, an
    ''' Apellidos element and identifier Tipo 3. Any other value produces Tipo_Personalidad 3, no
    ''' surnames and identifier Tipo 2.
    ''' </summary>
    Private Function GenerarDatosFacturacion(ByRef txmlsal As Util.XmlTexto) As Boolean

        txmlsal.EscribeInicioNodo("Datos_Facturacion")

        txmlsal.EscribeInicioNodo("Destinatario")
        Select Case mlform.Datos.TipoPersona
            Case "F"
                txmlsal.EscribeNodo("Tipo_Personalidad", "1")
                txmlsal.EscribeNodo("Nombre", mlform.Presentacion.NombreSociedadoEmpresario)
                ' Trim drops the joining space when one surname is empty, so "A" plus an empty
                ' second surname gives "A".
                txmlsal.EscribeNodo("Apellidos", (mlform.Presentacion.Apellido1 + " " + mlform.Presentacion.Apellido2).Trim)
                txmlsal.EscribeInicioNodo("Identificador_Administrativo")
                txmlsal.EscribeNodo("Tipo", "3")
                txmlsal.EscribeNodo("Numero_Documento", mlform.Presentacion.NifCif)
                txmlsal.EscribeFinNodo("Identificador_Administrativo")

            Case Else
                txmlsal.EscribeNodo("Tipo_Personalidad", "3")
                txmlsal.EscribeNodo("Nombre", mlform.Presentacion.NombreSociedadoEmpresario)
                txmlsal.EscribeInicioNodo("Identificador_Administrativo")
                txmlsal.EscribeNodo("Tipo", "2")
                txmlsal.EscribeNodo("Numero_Documento", mlform.Presentacion.NifCif)
                txmlsal.EscribeFinNodo("Identificador_Administrativo")

        End Select
        txmlsal.EscribeFinNodo("Destinatario")
        txmlsal.EscribeInicioNodo("Domicilio")

        If Not Util.Formato.ValorNulo(mlform.Presentacion.ProvinciaCodigo) Then
            ' CInt removes leading zeros, so "08" is written as "8". CompruebaTodosLosNodos has
            ' already checked that this field holds only digits.
            txmlsal.EscribeNodo("Cod_Provincia", CInt(mlform.Presentacion.ProvinciaCodigo).ToString)
        End If

        If Not Util.Formato.ValorNulo(mlform.Presentacion.Ciudad) Then
            txmlsal.EscribeNodo("Des_Municipio", mlform.Presentacion.Ciudad)
        End If

        ' Both the fixed street type and the street name depend on Domicilio, so they appear
        ' together or not at all. Pais is always "ES".
        If Not Util.Formato.ValorNulo(mlform.Presentacion.Domicilio) Then
            txmlsal.EscribeNodo("Cod_Tipo_Via", "Calle")
        End If

        If Not Util.Formato.ValorNulo(mlform.Presentacion.Domicilio) Then
            txmlsal.EscribeNodo("Nombre_Via", mlform.Presentacion.Domicilio)
        End If

        If Not Util.Formato.ValorNulo(mlform.Presentacion.CodigoPostal) Then
            txmlsal.EscribeNodo("Codigo_Postal", mlform.Presentacion.CodigoPostal)
        End If
        txmlsal.EscribeNodo("Pais", "ES")
        txmlsal.EscribeFinNodo("Domicilio")

        ' The IRPF block is written only when SolicitaRetencion has a value. Exactly "SI" gives
        ' "S", and any other value gives "N".
        If Not Util.Formato.ValorNulo(mlform.Presentacion.Presentante.SolicitaRetencion) Then
            txmlsal.EscribeInicioNodo("IRPF")
            If mlform.Presentacion.Presentante.SolicitaRetencion = "SI" Then
                txmlsal.EscribeNodo("Aplicar_IRPF", "S")
            Else
                txmlsal.EscribeNodo("Aplicar_IRPF", "N")
            End If
            txmlsal.EscribeFinNodo("IRPF")
        End If
        txmlsal.EscribeFinNodo("Datos_Facturacion")
        Return True
    End Function

    ''' <summary>
    ''' Writes one Sociedad, with Numero_Sociedades fixed at 1. Denominacion_Social is the name
    ''' followed by each non-empty surname, each preceded by a space.
    ''' </summary>
    Private Function GenerarObjetos(ByRef txmlsal As Util.XmlTexto) As Boolean

        txmlsal.EscribeInicioNodo("Objetos")

        txmlsal.EscribeInicioNodo("Sociedades", False)
        txmlsal.EscribeAtributo("Numero_Sociedades", "1")
        txmlsal.EscribeInicioNodo("Sociedad")
        txmlsal.EscribeInicioNodo("Denominacion_Social")
        txmlsal.EscribeTexto(mlform.Presentacion.NombreSociedadoEmpresario)
        If Not Util.Formato.ValorNulo(mlform.Presentacion.Apellido1) Then
            txmlsal.EscribeTexto(" " + mlform.Presentacion.Apellido1)
        End If
        If Not Util.Formato.ValorNulo(mlform.Presentacion.Apellido2) Then
            txmlsal.EscribeTexto(" " + mlform.Presentacion.Apellido2)
        End If

        txmlsal.EscribeFinNodo("Denominacion_Social")

        If Not Util.Formato.ValorNulo(mlform.Presentacion.NifCif) Then
            txmlsal.EscribeNodo("CIF", mlform.Presentacion.NifCif)
        End If
        ' Hoja is written only when DameHojaeDoc finds at least one digit in DatosRegistralesHoja.
        If Not Util.Formato.ValorNulo(DameHojaeDoc(mlform.Presentacion.DatosRegistralesHoja)) Then
            txmlsal.EscribeNodo("Hoja", DameHojaeDoc(mlform.Presentacion.DatosRegistralesHoja))
        End If
        txmlsal.EscribeFinNodo("Sociedad")
        txmlsal.EscribeFinNodo("Sociedades")
        txmlsal.EscribeFinNodo("Objetos")

        Return True
    End Function

    ''' <summary>
    ''' Keeps only the characters that IsNumeric accepts one at a time, in their original order.
    ''' "91-555 12" becomes "9155512", and a string with no digits becomes empty.
    ''' </summary>
    Private Function DameNumeros(cadena As String) As String
        Dim eto As String
        Dim obtenido As String = String.Empty

        For i As Integer = 0 To cadena.Length - 1
            eto = cadena.Substring(i, 1)
            If IsNumeric(eto) Then
                obtenido = obtenido + eto
            End If
        Next
        Return obtenido
    End Function
    ''' <summary>
    ''' Writes the entry type, the document date and number, the list of books and the depositor's
    ''' data inside the Tipo_Operacion/Mercantil/Datos_Operacion nesting.
    ''' </summary>
    Private Function GenerarIdentificacion_Documento(ByRef txmlsal As Util.XmlTexto) As Boolean
        Dim NombreLibro As String
        txmlsal.EscribeInicioNodo("Identificacion_Documento")

        txmlsal.EscribeInicioNodo("Entrada")
        ' Entry type "2" writes NumEntradaMercantil, built from eDocEntradaSubsanada split by
        ' DameDatosEntrada. Any other type writes only Tipo 1.
        If mlform.Datos.eDocEntradaTipo = "2" Then
            txmlsal.EscribeNodo("Tipo", "2")
            txmlsal.EscribeInicioNodo("NumEntradaMercantil")

            Dim Libro As String = String.Empty
            Dim Anyo As String = String.Empty
            Dim Numero As String = String.Empty
            DameDatosEntrada(mlform.Datos.eDocEntradaSubsanada, Libro, Anyo, Numero)

            txmlsal.EscribeNodo("Libro", Libro)
            txmlsal.EscribeNodo("Anyo", Anyo)
            txmlsal.EscribeNodo("Numero", Numero)
            txmlsal.EscribeFinNodo("NumEntradaMercantil")
        Else
            txmlsal.EscribeNodo("Tipo", "1")
        End If
        txmlsal.EscribeFinNodo("Entrada")
        ' Fecha_Documento is always written. It is empty when FechaSolicitud is not an 8-digit
        ' string.
        txmlsal.EscribeNodo("Fecha_Documento", DameFechaeDoc(mlform.Presentacion.FechaSolicitud))
        If Not Util.Formato.ValorNulo(mlform.Datos.eDocNumeroDocumento) Then
            txmlsal.EscribeNodo("Numero_Documento", mlform.Datos.eDocNumeroDocumento)
        End If

        txmlsal.EscribeInicioNodo("Tipo_Operacion")
        txmlsal.EscribeInicioNodo("Mercantil")
        txmlsal.EscribeNodo("Operacion", "112")
        txmlsal.EscribeInicioNodo("Datos_Operacion")

        txmlsal.EscribeInicioNodo("Legalizacion_Libros")
        txmlsal.EscribeInicioNodo("Libros", False)

        ' One Libro element is written per file of each book, not per book, and this attribute
        ' takes mlform.NumeroFicheros.
        txmlsal.EscribeAtributo("Numero_Libros", mlform.NumeroFicheros.ToString)
        For i As Integer = 0 To mlform.NumeroLibros - 1
            Dim NumeroFicheroLibro As Integer
            NumeroFicheroLibro = 0
            While NumeroFicheroLibro < mlform.Libros(i).NumeroFicheros
                txmlsal.EscribeInicioNodo("Libro")
                ' Every '#' is removed from the description and the result is trimmed before it
                ' becomes the book name.
                NombreLibro = mlform.Libros(i).Ficheros(NumeroFicheroLibro).Descripcion.Replace("#", "").Trim()
                txmlsal.EscribeNodo("Nombre", NombreLibro)
                txmlsal.EscribeNodo("Nombre_Fichero", mlform.Libros(i).Ficheros(NumeroFicheroLibro).NombreFichero)
                txmlsal.EscribeNodo("Numero", mlform.Libros(i).Ficheros(NumeroFicheroLibro).Numero.ToString)
                If Not Util.Formato.ValorNulo(mlform.Libros(i).Ficheros(NumeroFicheroLibro).FechaApertura) Then
                    txmlsal.EscribeNodo("Fecha_Apertura", DameFechaeDoc(mlform.Libros(i).Ficheros(NumeroFicheroLibro).FechaApertura))
                End If
                If Not Util.Formato.ValorNulo(mlform.Libros(i).Ficheros(NumeroFicheroLibro).FechaCierre) Then
                    txmlsal.EscribeNodo("Fecha_Cierre", DameFechaeDoc(mlform.Libros(i).Ficheros(NumeroFicheroLibro).FechaCierre))
                End If
                ' This date belongs to the book, not the file, so it repeats in every Libro
                ' element written for that book.
                If Not Util.Formato.ValorNulo(mlform.Libros(i).FechaCierreUltimoLegalizado) Then
                    txmlsal.EscribeNodo("Fecha_Cierre_Anterior", DameFechaeDoc(mlform.Libros(i).FechaCierreUltimoLegalizado))
                End If
                txmlsal.EscribeFinNodo("Libro")
                NumeroFicheroLibro += 1
            End While
        Next
        txmlsal.EscribeFinNodo("Libros")

        txmlsal.EscribeInicioNodo("Depositante")
        txmlsal.EscribeInicioNodo("Identificacion_Depositante")

        Dim apellidos As String
        ' The depositor uses the same TipoPersona split as the billing recipient. Here, though,
        ' Apellidos is left out when both surnames are empty.
        If mlform.Datos.TipoPersona = "F" Then
            txmlsal.EscribeNodo("Tipo_Personalidad", "1")
            txmlsal.EscribeNodo("Nombre", mlform.Presentacion.NombreSociedadoEmpresario)
            apellidos = (mlform.Presentacion.Apellido1 + " " + mlform.Presentacion.Apellido2).Trim
            If Not Util.Formato.ValorNulo(apellidos) Then
                txmlsal.EscribeNodo("Apellidos", apellidos)
            End If
        Else

            txmlsal.EscribeNodo("Tipo_Personalidad", "3")
            txmlsal.EscribeNodo("Nombre", mlform.Presentacion.NombreSociedadoEmpresario)

        End If

        txmlsal.EscribeInicioNodo("Identificador_Administrativo")
        If mlform.Datos.TipoPersona = "F" Then
            txmlsal.EscribeNodo("Tipo", "3")
        Else
            txmlsal.EscribeNodo("Tipo", "2")
        End If
        txmlsal.EscribeNodo("Numero_Documento", mlform.Presentacion.NifCif)
        txmlsal.EscribeFinNodo("Identificador_Administrativo")
        txmlsal.EscribeFinNodo("Identificacion_Depositante")

        txmlsal.EscribeInicioNodo("Datos_Contacto")
        txmlsal.EscribeInicioNodo("Domicilio")

        If Not Util.Formato.ValorNulo(mlform.Presentacion.ProvinciaCodigo) Then
            txmlsal.EscribeNodo("Cod_Provincia", CInt(mlform.Presentacion.ProvinciaCodigo).ToString)
        End If

        If Not Util.Formato.ValorNulo(mlform.Presentacion.Ciudad) Then
            txmlsal.EscribeNodo("Des_Municipio", mlform.Presentacion.Ciudad)
        End If

        If Not Util.Formato.ValorNulo(mlform.Presentacion.Domicilio) Then
            txmlsal.EscribeNodo("Cod_Tipo_Via", "Calle")
        End If

        If Not Util.Formato.ValorNulo(mlform.Presentacion.Domicilio) Then
            txmlsal.EscribeNodo("Nombre_Via", mlform.Presentacion.Domicilio)
        End If

        If Not Util.Formato.ValorNulo(mlform.Presentacion.CodigoPostal) Then
            txmlsal.EscribeNodo("Codigo_Postal", mlform.Presentacion.CodigoPostal)
        End If
        txmlsal.EscribeNodo("Pais", "ES")
        txmlsal.EscribeFinNodo("Domicilio")

        ' Telephone and fax are sent as digits only, and each is left out when no digits remain.
        If Not Util.Formato.ValorNulo(DameNumeros(mlform.Presentacion.Telefono)) Then
            txmlsal.EscribeNodo("Telefono", DameNumeros(mlform.Presentacion.Telefono))
        End If
        If Not Util.Formato.ValorNulo(DameNumeros(mlform.Presentacion.Fax)) Then
            txmlsal.EscribeNodo("Fax", DameNumeros(mlform.Presentacion.Fax))
        End If
        txmlsal.EscribeFinNodo("Datos_Contacto")
        txmlsal.EscribeFinNodo("Depositante")
        txmlsal.EscribeFinNodo("Legalizacion_Libros")


        txmlsal.EscribeFinNodo("Datos_Operacion")
        txmlsal.EscribeFinNodo("Mercantil")
        txmlsal.EscribeFinNodo("Tipo_Operacion")

        txmlsal.EscribeFinNodo("Identificacion_Documento")
        Return True
    End Function

    ''' <summary>
    ''' Writes a single Documento with electronic signature "S". Its Ficheros count is the ZIP plus
    ''' every attachment, so with 2 attachments Numero_Ficheros is "3". The ZIP path is always
    ''' listed first, followed by the attachment paths in index order.
    ''' </summary>
    Private Sub GenerarDocumentos(ByRef txmlsal As Util.XmlTexto)
        Dim GeneraOtrosDocumentos As Boolean = False

        If mlform.Adjuntos.NumeroFicheros > 0 Then
            GeneraOtrosDocumentos = True
        End If

        txmlsal.EscribeInicioNodo("Documentos", False)
        txmlsal.EscribeAtributo("Numero_Documentos", "1")

        txmlsal.EscribeInicioNodo("Documento")
        txmlsal.EscribeNodo("Firma_Electronica", "S")

        txmlsal.EscribeInicioNodo("Ficheros", False)
        txmlsal.EscribeAtributo("Numero_Ficheros", (1 + mlform.Adjuntos.NumeroFicheros).ToString)

        txmlsal.EscribeInicioNodo("Fichero")
        txmlsal.EscribeNodo("Nombre_Fichero", mlform.PathFicheroZip)
        txmlsal.EscribeFinNodo("Fichero")

        If GeneraOtrosDocumentos Then
            Dim i As Integer
            For i = 0 To mlform.Adjuntos.NumeroFicheros - 1
                txmlsal.EscribeInicioNodo("Fichero")
                txmlsal.EscribeNodo("Nombre_Fichero", mlform.Adjuntos.Ficheros(i).PathFichero)
                txmlsal.EscribeFinNodo("Fichero")
            Next
        End If
        txmlsal.EscribeFinNodo("Ficheros")
        txmlsal.EscribeFinNodo("Documento")
        txmlsal.EscribeFinNodo("Documentos")
    End Sub

    ''' <summary>
    ''' Turns an 8-digit string into the slash form by splitting it into 2, 2 and 4 characters.
    ''' "12345678" becomes "12/34/5678", so no calendar check is made. Any other input returns an
    ''' empty string.
    ''' </summary>
    Private Function DameFechaeDoc(CadenaFecha As String) As String
        Dim eDocFecha As String = String.Empty
        If Not Util.Formato.ValorNulo(CadenaFecha) AndAlso CadenaFecha.Trim.Length = 8 AndAlso IsNumeric(CadenaFecha) Then
            Dim dia As String = CadenaFecha.Substring(0, 2)
            Dim mes As String = CadenaFecha.Substring(2, 2)
            Dim año As String = CadenaFecha.Substring(4, 4)

            Dim fecha As String
            Try
                fecha = dia + "/" + mes + "/" + año

            Catch ex As Exception

                Return eDocFecha
            End Try
            eDocFecha = fecha
        End If
        Return eDocFecha
    End Function

    ''' <summary>
    ''' Entries in this list are the substrings refused in free-text fields. With no entries,
    ''' CompruebaTodosLosNodos skips every content check.
    ''' </summary>
    Private _arrayCaracteresNoValidos() As String = {}

    ''' <summary>
    ''' Reports the first listed entry found in Texto, in array order, through ContenidoNoValido,
    ''' and returns False. It returns True if none is found.
    ''' </summary>
    Private Function CompruebaCaracteresNoValidos(Texto As String, ByRef ContenidoNoValido As String) As Boolean
        Dim Carcaracterseleccionado As String

        ContenidoNoValido = String.Empty

        For i As Integer = 0 To _arrayCaracteresNoValidos.Length - 1
            Carcaracterseleccionado = _arrayCaracteresNoValidos(i)
            If Texto.Contains(Carcaracterseleccionado) Then
                ContenidoNoValido = Carcaracterseleccionado
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Shows the field's label and the offending content to the user, then returns the check
    ''' result.
    ''' </summary>
    Private Function CompruebaContenidoNodo(NombreNodo As String, Texto As String) As Boolean
        Dim ContenidoNoValido As String = String.Empty
        If Not CompruebaCaracteresNoValidos(Texto, ContenidoNoValido) Then

            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ContenidoCampoCaracterNoPermitido,
                                           MessageBoxIcon.Error,
                                           Nothing,
                                           NombreNodo, ContenidoNoValido)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Runs before any XML is written. The CIF must be letters and digits only, and the province
    ''' code must be digits only, which lets CInt convert it later. Checks run in a fixed order, and
    ''' the first failure shows a message and returns False.
    ''' </summary>
    Public Function CompruebaTodosLosNodos() As Boolean
        If Not Util.Formato.ValidaSoloLetrasYNumeros(mlform.Presentacion.NifCif) Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ContendioCamposSoloLetrasYNumeros,
                                           MessageBoxIcon.Error,
                                           Nothing,
                                           "Sociedad CIF")
            Return False
        End If

        If Not Util.Formato.ValidaSoloNumeros(mlform.Presentacion.ProvinciaCodigo) Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ContenidoCampoSoloNumeros,
                                           MessageBoxIcon.Error,
                                           Nothing,
                                           "Sociedad Cod_Provincia")
            Return False
        End If

        ' With an empty list of refused entries, the per-field content checks below can never
        ' fail, so they are skipped.
        If _arrayCaracteresNoValidos.Length = 0 Then
            Return True
        End If

        If Not CompruebaContenidoNodo("Denominacion_Social", mlform.Presentacion.NombreSociedadoEmpresario) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Denominacion_Social", mlform.Presentacion.Apellido1) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Denominacion_Social", mlform.Presentacion.Apellido2) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Sociedad CIF", mlform.Presentacion.NifCif) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Presentante Nombre", mlform.Presentacion.Presentante.Nombre) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Presentante Apellidos", mlform.Presentacion.Presentante.Apellido1) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Presentante Apellidos", mlform.Presentacion.Presentante.Apellido2) Then
            Return False
        End If

        If Not CompruebaContenidoNodo("Presentante Correo_Electronico", mlform.Presentacion.Presentante.Email) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Sociedad Des_Municipio", mlform.Presentacion.Ciudad) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Sociedad Nombre_Via", mlform.Presentacion.Domicilio) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Sociedad Codigo_Postal", mlform.Presentacion.CodigoPostal) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Sociedad Telefono", mlform.Presentacion.Telefono) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Sociedad Fax", mlform.Presentacion.Fax) Then
            Return False
        End If
        If Not CompruebaContenidoNodo("Numero_Documento", mlform.Datos.eDocNumeroDocumento) Then
            Return False
        End If
        ' Every file description of every book is checked, because each one becomes a Libro Nombre
        ' element.
        For i As Integer = 0 To mlform.NumeroLibros - 1

            For j As Integer = 0 To mlform.Libros(i).NumeroFicheros - 1
                If Not CompruebaContenidoNodo("Libro Nombre", mlform.Libros(i).Ficheros(j).Descripcion) Then
                    Return False
                End If
            Next

        Next

        Return True

    End Function
End Class
