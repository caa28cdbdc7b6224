Imports System.Globalization
Imports System.IO
Imports System.Xml

''' <summary>
''' Configuración de RalvaRia, leída de %UserProfile%\.RalvaRia\ConfRalvaRia.xml. Si el fichero no
''' existe se crea con los valores por defecto; un nodo que falte toma su valor por defecto.
''' </summary>
Friend Class cConfiguracion

    ''' <summary>
    ''' PathFicheroConfiguracion combines this folder name and the file name under the user's
    ''' profile folder.
    ''' </summary>
    Public Const kDirectorioConfiguracion As String = ".RalvaRia"
    Public Const kFicheroConfiguracion As String = "ConfRalvaRia.xml"

    ''' <summary>
    ''' Settings for the registry service, read from the Servicio node; the initial values are the
    ''' defaults used when a node is missing.
    ''' </summary>
    Friend Class cServicio
        ''' <summary>Dirección base del servicio del registro, sin "/" final.</summary>
        Public Property UrlBase As String = "https://localhost:8443"
        Public Property Encoding As String = "UTF-8"
        Public Property MegaBytesMaximosEnvio As Integer = 300
        Public Property MiliSegundosTimeOutTotal As Integer = 60000
        Public Property MiliSegundosTimeOutMultipartTotal As Integer = 600000
        Public Property MiliSegundosTimeOutMultipart As Integer = 300000
        Public Property MiliSegundosTimeOutMultipartResponse As Integer = 300000
        Public Property BytesBufferEnvio As Integer = 65536
    End Class

    ''' <summary>
    ''' Development overrides. CreaConfiguracion always writes them empty, and any of them being
    ''' non-empty turns EnDesarrollo on.
    ''' </summary>
    Friend Class cDesarrollo
        Public Property ForzarUrlBase As String = String.Empty
        Public Property ForzarCodigoRegistro As String = String.Empty
        Public Property ForzarLDAP_Host As String = String.Empty
    End Class

    Friend Class ceDocCabecera
        Public Property Tipo_Registro As String = "RM"
    End Class

    ''' <summary>
    ''' These instances are created with their defaults before loading, so Lee can pass the current
    ''' value as its fallback.
    ''' </summary>
    Public Property Servicio As New cServicio
    Public Property Desarrollo As New cDesarrollo
    Public Property eDocCabecera As New ceDocCabecera
    ''' <summary>
    ''' Never read from the file; CargaConfiguracion sets it from the three Desarrollo values.
    ''' </summary>
    Public Property EnDesarrollo As Boolean
    Public Property EnviarTramiteCancelable As Boolean = True
    ''' <summary>Segundos durante los que se puede cancelar el envío; 0 sin límite.</summary>
    Public Property SegundosTramiteCancelable As Integer = 0
    ''' <summary>Tamaño del documento firmado frente al de los ficheros (base64: 4/3).</summary>
    Public Property RatioFicheosAeDoc As Double = 1.34
    ''' <summary>Tamaño del ZIP frente al del documento firmado.</summary>
    Public Property RatioeDocAZip As Double = 0.76

    ''' <summary>
    ''' Recomputed on each read from the UserProfile environment variable.
    ''' </summary>
    Public Shared ReadOnly Property PathFicheroConfiguracion As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("UserProfile"), kDirectorioConfiguracion, kFicheroConfiguracion)
        End Get
    End Property

    ''' <summary>
    ''' On success all properties hold file or default values and caderror is left untouched; on any
    ''' exception caderror gets the path and message and the result is False.
    ''' </summary>
    Public Function CargaConfiguracion(ByRef caderror As String) As Boolean
        Try
            If Not File.Exists(PathFicheroConfiguracion) Then
                ' CreateDirectory does nothing if the folder already exists.
                Directory.CreateDirectory(Path.GetDirectoryName(PathFicheroConfiguracion))
                ' The new file is written from the current property values, the defaults on a
                ' fresh instance, and is then read back by the code below like any other file.
                CreaConfiguracion()
            End If

            Dim doc As New XmlDocument
            doc.Load(PathFicheroConfiguracion)

            ' Trailing "/" characters are removed, so a value ending in "//" loses both and the
            ' base can be joined with paths that start with "/".
            Servicio.UrlBase = Lee(doc, "Servicio/UrlBase", Servicio.UrlBase).TrimEnd("/"c)
            Servicio.Encoding = Lee(doc, "Servicio/Encoding", Servicio.Encoding)
            ' A missing node yields the default. A node that is present but empty or not numeric
            ' makes CInt throw, and the whole load then returns False.
            Servicio.MegaBytesMaximosEnvio = CInt(Lee(doc, "Servicio/MegaBytesMaximosEnvio", Servicio.MegaBytesMaximosEnvio.ToString))
            Servicio.MiliSegundosTimeOutTotal = CInt(Lee(doc, "Servicio/MiliSegundosTimeOutTotal", Servicio.MiliSegundosTimeOutTotal.ToString))
            Servicio.MiliSegundosTimeOutMultipartTotal = CInt(Lee(doc, "Servicio/MiliSegundosTimeOutMultipartTotal", Servicio.MiliSegundosTimeOutMultipartTotal.ToString))
            Servicio.MiliSegundosTimeOutMultipart = CInt(Lee(doc, "Servicio/MiliSegundosTimeOutMultipart", Servicio.MiliSegundosTimeOutMultipart.ToString))
            Servicio.MiliSegundosTimeOutMultipartResponse = CInt(Lee(doc, "Servicio/MiliSegundosTimeOutMultipartResponse", Servicio.MiliSegundosTimeOutMultipartResponse.ToString))
            Servicio.BytesBufferEnvio = CInt(Lee(doc, "Servicio/BytesBufferEnvio", Servicio.BytesBufferEnvio.ToString))
            eDocCabecera.Tipo_Registro = Lee(doc, "eDocCabecera/Tipo_Registro", eDocCabecera.Tipo_Registro)
            ' CBool accepts the "True"/"False" text that CreaConfiguracion writes with ToString.
            EnviarTramiteCancelable = CBool(Lee(doc, "EnviarTramiteCancelable", EnviarTramiteCancelable.ToString))
            SegundosTramiteCancelable = CInt(Lee(doc, "SegundosTramiteCancelable", SegundosTramiteCancelable.ToString))
            ' Invariant culture is used for both writing and parsing, so 1.34 is stored as "1.34"
            ' even where the current culture would write "1,34".
            RatioFicheosAeDoc = Double.Parse(Lee(doc, "RatioFicheosAeDoc", RatioFicheosAeDoc.ToString(CultureInfo.InvariantCulture)), CultureInfo.InvariantCulture)
            RatioeDocAZip = Double.Parse(Lee(doc, "RatioeDocAZip", RatioeDocAZip.ToString(CultureInfo.InvariantCulture)), CultureInfo.InvariantCulture)
            ' The fallback is String.Empty rather than the current value, so a missing node clears
            ' any earlier override.
            Desarrollo.ForzarUrlBase = Lee(doc, "Desarrollo/ForzarUrlBase", String.Empty).TrimEnd("/"c)
            Desarrollo.ForzarCodigoRegistro = Lee(doc, "Desarrollo/ForzarCodigoRegistro", String.Empty)
            Desarrollo.ForzarLDAP_Host = Lee(doc, "Desarrollo/ForzarLDAP_Host", String.Empty)
            ' Development mode is on when any one of the three overrides has a value; a fresh file
            ' leaves it False.
            EnDesarrollo = Not ValorNulo(Desarrollo.ForzarUrlBase) OrElse Not ValorNulo(Desarrollo.ForzarCodigoRegistro) OrElse Not ValorNulo(Desarrollo.ForzarLDAP_Host)
            Return True
        Catch ex As Exception
            caderror = PathFicheroConfiguracion & ": " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Path relative to /Configuracion/RalvaRia, for example "Servicio/UrlBase"; the node's text is
    ''' trimmed, so surrounding whitespace or line breaks don't reach CInt or the URL.
    ''' </summary>
    Private Function Lee(ByVal doc As XmlDocument, ByVal ruta As String, ByVal porDefecto As String) As String
        Dim nodo As XmlNode = doc.SelectSingleNode("/Configuracion/RalvaRia/" & ruta)
        If nodo Is Nothing Then Return porDefecto
        Return nodo.InnerText.Trim
    End Function

    Private Sub CreaConfiguracion()
        ' UTF-8 without a byte order mark, with indented elements.
        Dim ajustes As New XmlWriterSettings With {.Indent = True, .Encoding = New Text.UTF8Encoding(False)}
        Using xml As XmlWriter = XmlWriter.Create(PathFicheroConfiguracion, ajustes)
            ' This element nesting must match the paths Lee queries; renaming an element here
            ' without changing Lee makes that value fall back to its default on every load.
            xml.WriteStartElement("Configuracion")
            xml.WriteStartElement("RalvaRia")
            xml.WriteStartElement("Servicio")
            xml.WriteElementString("UrlBase", Servicio.UrlBase)
            xml.WriteElementString("Encoding", Servicio.Encoding)
            xml.WriteElementString("MegaBytesMaximosEnvio", Servicio.MegaBytesMaximosEnvio.ToString)
            xml.WriteElementString("MiliSegundosTimeOutTotal", Servicio.MiliSegundosTimeOutTotal.ToString)
            xml.WriteElementString("MiliSegundosTimeOutMultipartTotal", Servicio.MiliSegundosTimeOutMultipartTotal.ToString)
            xml.WriteElementString("MiliSegundosTimeOutMultipart", Servicio.MiliSegundosTimeOutMultipart.ToString)
            xml.WriteElementString("MiliSegundosTimeOutMultipartResponse", Servicio.MiliSegundosTimeOutMultipartResponse.ToString)
            xml.WriteElementString("BytesBufferEnvio", Servicio.BytesBufferEnvio.ToString)
            xml.WriteEndElement()
            xml.WriteStartElement("eDocCabecera")
            xml.WriteElementString("Tipo_Registro", eDocCabecera.Tipo_Registro)
            xml.WriteEndElement()
            xml.WriteElementString("EnviarTramiteCancelable", EnviarTramiteCancelable.ToString)
            xml.WriteElementString("SegundosTramiteCancelable", SegundosTramiteCancelable.ToString)
            xml.WriteElementString("RatioFicheosAeDoc", RatioFicheosAeDoc.ToString(CultureInfo.InvariantCulture))
            xml.WriteElementString("RatioeDocAZip", RatioeDocAZip.ToString(CultureInfo.InvariantCulture))
            xml.WriteStartElement("Desarrollo")
            ' The overrides are always written empty, whatever the properties hold.
            xml.WriteElementString("ForzarUrlBase", String.Empty)
            xml.WriteElementString("ForzarCodigoRegistro", String.Empty)
            xml.WriteElementString("ForzarLDAP_Host", String.Empty)
            xml.WriteEndElement()
            xml.WriteEndElement()
            xml.WriteEndElement()
        End Using
    End Sub

End Class
