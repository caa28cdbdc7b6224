Imports System.Text
Imports System.Xml.Schema
Imports System.Xml

Namespace Util

    ''' <summary>
    ''' Helpers for loading, saving, validating and editing XmlDocument files. Most failures come
    ''' back as False, Nothing or an empty string rather than as exceptions.
    ''' </summary>
    Friend Class ManejoXml
        ''' <summary>
        ''' One copy per thread, used by every call to ValidarEsquemaXml on that thread. Validador writes into it while Validate runs.
        ''' </summary>
        <System.ThreadStatic()>
        Private Shared _resulValidaXml As sResulValidaPeticion

        Structure sResulValidaPeticion
            Dim esValida As Boolean
            Dim mensajeError As String
        End Structure

#Region "Codificaciones utilizadas"

        ''' <summary>
        ''' Runs the same detection as the byte overload on the bytes that Ficheros.LeerFichero
        ''' returns for the path.
        ''' </summary>
        Public Shared Function ExtraerCodificacionXml(ByVal rutaFichero As String) As String
            Return ExtraerCodificacionXml(Ficheros.LeerFichero(rutaFichero, 500))
        End Function

        ''' <summary>
        ''' Extrae y retorna la codificación en la que está codificado un string binario en formato xml. Si no lo consigue retorna cadena vacía
        ''' </summary>
        ''' <param name="xmlBinario">Codificacion binaria del string</param>
        ''' <returns>ISO-8859-1 o UTF-8. O vacio si no las puede determinar </returns>
        ''' <remarks></remarks>
        Public Shared Function ExtraerCodificacionXml(ByVal xmlBinario As Byte()) As String
            ' ISO-8859-1 is tried before UTF-8. Both decode an ASCII declaration the same way, so
            ' the result is the name the declaration states when it is one of these two. Any other
            ' declared encoding, or a declaration in single quotes, gives an empty string.
            Dim nombreCodificacion As String

            nombreCodificacion = "ISO-8859-1"
            If ComprobarCodificacionXml(xmlBinario, nombreCodificacion) Then
                ExtraerCodificacionXml = nombreCodificacion
            Else
                nombreCodificacion = "UTF-8"
                If ComprobarCodificacionXml(xmlBinario, nombreCodificacion) Then
                    ExtraerCodificacionXml = nombreCodificacion
                Else
                    ExtraerCodificacionXml = String.Empty
                End If
            End If
        End Function

        Private Shared Function ComprobarCodificacionXml(ByVal xmlBinario As Byte(), ByVal codificacion As String) As Boolean
            Try
                ' A decoding failure counts as no match, not as an error.
                Dim xmlCadena As String = Encoding.GetEncoding(codificacion).GetString(xmlBinario)
                Dim paramBuscado = "encoding="""
                Dim pos As Integer
                ' Only the first encoding="..." written with double quotes is examined. The
                ' comparison ignores case, so "utf-8" matches "UTF-8".
                pos = xmlCadena.IndexOf(paramBuscado, 0, StringComparison.OrdinalIgnoreCase)
                If pos >= 0 Then
                    pos = pos + paramBuscado.Length
                    Dim posFin = xmlCadena.IndexOf("""", pos)
                    If posFin >= 0 Then
                        Dim paramLeido As String = xmlCadena.Substring(pos, posFin - pos)
                        If paramLeido.ToUpper() = codificacion.ToUpper() Then
                            Return True
                        End If
                    End If
                End If
                Return False
            Catch
                Return False
            End Try
        End Function
#End Region

        ''' <summary>
        ''' Valida la estructura del doc Xml cargado en el objeto XML respecto a los esquemas XSD indicados por paramétro
        ''' </summary>
        ''' <param name="docXml">Doc Xml a validar.</param>
        ''' <param name="rutasXSD">Rutas de los Xsd contra los que validar</param>
        ''' <returns>Objeto con el resultado de la validacion (si se ha realizado o no, si es valida y un mensaje de error si no lo es</returns>
        ''' <remarks></remarks>
        Public Shared Function ValidarEsquemaXml(ByVal docXml As XmlDocument, ByVal ParamArray rutasXSD() As String) As sResulValidaPeticion
            Try
                ' Reset on every call so the result for an earlier document is not carried over.
                ' With no schema paths the document counts as valid without being checked.
                _resulValidaXml.esValida = True
                _resulValidaXml.mensajeError = String.Empty
                If Formato.ValorNulo(rutasXSD) OrElse rutasXSD.Length = 0 Then Return _resulValidaXml

                For Each rutaXsd As String In rutasXSD
                    docXml.Schemas.Add(String.Empty, rutaXsd)
                Next
                ' Detecta Errores de validación del Schema al cargar el doc en Xml
                docXml.Validate(AddressOf Validador)

                ' Because a handler is passed to Validate, schema errors do not throw. They arrive
                ' in Validador, and only the last message is kept.
                Return _resulValidaXml
            Catch ex As Exception
                ' Other failures, such as a schema path that cannot be loaded, are rethrown with
                ' the detail from Formato.DetalleExcepcion.
                Throw New Exception(String.Format("Se ha producido un error inesperado en ValidarXml. Detalle del error: " & Formato.DetalleExcepcion(ex)))
            End Try
        End Function

        ''' <summary>
        ''' Called for each validation problem. A later call overwrites the earlier message.
        ''' </summary>
        Private Shared Sub Validador(ByVal sender As Object, ByVal e As ValidationEventArgs)
            _resulValidaXml.esValida = False
            _resulValidaXml.mensajeError = e.Message
        End Sub

        ''' <summary>
        ''' Carga el archivo xml y lo retorna en la variable xmlDoc
        ''' </summary>
        ''' <remarks></remarks>
        Public Function AbrirArchivoXML(ByVal xmlDoc As XmlDocument, ByVal NombreArchivoXML As String) As Boolean
            ' Any load failure, including a missing file or malformed XML, only yields False.
            Try
                xmlDoc.Load(NombreArchivoXML)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Graba datos en archivos xml
        ''' </summary>
        ''' <remarks></remarks>
        Public Function xmlSave(ByVal NombreArchivoXML As String, ByVal xmlDoc As XmlDocument) As Boolean

            ' IO errors, such as the file being held by another process, are retried back to back
            ' with no pause for up to 2 seconds. After that, or on any other exception, the result
            ' is False.
            Dim inicio As DateTime = DateTime.Now

            Do
                Try
                    xmlDoc.Save(NombreArchivoXML)
                    xmlSave = True
                    Exit Do
                Catch ex As IO.IOException
                    '2.5 octubre 2012: en la aplicación preguntas y respuestas nos estaban saliendo algunos mensajes de error
                    '                  "El proceso no tiene acceso al archivo..." ; se han parcheado varios problemas de acceso concurrente a ficheros xml
                    '                  pero no sé si cubrimos todas las opciones; para minimizar el riesgo se reintenta la grabación
                    '                   durante un periodo de tiempo y si no se puede acceder al fichero se retorna False
                    If DateTime.Now.Subtract(inicio).TotalMilliseconds > 2000 Then
                        Return False
                    Else
                        Continue Do
                    End If

                Catch ex As Exception
                    xmlSave = False
                    Exit Do
                End Try
            Loop
        End Function

        ''' <summary>
        ''' Crea un nodo hijo del nodopadre si no existe
        ''' </summary>
        ''' <param name="archivoXML">archivo que contiene el nodo padre donde se crea el elemnto</param>
        ''' <param name="nodoPadre">Nombre del nodo Padre donde se va a crear el Nodo Hijo</param>
        ''' <param name="nombreNodoNuevo">Nombre del nodo que deseamos crear</param> 
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreaNodoSiNoExiste(ByVal archivoXML As XmlDocument, ByVal nodoPadre As XmlNode, ByVal nombreNodoNuevo As String, ByVal ValorDelNodo As String) As Boolean

            Dim salida As Boolean = False

            ' The element is created before the existence check, so it takes the name as given,
            ' without the "/" prefix added below.
            Dim nodoNuevo As XmlElement = archivoXML.CreateElement(String.Empty, nombreNodoNuevo, String.Empty)

            Try
                If nodoPadre Is Nothing Then
                    ' With no parent the name is searched as an absolute path from the document,
                    ' so "Raiz" becomes "/Raiz". ValorDelNodo is only applied when a parent is
                    ' given.
                    If Left(nombreNodoNuevo, 1) <> "/" Then
                        nombreNodoNuevo = "/" & nombreNodoNuevo
                    End If

                    If archivoXML.SelectSingleNode(nombreNodoNuevo) Is Nothing Then
                        ' A document takes a single root element. Appending a second one throws,
                        ' which ends as False through the catch.
                        archivoXML.AppendChild(nodoNuevo)
                        salida = True
                    End If

                Else
                    ' The name is evaluated as an XPath relative to the parent, so a plain name
                    ' only matches direct children.
                    If nodoPadre.SelectSingleNode(nombreNodoNuevo) Is Nothing Then
                        nodoPadre.AppendChild(nodoNuevo)
                        If ValorDelNodo <> String.Empty Then
                            nodoNuevo.InnerText = ValorDelNodo
                        End If
                        salida = True
                    End If
                End If
            Catch ex As Exception
            End Try
            Return salida
        End Function

        ''' <summary>
        ''' Crea un atributo de un nodo si no existe
        ''' </summary>
        ''' <param name="archivoXml">archivo que contiene el nodo donde se crea el atributo</param>
        ''' <param name="nodo">Nodo al que queremos crearle un atributo</param>
        ''' <param name="nombreAtributo">Nombre del atributo que creaermos</param>
        ''' <param name="ValorAtributo">Valor asignado al atributo del nodo</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreaAtributoNodoSiNoExiste(ByVal archivoXml As XmlDocument, ByVal nodo As XmlNode, ByVal nombreAtributo As String, ByVal ValorAtributo As String) As Boolean

            Dim salida As Boolean = False

            Try

                ' An existing attribute keeps its value and the result is False. A node with no
                ' attribute collection also ends as False through the catch.
                If nodo.Attributes.GetNamedItem(nombreAtributo) Is Nothing Then
                    Dim attr As XmlAttribute
                    attr = archivoXml.CreateAttribute(nombreAtributo)

                    attr.Value = ValorAtributo
                    nodo.Attributes.Append(attr)
                    salida = True
                End If

            Catch ex As Exception
            End Try
            Return salida
        End Function

        ''' <summary>
        ''' Lee un fichero xml y retorna su contenido como cadena
        ''' </summary>
        ''' <returns>Devuelve la cadena Xml leida del fichero o una cadena vacia en caso de que el fichero fxml esté corrupto</returns>
        ''' <param name="PathFichero">Ruta contra la que efectuar la lectura.</param>
        ''' <param name="NombreCodificacionSiNoSeLee"></param>
        Public Function FicheroXmlACadena(ByVal PathFichero As String, ByVal NombreCodificacionSiNoSeLee As String) As String
            Dim NombreCodificacion As String
            Dim Contenido As String


            Try
                Contenido = String.Empty

                ' The declared encoding is read first. When it is neither ISO-8859-1 nor UTF-8,
                ' the caller's fallback is used for decoding.
                NombreCodificacion = ManejoXml.ExtraerCodificacionXml(PathFichero)
                If Formato.ValorNulo(NombreCodificacion) Then NombreCodificacion = NombreCodificacionSiNoSeLee
                Contenido = IO.File.ReadAllText(PathFichero, System.Text.Encoding.GetEncoding(NombreCodificacion))

            Catch ex As Exception
                ' Si da error se asume que el fichero está corrupto y se retorna una cadena vacía
                Contenido = String.Empty
            End Try

            Return Contenido

        End Function

        ''' <summary>
        ''' Carga un doc Xml en un XmlDoc
        ''' </summary>
        ''' <returns>Devuelve un doc xml completo o nothing en caso de que el fichero fxml esté corrupto 
        ''' ('Se ha encontrado el contenid en el epílogo' (the csontent in the prolog))</returns>
        ''' <param name="Fichero">Ruta contra la que efectuar la lectura.</param>
        Public Function xmlLoad(ByVal Fichero As String) As XmlDocument
            Dim xdoc As New XmlDocument
            Dim cadena As String

            Try
                'Los ficheros xml sólo se abren en UTF-8 - Iso-8859-1
                Dim inicio As DateTime = DateTime.Now

                cadena = Nothing
                Do
                    ' Read errors come back as an empty string, not as an exception, so the read
                    ' is repeated back to back until something is read or 2 seconds pass.
                    ' ISO-8859-1 is the fallback when the declaration names no known encoding.
                    cadena = FicheroXmlACadena(Fichero, "ISO-8859-1")
                    If Not Formato.ValorNulo(cadena) Then Exit Do
                    Dim tiempo As TimeSpan = DateTime.Now.Subtract(inicio)
                    If tiempo.TotalMilliseconds > 2000 Then Return Nothing
                Loop

                ' Malformed content throws here and is reported as Nothing, with no retry.
                xdoc.LoadXml(cadena)
                Return xdoc

            Catch ex As Exception
                ' Si da error se asume que el fichero está corrupto y se retorna Nothing
                Return Nothing
            End Try

        End Function

        Public Function CreaXmlSiNoExiste(ByVal NombreArchivoXML As String, ByVal NodoRaiz As String) As Boolean

            Dim xdoc As New XmlDocument
            Dim raiz As XmlElement

            Try
                ' An existing file is left untouched and still reported as True, whatever it
                ' contains.
                If Legalia2.Util.Ficheros.FicheroExiste(NombreArchivoXML) = Util.Ficheros.ExistFicheroEnum.NoExiste Then
                    xdoc.AppendChild(xdoc.CreateXmlDeclaration("1.0", "ISO-8859-1", String.Empty))
                    raiz = xdoc.CreateElement(String.Empty, NodoRaiz, String.Empty)
                    xdoc.AppendChild(raiz)
                    xdoc.Save(NombreArchivoXML)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        Public Function CreaXmlVacio() As XmlDocument
            Dim doc As New XmlDocument
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "ISO-8859-1", String.Empty))
            Return doc
        End Function

        Public Function CrearNodo(ByVal doc As XmlDocument, ByVal nodoPadre As XmlNode,
                                  ByVal nombreNodo As String, Optional ByVal valor As String = "") As XmlElement
            ' A value that is empty or only spaces leaves the element empty. Without a parent the
            ' element becomes the document root, which is allowed only once.
            Dim nodoNuevo As XmlElement = doc.CreateElement(String.Empty, nombreNodo, String.Empty)
            If valor.Trim <> String.Empty Then
                nodoNuevo.InnerText = valor
            End If
            If nodoPadre Is Nothing Then
                doc.AppendChild(nodoNuevo)
            Else
                nodoPadre.AppendChild(nodoNuevo)
            End If
            Return nodoNuevo
        End Function

        Public Function LeeNodo(ByVal xmlDoc As XmlDocument, ByVal Nodo As String,
                                ByRef Valor As String) As Boolean

            Try
                ' For a missing node, SelectSingleNode returns Nothing and the property access
                ' throws, so the result is False with an empty Valor.
                Valor = xmlDoc.SelectSingleNode(Nodo).InnerText.Trim()
                Return True
            Catch ex As Exception
                Valor = String.Empty
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Devuelve el contenido de un nodo Xml incluidos tags XML incluidos
        ''' </summary>
        ''' <param name="xmlDoc"></param>
        ''' <param name="Nodo"></param>
        ''' <param name="Valor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function LeeNodoXml(ByVal xmlDoc As XmlDocument, ByVal Nodo As String,
                                ByRef Valor As String) As Boolean

            Try
                ' Same missing-node rule. InnerXml keeps the child tags and is not trimmed.
                Valor = xmlDoc.SelectSingleNode(Nodo).InnerXml
                Return True
            Catch ex As Exception
                Valor = String.Empty
                Return False
            End Try

        End Function

        Public Function LeeNodo(ByVal PathXml As String, ByVal Nodo As String,
                                ByRef Valor As String) As Boolean

            Try

                LeeNodo = False
                ' When the file does not exist, Valor keeps whatever the caller passed in.
                If Not IO.File.Exists(PathXml) Then Exit Function

                Dim xDoc As XmlDocument
                xDoc = New XmlDocument
                ' xmlLoad returns Nothing for an unreadable file, which leads to False through the
                ' catch.
                xDoc = xmlLoad(PathXml)
                Valor = xDoc.SelectSingleNode(Nodo).InnerText.Trim()
                xDoc = Nothing
                Return True

            Catch ex As Exception
                Valor = String.Empty
                Return False
            End Try

        End Function

    End Class

End Namespace
