Imports System.IO
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Datos de la petición en curso: parámetros de entrada, eDoc leído, certificados elegidos,
''' respuesta de /solicitar-tramite, ficheros de salida y código de respuesta.
''' </summary>
Friend Class cTramite

    ''' <summary>
    ''' Suffix that AsignaFicherosSalida adds to the eDoc name for the signed document and the ZIP,
    ''' and that CargarZipEnviado strips to get the eDoc name back. Both uses must keep the same
    ''' text. For example, "Libros.xml" gives "Libros_DPR.Xml", and "Libros_DPR" turns back into
    ''' "Libros".
    ''' </summary>
    Private Const kSufijoDPR As String = "_DPR"
    ''' <summary>
    ''' Assumed transfer rate of 1 MiB per second (1024 × 1024 bytes), used only by
    ''' EstimarEsperaRespuesta.
    ''' </summary>
    Private Const kBytesPorSegundoEstimados As Long = 1048576

    ''' <summary>
    ''' Created with the instance, so ParametrosEntrada and eDocEntrada are never Nothing, even
    ''' before any input is loaded.
    ''' </summary>
    Public Property ParametrosEntrada As New cParametrosEntrada
    Public Property eDocEntrada As New ceDocEntrada

    ''' <summary>
    ''' Both certificates start as Nothing, and nothing in this class assigns them.
    ''' </summary>
    Public Property CertificadoMensaje As cCertificado
    Public Property CertificadoFicheros As cCertificado

    ''' <summary>
    ''' Stays empty until CargareDocRespuestaSolicitud or CargarZipEnviado sets it. Both of them
    ''' return False when they cannot find a value.
    ''' </summary>
    Public Property Id_Tramite As String = String.Empty
    Public Property Lista_Identificacion_Presentante As New List(Of ceDocIdentificacionPresentante)
    ''' <summary>
    ''' -1 means nothing is selected, the same value FindIndex gives in the Dame* lookups when there
    ''' is no match.
    ''' </summary>
    Public Property IndiceListaIdentificacion_Presentante_Seleccionado As Integer = -1
    Public Property Lista_Datos_Facturacion As New List(Of ceDocDatosFacturacion)
    Public Property IndiceDatos_Facturacion_Seleccionado As Integer = -1

    Public Property PresentanteNombreConfirmado As String = String.Empty
    Public Property PresentanteApellidosConfirmados As String = String.Empty
    Public Property PresentanteCorreoElectronicoConfirmado As String = String.Empty
    ''' <summary>
    ''' ceDocDatosFacturacion.ComponerFinal treats only "S" as asking for the retention. Any other
    ''' value, empty included, is sent as "N".
    ''' </summary>
    Public Property SolicitaRetencion As String = String.Empty

    ''' <summary>
    ''' Starts as ErrorNoContemplado, so a run that never calls AsignaRespuesta reports the generic
    ''' error.
    ''' </summary>
    Public Property CodigoRespuesta As FirmaEnvio.eCodigoRespuesta = FirmaEnvio.eCodigoRespuesta.ErrorNoContemplado
    Public Property DescripcionRespuesta As String = String.Empty
    Public Property EnvioTramiteCompletado As Boolean

    Public Property strXmleDocRespuestaNE As String = String.Empty
    Public Property strXmlAcuseEntrada As String = String.Empty

    ''' <summary>
    ''' The four output paths stay empty until AsignaFicherosSalida runs.
    ''' </summary>
    Public Property PathFicheroDPR As String = String.Empty
    Public Property PathFicheroZip As String = String.Empty
    Public Property PathFicheroNE As String = String.Empty
    Public Property PathFicheroAcuseEntrada As String = String.Empty

    ''' <summary>
    ''' Código y texto de la respuesta. Sin descripción, el texto es el del código (con valor1 y
    ''' valor2 como tamaño y máximo en ErrorTamanioMaximoSuperado).
    ''' </summary>
    Public Sub AsignaRespuesta(ByVal codigo As FirmaEnvio.eCodigoRespuesta, Optional ByVal descripcion As String = "", Optional ByVal valor1 As Integer = 0, Optional ByVal valor2 As Integer = 0)
        ' The code is stored before the description is checked, so both paths below keep it.
        CodigoRespuesta = codigo
        ' A description that ValorNulo does not flag replaces the fixed text, and valor1 and
        ' valor2 are then ignored.
        If Not ValorNulo(descripcion) Then
            DescripcionRespuesta = descripcion
            Return
        End If
        Select Case codigo
            Case FirmaEnvio.eCodigoRespuesta.Correcta : DescripcionRespuesta = "El trámite se ha firmado y enviado correctamente."
            Case FirmaEnvio.eCodigoRespuesta.ErrorParametrosEntrada : DescripcionRespuesta = "Los parámetros de entrada no son correctos."
            Case FirmaEnvio.eCodigoRespuesta.ErroreDocEntrada : DescripcionRespuesta = "El eDoc de entrada no es correcto."
            ' valor1 and valor2 are used only here and are printed as already in MB. For example,
            ' 25 and 20 give "El envío ocupa 25 MB y el máximo permitido es 20 MB."
            Case FirmaEnvio.eCodigoRespuesta.ErrorTamanioMaximoSuperado : DescripcionRespuesta = String.Format("El envío ocupa {0} MB y el máximo permitido es {1} MB.", valor1, valor2)
            Case FirmaEnvio.eCodigoRespuesta.ErrorSolicitarTramite : DescripcionRespuesta = "No se ha podido solicitar el trámite al servicio del registro."
            Case FirmaEnvio.eCodigoRespuesta.ErroreDocRespuestaSolicitarTramite : DescripcionRespuesta = "La respuesta del servicio a la solicitud del trámite no es correcta."
            Case FirmaEnvio.eCodigoRespuesta.ErrorSeleccionCertificados : DescripcionRespuesta = "Error al seleccionar los certificados."
            Case FirmaEnvio.eCodigoRespuesta.ErrorConfirmacionEnvio : DescripcionRespuesta = "Error al confirmar el envío."
            Case FirmaEnvio.eCodigoRespuesta.ErrorFirmaEnvio : DescripcionRespuesta = "Error en la firma y envío."
            Case FirmaEnvio.eCodigoRespuesta.ErrorFirmareDocMemoriaInsuficiente : DescripcionRespuesta = "No hay memoria suficiente para firmar el envío."
            Case FirmaEnvio.eCodigoRespuesta.ErrorFirmareDocSolicitarTimeStamp : DescripcionRespuesta = "No se ha podido obtener el sello de tiempo de la firma."
            Case FirmaEnvio.eCodigoRespuesta.ErrorFirmareDocOtro : DescripcionRespuesta = "No se ha podido firmar el envío."
            Case FirmaEnvio.eCodigoRespuesta.ErrorGenerarZip : DescripcionRespuesta = "No se ha podido generar el ZIP del envío."
            Case FirmaEnvio.eCodigoRespuesta.ErrorEnviarTramite : DescripcionRespuesta = "No se ha podido enviar el trámite."
            Case FirmaEnvio.eCodigoRespuesta.ErrorProcesarRespuestaEnvioTramiteCorrecto : DescripcionRespuesta = "El trámite se ha enviado, pero no se ha podido procesar la respuesta."
            Case FirmaEnvio.eCodigoRespuesta.ErrorEnvioTramiteCorrectoSinNE : DescripcionRespuesta = "El trámite se ha enviado, pero no se ha obtenido la nota de entrada."
            Case FirmaEnvio.eCodigoRespuesta.SeleccionCertificadosCancelado : DescripcionRespuesta = "Selección de certificados cancelada por el usuario."
            Case FirmaEnvio.eCodigoRespuesta.ConfirmacionEnvioCancelado : DescripcionRespuesta = "Confirmación del envío cancelada por el usuario."
            Case FirmaEnvio.eCodigoRespuesta.FirmareDocCancelada : DescripcionRespuesta = "Firma cancelada por el usuario."
            Case FirmaEnvio.eCodigoRespuesta.GenerarZipCancelado : DescripcionRespuesta = "Generación del ZIP cancelada por el usuario."
            Case FirmaEnvio.eCodigoRespuesta.EnviarTramiteCancelado : DescripcionRespuesta = "Envío cancelado por el usuario."
            ' Any code not listed above, ErrorNoContemplado included, gets this generic text.
            Case Else : DescripcionRespuesta = "Error no contemplado."
        End Select
    End Sub

    ''' <summary>
    ''' Ficheros de salida junto al eDoc de entrada: &lt;eDoc&gt;_DPR.Xml (documento firmado),
    ''' &lt;eDoc&gt;_DPR.Zip (lo que se envía), &lt;eDoc&gt;_NE.Xml (nota de entrada) y
    ''' &lt;eDoc&gt;_AcuseEntrada.Pdf.
    ''' </summary>
    Public Function AsignaFicherosSalida(ByRef caderror As String) As Boolean
        ' Only the folder of the eDoc is checked, not the eDoc file. When PathFicheroeDoc is a
        ' bare file name, PathFicheros is empty, Directory.Exists returns False and this error is
        ' raised.
        If Not Directory.Exists(ParametrosEntrada.PathFicheros) Then
            caderror = Idioma.ObtenerMensaje(cIdioma.enumMensajes.FicheroNoExiste, ParametrosEntrada.PathFicheros)
            Return False
        End If
        ' The eDoc extension is dropped. For example, "C:\L\Libros.xml" gives the base
        ' "C:\L\Libros", which becomes "C:\L\Libros_DPR.Xml", "C:\L\Libros_NE.Xml" and
        ' "C:\L\Libros_AcuseEntrada.Pdf".
        Dim base As String = Path.Combine(ParametrosEntrada.PathFicheros, Path.GetFileNameWithoutExtension(ParametrosEntrada.PathFicheroeDoc))
        PathFicheroDPR = base & kSufijoDPR & ".Xml"
        ' The ZIP shares the "_DPR" stem with the signed document, which lets CargarZipEnviado
        ' work back to the eDoc name.
        PathFicheroZip = base & kSufijoDPR & "." & kExtensionZip
        PathFicheroNE = base & "_NE.Xml"
        PathFicheroAcuseEntrada = base & "_AcuseEntrada.Pdf"
        Return True
    End Function

    ''' <summary>
    ''' Para un reenvío: el eDoc de entrada es el que dio nombre al ZIP enviado, y los datos del
    ''' envío (Id_Tramite, registro, documento) salen del documento firmado que el ZIP contiene.
    ''' </summary>
    Public Function CargarZipEnviado(ByVal pathZip As String, ByRef caderror As String) As Boolean
        Try
            If Not File.Exists(pathZip) Then
                caderror = Idioma.ObtenerMensaje(cIdioma.enumMensajes.FicheroNoExiste, pathZip)
                Return False
            End If
            Dim nombre As String = Path.GetFileNameWithoutExtension(pathZip)
            ' The suffix is removed only when the name ends with it (a case-sensitive check). A
            ' ZIP named "Libros" is left as "Libros", and a ZIP named "Libros_DPR" becomes
            ' "Libros".
            If nombre.EndsWith(kSufijoDPR) Then nombre = nombre.Substring(0, nombre.Length - kSufijoDPR.Length)
            ' The eDoc path is rebuilt in the ZIP's folder with ".Xml". The file need not exist,
            ' because here it is only used to name the output files.
            ParametrosEntrada.PathFicheroeDoc = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(pathZip)), nombre & ".Xml")
            ' This also fills PathFicheroZip by the naming rule. The next line then replaces it
            ' with the real ZIP path, which may not follow that rule.
            If Not AsignaFicherosSalida(caderror) Then Return False
            PathFicheroZip = pathZip

            Dim dpr As New XmlDocument
            Using zip As New ZipInputStream(File.OpenRead(pathZip))
                ' Only the first entry of the archive is read, and any further entries are
                ' ignored. An archive with no entries is reported as a format error.
                If zip.GetNextEntry() Is Nothing Then
                    caderror = Idioma.ObtenerMensaje(cIdioma.enumMensajes.ErrorFormatoFicheroEntrada, "." & kExtensionZip)
                    Return False
                End If
                ' A malformed or non-XML entry makes Load throw, and the Catch turns that into
                ' caderror.
                dpr.Load(zip)
            End Using
            ' The signed document keeps the eDoc structure, so the same reader is reused. This
            ' replaces eDocEntrada.Documento with the signed document and leaves Ficheros as it
            ' was, since only Validar fills that list.
            If Not eDocEntrada.Cargar(dpr, caderror) Then Return False
            ' Only the root attribute is read here. CargareDocRespuestaSolicitud also looks for an
            ' Id_Tramite element first.
            Id_Tramite = dpr.DocumentElement.GetAttribute("Id_Tramite")
            If ValorNulo(Id_Tramite) Then
                caderror = "El documento enviado no tiene Id_Tramite."
                Return False
            End If
            Return True
        Catch ex As Exception
            caderror = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Respuesta de /solicitar-tramite: CORPME-eDoc con Id_Tramite, un Identificacion_Presentante
    ''' por presentante y un Datos_Facturacion por presentante que los tiene, en Datos_PRIVADO.
    ''' </summary>
    Public Function CargareDocRespuestaSolicitud(ByVal xml As String, ByRef caderror As String) As Boolean
        Try
            Dim doc As New XmlDocument
            ' LoadXml throws on empty or malformed text, and the Catch below handles it. A
            ' successful load always has a root element, so DocumentElement is not Nothing.
            doc.LoadXml(xml)
            If doc.DocumentElement.Name <> ceDocEntrada.kNodoRaiz Then
                caderror = "La respuesta no es un " & ceDocEntrada.kNodoRaiz & "."
                Return False
            End If
            ' The child element Id_Tramite of the root, trimmed, takes priority. The root
            ' attribute is only a fallback when the element is missing or empty.
            Id_Tramite = ceDocDatosFacturacion.Texto(doc.DocumentElement, "Id_Tramite")
            If ValorNulo(Id_Tramite) Then Id_Tramite = doc.DocumentElement.GetAttribute("Id_Tramite")
            If ValorNulo(Id_Tramite) Then
                caderror = "La respuesta no tiene Id_Tramite."
                Return False
            End If
            ' The list is replaced before the check below. A response with no presenters therefore
            ' leaves an empty list, and Id_Tramite has already been overwritten.
            Lista_Identificacion_Presentante = New List(Of ceDocIdentificacionPresentante)
            ' The XPath has no namespace, so elements in a default namespace would not match.
            ' Presenters keep the order they have in the document.
            For Each nodo As XmlElement In doc.SelectNodes("/CORPME-eDoc/Datos_PRIVADO/Identificacion_Presentante")
                Dim presentante As New ceDocIdentificacionPresentante
                presentante.Cargar(nodo)
                Lista_Identificacion_Presentante.Add(presentante)
            Next
            If Lista_Identificacion_Presentante.Count = 0 Then
                caderror = "La respuesta no tiene ningún presentante."
                Return False
            End If
            Lista_Datos_Facturacion = New List(Of ceDocDatosFacturacion)
            ' Billing entries are optional, and zero is accepted. Entries are linked to presenters
            ' only through COD_ACCESONIF, in the Dame* lookups.
            For Each nodo As XmlElement In doc.SelectNodes("/CORPME-eDoc/Datos_PRIVADO/Datos_Facturacion")
                Dim facturacion As New ceDocDatosFacturacion
                facturacion.Cargar(nodo)
                Lista_Datos_Facturacion.Add(facturacion)
            Next
            Return True
        Catch ex As Exception
            caderror = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Espera estimada de la respuesta al envío, a kBytesPorSegundoEstimados, y cada cuánto avanzar
    ''' el progreso para llegar al final en ese tiempo (100 pasos).
    ''' </summary>
    Public Sub EstimarEsperaRespuesta(ByVal msZip As Long, ByRef msEstimacion As Integer, ByRef msProgreso As Long)
        ' msZip is used as a byte count. In VB, * binds tighter than \, so the base is 1000 ms
        ' plus (msZip × 1000) \ 1048576. For example, 5,242,880 bytes give 1000 + 5000 = 6000 ms,
        ' and the result is capped at Integer.MaxValue.
        msEstimacion = CInt(Math.Min(Integer.MaxValue, 1000L + msZip * 1000L \ kBytesPorSegundoEstimados))
        ' One hundredth of the estimate, and never below 1 ms. For example, 6000 gives 60 ms per
        ' step, and an estimate under 100 ms gives 1.
        msProgreso = Math.Max(1L, msEstimacion \ 100)
    End Sub

    Public Function DameIndiceDatosFacturacionPorCIFSociedad(ByVal cif As String) As Integer
        ' An empty CIF returns -1 straight away instead of matching an entry whose CIFSociedad is
        ' also empty. The comparison ignores case.
        If ValorNulo(cif) Then Return -1
        Return Lista_Datos_Facturacion.FindIndex(Function(d) String.Equals(d.CIFSociedad, cif, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function DameIndiceDatosFacturacionPorCodAccesoNif(ByVal codAccesoNif As String) As Integer
        ' VB string "=" is case-sensitive here and treats Nothing as "". Passing Nothing or ""
        ' therefore matches the first entry whose COD_ACCESONIF attribute was missing, because
        ' GetAttribute gave "".
        Return Lista_Datos_Facturacion.FindIndex(Function(d) d.COD_ACCESONIF = codAccesoNif)
    End Function

    ''' <summary>
    ''' The same comparison rules as DameIndiceDatosFacturacionPorCodAccesoNif, applied to the
    ''' presenter list.
    ''' </summary>
    Public Function DameIndiceIdentificacionPresentantePorCodAccesoNif(ByVal codAccesoNif As String) As Integer
        Return Lista_Identificacion_Presentante.FindIndex(Function(p) p.COD_ACCESONIF = codAccesoNif)
    End Function

End Class

''' <summary>
''' Parámetros con los que Legalia2 llama a FirmaEnvio.
''' </summary>
Friend Class cParametrosEntrada
    Public Property CodigoAplicacion As String = String.Empty
    Public Property VersionAplicacion As String = String.Empty
    Public Property TipoSolicitud As String = String.Empty
    ''' <summary>
    ''' Also rewritten by cTramite.CargarZipEnviado, which points it at an eDoc name next to the
    ''' ZIP.
    ''' </summary>
    Public Property PathFicheroeDoc As String = String.Empty
    Public Property DobleCertificado As Boolean

    ''' <summary>
    ''' Carpeta del eDoc de entrada, donde se dejan los ficheros de salida.
    ''' </summary>
    Public ReadOnly Property PathFicheros As String
        Get
            ' Worked out on every read, so changing PathFicheroeDoc also moves the output folder.
            ' A path with no folder part gives an empty string.
            Return IO.Path.GetDirectoryName(PathFicheroeDoc)
        End Get
    End Property
End Class
