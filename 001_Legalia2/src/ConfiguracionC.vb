Imports System.Xml
Imports System.IO
Imports Legalia2.Util

''' <summary>
''' Holds the program's settings for one user session: it builds paths under the user profile,
''' creates or completes the local XML settings file, loads it into fields, writes it back, migrates
''' older file layouts, and merges values from a remote XML file that can also announce and download
''' a newer installer. Iniciar must run first, because it sets the working path and the settings
''' file path that every load, save and migration step reads. Most properties are plain accessors
''' over fields filled by CargaConfiguracion and CargaConfiguracionCentral.
''' </summary>
Class ConfiguracionC
    ' Constantes 
    Private Const _kNombreFicheroConfiguracion As String = "ConfLegalia2.xml"
    ''' <summary>
    ''' CompruebaPathTrabajo creates this folder under the user profile folder and marks it hidden.
    ''' The settings file and downloaded installers live in it.
    ''' </summary>
    Private Const _kNombreDirectorioTrabajo As String = ".Legalia2"
    ''' <summary>
    ''' Subfolder of the working directory, checked by CompruebaPathAuxiliar and exposed through
    ''' PathAuxiliar.
    ''' </summary>
    Private Const _kNombreDirectorioAuxiliar As String = "DirAux"
    ''' <summary>
    ''' BorraFicherosInstalacionNoValidos searches both patterns in the top level of the working
    ''' directory only and deletes every match. Any file there whose name starts with Legalia2 and
    ''' ends in .exe or .msi does not survive an update check.
    ''' </summary>
    Private Const _kPatronNombreFicherosSetup As String = "Legalia2*.exe"
    Private Const _kPatronNombreFicherosMSI As String = "Legalia2*.msi"
    Private Const _kPatronNombreFicheroSetup As String = "Legalia2Instalar.msi"

    ''' <summary>
    ''' Root and section element names of the settings file. CargaConfiguracion and
    ''' GuardaConfiguracion repeat these names inside literal XPath strings such as
    ''' /Configuracion/Legalia2/LogActivado. Renaming any node constant here also needs those
    ''' literals changed, or reads fail and writes hit a missing node.
    ''' </summary>
    Private Const _kNodoPrincipal = "Configuracion"
    Private Const _kNodoLegalia2 = "Legalia2"

    ' Variables
    Private _PathRaiz As String
    ''' <summary>
    ''' Set by CompruebaPathTrabajo as the profile folder plus the working directory name. It stays
    ''' Nothing until Iniciar runs.
    ''' </summary>
    Private _PathTrabajo As String              ' P.ej. c:\usuario\Documentos\.Legalia2
    ''' <summary>
    ''' Derived from _PathTrabajo by CompruebaPathAuxiliar, so it is only valid after the working
    ''' path has been set.
    ''' </summary>
    Private _PathAuxiliar As String             ' P.ej. c:\usuario\Documentos\.Legalia2\DirAux', no puede estar en un directorio de sincronización con una Utilidad
    ''' <summary>
    ''' Full path of the settings file, set in Iniciar after the working directory is checked. Every
    ''' XML load and save in the class uses it, so calling CargaConfiguracion, GuardaConfiguracion
    ''' or a migration before Iniciar works on an unset path.
    ''' </summary>
    Private _FicheroConfiguracion As String
    ''' <summary>
    ''' Becomes True only when CargaConfiguracion read every mandatory node, that is, when
    ''' _ErrorCargaConfiguracion stayed empty.
    ''' </summary>
    Private _ConfiguracionCorrecta As Boolean
    ''' <summary>
    ''' Collects one line for each mandatory node that could not be read. Iniciar shows this text
    ''' when loading fails, and ActualizaVersionesPendientes throws it when a reload fails.
    ''' </summary>
    Private _ErrorCargaConfiguracion As String

    ' Datos de configuracion
    Private _LogActivado As Boolean
    ''' <summary>
    ''' Set True only at the end of a CargaConfiguracionCentral run whose download succeeded.
    ''' HayNuevaVersion returns False while it is False.
    ''' </summary>
    Private _CentralConfiguracionCorrecta As Boolean
    ''' <summary>
    ''' Central version text, preset to 0.0.0 before the read. If the read leaves it there,
    ''' HayNuevaVersion sees no newer version.
    ''' </summary>
    Private _CentralVersion As String
    Private _AplicarNuevasReglasAVersionLegalia As Boolean
    ''' <summary>
    ''' Each Central field keeps the value read from the remote file, while the matching plain field
    ''' holds the effective value that the central one overwrites. Informacion prints both members
    ''' of each pair side by side.
    ''' </summary>
    Private _CentralAplicarNuevasReglasAVersionLegalia As Boolean
    Private _BytesMaximosZip As Long
    Private _CentralBytesMaximosZip As Long
    Private _BytesAvisoZip As Long
    Private _CentralBytesAvisoZip As Long
    Private _AdjuntosMaximos As Integer
    Private _CentralAdjuntosMaximos As Integer
    ''' <summary>
    ''' Filled only by CargaConfiguracionCentral. The two version-content readers wrap it in a root
    ''' element before parsing it as XML.
    ''' </summary>
    Private _CentralContenidoVersiones As String        ' Contenido de las distintas versiones a partir de la instalada, se utiliza el formato estándar de publicación de HTML
    ''' <summary>
    ''' Set True when the settings file did not exist at the first CreaConfiguracionSiNoExiste call.
    ''' Nothing in the class resets it later in the session.
    ''' </summary>
    Private _EsPrimeraUtilizacion As Boolean = False
    ''' <summary>
    ''' Language code read from the Idioma node. It falls back to es when the node cannot be read.
    ''' </summary>
    Private _IdiomaConfigurado As String
    ''' <summary>
    ''' Data directory, defaulting to a Legalia2 folder under the profile. Outside batch mode,
    ''' Iniciar checks it through CompruebaPathDatos.
    ''' </summary>
    Private _PathDatos As String
    Private _UrlPortal As String
    ''' <summary>
    ''' Installer address taken from the remote file. It is cleared at the start of each central
    ''' read of UrlSetup, so an absent node leaves it empty, and ActualizarVersion then stops before
    ''' downloading.
    ''' </summary>
    Private _CentralUrlSetup As String
    Private _ValorDefectoCodigoRegistro As String
    Private _ValorDefectoCodigoProvincia As String
    Private _RegistradaFuenteCodigoBarrasXP As Boolean
    ''' <summary>
    ''' Optional override of the remote settings address. CreaConfiguracionSiNoExiste never creates
    ''' its node, so it only has a value when the node was added to the file by hand. UrlXmlCentral
    ''' and EnDesarrollo both depend on it.
    ''' </summary>
    Private _DesarrolloUrlXmlCentral As String
    ' Valores por defecto del compareciente
    Private _ValorDefectoPresentanteNombre As String
    Private _ValorDefectoPresentanteApellido1 As String
    Private _ValorDefectoPresentanteApellido2 As String
    Private _ValorDefectoPresentanteNif As String
    Private _ValorDefectoPresentanteDomicilio As String
    Private _ValorDefectoPresentanteCiudad As String
    Private _ValorDefectoPresentanteCodigoPostal As String
    Private _ValorDefectoPresentanteCodigoProvincia As String
    Private _ValorDefectoPresentanteTelefono As String
    Private _ValorDefectoPresentanteFax As String
    Private _ValorDefectoPresentanteEmail As String
    Private _ValorDefectoPresentanteSolicitaRetencion As String

    ''' <summary>
    ''' Print correction factors, where 0.0 means not configured. Only values strictly between 0 and
    ''' 2 are accepted when loading and written when saving.
    ''' </summary>
    Private _FactorResolucionX As Single
    Private _FactorResolucionY As Single
    ''' <summary>
    ''' True by default. A missing node also yields True when loading.
    ''' </summary>
    Private _MostrarMensajeAlEncriptarEnLegalizacion As Boolean

    Private Const _kValorDefectoIdioma As String = "es"
    ''' <summary>
    ''' Written as decimal text into a new settings file, and used as the fallback when the node
    ''' cannot be read.
    ''' </summary>
    Private Const _kValorDefectoBytesMaximosZip As Long = 314572800             ' Por defecto se aplica que el máximo de los zip de envio de legalizaciones es de 300 MB
    Private Const _kValorDefectoBytesAvisoZip As Long = 346030080               ' Por defecto se aplica que se avisa cuando el máximo de los zip de envio de legalizaciones es de 330 MB
    Private Const _kValorDefectoAdjuntosMaximos As Integer = 3
    Private Const _KNodoLogActivado As String = "LogActivado"
    Private Const _KValorDefectoLogActivado As Boolean = False
    Private Const _kNodoVersionCentral As String = "Version"
    ''' <summary>
    ''' Address of the remote settings file, used whenever _DesarrolloUrlXmlCentral is empty.
    ''' </summary>
    Private Const _kUrlXmlCentral As String = "https://www.portal-central.example/legaliaversiones/VersionesLegalia.xml"
    Private Const _KNodoDesarrolloUrlXmlCentral As String = "DesarrolloUrlXmlCentral"
    Private Const _kNodoAplicarNuevasReglasAVersionLegalia As String = "AplicarNuevasReglasAVersionLegalia"
    Private Const _kValorDefectoAplicarNuevasReglasAVersionLegalia As Boolean = False
    Private Const _kNodoBytesMaximosZip As String = "BytesMaximosZip"
    Private Const _kNodoBytesAvisoZip As String = "BytesAvisoZip"
    Private Const _kNodoAdjuntosMaximos As String = "AdjuntosMaximos"

    ''' <summary>
    ''' Element names inside the remote ContenidoVersiones block. Each ContenidoVersion child
    ''' carries Version, Obligatoria, Contenido and Mensaje elements.
    ''' </summary>
    Private Const _kNodoCentralContenidoVersiones As String = "ContenidoVersiones"
    Private Const _kNodoCentralContenidoVersionesContenidoVersion As String = "ContenidoVersion"
    Private Const _kNodoCentralContenidoVersionesContenidoVersionVersion As String = "Version"
    Private Const _kNodoCentralContenidoVersionesContenidoVersionObligatoria As String = "Obligatoria"
    Private Const _kNodoCentralContenidoVersionesContenidoVersionContenido As String = "Contenido"
    Private Const _kNodoCentralContenidoVersionesContenidoVersionMensaje As String = "Mensaje"

    Private Const _kNodoIdioma As String = "Idioma"
    Private Const _kNodoPathDatos As String = "PathDatos"
    Private Const _kValorDefectoNombreDirectorioDatos As String = "Legalia2"
    Private Const _kNodoUrlPortal As String = "UrlPortal"
    Private Const _kValorDefectoUrlPortal As String = "https://www.portal-central.example/registroonline/accesoCargaDirectaLibroCuenta.seam"
    Private Const _kNodoComprobarActualizaciones As String = "ComprobarActualizaciones"            ' La opcion de actualizaciones de deshabilita
    Private Const _KNodoUrlSetup As String = "UrlSetup"
    Private Const _kNodoValorDefectoCodigoRegistro As String = "ValorDefectoCodigoRegistro"
    Private Const _kNodoValorDefectoCodigoProvincia As String = "ValorDefectoCodigoProvincia"
    Private Const _kNodoRegistradaFuenteCodigoBarrasXP As String = "RegistradaFuenteCodigoBarrasXP"

    ''' <summary>
    ''' Parent of the presenter defaults, with its children named by the constants below. The
    ''' Provincia child is stored in _ValorDefectoPresentanteCodigoProvincia.
    ''' </summary>
    Private Const _kNodoValoresDefectoPresentante As String = "ValoresDefectoPresentante"
    Private Const _KNodoValorDefectoPresentanteNombre As String = "Nombre"
    Private Const _KNodoValorDefectoPresentanteApellido1 As String = "Apellido1"
    Private Const _KNodoValorDefectoPresentanteApellido2 As String = "Apellido2"
    Private Const _KNodoValorDefectoPresentanteNif As String = "Nif"
    Private Const _KNodoValorDefectoPresentanteDomicilio As String = "Domicilio"
    Private Const _KNodoValorDefectoPresentanteCiudad As String = "Ciudad"
    Private Const _KNodoValorDefectoPresentanteCodigoPostal As String = "CodigoPostal"
    Private Const _KNodoValorDefectoPresentanteProvincia As String = "Provincia"
    Private Const _KNodoValorDefectoPresentanteTelefono As String = "Telefono"
    Private Const _KNodoValorDefectoPresentanteFax As String = "Fax"
    Private Const _KNodoValorDefectoPresentanteEmail As String = "Email"
    Private Const _kNodoValorDefectoPresentanteSolicitaRetencion As String = "SolicitaRetencion"
    Private Const _kNodoFactorResolucionX As String = "FactorResolucionX"
    Private Const _kNodoFactorResolucionY As String = "FactorResolucionY"
    Private Const _kNodoMostrarMensajeAlEncriptarEnLegalizacion As String = "MostrarMensajeAlEncriptarEnLegalizacion"
    Private Const _kValorDefectoMostrarMensajeAlEncriptarEnLegalizacion As Boolean = True

    Private Const _kBytesFicheroParaIndicarProgreso As Long = 12328960        ' 11,75 MB
    ''' <summary>
    ''' Fixed identifiers exposed read-only through ServicioEnvioCodigoAplicacion and
    ''' ServicioEnvioTipoSolicitud. They are never read from or written to a file.
    ''' </summary>
    Private Const kServicioEnvioCodigoAplicacion As String = "LEGALIA"
    Private Const kServicioEnvioTipoSolicitud As String = "LEGALIZACION_LIBROS"
    Private Const _kNodoPoliticaPrivacidadAceptada As String = "PoliticaPrivacidadAceptada"

    ''' <summary>
    ''' Lowercase hexadecimal SHA-1 of the program version followed by the processor identifiers. It
    ''' is stored after the user accepts the privacy form, and empty means never accepted.
    ''' </summary>
    Private _PoliticaPrivacidadAceptada As String

    ' Variables de la nueva version activada
    Private _EsPrimeraEjecucionDeLaVersion As Boolean

    ' Campos del xml de la web central
    Friend Structure sMunicipiosCentral
        Dim CPRO As String
        Dim Nombre As String
        Dim Operacion As String
        Dim NombreModificado As String
    End Structure

    ''' <summary>
    ''' Stays Nothing until a central load finds at least one Municipio element, so readers of
    ''' ListaMunicipiosCentral must handle Nothing.
    ''' </summary>
    Private _listamunicipioscentral As List(Of sMunicipiosCentral) = Nothing

    '' Constructores
    Public Sub New()
        ' Only resets fields to defaults. No path is built and no file is touched until Iniciar is
        ' called.
        MyClass.Inicializa()
    End Sub

    ''
    ''   Proiedades
    ''

    Sub Inicializa()
        ' Sets most string fields to empty rather than Nothing, so later concatenation, comparison
        ' and saving of defaults start from known text. Numeric and Boolean settings, language,
        ' data path and portal address are left for CargaConfiguracion to fill.
        Dim userprofile As String

        ' If the variable is missing, _PathRaiz is Nothing, which String.Concat treats as empty.
        ' The working path then becomes \.Legalia2 at the root of the current drive.
        userprofile = Environment.GetEnvironmentVariable("UserProfile")
        _PathRaiz = userprofile
        _CentralUrlSetup = String.Empty
        _ValorDefectoCodigoRegistro = String.Empty
        _ValorDefectoCodigoProvincia = String.Empty
        _DesarrolloUrlXmlCentral = String.Empty

        _ValorDefectoPresentanteNombre = String.Empty
        _ValorDefectoPresentanteApellido1 = String.Empty
        _ValorDefectoPresentanteApellido2 = String.Empty
        _ValorDefectoPresentanteNif = String.Empty
        _ValorDefectoPresentanteDomicilio = String.Empty
        _ValorDefectoPresentanteCiudad = String.Empty
        _ValorDefectoPresentanteCodigoPostal = String.Empty
        _ValorDefectoPresentanteCodigoProvincia = String.Empty
        _ValorDefectoPresentanteTelefono = String.Empty
        _ValorDefectoPresentanteFax = String.Empty
        _ValorDefectoPresentanteEmail = String.Empty
        _ValorDefectoPresentanteSolicitaRetencion = String.Empty

        _FactorResolucionX = 0.0
        _FactorResolucionY = 0.0
        _MostrarMensajeAlEncriptarEnLegalizacion = True
        _PoliticaPrivacidadAceptada = String.Empty

        _CentralContenidoVersiones = String.Empty

        _EsPrimeraEjecucionDeLaVersion = False

    End Sub

    Public Property LogActivado As Boolean
        Get
            Return _LogActivado
        End Get
        Set(value As Boolean)
            _LogActivado = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the override address when one was loaded, otherwise the built-in remote address.
    ''' CargaConfiguracionCentral downloads from this value.
    ''' </summary>
    Public ReadOnly Property UrlXmlCentral As String
        Get
            Dim urlxml As String

            If ValorNulo(_DesarrolloUrlXmlCentral) Then
                urlxml = _kUrlXmlCentral
            Else
                urlxml = _DesarrolloUrlXmlCentral
            End If

            Return urlxml
        End Get
    End Property

    ''' <summary>
    ''' True exactly when UrlXmlCentral returns the override address instead of the built-in one.
    ''' </summary>
    Public ReadOnly Property EnDesarrollo As Boolean
        Get
            Dim RetVal As Boolean

            If ValorNulo(_DesarrolloUrlXmlCentral) Then
                RetVal = False
            Else
                RetVal = True
            End If

            Return RetVal
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Dim versionEnsamblado As System.Version
            Dim RetVal As String

            versionEnsamblado = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            RetVal = versionEnsamblado.Major & "." & versionEnsamblado.Minor & "." & versionEnsamblado.Build

            Return RetVal
        End Get
    End Property

    ''' <summary>
    ''' Reads the version attribute of the root element directly from disk. Any failure, whether a
    ''' missing file, a missing root or a missing attribute, falls back to 1.0.0, which is also the
    ''' value written into a newly created file.
    ''' </summary>
    Private ReadOnly Property VersionEnXmlConfiguracion As String
        Get
            Dim RetVal As String

            Try
                Dim docxml As New XmlDocument
                Dim nodo As XmlNode

                docxml.Load(_FicheroConfiguracion)

                nodo = docxml.SelectSingleNode(String.Format("/{0}", _kNodoPrincipal))

                RetVal = nodo.Attributes.GetNamedItem("version").Value
            Catch ex As Exception
                RetVal = "1.0.0"
            End Try

            Return RetVal
        End Get
    End Property

    Public ReadOnly Property PathTrabajo As String
        Get
            Dim Retval As String = _PathTrabajo
            Return Retval
        End Get
    End Property

    Public ReadOnly Property PathAuxiliar As String
        Get
            Dim Retval As String = _PathAuxiliar
            Return Retval
        End Get
    End Property

    ''' <summary>
    ''' CargaConfiguracionCentral overwrites this through the setter when the remote file has a
    ''' value. Batch mode forces it to True at load.
    ''' </summary>
    Public Property AplicarNuevasReglasAVersionLegalia As Boolean
        Get
            Return _AplicarNuevasReglasAVersionLegalia
        End Get
        Set(value As Boolean)
            _AplicarNuevasReglasAVersionLegalia = value
        End Set
    End Property

    ''' <summary>
    ''' Overwritten through the setter by a non-empty remote value. No code here relates it to
    ''' BytesAvisoZip.
    ''' </summary>
    Public Property BytesMaximosZip As Long
        Get
            Return _BytesMaximosZip
        End Get
        Set(bytesmaximos As Long)
            _BytesMaximosZip = bytesmaximos
        End Set
    End Property

    Public Property BytesAvisoZip As Long
        Get
            Return _BytesAvisoZip
        End Get
        Set(bytesaviso As Long)
            _BytesAvisoZip = bytesaviso
        End Set
    End Property

    Public Property AdjuntosMaximos As Integer
        Get
            Return _AdjuntosMaximos
        End Get
        Set(value As Integer)
            _AdjuntosMaximos = value
        End Set
    End Property

    ''' <summary>
    ''' True only during the session in which the settings file was created.
    ''' </summary>
    Public ReadOnly Property EsPrimeraUtilizacion As Boolean
        Get
            Return _EsPrimeraUtilizacion
        End Get
    End Property

    Public Property IdiomaConfigurado As String
        Get
            Return _IdiomaConfigurado
        End Get
        Set(value As String)
            _IdiomaConfigurado = value
        End Set
    End Property

    Public Property PathDatos As String
        Get
            Return _PathDatos
        End Get
        Set(value As String)
            _PathDatos = value
        End Set
    End Property

    Public Property UrlPortal As String
        Get
            Return _UrlPortal
        End Get
        Set(value As String)
            _UrlPortal = value
        End Set
    End Property

    Public Property ValorDefectoCodigoRegistro As String
        Get
            Return _ValorDefectoCodigoRegistro
        End Get
        Set(value As String)
            _ValorDefectoCodigoRegistro = value
        End Set
    End Property

    Public Property ValorDefectoCodigoProvincia As String
        Get
            Return _ValorDefectoCodigoProvincia
        End Get
        Set(value As String)
            _ValorDefectoCodigoProvincia = value
        End Set
    End Property

    Public Property RegistradaFuenteCodigoBarrasXP As Boolean
        Get
            Return _RegistradaFuenteCodigoBarrasXP
        End Get
        Set(value As Boolean)
            _RegistradaFuenteCodigoBarrasXP = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteNombre As String
        Get
            Return _ValorDefectoPresentanteNombre
        End Get
        Set(value As String)
            _ValorDefectoPresentanteNombre = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteApellido1 As String
        Get
            Return _ValorDefectoPresentanteApellido1
        End Get
        Set(value As String)
            _ValorDefectoPresentanteApellido1 = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteApellido2 As String
        Get
            Return _ValorDefectoPresentanteApellido2
        End Get
        Set(value As String)
            _ValorDefectoPresentanteApellido2 = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteNif As String
        Get
            Return _ValorDefectoPresentanteNif
        End Get
        Set(value As String)
            _ValorDefectoPresentanteNif = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteDomicilio As String
        Get
            Return _ValorDefectoPresentanteDomicilio
        End Get
        Set(value As String)
            _ValorDefectoPresentanteDomicilio = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteCiudad As String
        Get
            Return _ValorDefectoPresentanteCiudad
        End Get
        Set(value As String)
            _ValorDefectoPresentanteCiudad = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteCodigoPostal As String
        Get
            Return _ValorDefectoPresentanteCodigoPostal
        End Get
        Set(value As String)
            _ValorDefectoPresentanteCodigoPostal = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteCodigoProvincia As String
        Get
            Return _ValorDefectoPresentanteCodigoProvincia
        End Get
        Set(value As String)
            _ValorDefectoPresentanteCodigoProvincia = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteTelefono As String
        Get
            Return _ValorDefectoPresentanteTelefono
        End Get
        Set(value As String)
            _ValorDefectoPresentanteTelefono = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteFax As String
        Get
            Return _ValorDefectoPresentanteFax
        End Get
        Set(value As String)
            _ValorDefectoPresentanteFax = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteEmail As String
        Get
            Return _ValorDefectoPresentanteEmail
        End Get
        Set(value As String)
            _ValorDefectoPresentanteEmail = value
        End Set
    End Property

    Public Property ValorDefectoPresentanteSolicitaRetencion As String
        Get
            Return _ValorDefectoPresentanteSolicitaRetencion
        End Get
        Set(value As String)
            _ValorDefectoPresentanteSolicitaRetencion = value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any value. GuardaConfiguracion writes it only when it lies between 0 and
    ''' 2, and writes empty text otherwise.
    ''' </summary>
    Public Property FactorResolucionX As Single
        Get
            Return _FactorResolucionX
        End Get
        Set(value As Single)
            _FactorResolucionX = value
        End Set
    End Property

    Public Property FactorResolucionY As Single
        Get
            Return _FactorResolucionY
        End Get
        Set(value As Single)
            _FactorResolucionY = value
        End Set
    End Property

    Public ReadOnly Property BytesFicheroParaIndicarProgreso As Long
        Get
            Return _kBytesFicheroParaIndicarProgreso
        End Get
    End Property

    Public Property MostrarMensajeAlEncriptarEnLegalizacion As Boolean
        Get
            Return _MostrarMensajeAlEncriptarEnLegalizacion
        End Get
        Set(value As Boolean)
            _MostrarMensajeAlEncriptarEnLegalizacion = value
        End Set
    End Property

    Public ReadOnly Property ServicioEnvioCodigoAplicacion As String
        Get
            Return kServicioEnvioCodigoAplicacion
        End Get
    End Property

    Public ReadOnly Property ServicioEnvioTipoSolicitud As String
        Get
            Return kServicioEnvioTipoSolicitud
        End Get
    End Property

    ''' <summary>
    ''' Read-only from outside the class. It changes only through AceptarPoliticaPrivacidad.
    ''' </summary>
    Public ReadOnly Property PoliticaPrivacidadAceptada As String
        Get
            Return _PoliticaPrivacidadAceptada
        End Get
    End Property

    ''' <summary>
    ''' Returns the field itself, so changes made by callers alter the class's list. The value can
    ''' be Nothing.
    ''' </summary>
    Public ReadOnly Property ListaMunicipiosCentral As List(Of sMunicipiosCentral)
        Get
            Return _listamunicipioscentral
        End Get
    End Property

    ''' <summary>
    ''' Diagnostic text pairing each central value with the effective one. Central fields show their
    ''' type defaults (empty, False or 0) until CargaConfiguracionCentral has run.
    ''' </summary>
    Public ReadOnly Property Informacion As String
        Get
            Return String.Empty &
            "Idioma: " & _IdiomaConfigurado & vbNewLine & vbNewLine &
            "Es primera utilización: " & CStr(_EsPrimeraUtilizacion) & vbNewLine & vbNewLine &
            "Path datos: " & _PathDatos & vbNewLine & vbNewLine &
            "Versión central: " & _CentralVersion & vbNewLine &
            "Versión local: " & Version & vbNewLine & vbNewLine &
            "Central, validar version legalia anterior: " & CStr(_CentralAplicarNuevasReglasAVersionLegalia) & vbNewLine &
            "Validar version legalia anterior: " & CStr(_AplicarNuevasReglasAVersionLegalia) & vbNewLine & vbNewLine &
            "Central bytes máximos Zip: " & CStr(_CentralBytesMaximosZip) & vbNewLine &
            "Bytes máximos Zip: " & CStr(_BytesMaximosZip) & vbNewLine & vbNewLine &
            "Central bytes aviso Zip: " & CStr(_CentralBytesAvisoZip) & vbNewLine &
            "Bytes aviso Zip: " & CStr(_BytesAvisoZip) & vbNewLine & vbNewLine &
            "Central adjuntos máximos: " & CStr(_CentralAdjuntosMaximos) & vbNewLine &
            "Adjuntos máximos: " & CStr(_AdjuntosMaximos) & vbNewLine & vbNewLine &
            "UrlPortal: " & _UrlPortal & vbNewLine & vbNewLine &
            "Log activado: " & CStr(_LogActivado) & vbNewLine & vbNewLine &
            "FactorResolucionX: " & _FactorResolucionX.ToString & vbNewLine &
            "FactorResolucionY: " & _FactorResolucionY.ToString & vbNewLine
        End Get
    End Property

    ''' <summary>
    ''' Ensures the settings file and every node that the loader and saver address exist. Missing
    ''' nodes are added with default values, and existing values are left untouched. A True result
    ''' from CreaNodoSiNoExiste or CreaAtributoNodoSiNoExiste is taken as a change, and the document
    ''' is written back only when at least one change happened. Returns True when the file could be
    ''' opened; exceptions show their message and return False.
    ''' </summary>
    Private Function CreaConfiguracionSiNoExiste() As Boolean
        Dim RetVal As Boolean

        Dim hayactualizacion As Boolean

        RetVal = False

        Try
            Dim mxml As New ManejoXml
            Dim doc As New XmlDocument
            Dim nodo As XmlNode

            hayactualizacion = False
            ' Checked before CreaXmlSiNoExiste. That call creates the file, after which a first
            ' use could no longer be detected.
            If Not File.Exists(_FicheroConfiguracion) Then
                _EsPrimeraUtilizacion = True
            End If

            ' Crea el fichero si no es que no exista
            mxml.CreaXmlSiNoExiste(_FicheroConfiguracion, _kNodoPrincipal)

            If mxml.AbrirArchivoXML(doc, _FicheroConfiguracion) Then
                ' **************   Nodo principal   **************
                If mxml.CreaNodoSiNoExiste(doc, Nothing, _kNodoPrincipal, " ") Then
                    hayactualizacion = True
                End If

                nodo = doc.SelectSingleNode(String.Format("/{0}", _kNodoPrincipal))
                ' A new file, or an old one without a version attribute, gets 1.0.0.
                ' ActualizaVersionesPendientes then runs every migration whose version is above
                ' 1.0.0.
                If mxml.CreaAtributoNodoSiNoExiste(doc, nodo, "version", "1.0.0") Then
                    hayactualizacion = True
                End If

                ' ------------   Legalia2   ------------
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoLegalia2, " ") Then
                    hayactualizacion = True
                End If

                ' nodo is re-pointed to the Legalia2 section so that the following nodes become
                ' its children. This select must come after the section is created.
                nodo = doc.SelectSingleNode(String.Format("/{0}/{1}", _kNodoPrincipal, _kNodoLegalia2))
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoLogActivado, _KValorDefectoLogActivado.ToString) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoAplicarNuevasReglasAVersionLegalia, _kValorDefectoAplicarNuevasReglasAVersionLegalia.ToString) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoBytesMaximosZip, _kValorDefectoBytesMaximosZip.ToString) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoBytesAvisoZip, _kValorDefectoBytesAvisoZip.ToString) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoAdjuntosMaximos, _kValorDefectoAdjuntosMaximos.ToString) Then
                    hayactualizacion = True
                End If

                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoIdioma, _kValorDefectoIdioma) Then
                    hayactualizacion = True
                End If

                ' Same default that CargaConfiguracion uses when PathDatos cannot be read. For a
                ' profile at C:\Users\name, it gives C:\Users\name\Legalia2.
                Dim pathdatosdefecto As String = _PathRaiz & "\" & _kValorDefectoNombreDirectorioDatos
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoPathDatos, pathdatosdefecto) Then
                    hayactualizacion = True
                End If

                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoUrlPortal, _kValorDefectoUrlPortal) Then
                    hayactualizacion = True
                End If

                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoValorDefectoCodigoRegistro, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoValorDefectoCodigoProvincia, String.Empty) Then
                    hayactualizacion = True
                End If
                ' Stored as the literal text False, which CBool in CargaConfiguracion reads back
                ' as False.
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoRegistradaFuenteCodigoBarrasXP, "False") Then
                    hayactualizacion = True
                End If

                ' Created empty. CargaConfiguracion then keeps the 0.0 defaults, and
                ' GuardaConfiguracion writes empty text again for any value outside 0 to 2.
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoFactorResolucionX, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoFactorResolucionY, String.Empty) Then
                    hayactualizacion = True
                End If
                ' Empty means the policy has not been accepted, so AceptarPoliticaPrivacidad shows
                ' its form.
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoPoliticaPrivacidadAceptada, String.Empty) Then
                    hayactualizacion = True
                End If

                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoMostrarMensajeAlEncriptarEnLegalizacion, _kValorDefectoMostrarMensajeAlEncriptarEnLegalizacion.ToString) Then
                    hayactualizacion = True
                End If

                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoValoresDefectoPresentante, String.Empty) Then
                    hayactualizacion = True
                End If
                ' Re-pointed to the presenter group so that its twelve children are created
                ' beneath it. They all start empty.
                nodo = doc.SelectSingleNode(String.Format("/{0}/{1}/{2}", _kNodoPrincipal, _kNodoLegalia2, _kNodoValoresDefectoPresentante))
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteNombre, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteApellido1, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteApellido2, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteNif, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteDomicilio, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteCodigoPostal, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteCiudad, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteProvincia, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteTelefono, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteFax, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _KNodoValorDefectoPresentanteEmail, String.Empty) Then
                    hayactualizacion = True
                End If
                If mxml.CreaNodoSiNoExiste(doc, nodo, _kNodoValorDefectoPresentanteSolicitaRetencion, String.Empty) Then
                    hayactualizacion = True
                End If

                ' Skipping the save when nothing was added leaves an up-to-date file unchanged on
                ' disk.
                If hayactualizacion Then
                    mxml.xmlSave(_FicheroConfiguracion, doc)
                End If

                RetVal = True
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Fills the fields from the settings file after CreaConfiguracionSiNoExiste has completed it.
    ''' An unreadable mandatory node adds a line to _ErrorCargaConfiguracion and falls back to a
    ''' default; a missing optional node keeps the value set by Inicializa. Text that CBool, CLng or
    ''' CInt cannot convert, such as empty text in LogActivado, throws: the exception message is
    ''' shown and the method returns False. Returns True only when no mandatory node failed.
    ''' </summary>
    Private Function CargaConfiguracion() As Boolean
        Dim RetVal As Boolean

        RetVal = False

        Try
            Dim mxml As New ManejoXml
            Dim doc As XmlDocument
            Dim rutanodo As String
            Dim valor As String
            valor = String.Empty

            ' Reset on every call, because ActualizaVersionesPendientes calls this method a second
            ' time after migrations.
            _ConfiguracionCorrecta = False
            _ErrorCargaConfiguracion = String.Empty

            ' Crea el fichero si no es que no exista
            If CreaConfiguracionSiNoExiste() Then
                doc = New XmlDocument
                doc.Load(_FicheroConfiguracion)

                ' Primero valida que exista el fichero
                If ValorNulo(doc) Then
                    _ErrorCargaConfiguracion = "No se ha podido cargar el fichero de configuración " & _FicheroConfiguracion
                Else
                    ' Cuenta.LogActivado
                    rutanodo = "/Configuracion/Legalia2/LogActivado"
                    ' A failed read here is recorded as an error, making the whole load return
                    ' False even though a default value is still applied.
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _LogActivado = CBool(valor)
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _LogActivado = False
                    End If

                    ' Cuenta.AplicarNuevasReglasAVersionLegalia
                    rutanodo = "/Configuracion/Legalia2/AplicarNuevasReglasAVersionLegalia"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _AplicarNuevasReglasAVersionLegalia = CBool(valor)
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _AplicarNuevasReglasAVersionLegalia = _kValorDefectoAplicarNuevasReglasAVersionLegalia
                    End If

                    ' Batch mode always applies the new rules, whatever the file says. The
                    ' override stays in memory only, unless GuardaConfiguracion runs later.
                    If MGeneral.ModoBatch Then
                        _AplicarNuevasReglasAVersionLegalia = True
                    End If

                    ' Cuenta.BytesMaximosZip
                    rutanodo = "/Configuracion/Legalia2/BytesMaximosZip"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        ' The text must convert with CLng under the current culture. Non-numeric
                        ' text throws and aborts the whole load.
                        _BytesMaximosZip = CLng(valor)
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _BytesMaximosZip = _kValorDefectoBytesMaximosZip
                    End If

                    ' Cuenta.Bytes
                    rutanodo = "/Configuracion/Legalia2/BytesAvisoZip"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _BytesAvisoZip = CLng(valor)
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _BytesAvisoZip = _kValorDefectoBytesAvisoZip
                    End If

                    ' Cuenta.adjuntos maximos
                    rutanodo = "/Configuracion/Legalia2/AdjuntosMaximos"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _AdjuntosMaximos = CInt(valor)
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _AdjuntosMaximos = _kValorDefectoAdjuntosMaximos
                    End If

                    ' Cuenta.idioma
                    rutanodo = "/Configuracion/Legalia2/Idioma"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _IdiomaConfigurado = valor
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _IdiomaConfigurado = _kValorDefectoIdioma
                    End If

                    ' Cuenta.path datos
                    rutanodo = "/Configuracion/Legalia2/PathDatos"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _PathDatos = valor
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _PathDatos = _PathRaiz & "\" & _kValorDefectoNombreDirectorioDatos
                    End If

                    ' Cuenta.url portal
                    rutanodo = "/Configuracion/Legalia2/UrlPortal"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _UrlPortal = valor
                    Else
                        _ErrorCargaConfiguracion &= "No se ha podido leer la configuración, nodo:" & rutanodo & vbNewLine
                        _UrlPortal = _kValorDefectoUrlPortal
                    End If

                    ' DesarrolloUrlXmlCentral
                    rutanodo = "/Configuracion/Legalia2/DesarrolloUrlXmlCentral"
                    ' Optional and never created by default. A missing node means the built-in
                    ' remote address is used, and no error is recorded.
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _DesarrolloUrlXmlCentral = valor
                    Else
                        _DesarrolloUrlXmlCentral = String.Empty
                    End If

                    ' ValorDefectoCodigoRegistro
                    rutanodo = "/Configuracion/Legalia2/ValorDefectoCodigoRegistro"
                    ' Optional: when the node is missing, no error is recorded and the empty value
                    ' from Inicializa remains.
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _ValorDefectoCodigoRegistro = valor
                    End If

                    ' ValorDefectoCodigoProvincia
                    rutanodo = "/Configuracion/Legalia2/ValorDefectoCodigoProvincia"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _ValorDefectoCodigoProvincia = valor
                    End If

                    ' RegistradaFuenteCodigoBarrasXP
                    rutanodo = "/Configuracion/Legalia2/RegistradaFuenteCodigoBarrasXP"
                    ' A missing node falls back to False without recording an error. Invalid text
                    ' still throws through CBool.
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _RegistradaFuenteCodigoBarrasXP = CBool(valor)
                    Else
                        _RegistradaFuenteCodigoBarrasXP = False
                    End If

                    ' Factor de correccion horizontal para impresiones
                    rutanodo = "/Configuracion/Legalia2/FactorResolucionX"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        ' Accepted only when the text is non-empty, numeric and strictly between 0
                        ' and 2. For example, 1.05 written with the machine's decimal separator is
                        ' kept, while 0, 2 or 2.5 leave the earlier value, which is 0.0 after
                        ' Inicializa. IsNumeric and CSng both use the current culture, matching
                        ' the ToString used when saving.
                        If Not ValorNulo(valor) Then
                            If IsNumeric(valor) Then
                                If CSng(valor) > 0.0 And CSng(valor) < 2.0 Then
                                    _FactorResolucionX = CSng(valor)
                                End If
                            End If
                        End If
                    End If

                    ' Factor de correccion vertical para impresiones
                    rutanodo = "/Configuracion/Legalia2/FactorResolucionY"
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        If Not ValorNulo(valor) Then
                            If IsNumeric(valor) Then
                                If CSng(valor) > 0.0 And CSng(valor) < 2.0 Then
                                    _FactorResolucionY = CSng(valor)
                                End If
                            End If
                        End If
                    End If

                    ' Cuenta.mostrarmensajeenviar
                    rutanodo = "/Configuracion/Legalia2/MostrarMensajeAlEncriptarEnLegalizacion"
                    ' A missing node gives True, the same value as the default constant.
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _MostrarMensajeAlEncriptarEnLegalizacion = CBool(valor)
                    Else
                        _MostrarMensajeAlEncriptarEnLegalizacion = True
                    End If

                    ' Política de privacidad aceptada
                    rutanodo = "/Configuracion/Legalia2/PoliticaPrivacidadAceptada"
                    ' Optional. When the node is missing the value stays empty, which makes
                    ' AceptarPoliticaPrivacidad show the form.
                    If mxml.LeeNodo(doc, rutanodo, valor) Then
                        _PoliticaPrivacidadAceptada = valor
                    End If

                    ' Valores por defecto del presentante
                    rutanodo = "/Configuracion/Legalia2/ValoresDefectoPresentante"
                    ' Presenter defaults are optional. Any missing child keeps the empty value set
                    ' by Inicializa.
                    If mxml.LeeNodo(doc, rutanodo & "/Nombre", valor) Then
                        _ValorDefectoPresentanteNombre = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Apellido1", valor) Then
                        _ValorDefectoPresentanteApellido1 = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Apellido2", valor) Then
                        _ValorDefectoPresentanteApellido2 = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Nif", valor) Then
                        _ValorDefectoPresentanteNif = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Domicilio", valor) Then
                        _ValorDefectoPresentanteDomicilio = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/CodigoPostal", valor) Then
                        _ValorDefectoPresentanteCodigoPostal = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Ciudad", valor) Then
                        _ValorDefectoPresentanteCiudad = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Provincia", valor) Then
                        _ValorDefectoPresentanteCodigoProvincia = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Telefono", valor) Then
                        _ValorDefectoPresentanteTelefono = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Fax", valor) Then
                        _ValorDefectoPresentanteFax = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/Email", valor) Then
                        _ValorDefectoPresentanteEmail = valor
                    End If
                    If mxml.LeeNodo(doc, rutanodo & "/SolicitaRetencion", valor) Then
                        _ValorDefectoPresentanteSolicitaRetencion = valor
                    End If

                    ' Optional nodes cannot make the load fail, except through a conversion
                    ' exception.
                    If _ErrorCargaConfiguracion = String.Empty Then
                        _ConfiguracionCorrecta = True
                    End If
                End If

                ' When CreaConfiguracionSiNoExiste fails, this line is skipped and RetVal stays
                ' False with no text in _ErrorCargaConfiguracion.
                RetVal = _ConfiguracionCorrecta
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Writes every editable field into the settings file. It first calls
    ''' CreaConfiguracionSiNoExiste so that each node addressed below exists; otherwise
    ''' SelectSingleNode would return Nothing and setting InnerText would throw. Nodes not written
    ''' here, such as DesarrolloUrlXmlCentral, keep their text, because the whole document is loaded
    ''' and saved. Returns True after the save; any failure shows its message and returns False.
    ''' </summary>
    Public Function GuardaConfiguracion() As Boolean
        Dim RetVal As Boolean
        RetVal = False

        Try

            Dim mxml As New ManejoXml
            Dim doc As New XmlDocument

            ' Crea el fichero si no es que no exista
            If CreaConfiguracionSiNoExiste() Then
                ' Crea el fichero si no es que no exista
                mxml.CreaXmlSiNoExiste(_FicheroConfiguracion, _kNodoPrincipal)

                If mxml.AbrirArchivoXML(doc, _FicheroConfiguracion) Then
                    ' Values are written with ToString, so Booleans become the text True or False,
                    ' which CBool reads back.
                    doc.SelectSingleNode("/Configuracion/Legalia2/LogActivado").InnerText = _LogActivado.ToString
                    doc.SelectSingleNode("/Configuracion/Legalia2/AplicarNuevasReglasAVersionLegalia").InnerText = _AplicarNuevasReglasAVersionLegalia.ToString
                    doc.SelectSingleNode("/Configuracion/Legalia2/BytesMaximosZip").InnerText = _BytesMaximosZip.ToString
                    doc.SelectSingleNode("/Configuracion/Legalia2/BytesAvisoZip").InnerText = _BytesAvisoZip.ToString
                    doc.SelectSingleNode("/Configuracion/Legalia2/AdjuntosMaximos").InnerText = _AdjuntosMaximos.ToString
                    doc.SelectSingleNode("/Configuracion/Legalia2/PathDatos").InnerText = _PathDatos
                    doc.SelectSingleNode("/Configuracion/Legalia2/Idioma").InnerText = _IdiomaConfigurado
                    doc.SelectSingleNode("/Configuracion/Legalia2/UrlPortal").InnerText = _UrlPortal
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValorDefectoCodigoRegistro").InnerText = _ValorDefectoCodigoRegistro
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValorDefectoCodigoProvincia").InnerText = _ValorDefectoCodigoProvincia
                    doc.SelectSingleNode("/Configuracion/Legalia2/RegistradaFuenteCodigoBarrasXP").InnerText = _RegistradaFuenteCodigoBarrasXP.ToString
                    ' Empty text here keeps the policy marked as not accepted.
                    doc.SelectSingleNode("/Configuracion/Legalia2/PoliticaPrivacidadAceptada").InnerText = _PoliticaPrivacidadAceptada.ToString

                    ' Valores por defecto del presentante
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Nombre").InnerText = _ValorDefectoPresentanteNombre
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Apellido1").InnerText = _ValorDefectoPresentanteApellido1
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Apellido2").InnerText = _ValorDefectoPresentanteApellido2
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Nif").InnerText = _ValorDefectoPresentanteNif
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Domicilio").InnerText = _ValorDefectoPresentanteDomicilio
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/CodigoPostal").InnerText = _ValorDefectoPresentanteCodigoPostal
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Ciudad").InnerText = _ValorDefectoPresentanteCiudad
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Provincia").InnerText = _ValorDefectoPresentanteCodigoProvincia
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Telefono").InnerText = _ValorDefectoPresentanteTelefono
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Fax").InnerText = _ValorDefectoPresentanteFax
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/Email").InnerText = _ValorDefectoPresentanteEmail
                    doc.SelectSingleNode("/Configuracion/Legalia2/ValoresDefectoPresentante/SolicitaRetencion").InnerText = _ValorDefectoPresentanteSolicitaRetencion

                    ' Factor de correccion en la impresion
                    If _FactorResolucionX > 0.0 And _FactorResolucionX < 2.0 Then
                        doc.SelectSingleNode("/Configuracion/Legalia2/FactorResolucionX").InnerText = _FactorResolucionX.ToString
                    Else
                        doc.SelectSingleNode("/Configuracion/Legalia2/FactorResolucionX").InnerText = String.Empty
                    End If
                    If _FactorResolucionY > 0.0 And _FactorResolucionY < 2.0 Then
                        doc.SelectSingleNode("/Configuracion/Legalia2/FactorResolucionY").InnerText = _FactorResolucionY.ToString
                    Else
                        doc.SelectSingleNode("/Configuracion/Legalia2/FactorResolucionY").InnerText = String.Empty
                    End If
                    doc.SelectSingleNode("/Configuracion/Legalia2/MostrarMensajeAlEncriptarEnLegalizacion").InnerText = _MostrarMensajeAlEncriptarEnLegalizacion.ToString

                    mxml.xmlSave(_FicheroConfiguracion, doc)
                    RetVal = True
                End If
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try

        Return RetVal
    End Function

    'Esta sub-rutina puede ir comprobando las versiones a las que hay que actualizar y hacerlo si fuese necesario
    Private Function ActualizaVersionesPendientes() As Boolean
        ' Migrates the settings file from the version stored in its root attribute up to the
        ' running version. The stored version is read once, and each step runs when that original
        ' value is older than the step's version: a file at 1.0.3 runs the 1.2.4 and 1.3.2 steps,
        ' but not 1.0.0 or 1.0.3. Each step stamps its version; the fields are reloaded if any
        ' step ran, and the running version is stamped last. Any exception is swallowed, and the
        ' method returns False.
        Dim RetVal As Boolean

        Try

            ' A malformed attribute text makes this constructor throw, which ends the method with
            ' False.
            Dim versionenxml As New Version(VersionEnXmlConfiguracion)

            Dim hayactualizacion As Boolean

            hayactualizacion = False
            ' Steps run in ascending order and each stamps its own version. If one fails part-way,
            ' the file stays marked at the last completed step.
            If versionenxml < New Version("1.0.0") Then
                If Not Version_1_0_0() Then
                    Throw New Exception("Error al actualizar a la versión 1.0.0")
                Else
                    If Not GrabaVersionConfiguracion("1.0.0") Then
                        Throw New Exception("Error al actualizar la version del xml a 1.0.0")
                    Else
                        hayactualizacion = True
                    End If
                End If
            End If

            If versionenxml < New Version("1.0.3") Then
                If Not Version_1_0_3() Then
                    Throw New Exception("Error al actualizar a la versión 1.0.3")
                Else
                    If Not GrabaVersionConfiguracion("1.0.3") Then
                        Throw New Exception("Error al actualizar la version del xml a 1.0.3")
                    Else
                        hayactualizacion = True
                    End If
                End If
            End If

            If versionenxml < New Version("1.2.4") Then
                If Not Version_1_2_4() Then
                    Throw New Exception("Error al actualizar a la versión 1.2.4")
                Else
                    If Not GrabaVersionConfiguracion("1.2.4") Then
                        Throw New Exception("Error al actualizar la version del xml a 1.2.4")
                    Else
                        hayactualizacion = True
                    End If
                End If
            End If

            If versionenxml < New Version("1.3.2") Then
                If Not Version_1_3_2() Then
                    Throw New Exception("Error al actualizar a la versión 1.3.2")
                Else
                    If Not GrabaVersionConfiguracion("1.3.2") Then
                        Throw New Exception("Error al actualizar la version del xml a 1.3.2")
                    Else
                        hayactualizacion = True
                    End If
                End If
            End If

            ' The reload is needed because the steps edit the file directly. For example, the
            ' 1.3.2 step resets UrlPortal on disk, and the in-memory field would otherwise keep
            ' the old address.
            If hayactualizacion Then
                If Not CargaConfiguracion() Then
                    Throw New Exception(_ErrorCargaConfiguracion)
                End If
            End If

            ' Runs even when no step applied. On success the file records the running version, for
            ' example 1.3.5, so the same steps do not run again at the next start.
            If Not GrabaVersionConfiguracion(Version) Then
                Throw New Exception("Error al actualizar la version del xml a " & Version)
            End If

            RetVal = True

        Catch ex As Exception
        End Try

        Return RetVal
    End Function
    'Instalamos la version 1_0_0
    ' !! No mover ni tocar esta función para mantener la portabilidad
    Private Function Version_1_0_0() As Boolean
        ' Loads the file, selects the root and the Legalia2 section, and saves the document with
        ' no node changed. Returns True when the file can be loaded and saved, and False
        ' otherwise.
        Dim RetVal As Boolean
        Try

            RetVal = False
            Dim mxml As New ManejoXml
            Dim doc As New XmlDocument
            Dim nodo As XmlNode
            doc.Load(_FicheroConfiguracion)
            nodo = doc.SelectSingleNode(String.Format("/{0}", _kNodoPrincipal))

            nodo = doc.SelectSingleNode(String.Format("/{0}/{1}", _kNodoPrincipal, _kNodoLegalia2))

            doc.Save(_FicheroConfiguracion)
            RetVal = True

        Catch ex As Exception
            RetVal = False

        End Try
        Return RetVal
    End Function
    'Instalamos la version 1_0_3
    ' !! No mover ni tocar esta función para mantener la portabilidad
    Private Function Version_1_0_3() As Boolean
        ' Resets RegistradaFuenteCodigoBarrasXP to False both on disk and in memory. In Iniciar,
        ' CargaConfiguracion (which runs CreaConfiguracionSiNoExiste) comes before the migrations,
        ' so the node exists. A missing node would throw and return False.
        Dim RetVal As Boolean
        Try
            RetVal = False
            Dim doc As New XmlDocument

            doc.Load(_FicheroConfiguracion)
            doc.SelectSingleNode("/Configuracion/Legalia2/RegistradaFuenteCodigoBarrasXP").InnerText = "False"
            doc.Save(_FicheroConfiguracion)
            _RegistradaFuenteCodigoBarrasXP = False
            RetVal = True
        Catch ex As Exception
            RetVal = False
        End Try
        Return RetVal
    End Function
    'Instalamos la version 1_2_4
    ' !! No mover ni tocar esta función para mantener la portabilidad
    Private Function Version_1_2_4() As Boolean
        ' Removes the ComprobarActualizaciones node from the Legalia2 section if it is present. A
        ' file without that node still succeeds.
        Dim RetVal As Boolean
        Try
            RetVal = False
            Dim doc As New XmlDocument

            Dim nodoLegalia2 As XmlNode
            Dim nodo As XmlNode
            doc.Load(_FicheroConfiguracion)
            nodoLegalia2 = doc.SelectSingleNode("/Configuracion/Legalia2")
            ' A relative select from the section node, so only a direct child with that name is
            ' matched.
            nodo = nodoLegalia2.SelectSingleNode(_kNodoComprobarActualizaciones)
            If nodo IsNot Nothing Then nodoLegalia2.RemoveChild(nodo)

            doc.Save(_FicheroConfiguracion)

            RetVal = True
        Catch ex As Exception
            RetVal = False
        End Try
        Return RetVal
    End Function
    'Instalamos la version 1_3_2
    ' !! No mover ni tocar esta función para mantener la portabilidad
    Private Function Version_1_3_2() As Boolean
        ' Overwrites whatever portal address the user had with the built-in default.
        Dim RetVal As Boolean
        Try
            RetVal = False
            Dim doc As New XmlDocument
            doc.Load(_FicheroConfiguracion)
            doc.SelectSingleNode("/Configuracion/Legalia2/UrlPortal").InnerText = _kValorDefectoUrlPortal
            doc.Save(_FicheroConfiguracion)

            RetVal = True
        Catch ex As Exception
            RetVal = False
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Stores the given text in the root element's version attribute, which
    ''' CreaConfiguracionSiNoExiste guarantees. If the root or the attribute is missing, the
    ''' exception is swallowed and the method returns False.
    ''' </summary>
    Private Function GrabaVersionConfiguracion(QueVersion As String) As Boolean
        Dim RetVal As Boolean
        RetVal = False

        Try
            Dim mxml As New ManejoXml
            Dim doc As New XmlDocument
            Dim nodo As XmlNode

            doc.Load(_FicheroConfiguracion)
            nodo = doc.SelectSingleNode(String.Format("/{0}", _kNodoPrincipal))
            nodo.Attributes.GetNamedItem("version").Value = QueVersion
            doc.Save(_FicheroConfiguracion)

            RetVal = True
        Catch ex As Exception
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Startup sequence. Each failed check reports in the way suited to the mode, either a dialog
    ''' or console text, and leaves through Exit Function with RetVal still False. The order
    ''' matters: the working directory is checked before the settings path is built from it, the
    ''' file is loaded before migrations run, and the data path is only known after loading.
    ''' </summary>
    Public Function Iniciar() As Boolean
        Dim RetVal As Boolean

        Try
            ' Comprueb la versión del framework
            If Not ComprobarVersionFrameWork() Then
                If Not ModoBatch Then
                    Dim frm = New frmVersionFramework
                    frm.WindowState = FormWindowState.Normal
                    frm.StartPosition = FormStartPosition.CenterScreen
                    frm.ShowDialog()
                    frm.Dispose()
                Else
                    Console.WriteLine(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.Framework452NoInstalado))
                End If
                Exit Function
            End If

            If Not CompruebaPathTrabajo() Then
                If Not ModoBatch Then
                    Idioma.MostrarMensaje(IdiomaC.enumMensajes.DirectorioTrabajoNoValido, MessageBoxIcon.Error, MessageBoxButtons.OK, _PathTrabajo)
                    If Environment.OSVersion.Version.Major >= 6 Then
                        Idioma.MostrarMensaje(IdiomaC.enumMensajes.EjecutarComoAdministrador, MessageBoxIcon.Information, MessageBoxButtons.OK)
                    End If
                Else
                    Console.WriteLine(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.DirectorioTrabajoNoValido, _PathTrabajo))
                End If
                Exit Function
            End If

            ' Must be set before anything below runs, since CargaConfiguracion, the migrations and
            ' GuardaConfiguracion all use this path.
            _FicheroConfiguracion = String.Concat(_PathTrabajo, "\", _kNombreFicheroConfiguracion)

            ' With And, both sides are evaluated, so CompruebaPathAuxiliar runs and sets
            ' _PathAuxiliar even in batch mode. A failure stops startup only outside batch mode.
            If Not ModoBatch And Not CompruebaPathAuxiliar() Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.DirectorioAuxiliarNoValido, MessageBoxIcon.Error, MessageBoxButtons.OK, _PathAuxiliar)
                If Environment.OSVersion.Version.Major >= 6 Then
                    Idioma.MostrarMensaje(IdiomaC.enumMensajes.EjecutarComoAdministrador, MessageBoxIcon.Information, MessageBoxButtons.OK)
                End If
                Exit Function
            End If

            ' Valida que haya carga el fichero
            If Not CargaConfiguracion() Then
                If Not ModoBatch Then
                    Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorSeHaProducido, MessageBoxIcon.Error, MessageBoxButtons.OK, _ErrorCargaConfiguracion)
                Else
                    Console.WriteLine(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorSeHaProducido, _ErrorCargaConfiguracion))
                End If
                Exit Function
            End If

            ' Actualiza la versión en el archivo de configuración
            If Not ModoBatch Then
                ' Migrations run only in interactive mode. In batch mode an older file is used as
                ' loaded, and its version attribute is left unchanged.
                If Not ActualizaVersionesPendientes() Then
                    Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlActualizarVersion, MessageBoxIcon.Error, MessageBoxButtons.OK)
                    Exit Function
                End If
            End If

            ' Startup fails when the font registration reports failure. No message is shown at
            ' this point.
            If Not MInstalacion.RegistraFuenteCodigoBarras() Then
                Exit Function
            End If

            ' AndAlso skips the data path check entirely in batch mode.
            If Not ModoBatch AndAlso Not CompruebaPathDatos() Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.DirectorioDatosNoValido, MessageBoxIcon.Error, MessageBoxButtons.OK, _PathDatos)
                If Environment.OSVersion.Version.Major >= 6 Then
                    Idioma.MostrarMensaje(IdiomaC.enumMensajes.EjecutarComoAdministrador, MessageBoxIcon.Information, MessageBoxButtons.OK)
                End If
                Exit Function
            End If

            RetVal = True
        Catch ex As Exception
            If Not ModoBatch Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Else
                Console.WriteLine(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.Excepcion, ex.Message))
            End If
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Builds the working path from the profile folder. When Ficheros.DirectorioComprueba accepts
    ''' the path, the method ensures the folder carries the Hidden attribute. Returns False when the
    ''' check rejects the folder; an exception while setting attributes propagates to Iniciar.
    ''' </summary>
    Private Function CompruebaPathTrabajo() As Boolean
        Dim RetVal As Boolean
        RetVal = False

        _PathTrabajo = String.Concat(_PathRaiz, "\", _kNombreDirectorioTrabajo)

        If Ficheros.DirectorioComprueba(_PathTrabajo) Then
            Dim ficheroinfo As DirectoryInfo
            ficheroinfo = New DirectoryInfo(_PathTrabajo)

            ' Bitwise test: the attributes are written only when Hidden is absent, and the Or
            ' keeps every other attribute.
            If (ficheroinfo.Attributes And FileAttributes.Hidden) = 0 Then
                ficheroinfo.Attributes = ficheroinfo.Attributes Or FileAttributes.Hidden
            End If

            RetVal = True
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Relies on CargaConfiguracion having already set _PathDatos.
    ''' </summary>
    Private Function CompruebaPathDatos() As Boolean
        Dim RetVal As Boolean
        RetVal = False

        If Ficheros.DirectorioComprueba(_PathDatos) Then
            RetVal = True
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Depends on _PathTrabajo, so it must run after CompruebaPathTrabajo.
    ''' </summary>
    Private Function CompruebaPathAuxiliar() As Boolean
        Dim RetVal As Boolean
        RetVal = False

        _PathAuxiliar = String.Concat(_PathTrabajo, "\", _kNombreDirectorioAuxiliar)

        If Ficheros.DirectorioComprueba(_PathAuxiliar) Then
            RetVal = True
        End If

        Return RetVal
    End Function

  ''' <summary>
  ''' Downloads the remote settings file and copies its values into this object. Non-empty remote
  ''' values overwrite the effective AplicarNuevasReglasAVersionLegalia, BytesMaximosZip,
  ''' BytesAvisoZip and AdjuntosMaximos, while the Central fields keep copies for Informacion. A
  ''' network or parse failure returns False at once, before any setting is changed. A conversion
  ''' failure goes to the outer handler and returns False silently, with
  ''' _CentralConfiguracionCorrecta still False.
  ''' </summary>
  Public Function CargaConfiguracionCentral() As Boolean
    Dim RetVal As Boolean
    RetVal = False

    Try
      _CentralConfiguracionCorrecta = False
      _CentralVersion = String.Empty

      Dim docxml As New XmlDocument
      Dim valor As String
      valor = String.Empty
      Try
        Dim srmRequest As System.Net.WebRequest = System.Net.WebRequest.Create(UrlXmlCentral)
        ' 20000 ms is 20 seconds. Caching is disabled so that each check sees the current remote
        ' file.
        srmRequest.Timeout = 20000
        srmRequest.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)

        Using srmResponse As System.Net.WebResponse = srmRequest.GetResponse()
          Dim srmStream As System.IO.Stream = srmResponse.GetResponseStream()
          ' The response is decoded as ISO-8859-1 by this reader before the XML parser sees it.
          Using sreader As System.IO.StreamReader = New System.IO.StreamReader(srmStream, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            docxml.Load(sreader)
            srmStream.Close()
            sreader.Close()
          End Using
        End Using
      Catch ex As Exception
        Return RetVal
      End Try

      If ValorNulo(docxml) Then
        Exit Try
      End If

      Dim rutanodo As String
      Dim mxml As New ManejoXml

      ' Version
      _CentralVersion = "0.0.0"
      rutanodo = "/Configuracion/Version"
      ' The return value is ignored. If the read leaves the preset unchanged, the version stays
      ' 0.0.0.
      mxml.LeeNodo(docxml, rutanodo, _CentralVersion)

      ' Cuenta.AplicarNuevasReglasAVersionLegalia
      rutanodo = "/Configuracion/AplicarNuevasReglasAVersionLegalia"
      If mxml.LeeNodo(docxml, rutanodo, valor) Then
        If Not ValorNulo(valor) Then
          _CentralAplicarNuevasReglasAVersionLegalia = CBool(valor)
          ' Assigned through the property, so only memory changes here. ActualizarVersion then
          ' persists the value by calling GuardaConfiguracion.
          AplicarNuevasReglasAVersionLegalia = _CentralAplicarNuevasReglasAVersionLegalia
        End If
      End If

      ' Cuenta.BytesMaximosZip
      rutanodo = "/Configuracion/BytesMaximosZip"
      If mxml.LeeNodo(docxml, rutanodo, valor) Then
        If Not ValorNulo(valor) Then
          _CentralBytesMaximosZip = CLng(valor)
          BytesMaximosZip = _CentralBytesMaximosZip
        End If
      End If

      ' Cuenta.Bytes
      rutanodo = "/Configuracion/BytesAvisoZip"
      If mxml.LeeNodo(docxml, rutanodo, valor) Then
        If Not ValorNulo(valor) Then
          _CentralBytesAvisoZip = CLng(valor)
          BytesAvisoZip = _CentralBytesAvisoZip
        End If
      End If

      ' Cuenta.adjuntos maximos
      rutanodo = "/Configuracion/AdjuntosMaximos"
      If mxml.LeeNodo(docxml, rutanodo, valor) Then
        If Not ValorNulo(valor) Then
          _CentralAdjuntosMaximos = CInt(valor)
          AdjuntosMaximos = _CentralAdjuntosMaximos
        End If
      End If

      ' ContenidoVersiones
      rutanodo = "/Configuracion/" & _kNodoCentralContenidoVersiones
      ' The stored result is later wrapped in a root element and parsed as an XML fragment by
      ' ObtenerContenidoNuevasVersiones and ObtenerMensajeDeLaVersionActual.
      If mxml.LeeNodoXml(docxml, rutanodo, valor) Then
        If Not ValorNulo(valor) Then
          _CentralContenidoVersiones = valor
        End If
      End If

      ' UrlSetup
      _CentralUrlSetup = String.Empty
      ' Cleared just before this read, so an address from an earlier load is not reused when the
      ' node is now missing.
      rutanodo = "/Configuracion/UrlSetup"
      If mxml.LeeNodo(docxml, rutanodo, valor) Then
        If Not ValorNulo(valor) Then
          _CentralUrlSetup = valor
        End If
      End If

      ' Municipios central
      Try
        ' Municipality parsing has its own handler. A Municipio missing CPRO, Nom or Ope, or
        ' missing NomM when Ope is M, throws; the entries already added are kept, the rest are
        ' skipped, and the central load still counts as successful.
        Dim nodeList As XmlNodeList = docxml.SelectNodes("/Configuracion/Municipios/Municipio")
        If nodeList.Count > 0 Then
          ' A new list replaces the previous one only when at least one Municipio element is
          ' present. With none, any earlier list remains.
          _listamunicipioscentral = New List(Of sMunicipiosCentral)
          For Each nodo As XmlNode In nodeList
            Dim municipiocentral As New sMunicipiosCentral
            municipiocentral.CPRO = nodo("CPRO").InnerText
            municipiocentral.Nombre = nodo("Nom").InnerText
            municipiocentral.Operacion = nodo("Ope").InnerText
            If nodo("Ope").InnerText = "M" Then
              municipiocentral.NombreModificado = nodo("NomM").InnerText
            End If
            _listamunicipioscentral.Add(municipiocentral)
          Next
        End If
      Catch ex As Exception

      End Try


      ' Reached only after a successful download and the reading of every value above.
      _CentralConfiguracionCorrecta = True

      RetVal = True

      RetVal = True

    Catch ex As Exception
    End Try
    Return RetVal
  End Function

    ''' <summary>
    ''' Compares the central version with the running one. Central 1.4.0 against local 1.3.2 gives
    ''' True; equal versions or a failed central load give False. Unparseable central version text
    ''' throws inside the Try, and the method returns False.
    ''' </summary>
    Public Function HayNuevaVersion() As Boolean
        Dim RetVal As Boolean
        RetVal = False

        Try
            If _CentralConfiguracionCorrecta Then
                Dim miversion As New Version(Version)
                Dim versioncentral As New Version(_CentralVersion)

                If versioncentral > miversion Then
                    RetVal = True
                End If
            End If

        Catch ex As Exception
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Full update check. It loads the remote settings, saves them into the local file and removes
    ''' leftover installers, then stops when there is no newer version or no installer address.
    ''' Otherwise it shows the release notes; if the user declines, a mandatory update closes the
    ''' program. On acceptance, the installer is downloaded into the working directory and opened,
    ''' and the program is closed. The Finally block clears the status text in every case.
    ''' </summary>
    Public Sub ActualizarVersion()
        Dim directorioTrabajo As String
        Dim contenido As String = String.Empty
        Dim obligatoria As Boolean = False

        Try
            Instancia.Estado(Idioma.ObtenerLiteral(IdiomaC.enumLiterales.ComprobandoActualizaciones))

            ' Saving right after a successful central load writes the central overrides for rules,
            ' zip sizes and attachment count into the local file.
            If CargaConfiguracionCentral() Then
                ' Guarda la configuracion
                GuardaConfiguracion()
            Else
                ' No hay carga configuración
                Exit Sub
            End If

            ' Borra los posibles ficheros de setup erroneos
            BorraFicherosInstalacionNoValidos()

            ' Uses the _CentralVersion that was just loaded.
            If Not HayNuevaVersion() Then
                ' No hay nuevas versiones
                Return
            End If

            ' An empty address, including an absent UrlSetup node, ends the check without showing
            ' anything.
            If _CentralUrlSetup = String.Empty Then
                ' No hay url de setup
                Return
            End If

            ' Obtiene el contenido de las versiones nuevas
            ObtenerContenidoNuevasVersiones(contenido, obligatoria)

            ' Muestra el formulario de confirmación
            Dim FormVersiones As New frmVersiones(obligatoria, contenido)
            ' The dialog receives the mandatory flag and the joined notes. Its result is read
            ' afterwards from RetornoFormulario.
            FormVersiones.ShowDialog()
            FormVersiones.Dispose()

            ' A declined optional update just returns. A declined mandatory update closes the
            ' program.
            If Not RetornoFormulario Then
                'No se ha clickado el boton de actualización
                If obligatoria Then
                    ' Cierra la aplicación
                    Instancia.CerrarAplicacion()
                End If

                Exit Sub
            End If

            directorioTrabajo = _PathTrabajo
            ' Checked again here because the installer is saved into this directory.
            If Not Ficheros.DirectorioComprueba(directorioTrabajo) Then
                ' El directorio de trabajo es no valido, ya que el setup no se puede descargar ni ejecutar'
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.DirectorioTrabajoNoValido, MessageBoxIcon.Error, MessageBoxButtons.OK, directorioTrabajo)
                Exit Sub
            End If

            ' Borra los posibles ficheros de setup erroneos
            BorraFicherosInstalacionNoValidos()

            Dim ficherosetupdestino As String
            ' The local file name is the last segment of the setup address. For example, an
            ' address ending in Legalia2Instalar.msi is saved under that name in the working
            ' directory.
            ficherosetupdestino = Path.GetFileName(_CentralUrlSetup)
            ficherosetupdestino = Path.Combine(directorioTrabajo, ficherosetupdestino)

            ' Informa del estado
            Instancia.Estado(Idioma.ObtenerLiteral(IdiomaC.enumLiterales.DescargandoFicheroVersion))

            ' The download is synchronous and bypasses the cache. A failure throws into the Catch,
            ' which shows the message and leaves the program running.
            Dim downloader As New System.Net.WebClient
            downloader.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            downloader.DownloadFile(_CentralUrlSetup, ficherosetupdestino)
            ' The installer is opened before the program closes. If its name matches the
            ' Legalia2*.exe or Legalia2*.msi pattern, the next update check deletes it.
            Util.Utilidades.AbrirDocumento(ficherosetupdestino)

            ' Cierra la aplicación
            Instancia.CerrarAplicacion()

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        Finally
            ' Informar del estado, ningun
            Instancia.Estado(String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every file matching either installer pattern in the top level of the working
    ''' directory. Any exception, for example when the directory does not exist, ends the pass
    ''' silently and leaves the remaining files.
    ''' </summary>
    Private Sub BorraFicherosInstalacionNoValidos()
        Dim ficherostodos As String()
        Dim directorio As String

        Try
            directorio = _PathTrabajo
            ficherostodos = Directory.GetFiles(directorio, _kPatronNombreFicherosSetup, SearchOption.TopDirectoryOnly)
            ' Todos los instaladores de 32 bits
            For contador = 0 To ficherostodos.Length - 1
                Ficheros.FicheroBorra(ficherostodos(contador))
            Next

            ficherostodos = Directory.GetFiles(directorio, _kPatronNombreFicherosMSI, SearchOption.TopDirectoryOnly)
            ' Todos los instaladores de 32 bits
            For contador = 0 To ficherostodos.Length - 1
                Ficheros.FicheroBorra(ficherostodos(contador))
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the privacy form until the user accepts it for this program version on this machine.
    ''' The key is the SHA-1 of the version text followed by the processor identifiers, written as
    ''' 40 lowercase hex characters. A stored value that differs, including empty, triggers the
    ''' form. Declining, or any exception, closes the program and returns False; accepting stores
    ''' and saves the key and marks this run as the first of the version.
    ''' </summary>
    Public Function AceptarPoliticaPrivacidad() As Boolean
        Try
            ' For version 1.3.2, the hashed text is 1.3.2 followed directly by the identifiers. If
            ' ObtenerIdMaquina fails, it returns empty and only the version is hashed, so the key
            ' then changes only with the version.
            Dim idmaquina As String = Version & ObtenerIdMaquina()
            Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider()

            Dim dataBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(idmaquina)
            dataBytes = sha1.ComputeHash(dataBytes)

            Dim idmaquinaencriptado As String = String.Empty
            For Each codedByte As Byte In dataBytes
                ' Each of the 20 hash bytes becomes two lowercase hex digits; for example, byte 10
                ' becomes 0a.
                idmaquinaencriptado += codedByte.ToString("x2")
            Next

            If _PoliticaPrivacidadAceptada <> idmaquinaencriptado Then
                Dim FormPolitica As New frmPoliticaPrivacidad
                FormPolitica.WindowState = FormWindowState.Normal
                FormPolitica.StartPosition = FormStartPosition.CenterScreen
                FormPolitica.ShowDialog()
                FormPolitica.Dispose()

                If Not RetornoFormulario Then
                    Instancia.CerrarAplicacion()
                    Return False
                Else
                    _PoliticaPrivacidadAceptada = idmaquinaencriptado
                    ' If the save fails, the key exists only in memory and the form appears again
                    ' at the next start.
                    GuardaConfiguracion()

                    ' Indica que muestre mensaje de la primera ejecución de la versión
                    _EsPrimeraEjecucionDeLaVersion = True
                End If
            End If

            Return True
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Instancia.CerrarAplicacion()

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Concatenates the processorId of every processor reported by the Win32_Processor WMI class,
    ''' in enumeration order. Any failure, including a processor whose value is Nothing so that
    ''' ToString throws, yields an empty string rather than a partial one.
    ''' </summary>
    Private Function ObtenerIdMaquina() As String
        Dim IdMaquina As String
        Try
            IdMaquina = String.Empty
            Dim consulta As System.Management.SelectQuery
            consulta = New System.Management.SelectQuery("Win32_processor")
            Dim buscador As New System.Management.ManagementObjectSearcher(consulta)
            For Each Os As System.Management.ManagementObject In buscador.Get
                IdMaquina += Os("processorId").ToString
            Next
            Return IdMaquina
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Builds the release notes for all versions newer than the running one. Each ContenidoVersion
    ''' whose Version is greater is appended, separated by a blank line, and obligatoria becomes
    ''' True if any of those entries has Obligatoria set. With local 1.3.2 and entries 1.3.1, 1.3.3
    ''' (False) and 1.4.0 (True), the notes of 1.3.3 and 1.4.0 are joined and obligatoria is True. A
    ''' failure to parse the whole fragment leaves empty text and False.
    ''' </summary>
    Private Sub ObtenerContenidoNuevasVersiones(ByRef contenido As String, ByRef obligatoria As Boolean)
        Dim ContenidoVersionesXml As String = String.Empty
        Dim XmlContenidoVersiones As XmlDocument
        Dim NodoContenidoVersiones As XmlNodeList
        Dim ContenidoVersion As XmlNode
        Dim VersionDelContenidoVersion As String = String.Empty

        Dim NecesitaActualizacionInformativa As String = String.Empty
        Dim VersionDelContenidoVersionNueva As String = String.Empty
        Dim ContenidoDelContenidoVersionNueva As String = String.Empty

        Try
            ' Both outputs are reset first, so the caller gets empty text and False when the
            ' fragment cannot be parsed.
            contenido = String.Empty
            obligatoria = False

            ContenidoVersionesXml = _CentralContenidoVersiones

            XmlContenidoVersiones = New XmlDocument
            ' Wrapping is needed because the stored text holds sibling elements without a single
            ' root. Empty text gives a root with no entries, and so empty notes.
            XmlContenidoVersiones.LoadXml("<ContenidoVersiones>" & ContenidoVersionesXml & "</ContenidoVersiones>")

            'Recorremos todos los nodos, devolviendo un resultado estático
            NodoContenidoVersiones = XmlContenidoVersiones.SelectNodes("/ContenidoVersiones/ContenidoVersion")
            For Each ContenidoVersion In NodoContenidoVersiones

                ' Per-entry handler: an entry that lacks Version, Obligatoria or Contenido, or has
                ' text that Version or CBool cannot parse, is skipped, and the other entries still
                ' count.
                Try
                    ' Obtiene los valores del contenido de la versión
                    VersionDelContenidoVersion = ContenidoVersion.SelectSingleNode("Version").InnerText.Trim
                    ' Obligatoria and Contenido are read before the version test, so a missing one
                    ' skips the entry whatever its version.
                    NecesitaActualizacionInformativa = ContenidoVersion.SelectSingleNode(_kNodoCentralContenidoVersionesContenidoVersionObligatoria).InnerText.Trim
                    ContenidoDelContenidoVersionNueva = ContenidoVersion.SelectSingleNode(_kNodoCentralContenidoVersionesContenidoVersionContenido).InnerText.Trim

                    ' Comprueba que la version del nodo sea mayor que la que hay instalada para ver que
                    ' el getContenidoDeLaVersion pertenece a la versión pendiente de actualizar
                    Dim miversion As New Version(Version)
                    If New Version(VersionDelContenidoVersion) > miversion Then
                        ' Comprueba si realmente la versión nueva es obligatoria
                        If CBool(NecesitaActualizacionInformativa) Then obligatoria = True

                        ' Prepara el mensaje, si ya existe algún texto los concatena del resto de versiones
                        If contenido <> String.Empty Then contenido &= Environment.NewLine & Environment.NewLine
                        ' Line feeds are turned into CR LF pairs before the text reaches the
                        ' dialog.
                        contenido &= ContenidoDelContenidoVersionNueva.Replace(vbLf, vbCrLf)
                    End If
                Catch ex As Exception
                    ' No ha encontrado la versión
                End Try
            Next

        Catch ex As Exception
            ' No hay contenido
        End Try
    End Sub

  ''' <summary>
  ''' Finds the Mensaje of the first entry whose Version equals the running version, and returns it
  ''' with line feeds turned into CR LF. No match, a missing Mensaje or an unparseable fragment
  ''' leaves mensaje empty.
  ''' </summary>
  Private Sub ObtenerMensajeDeLaVersionActual(ByRef mensaje As String)
    Dim ContenidoVersionesXml As String = String.Empty
    Dim XmlContenidoVersiones As XmlDocument
    Dim NodoContenidoVersiones As XmlNodeList
    Dim ContenidoVersion As XmlNode
    Dim VersionDelContenidoVersion As String = String.Empty

    Dim MensajeDeLaVersionActual As String = String.Empty

    Try
      mensaje = String.Empty

      ContenidoVersionesXml = _CentralContenidoVersiones

      XmlContenidoVersiones = New XmlDocument
      XmlContenidoVersiones.LoadXml("<ContenidoVersiones>" & ContenidoVersionesXml & "</ContenidoVersiones>")

      'Recorremos todos los nodos, devolviendo un resultado estático
      NodoContenidoVersiones = XmlContenidoVersiones.SelectNodes("/ContenidoVersiones/ContenidoVersion")
      For Each ContenidoVersion In NodoContenidoVersiones

        Try
          ' Obtiene los valores del contenido de la versión
          VersionDelContenidoVersion = ContenidoVersion.SelectSingleNode("Version").InnerText.Trim
          ' Mensaje is read before the comparison. An entry without it is skipped even if its
          ' version matches, and a later entry with the same version can still supply the text.
          MensajeDeLaVersionActual = ContenidoVersion.SelectSingleNode(_kNodoCentralContenidoVersionesContenidoVersionMensaje).InnerText.Trim

          ' Comprueba que la version del nodo sea igual a la que hay instalada
          Dim miversion As New Version(Version)
          Dim versioncentral As New Version(VersionDelContenidoVersion)
          ' Equality also needs the same number of components, so 1.3.2 does not equal 1.3.2.0.
          If versioncentral = miversion Then
            ' Prepara el mensaje de la versión
            mensaje = MensajeDeLaVersionActual.Replace(vbLf, vbCrLf)
            Exit For
          End If
        Catch ex As Exception
          ' No ha encontrado la versión
        End Try
      Next
    Catch ex As Exception
      ' No hay contenido
    End Try
  End Sub

  ''' <summary>
  ''' Shows the current version's message on a run in which AceptarPoliticaPrivacidad recorded a new
  ''' acceptance. The text comes from the central data, so it is empty, and nothing is shown, unless
  ''' CargaConfiguracionCentral ran earlier in the session.
  ''' </summary>
  Public Sub MostrarMensajeSiEsPrimeraEjecucionDeLaVersion()
    Dim mensaje As String = String.Empty

    Try

      If Not _EsPrimeraEjecucionDeLaVersion Then
        Exit Try
      End If

      ObtenerMensajeDeLaVersionActual(mensaje)
      If Util.Formato.ValorNulo(mensaje) Then
        Exit Try
      End If

      Dim FormMensaje As New frmMensaje(mensaje)
      FormMensaje.WindowState = FormWindowState.Normal
      FormMensaje.StartPosition = FormStartPosition.CenterScreen
      FormMensaje.ShowDialog()
      FormMensaje.Dispose()

    Catch ex As Exception
      Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Lets callers test the same flag that MostrarMensajeSiEsPrimeraEjecucionDeLaVersion checks.
  ''' </summary>
  Public Function EsPrimeraEjecucionDeLaVersion() As Boolean
    Return _EsPrimeraEjecucionDeLaVersion
  End Function

End Class
