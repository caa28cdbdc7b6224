Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml

''' <summary>
''' Escribe el documento firmado (DPR) del trámite en Tramite.PathFicheroDPR: un CORPME-eDoc con
''' el Id_Tramite, el Envio_Tramite del eDoc de entrada con el presentante y los datos de facturación
''' confirmados, y cada fichero del eDoc en base64 con su firma CMS (Tramite.CertificadoFicheros).
''' Todo el documento lleva una firma XML (Tramite.CertificadoMensaje) en Firma_Datos_Mensaje, con el
''' sello de tiempo que /sello-tiempo da para la huella SHA-256 de esa firma.
''' </summary>
Friend Class cFirmaeDoc
    Implements IDisposable

    ''' <summary>
    ''' The algorithm name sent to the time-stamp service with the hash; it must name the SHA-256
    ''' hash computed below.
    ''' </summary>
    Private Const kAlgoritmoSello As String = "SHA-256"
    ''' <summary>
    ''' Object identifier of SHA-256, used as the digest algorithm of each CMS file signature.
    ''' </summary>
    Private Const kOidSHA256 As String = "2.16.840.1.101.3.4.2.1"

    ''' <summary>
    ''' False si no se ha firmado; el código de respuesta queda asignado (9 memoria, 10 sello de
    ''' tiempo, 11 otro error, 102 cancelado).
    ''' </summary>
    Public Function FirmareDoc(ByVal vProgreso As cProgreso) As Boolean
        ' Every failure path, including cancellation and exceptions, returns False after setting
        ' the response code, and Finally resets the progress dialog.
        Try
            Dim ficheros As List(Of String) = Tramite.eDocEntrada.Ficheros
            If vProgreso IsNot Nothing Then
                ' One step per file plus one for saving: with 3 files the bar's maximum is 4. The
                ' process can be cancelled, with 0 meaning no time limit.
                vProgreso.IniciarProcesoConValorMaximo(ficheros.Count + 1, True, 0)
                vProgreso.ActualizarProgresoGeneral("1/3")
            End If

            ' Keeping whitespace makes Save write the nodes as built, with no added indentation,
            ' so the saved text has the same content the XML signature was computed over.
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
            ' The root takes the same element name as the input eDoc.
            Dim raiz As XmlElement = doc.CreateElement(ceDocEntrada.kNodoRaiz)
            doc.AppendChild(raiz)
            raiz.SetAttribute("Version", "1.0")
            raiz.SetAttribute("Tipo_Mensaje", "DPR")
            raiz.SetAttribute("Tipo_Registro", Configuracion.eDocCabecera.Tipo_Registro)
            raiz.SetAttribute("Codigo_Registro", Tramite.eDocEntrada.Codigo_Registro)
            raiz.SetAttribute("Id_Tramite", Tramite.Id_Tramite)
            ' Id_Tramite appears both as an attribute of the root and as a child element.
            Elemento(raiz, "Id_Tramite", Tramite.Id_Tramite)

            Dim envio As XmlElement = Elemento(Elemento(raiz, "Datos_PRIVADO"), "Envio_Tramite")
            AgregarPresentante(envio)
            ' If(NodoFinal, Nodo) uses the final billing node when it is set and otherwise the
            ' original one.
            Dim facturacion As ceDocDatosFacturacion = Tramite.Lista_Datos_Facturacion(Tramite.IndiceDatos_Facturacion_Seleccionado)
            ' ImportNode makes a deep copy owned by this document; a node from another document
            ' cannot be appended directly.
            envio.AppendChild(doc.ImportNode(If(facturacion.NodoFinal, facturacion.Nodo), True))
            Dim envioEntrada As XmlNode = Tramite.eDocEntrada.Documento.SelectSingleNode(ceDocEntrada.kRutaEnvioTramite)
            ' Only these two children of the input Envio_Tramite are copied, each only if present,
            ' in this order.
            For Each nombre As String In {"Objetos", "Identificacion_Documento"}
                If envioEntrada(nombre) IsNot Nothing Then envio.AppendChild(doc.ImportNode(envioEntrada(nombre), True))
            Next

            Dim documentos As XmlElement = Elemento(raiz, "Documentos")
            ' The DPR always holds a single Documento, which carries every file.
            documentos.SetAttribute("Numero_Documentos", "1")
            Dim documento As XmlElement = Elemento(documentos, "Documento")
            Elemento(documento, "Firma_Electronica", "S")
            Dim nodoFicheros As XmlElement = Elemento(documento, "Ficheros")
            nodoFicheros.SetAttribute("Numero_Ficheros", ficheros.Count.ToString)
            For Each fichero As String In ficheros
                ' Cancellation is checked before each file is read; since the document is saved
                ' only at the end, cancelling writes nothing to disk.
                If vProgreso IsNot Nothing AndAlso Not vProgreso.ActualizarProgreso(Path.GetFileName(fichero), 1) Then
                    Tramite.AsignaRespuesta(FirmaEnvio.eCodigoRespuesta.FirmareDocCancelada)
                    Return False
                End If
                Dim contenido As Byte() = File.ReadAllBytes(fichero)
                Dim nodo As XmlElement = Elemento(nodoFicheros, "Fichero")
                Elemento(nodo, "Nombre_Fichero", Path.GetFileName(fichero))
                ' Upper-case extension without the dot: "acta.pdf" gives "PDF", and a name with no
                ' extension gives an empty string.
                Elemento(nodo, "Tipo_Formato", Path.GetExtension(fichero).TrimStart("."c).ToUpper)
                ' Size of the original bytes, not of the base64 text, which is about 4/3 of it.
                Elemento(nodo, "Ocupacion_Bytes", contenido.Length.ToString)
                Elemento(Elemento(nodo, "Base64"), "Contenido", Convert.ToBase64String(contenido))
                ' Files are signed with CertificadoFicheros, which may be a different certificate
                ' from the one that signs the message.
                Elemento(nodo, "Firma", Convert.ToBase64String(FirmaCms(contenido, Tramite.CertificadoFicheros.Certificate2)))
            Next

            ' Firma del mensaje y sello de tiempo de esa firma
            Dim firmaDatos As XmlElement = Elemento(raiz, "Firma_Datos_Mensaje")
            ' Firma_Datos_Mensaje was added empty before this call, so the digest covers it while
            ' it is empty. The enveloped transform removes the ds:Signature later placed inside
            ' it, so a verifier recomputes the same content. Adding the element after signing
            ' would break the digest.
            Dim firma As SignedXml = FirmaXml(doc, Tramite.CertificadoMensaje.Certificate2)
            Dim nodoFirma As XmlElement = firma.GetXml()
            firmaDatos.AppendChild(doc.ImportNode(nodoFirma, True))

            Dim huella As String
            Using sha As SHA256 = SHA256.Create()
                ' Fingerprint for the time stamp: SHA-256 of the raw SignatureValue bytes, as
                ' base64 (32 bytes give 44 characters).
                huella = Convert.ToBase64String(sha.ComputeHash(firma.SignatureValue))
            End Using
            Dim sello As String = String.Empty
            ' The service client uses the message certificate, and Using disposes it on both the
            ' success and failure paths.
            Using servicio As New cComunicaciones(Tramite.CertificadoMensaje.Certificate2)
                If Not servicio.SelladoDeTiempo(Tramite.Id_Tramite, huella, kAlgoritmoSello, sello) Then
                    ' Response code 10, with the service's error text; nothing is saved.
                    Tramite.AsignaRespuesta(FirmaEnvio.eCodigoRespuesta.ErrorFirmareDocSolicitarTimeStamp, servicio.DescripcionError)
                    Return False
                End If
            End Using
            ' El sello va dentro de la firma (ds:Object), fuera de lo firmado
            Dim objeto As XmlElement = doc.CreateElement("ds", "Object", SignedXml.XmlDsigNamespaceUrl)
            ' Elemento creates TimeStamp without a namespace inside ds:Object.
            Elemento(objeto, "TimeStamp", sello)
            ' FirstChild is the imported ds:Signature, the only child of Firma_Datos_Mensaje.
            ' Being inside it, the Object is removed by the enveloped transform and is not
            ' referenced from SignedInfo, so adding it after ComputeSignature leaves the signature
            ' valid.
            firmaDatos.FirstChild.AppendChild(objeto)

            ' The last step, counted as the +1 above, gives one more chance to cancel before the
            ' file is written.
            If vProgreso IsNot Nothing AndAlso Not vProgreso.ActualizarProgreso(Path.GetFileName(Tramite.PathFicheroDPR), 1) Then
                Tramite.AsignaRespuesta(FirmaEnvio.eCodigoRespuesta.FirmareDocCancelada)
                Return False
            End If
            ' Written only after all the steps have succeeded; an existing file at this path is
            ' overwritten.
            doc.Save(Tramite.PathFicheroDPR)
            Return True

        Catch ex As OutOfMemoryException
            ' Must come before the general Catch, which would otherwise catch it. Every file is
            ' held in memory at once, both as bytes and as base64 text.
            Tramite.AsignaRespuesta(FirmaEnvio.eCodigoRespuesta.ErrorFirmareDocMemoriaInsuficiente, ex.Message)
            Return False
        Catch ex As Exception
            Tramite.AsignaRespuesta(FirmaEnvio.eCodigoRespuesta.ErrorFirmareDocOtro, ex.Message)
            Return False
        Finally
            If vProgreso IsNot Nothing Then vProgreso.FinalizarProceso()
        End Try
    End Function

    ''' <summary>
    ''' El presentante elegido, con los datos que el usuario ha completado.
    ''' </summary>
    Private Sub AgregarPresentante(ByVal envio As XmlElement)
        ' The presentante the user selected; its node is built from fields, not copied from the
        ' input eDoc.
        Dim p As ceDocIdentificacionPresentante = Tramite.Lista_Identificacion_Presentante(Tramite.IndiceListaIdentificacion_Presentante_Seleccionado)
        Dim nodo As XmlElement = Elemento(envio, "Identificacion_Presentante")
        nodo.SetAttribute("COD_ACCESONIF", p.COD_ACCESONIF)
        Dim presentante As XmlElement = Elemento(nodo, "Presentante")
        Elemento(presentante, "Tipo_Personalidad", p.Tipo_Personalidad)
        ' When the name was pending, the values the user confirmed take its place; the same choice
        ' is made for the email below.
        Elemento(presentante, "Nombre", If(p.PendienteCompletarNombre, Tramite.PresentanteNombreConfirmado, p.Nombre))
        Elemento(presentante, "Apellidos", If(p.PendienteCompletarNombre, Tramite.PresentanteApellidosConfirmados, p.Apellidos))
        Elemento(Elemento(nodo, "Datos_Contacto"), "Correo_Electronico", If(p.PendienteCompletarCorreoElectronico, Tramite.PresentanteCorreoElectronicoConfirmado, p.Correo_Electronico))
    End Sub

    ''' <summary>
    ''' Appends a child element with no namespace to padre and returns it. Text is set only when
    ''' given, so containers such as Ficheros are created empty.
    ''' </summary>
    Private Function Elemento(ByVal padre As XmlElement, ByVal nombre As String, Optional ByVal texto As String = Nothing) As XmlElement
        Dim e As XmlElement = padre.OwnerDocument.CreateElement(nombre)
        If texto IsNot Nothing Then e.InnerText = texto
        padre.AppendChild(e)
        Return e
    End Function

    ''' <summary>
    ''' Firma CMS separada (PKCS#7 detached, SHA-256) del contenido.
    ''' </summary>
    Private Function FirmaCms(ByVal contenido As Byte(), ByVal certificado As X509Certificate2) As Byte()
        ' Detached (True): the CMS holds only the signature over the content, because the content
        ' itself is already in Base64/Contenido.
        Dim cms As New SignedCms(New ContentInfo(contenido), True)
        Dim firmante As New CmsSigner(SubjectIdentifierType.IssuerAndSerialNumber, certificado)
        firmante.DigestAlgorithm = New Oid(kOidSHA256)
        ' Only the signer's certificate is embedded, not its chain.
        firmante.IncludeOption = X509IncludeOption.EndCertOnly
        ' Silent (True): no certificate-selection prompt, since the signer already has a
        ' certificate.
        cms.ComputeSignature(firmante, True)
        Return cms.Encode()
    End Function

    ''' <summary>
    ''' Firma XML envuelta (RSA-SHA256) de todo el documento, con el certificado en KeyInfo.
    ''' </summary>
    Private Function FirmaXml(ByVal doc As XmlDocument, ByVal certificado As X509Certificate2) As SignedXml
        Dim firma As New SignedXml(doc)
        ' For a certificate without an RSA key this is Nothing; ComputeSignature then throws, and
        ' FirmareDoc reports code 11.
        firma.SigningKey = certificado.GetRSAPrivateKey()
        firma.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA256Url
        ' The empty URI refers to the whole document containing the signature; the enveloped
        ' transform leaves out the signature itself.
        Dim referencia As New Reference(String.Empty)
        referencia.DigestMethod = SignedXml.XmlDsigSHA256Url
        referencia.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        firma.AddReference(referencia)
        Dim info As New KeyInfo
        info.AddClause(New KeyInfoX509Data(certificado))
        firma.KeyInfo = info
        firma.ComputeSignature()
        Return firma
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
