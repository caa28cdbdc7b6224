' Stand-in for the registry's web service that RalvaRia calls (the real one can't be had). It listens
' on 127.0.0.1 with TLS 1.2 and a client certificate, and answers the three calls of cComunicaciones:
' /solicitar-tramite, /sello-tiempo and /enviar-tramite, with the presenters, billing data and
' registries of datos.xml. Issued trámites and received ZIPs are kept in the store folder.
'
'   mono RegistryServer.exe <puerto> [<servidor.pfx> [<clave> [<datos.xml> [<almacén>]]]]
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip

Public Module Servidor

    Public Const kYaEnviado As String = "El envío que está intentando realizar ya se llevó a cabo con éxito"

    Private _certificado As X509Certificate2
    Private _pathDatos As String
    Private _almacen As String
    Private ReadOnly _bloqueo As New Object

    ''' <summary>Error que se devuelve al cliente con su estado HTTP y el texto como cuerpo.</summary>
    Private Class ErrorServicio
        Inherits Exception
        Public ReadOnly Estado As Integer
        Public Sub New(estado As Integer, mensaje As String)
            MyBase.New(mensaje)
            Me.Estado = estado
        End Sub
    End Class

    Public Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("Uso: RegistryServer.exe <puerto> [<servidor.pfx> [<clave> [<datos.xml> [<almacén>]]]]")
            Return 1
        End If
        Dim puerto As Integer = CInt(args(0))
        Dim pfx As String = If(args.Length > 1, args(1), Path.Combine("cert", "servidor.pfx"))
        Dim clave As String = If(args.Length > 2, args(2), "ralvaria")
        _pathDatos = Path.GetFullPath(If(args.Length > 3, args(3), "datos.xml"))
        _almacen = Path.GetFullPath(If(args.Length > 4, args(4), "almacen"))
        Directory.CreateDirectory(_almacen)
        _certificado = New X509Certificate2(pfx, clave, X509KeyStorageFlags.Exportable)

        Dim escucha As New TcpListener(IPAddress.Loopback, puerto)
        escucha.Start()
        Console.WriteLine("Escuchando en https://127.0.0.1:" & puerto)
        Do
            Dim cliente As TcpClient = escucha.AcceptTcpClient()
            Dim hilo As New Threading.Thread(Sub() Atender(cliente))
            hilo.IsBackground = True
            hilo.Start()
        Loop
    End Function

#Region " HTTP "

    Private Sub Atender(cliente As TcpClient)
        Try
            Using cliente
                Using ssl As New SslStream(cliente.GetStream(), False, Function(s, c, ch, e) c IsNot Nothing)
                    ssl.AuthenticateAsServer(_certificado, True, SslProtocols.Tls12, False)
                    Dim metodo As String = Nothing, ruta As String = Nothing
                    Dim cabeceras As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    LeerCabeceras(ssl, metodo, ruta, cabeceras)
                    If cabeceras.ContainsKey("Expect") AndAlso cabeceras("Expect").ToLower.Contains("100-continue") Then
                        Dim continuar As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                        ssl.Write(continuar, 0, continuar.Length)
                    End If
                    Dim cuerpo(If(cabeceras.ContainsKey("Content-Length"), CInt(cabeceras("Content-Length")), 0) - 1) As Byte
                    Dim leidos As Integer = 0
                    While leidos < cuerpo.Length
                        Dim n As Integer = ssl.Read(cuerpo, leidos, cuerpo.Length - leidos)
                        If n = 0 Then Throw New IOException("Conexión cerrada antes de recibir el cuerpo")
                        leidos += n
                    End While
                    Console.WriteLine(metodo & " " & ruta & " (" & cuerpo.Length & " bytes, " & CType(ssl.RemoteCertificate, X509Certificate).Subject & ")")

                    Dim estado As Integer = 200, tipo As String = "text/xml; charset=utf-8", respuesta As String
                    Try
                        If metodo <> "POST" Then Throw New ErrorServicio(405, "Método no admitido")
                        SyncLock _bloqueo
                            Select Case ruta
                                Case "/solicitar-tramite" : respuesta = SolicitarTramite(Formulario(cuerpo))
                                Case "/sello-tiempo"
                                    respuesta = SelloTiempo(Formulario(cuerpo))
                                    tipo = "text/plain; charset=utf-8"
                                Case "/enviar-tramite" : respuesta = EnviarTramite(Multiparte(cabeceras("Content-Type"), cuerpo))
                                Case Else : Throw New ErrorServicio(404, "No existe " & ruta)
                            End Select
                        End SyncLock
                    Catch ex As Exception
                        estado = If(TypeOf ex Is ErrorServicio, CType(ex, ErrorServicio).Estado, 500)
                        tipo = "text/plain; charset=utf-8"
                        respuesta = ex.Message
                        Console.WriteLine("  -> " & estado & " " & respuesta)
                    End Try

                    Dim datos As Byte() = Encoding.UTF8.GetBytes(respuesta)
                    Dim cabecera As String = "HTTP/1.1 " & estado & " " & If(estado = 200, "OK", "Error") & vbCrLf &
                        "Content-Type: " & tipo & vbCrLf & "Content-Length: " & datos.Length & vbCrLf &
                        "Connection: close" & vbCrLf & vbCrLf
                    Dim bytesCabecera As Byte() = Encoding.ASCII.GetBytes(cabecera)
                    ssl.Write(bytesCabecera, 0, bytesCabecera.Length)
                    ssl.Write(datos, 0, datos.Length)
                    ssl.Flush()
                End Using
            End Using
        Catch ex As Exception
            Console.WriteLine("Conexión: " & ex.Message)
        End Try
    End Sub

    Private Sub LeerCabeceras(flujo As Stream, ByRef metodo As String, ByRef ruta As String, cabeceras As Dictionary(Of String, String))
        Dim texto As New StringBuilder
        Do
            Dim b As Integer = flujo.ReadByte()
            If b < 0 Then Throw New IOException("Conexión cerrada en las cabeceras")
            texto.Append(ChrW(b))
        Loop Until texto.ToString.EndsWith(vbCrLf & vbCrLf)
        Dim lineas As String() = texto.ToString.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim partes As String() = lineas(0).Split(" "c)
        metodo = partes(0)
        ruta = partes(1)
        For i As Integer = 1 To lineas.Length - 1
            Dim p As Integer = lineas(i).IndexOf(":"c)
            If p > 0 Then cabeceras(lineas(i).Substring(0, p).Trim) = lineas(i).Substring(p + 1).Trim
        Next
    End Sub

    Private Function Formulario(cuerpo As Byte()) As Specialized.NameValueCollection
        Return Web.HttpUtility.ParseQueryString(Encoding.UTF8.GetString(cuerpo), Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Partes de un multipart/form-data: nombre, y valor (texto) o bytes (fichero). Admite
    ''' cabeceras de parte terminadas en LF solo, como las que escribe el cliente en Linux.
    ''' </summary>
    Private Function Multiparte(tipoContenido As String, cuerpo As Byte()) As Dictionary(Of String, Byte())
        Dim partes As New Dictionary(Of String, Byte())
        Dim p As Integer = tipoContenido.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase)
        If p < 0 Then Throw New ErrorServicio(400, "Falta el boundary del multipart")
        Dim separador As Byte() = Encoding.ASCII.GetBytes("--" & tipoContenido.Substring(p + 9).Trim(""""c))
        Dim inicio As Integer = Buscar(cuerpo, separador, 0)
        While inicio >= 0
            Dim desde As Integer = inicio + separador.Length
            If desde + 1 < cuerpo.Length AndAlso cuerpo(desde) = AscW("-"c) AndAlso cuerpo(desde + 1) = AscW("-"c) Then Exit While
            desde = SaltarFinLinea(cuerpo, desde)
            Dim siguiente As Integer = Buscar(cuerpo, separador, desde)
            If siguiente < 0 Then Throw New ErrorServicio(400, "Multipart sin cierre")
            Dim hasta As Integer = siguiente
            If hasta > desde AndAlso cuerpo(hasta - 1) = 10 Then hasta -= 1
            If hasta > desde AndAlso cuerpo(hasta - 1) = 13 Then hasta -= 1
            ' Cabeceras de la parte: hasta la primera línea vacía (CRLF o LF)
            Dim finCabeceras As Integer = desde, lineaVacia As Boolean = False
            Dim cabeceras As New StringBuilder
            While finCabeceras < hasta AndAlso Not lineaVacia
                Dim finLinea As Integer = Array.IndexOf(cuerpo, CByte(10), finCabeceras, hasta - finCabeceras)
                If finLinea < 0 Then finLinea = hasta
                Dim linea As String = Encoding.UTF8.GetString(cuerpo, finCabeceras, finLinea - finCabeceras).TrimEnd(ChrW(13))
                finCabeceras = finLinea + 1
                If linea = String.Empty Then lineaVacia = True Else cabeceras.AppendLine(linea)
            End While
            Dim m As RegularExpressions.Match = RegularExpressions.Regex.Match(cabeceras.ToString, "name=""([^""]*)""")
            If m.Success Then
                Dim valor(Math.Max(hasta - finCabeceras, 0) - 1) As Byte
                Array.Copy(cuerpo, finCabeceras, valor, 0, valor.Length)
                partes(m.Groups(1).Value) = valor
            End If
            inicio = siguiente
        End While
        Return partes
    End Function

    Private Function SaltarFinLinea(datos As Byte(), p As Integer) As Integer
        If p < datos.Length AndAlso datos(p) = 13 Then p += 1
        If p < datos.Length AndAlso datos(p) = 10 Then p += 1
        Return p
    End Function

    Private Function Buscar(datos As Byte(), patron As Byte(), desde As Integer) As Integer
        For i As Integer = desde To datos.Length - patron.Length
            Dim j As Integer = 0
            While j < patron.Length AndAlso datos(i + j) = patron(j)
                j += 1
            End While
            If j = patron.Length Then Return i
        Next
        Return -1
    End Function

    Private Function Texto(partes As Dictionary(Of String, Byte()), nombre As String) As String
        If Not partes.ContainsKey(nombre) Then Return String.Empty
        Return Encoding.UTF8.GetString(partes(nombre))
    End Function

#End Region

#Region " Datos y almacén "

    Private Function LeerDatos() As XmlDocument
        Dim doc As New XmlDocument
        doc.Load(_pathDatos)
        Return doc
    End Function

    Private Function LeerLineas(nombre As String) As List(Of String)
        Dim fichero As String = Path.Combine(_almacen, nombre)
        If Not File.Exists(fichero) Then Return New List(Of String)
        Return File.ReadAllLines(fichero).ToList
    End Function

    Private Function Emitido(idTramite As String) As Boolean
        Return Not String.IsNullOrEmpty(idTramite) AndAlso LeerLineas("emitidos.txt").Contains(idTramite)
    End Function

    Private Function Recibido(idTramite As String) As Boolean
        Return LeerLineas("recibidos.txt").Any(Function(l) l.StartsWith(idTramite & "|"))
    End Function

    Private Function Atributo(nodo As XmlNode, nombre As String) As String
        Dim a As XmlAttribute = nodo.Attributes(nombre)
        Return If(a Is Nothing, String.Empty, a.Value)
    End Function

    Private Sub EscribirElemento(xml As XmlWriter, nombre As String, valor As String)
        If Not String.IsNullOrEmpty(valor) Then xml.WriteElementString(nombre, valor)
    End Sub

#End Region

#Region " Llamadas "

    ''' <summary>
    ''' Emite un Id_Tramite nuevo y devuelve el eDoc con los presentantes y sus datos de facturación.
    ''' </summary>
    Private Function SolicitarTramite(formulario As Specialized.NameValueCollection) As String
        For Each campo As String In {"codigoAplicacion", "versionAplicacion", "tipoSolicitud"}
            If String.IsNullOrEmpty(formulario(campo)) Then Throw New ErrorServicio(400, "Falta el parámetro " & campo)
        Next
        If formulario("tipoSolicitud") <> "LEGALIZACION_LIBROS" Then Throw New ErrorServicio(400, "Tipo de solicitud no admitido: " & formulario("tipoSolicitud"))

        Dim datos As XmlDocument = LeerDatos()
        Dim idTramite As String = "T" & Date.Now.ToString("yyyyMMdd") & "-" & (LeerLineas("emitidos.txt").Count + 1).ToString("000000")
        File.AppendAllText(Path.Combine(_almacen, "emitidos.txt"), idTramite & vbLf)

        Dim sb As New StringBuilder
        Using xml As XmlWriter = XmlWriter.Create(sb, New XmlWriterSettings With {.Indent = True})
            xml.WriteStartElement("CORPME-eDoc")
            xml.WriteAttributeString("Version", "1.0")
            xml.WriteAttributeString("Tipo_Mensaje", "SOLICITUD_TRAMITE")
            xml.WriteAttributeString("Id_Tramite", idTramite)
            xml.WriteElementString("Id_Tramite", idTramite)
            xml.WriteStartElement("Datos_PRIVADO")
            For Each p As XmlNode In datos.SelectNodes("/Datos/Presentante")
                xml.WriteStartElement("Identificacion_Presentante")
                xml.WriteAttributeString("COD_ACCESONIF", Atributo(p, "COD_ACCESONIF"))
                xml.WriteStartElement("Presentante")
                xml.WriteElementString("Tipo_Personalidad", Atributo(p, "Tipo_Personalidad"))
                xml.WriteElementString("Nombre", Atributo(p, "Nombre"))
                xml.WriteElementString("Apellidos", Atributo(p, "Apellidos"))
                xml.WriteEndElement()
                xml.WriteStartElement("Datos_Contacto")
                xml.WriteElementString("Correo_Electronico", Atributo(p, "Correo_Electronico"))
                xml.WriteEndElement()
                xml.WriteEndElement()
            Next
            For Each f As XmlNode In datos.SelectNodes("/Datos/Presentante/Datos_Facturacion")
                xml.WriteStartElement("Datos_Facturacion")
                xml.WriteAttributeString("COD_ACCESONIF", Atributo(f.ParentNode, "COD_ACCESONIF"))
                xml.WriteStartElement("Destinatario")
                xml.WriteElementString("Tipo_Personalidad", Atributo(f, "Tipo_Personalidad"))
                xml.WriteElementString("Nombre", Atributo(f, "Nombre"))
                EscribirElemento(xml, "Apellidos", Atributo(f, "Apellidos"))
                xml.WriteStartElement("Identificador_Administrativo")
                xml.WriteElementString("Tipo", Atributo(f, "Tipo"))
                xml.WriteElementString("Numero_Documento", Atributo(f, "Numero_Documento"))
                xml.WriteEndElement()
                xml.WriteEndElement()
                xml.WriteStartElement("Domicilio")
                For Each campo As String In {"Cod_Provincia", "Des_Municipio", "Nombre_Via", "Codigo_Postal"}
                    EscribirElemento(xml, campo, Atributo(f, campo))
                Next
                xml.WriteElementString("Pais", "ES")
                xml.WriteEndElement()
                xml.WriteEndElement()
            Next
            xml.WriteEndElement()
            xml.WriteEndElement()
        End Using
        Return sb.ToString.Replace("utf-16", "UTF-8")
    End Function

    ''' <summary>
    ''' Sello de tiempo: el Id_Tramite, el algoritmo, la huella recibida y la hora actual, firmados
    ''' con la clave del servidor. El token es ese XML en base64.
    ''' </summary>
    Private Function SelloTiempo(formulario As Specialized.NameValueCollection) As String
        Dim idTramite As String = formulario("idTramite")
        If Not Emitido(idTramite) Then Throw New ErrorServicio(400, "El trámite " & idTramite & " no existe")
        If formulario("algoritmo") <> "SHA-256" Then Throw New ErrorServicio(400, "Algoritmo no admitido: " & formulario("algoritmo"))
        Dim huella As Byte()
        Try
            huella = Convert.FromBase64String(formulario("hash"))
        Catch ex As Exception
            Throw New ErrorServicio(400, "La huella no está en base64")
        End Try
        If huella.Length <> 32 Then Throw New ErrorServicio(400, "La huella no es SHA-256")

        Dim fecha As String = Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")
        Dim firmado As String = idTramite & "|SHA-256|" & formulario("hash") & "|" & fecha
        Dim firma As Byte() = _certificado.GetRSAPrivateKey().SignData(Encoding.UTF8.GetBytes(firmado), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
        Dim token As String = "<TimeStampToken><Id_Tramite>" & idTramite & "</Id_Tramite><Algoritmo>SHA-256</Algoritmo><Hash>" &
            formulario("hash") & "</Hash><Fecha>" & fecha & "</Fecha><Firma>" & Convert.ToBase64String(firma) & "</Firma></TimeStampToken>"
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(token))
    End Function

    ''' <summary>
    ''' Recibe el ZIP del trámite, comprueba el documento firmado que contiene, lo guarda con un
    ''' número de entrada y devuelve la nota de entrada (NE) con el acuse en base64.
    ''' </summary>
    Private Function EnviarTramite(partes As Dictionary(Of String, Byte())) As String
        Dim idTramite As String = Texto(partes, "idTramite")
        Dim codAccesoNif As String = Texto(partes, "codAccesoNif")
        Dim codigoRegistro As String = Texto(partes, "codigoRegistro")
        If Not Emitido(idTramite) Then Throw New ErrorServicio(400, "El trámite " & idTramite & " no existe")
        If Recibido(idTramite) Then Throw New ErrorServicio(409, kYaEnviado)
        For Each campo As String In {"codAccesoNif", "tipoRegistro", "codigoRegistro", "ip", "zip"}
            If Not partes.ContainsKey(campo) OrElse partes(campo).Length = 0 Then Throw New ErrorServicio(400, "Falta el parámetro " & campo)
        Next

        Dim datos As XmlDocument = LeerDatos()
        If datos.SelectSingleNode("/Datos/Registros/Registro[text()='" & codigoRegistro.Replace("'", "") & "']") Is Nothing Then
            Throw New ErrorServicio(400, "El registro " & codigoRegistro & " no admite presentaciones telemáticas")
        End If
        Dim presentante As XmlNode = datos.SelectNodes("/Datos/Presentante").Cast(Of XmlNode).FirstOrDefault(Function(p) Atributo(p, "COD_ACCESONIF") = codAccesoNif)
        If presentante Is Nothing Then Throw New ErrorServicio(400, "El presentante " & codAccesoNif & " no está autorizado")
        If Atributo(presentante, "Nombre") = String.Empty AndAlso Texto(partes, "nombrePresentante") = String.Empty Then Throw New ErrorServicio(400, "Falta el nombre del presentante")
        If Atributo(presentante, "Correo_Electronico") = String.Empty AndAlso Texto(partes, "emailPresentante") = String.Empty Then Throw New ErrorServicio(400, "Falta el correo electrónico del presentante")

        ' El ZIP debe tener un único documento firmado, del mismo trámite
        Dim zip As Byte() = partes("zip")
        Dim dpr As New XmlDocument With {.PreserveWhitespace = True}
        Using zis As New ZipInputStream(New MemoryStream(zip))
            Dim entrada As ZipEntry = zis.GetNextEntry()
            If entrada Is Nothing Then Throw New ErrorServicio(400, "El ZIP está vacío")
            Try
                dpr.Load(zis)
            Catch ex As Exception
                Throw New ErrorServicio(400, "El ZIP no contiene un documento XML: " & ex.Message)
            End Try
            If zis.GetNextEntry() IsNot Nothing Then Throw New ErrorServicio(400, "El ZIP contiene más de un fichero")
        End Using
        Dim ficheros As List(Of String) = ComprobarDocumentoFirmado(dpr, idTramite)

        ' Se guarda con su número de entrada
        Dim numero As Integer = LeerLineas("recibidos.txt").Count + 1
        Dim ahora As Date = Date.Now
        File.WriteAllBytes(Path.Combine(_almacen, idTramite & ".zip"), zip)
        File.AppendAllText(Path.Combine(_almacen, "recibidos.txt"), idTramite & "|" & ahora.Year & "/" & numero & vbLf)

        Dim acuse As New StringBuilder
        Using xml As XmlWriter = XmlWriter.Create(acuse, New XmlWriterSettings With {.Indent = True})
            xml.WriteStartElement("Acuse_Entrada")
            xml.WriteElementString("Id_Tramite", idTramite)
            xml.WriteElementString("Tipo_Registro", Texto(partes, "tipoRegistro"))
            xml.WriteElementString("Codigo_Registro", codigoRegistro)
            xml.WriteStartElement("NumEntradaMercantil")
            xml.WriteElementString("Libro", "1")
            xml.WriteElementString("Anyo", ahora.Year.ToString)
            xml.WriteElementString("Numero", numero.ToString)
            xml.WriteEndElement()
            xml.WriteElementString("Fecha_Presentacion", ahora.ToString("dd/MM/yyyy HH:mm:ss"))
            xml.WriteStartElement("Presentante")
            xml.WriteElementString("COD_ACCESONIF", codAccesoNif)
            xml.WriteElementString("Nombre", If(Texto(partes, "nombrePresentante") <> "", Texto(partes, "nombrePresentante"), Atributo(presentante, "Nombre")))
            xml.WriteElementString("Apellidos", If(Texto(partes, "apellidosPresentante") <> "", Texto(partes, "apellidosPresentante"), Atributo(presentante, "Apellidos")))
            xml.WriteElementString("Correo_Electronico", If(Texto(partes, "emailPresentante") <> "", Texto(partes, "emailPresentante"), Atributo(presentante, "Correo_Electronico")))
            xml.WriteEndElement()
            Dim sociedad As XmlNode = dpr.SelectSingleNode("//Objetos/Sociedades/Sociedad")
            xml.WriteStartElement("Sociedad")
            xml.WriteElementString("Denominacion_Social", If(sociedad?.SelectSingleNode("Denominacion_Social")?.InnerText, ""))
            xml.WriteElementString("CIF", If(sociedad?.SelectSingleNode("CIF")?.InnerText, ""))
            xml.WriteEndElement()
            xml.WriteElementString("Numero_Documento", Texto(partes, "numeroDocumento"))
            xml.WriteElementString("Fecha_Documento", Texto(partes, "fechaDocumento"))
            xml.WriteStartElement("Ficheros")
            For Each f As String In ficheros
                xml.WriteElementString("Nombre_Fichero", f)
            Next
            xml.WriteEndElement()
            Using sha As SHA256 = SHA256.Create()
                xml.WriteElementString("Huella_Envio", BitConverter.ToString(sha.ComputeHash(zip)).Replace("-", ""))
            End Using
            xml.WriteEndElement()
        End Using

        Dim ne As New StringBuilder
        ne.Append("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf)
        ne.Append("<CORPME-eDoc Version=""1.0"" Tipo_Mensaje=""NE"" Tipo_Registro=""" & Global.System.Security.SecurityElement.Escape(Texto(partes, "tipoRegistro")) &
                  """ Codigo_Registro=""" & Global.System.Security.SecurityElement.Escape(codigoRegistro) & """ Id_Tramite=""" & idTramite & """>" & vbLf)
        ne.Append("<Id_Tramite>" & idTramite & "</Id_Tramite>" & vbLf)
        ne.Append("<NumEntradaMercantil><Libro>1</Libro><Anyo>" & ahora.Year & "</Anyo><Numero>" & numero & "</Numero></NumEntradaMercantil>" & vbLf)
        ne.Append("<Base64><Contenido>" & Convert.ToBase64String(Encoding.UTF8.GetBytes(acuse.ToString.Replace("utf-16", "UTF-8"))) & "</Contenido></Base64>" & vbLf)
        ne.Append("</CORPME-eDoc>" & vbLf)
        Console.WriteLine("  -> entrada " & ahora.Year & "/" & numero & " para " & idTramite)
        Return ne.ToString
    End Function

    ''' <summary>
    ''' Comprueba el documento firmado: CORPME-eDoc del trámite, firma XML del mensaje válida, sello
    ''' de tiempo emitido por este servidor sobre esa firma, y firma CMS de cada fichero incluido.
    ''' Devuelve los nombres de los ficheros.
    ''' </summary>
    Private Function ComprobarDocumentoFirmado(dpr As XmlDocument, idTramite As String) As List(Of String)
        Dim raiz As XmlElement = dpr.DocumentElement
        If raiz.Name <> "CORPME-eDoc" Then Throw New ErrorServicio(400, "El documento no es un CORPME-eDoc")
        If raiz.GetAttribute("Id_Tramite") <> idTramite Then Throw New ErrorServicio(400, "El documento es de otro trámite")

        Dim nodoFirma As XmlElement = CType(dpr.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl).Item(0), XmlElement)
        If nodoFirma Is Nothing Then Throw New ErrorServicio(400, "El documento no está firmado")
        Dim firmaXml As New SignedXml(dpr)
        firmaXml.LoadXml(nodoFirma)
        If Not firmaXml.CheckSignature() Then Throw New ErrorServicio(400, "La firma del documento no es válida")

        Dim sello As XmlNode = nodoFirma.GetElementsByTagName("TimeStamp").Item(0)
        If sello Is Nothing Then Throw New ErrorServicio(400, "La firma no tiene sello de tiempo")
        Dim token As New XmlDocument
        token.LoadXml(Encoding.UTF8.GetString(Convert.FromBase64String(sello.InnerText)))
        Dim huella As String
        Using sha As SHA256 = SHA256.Create()
            huella = Convert.ToBase64String(sha.ComputeHash(firmaXml.SignatureValue))
        End Using
        Dim t As XmlElement = token.DocumentElement
        Dim firmado As String = t("Id_Tramite").InnerText & "|" & t("Algoritmo").InnerText & "|" & t("Hash").InnerText & "|" & t("Fecha").InnerText
        If t("Hash").InnerText <> huella OrElse t("Id_Tramite").InnerText <> idTramite OrElse
            Not _certificado.GetRSAPublicKey().VerifyData(Encoding.UTF8.GetBytes(firmado), Convert.FromBase64String(t("Firma").InnerText), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1) Then
            Throw New ErrorServicio(400, "El sello de tiempo no corresponde a la firma")
        End If

        Dim nombres As New List(Of String)
        For Each f As XmlNode In dpr.SelectNodes("/CORPME-eDoc/Documentos/Documento/Ficheros/Fichero")
            Dim contenido As Byte() = Convert.FromBase64String(f.SelectSingleNode("Base64/Contenido").InnerText)
            Dim cms As New SignedCms(New ContentInfo(contenido), True)
            Try
                cms.Decode(Convert.FromBase64String(f.SelectSingleNode("Firma").InnerText))
                cms.CheckSignature(True)
            Catch ex As Exception
                Throw New ErrorServicio(400, "La firma del fichero " & f.SelectSingleNode("Nombre_Fichero").InnerText & " no es válida")
            End Try
            nombres.Add(f.SelectSingleNode("Nombre_Fichero").InnerText)
        Next
        If nombres.Count = 0 Then Throw New ErrorServicio(400, "El documento no incluye ficheros")
        Return nombres
    End Function

#End Region

End Module
