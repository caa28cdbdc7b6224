Imports System.IO
Imports System.Xml

''' <summary>
''' El CORPME-eDoc de entrada que escribe Legalia2 (ceDoc.GenerareDocInicial): @Codigo_Registro,
''' Datos_PRIVADO/Envio_Tramite/{Identificacion_Presentante, Datos_Facturacion, Objetos,
''' Identificacion_Documento} y Documentos/Documento/Ficheros/Fichero/Nombre_Fichero. El documento
''' firmado (DPR) guarda la misma estructura, así que también se lee con Cargar.
''' </summary>
Friend Class ceDocEntrada
    ''' <summary>
    ''' Root element name, also checked by cTramite when it reads the response to the request for a
    ''' new procedure.
    ''' </summary>
    Public Const kNodoRaiz As String = "CORPME-eDoc"
    Public Const kRutaEnvioTramite As String = "/CORPME-eDoc/Datos_PRIVADO/Envio_Tramite"

    Public Property Documento As XmlDocument
    Public Property Codigo_Registro As String = String.Empty
    Public Property Numero_Documento As String = String.Empty
    Public Property Fecha_Documento As String = String.Empty
    Public Property SociedadDenominacion As String = String.Empty
    Public Property SociedadCIF As String = String.Empty
    Public Property SociedadDescripcionDetallada As String = String.Empty
    Public Property Identificacion_PresentanteNombre As String = String.Empty
    Public Property Identificacion_PresentanteApellidos As String = String.Empty
    Public Property Identificacion_PresentanteCorreo_Electronico As String = String.Empty
    ''' <summary>
    ''' Replaced on every Cargar. It stays an empty object when Envio_Tramite has no
    ''' Datos_Facturacion.
    ''' </summary>
    Public Property Datos_Facturacion As New ceDocDatosFacturacion
    ''' <summary>Rutas de los ficheros que lista el eDoc (el ZIP de la legalización primero).</summary>
    Public Property Ficheros As New List(Of String)
    ''' <summary>Bytes de los ficheros listados.</summary>
    Public Property TamanioFicheros As Long
    ''' <summary>Bytes estimados del ZIP que se enviará (ficheros en base64 y comprimidos).</summary>
    Public Property TamanioFicherosZip As Long

    ''' <summary>
    ''' Lee el eDoc y comprueba que tiene lo que el envío necesita y que los ficheros que lista
    ''' existen. caderror dice qué falta.
    ''' </summary>
    Public Function Validar(ByVal pathFichero As String, ByRef caderror As String) As Boolean
        Try
            Dim doc As New XmlDocument
            doc.Load(pathFichero)
            ' Cargar also sets Documento, even when it rejects the document.
            If Not Cargar(doc, caderror) Then Return False

            ' Cargar accepts a missing billing block, but sending needs one. Its presence is
            ' judged by Destinatario/Identificador_Administrativo/Numero_Documento, which fills
            ' CIFSociedad.
            If ValorNulo(Datos_Facturacion.CIFSociedad) Then
                caderror = "El eDoc no tiene los datos de facturación (Datos_Facturacion/Destinatario)."
                Return False
            End If
            ' Reset before refilling, so calling Validar again does not add files twice or sum
            ' their sizes twice.
            Ficheros.Clear()
            TamanioFicheros = 0
            For Each nodo As XmlNode In doc.SelectNodes("/CORPME-eDoc/Documentos/Documento/Ficheros/Fichero/Nombre_Fichero")
                Dim fichero As String = nodo.InnerText.Trim
                ' Nombre_Fichero is used as a path exactly as written, so a relative name resolves
                ' against the current directory. The first missing file stops validation.
                If Not File.Exists(fichero) Then
                    caderror = Idioma.ObtenerMensaje(cIdioma.enumMensajes.FicheroNoExiste, fichero)
                    Return False
                End If
                Ficheros.Add(fichero)
                TamanioFicheros += New FileInfo(fichero).Length
            Next
            If Ficheros.Count = 0 Then
                caderror = "El eDoc no lista ningún fichero (Documentos/Documento/Ficheros)."
                Return False
            End If
            ' The raw size is scaled by both configured ratios and rounded by CLng. For example,
            ' if the ratios were 1.4 and 0.9, 10,000,000 bytes would give 12,600,000.
            TamanioFicherosZip = CLng(TamanioFicheros * Configuracion.RatioFicheosAeDoc * Configuracion.RatioeDocAZip)
            Return True
        Catch ex As Exception
            caderror = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Datos del envío: registro, sociedad, documento, presentante y facturación.
    ''' </summary>
    Public Function Cargar(ByVal doc As XmlDocument, ByRef caderror As String) As Boolean
        Documento = doc
        ' An XmlDocument that was never loaded has no DocumentElement, and it is rejected here
        ' rather than failing later.
        If doc.DocumentElement Is Nothing OrElse doc.DocumentElement.Name <> kNodoRaiz Then
            caderror = "El fichero no es un " & kNodoRaiz & "."
            Return False
        End If
        Dim envio As XmlElement = CType(doc.SelectSingleNode(kRutaEnvioTramite), XmlElement)
        If envio Is Nothing Then
            caderror = "El eDoc no tiene Datos_PRIVADO/Envio_Tramite."
            Return False
        End If

        Codigo_Registro = doc.DocumentElement.GetAttribute("Codigo_Registro")
        ' A non-empty development override replaces the register, even when the eDoc names one.
        If Not ValorNulo(Configuracion.Desarrollo.ForzarCodigoRegistro) Then Codigo_Registro = Configuracion.Desarrollo.ForzarCodigoRegistro
        If ValorNulo(Codigo_Registro) Then
            caderror = "El eDoc no indica el registro de destino (Codigo_Registro)."
            Return False
        End If

        ' The document number and date are optional and stay empty when missing.
        Numero_Documento = ceDocDatosFacturacion.Texto(envio, "Identificacion_Documento/Numero_Documento")
        Fecha_Documento = ceDocDatosFacturacion.Texto(envio, "Identificacion_Documento/Fecha_Documento")

        SociedadDenominacion = ceDocDatosFacturacion.Texto(envio, "Objetos/Sociedades/Sociedad/Denominacion_Social")
        SociedadCIF = ceDocDatosFacturacion.Texto(envio, "Objetos/Sociedades/Sociedad/CIF")
        ' The company name is required, but its CIF is not.
        If ValorNulo(SociedadDenominacion) Then
            caderror = "El eDoc no tiene la denominación de la sociedad (Objetos/Sociedades/Sociedad)."
            Return False
        End If
        Dim hoja As String = ceDocDatosFacturacion.Texto(envio, "Objetos/Sociedades/Sociedad/Hoja")
        ' For example, "Sociedad X", "B1" and hoja "M-1" give "Sociedad X", "CIF: B1" and "Hoja:
        ' M-1" on three lines. Without a Hoja value, the third line is left out.
        SociedadDescripcionDetallada = SociedadDenominacion & vbCrLf & "CIF: " & SociedadCIF & If(ValorNulo(hoja), String.Empty, vbCrLf & "Hoja: " & hoja)

        ' Presenter data from the eDoc is optional, and each field stays empty when missing.
        Identificacion_PresentanteNombre = ceDocDatosFacturacion.Texto(envio, "Identificacion_Presentante/Presentante/Nombre")
        Identificacion_PresentanteApellidos = ceDocDatosFacturacion.Texto(envio, "Identificacion_Presentante/Presentante/Apellidos")
        Identificacion_PresentanteCorreo_Electronico = ceDocDatosFacturacion.Texto(envio, "Identificacion_Presentante/Datos_Contacto/Correo_Electronico")

        ' A new object on each load, so billing data from an earlier document does not carry over
        ' when the new one has none.
        Datos_Facturacion = New ceDocDatosFacturacion
        ' The element indexer returns the first direct child with that name, or Nothing when there
        ' is none.
        Dim facturacion As XmlElement = envio("Datos_Facturacion")
        If facturacion IsNot Nothing Then Datos_Facturacion.Cargar(facturacion)
        Return True
    End Function
End Class
