''' <summary>
''' Data for one legalization package: folder path, format, year, zip name, person type and the
''' electronic submission details. All text fields start as empty strings, not Nothing.
''' </summary>
Friend Class cDatos

#Region "Enumerados"
    ''' <summary>
    ''' This state is not stored. EstadoeEnvio derives it from Enviado, EnvioReintentable and
    ''' eDocIdTramite.
    ''' </summary>
    Enum eEstadoEnvio
        SinEnviar = 0
        EnviadaPorServicioCorrectamente = 1
        EnvidaPorPortal = 2
        EnviadaPorServicioErrorReintentable = 3
        EnviadaPorServicioErrorNoReintentable = 4
    End Enum
#End Region

    Private _PathDatos As String
    Private _Formato As kLegalizacion.enumFormato
    Private _Descripcion As String
    Private _Ejercicio As Int32
    Private _Enviado As String
    Private _NombreZip As String
    Private _IdentificadorEntrada As String
    Private _TipoPersona As String
    Private _irus As String
    Private _VersionLegalia2Generacion As String

    'INICIO - 20/02/2015 - Datos relativos al envío-registro del documento en el Registro Electrónico
    Private _eDocNumeroDocumento As String
    Private _eDocIdTramite As String
    Private _eDocNombreFicheroEnviado As String
    Private _eDocNombreFicheroAcuseEntrada As String
    Private _eDocNombreFicheroNE As String
    '// 18/05/2016- Ahora se ha incluido el tipo de entrada (subsanación,etc...) en Datos para el caso de tener que hacer un Reenvio
    Private _eDocEntradaTipo As String
    Private _eDocEntradaSubsanada As String

    ''' <summary>
    ''' Kept as text with three meanings for EstadoeEnvio: "True", "False" or anything else.
    ''' </summary>
    Private _EnvioReintentable As String

    '// 10/03/2016 Se informa para conocer el código de acceso (huella corta del NIF del presentante)
    Private _CodAccesoNif As String

    '// 23/05/16 Sólo si FEd nos manda el nombre y los apellidos codificados para impedir afección por un fallo en la identificación
    Private _PresentanteNombreConfirmado As String
    Private _PresentanteApellidosConfirmados As String
    Private _PresentanteCorreoElectronicoConfirmado As String
    '//FIN - 20/02/2015 - Datos relativos al envío-registro del documento en el Registro Electrónico


    Public Sub New()
        Inicializa()
    End Sub
    ''' <summary>
    ''' Resets every field. Formato and Ejercicio become 0, and 0 is not an enumFormato member, so a
    ''' reset package has no valid format until one is set.
    ''' </summary>
    Public Sub Inicializa()
        _PathDatos = String.Empty
        _Formato = Nothing
        _Descripcion = String.Empty
        _Ejercicio = Nothing
        _Enviado = String.Empty
        _NombreZip = String.Empty
        _IdentificadorEntrada = String.Empty
        _TipoPersona = String.Empty
        _irus = String.Empty
        _VersionLegalia2Generacion = String.Empty
        _eDocNumeroDocumento = String.Empty
        _eDocIdTramite = String.Empty
        _eDocNombreFicheroEnviado = String.Empty
        _eDocNombreFicheroAcuseEntrada = String.Empty
        _eDocNombreFicheroNE = String.Empty
        _eDocEntradaTipo = String.Empty
        _eDocEntradaSubsanada = String.Empty
        _EnvioReintentable = String.Empty
        _CodAccesoNif = String.Empty
        _PresentanteNombreConfirmado = String.Empty
        _PresentanteApellidosConfirmados = String.Empty
        _PresentanteCorreoElectronicoConfirmado = String.Empty
    End Sub

#Region "Propiedades"
    Public Property PathDatos() As String
        Get
            Return _PathDatos
        End Get
        Set(ByVal value As String)
            _PathDatos = value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property
    Public ReadOnly Property NombreDirectorio() As String
        Get
            ' Takes the last segment of PathDatos after its final backslash (or slash, as Mono
            ' lists folders), so "C:\Datos\Empresa1" gives "Empresa1". With no separator the whole
            ' path is returned, and with a trailing one the result is empty.
            Dim NDirectorio As String
            If _PathDatos = String.Empty Then
                NDirectorio = String.Empty
            Else
                NDirectorio = Mid(_PathDatos, Math.Max(InStrRev(_PathDatos, "\"), InStrRev(_PathDatos, "/")) + 1)
            End If
            Return NDirectorio
        End Get
    End Property
    Public Property Ejercicio() As Int32
        Get
            Return _Ejercicio
        End Get
        Set(ByVal value As Int32)
            _Ejercicio = value
        End Set
    End Property

    Public Property Enviado() As String
        Get
            Return _Enviado
        End Get
        Set(ByVal value As String)
            ' A stored text of "False" is saved as empty, so it is kept the same as an unset
            ' value.
            If value = "False" Then
                value = String.Empty
            End If
            _Enviado = value
        End Set
    End Property

    Public Property Formato() As kLegalizacion.enumFormato
        Get
            Return _Formato
        End Get
        Set(ByVal value As kLegalizacion.enumFormato)
            _Formato = value
        End Set
    End Property
    Public Property NombreZip() As String
        Get
            Return _NombreZip
        End Get
        Set(ByVal value As String)
            _NombreZip = value
        End Set
    End Property
    Public Property IdentificadorEntrada() As String
        Get
            Return _IdentificadorEntrada
        End Get
        Set(ByVal value As String)
            _IdentificadorEntrada = value
        End Set
    End Property

    '//12/09/2014
    Public Property TipoPersona() As String
        Get
            Return _TipoPersona
        End Get
        Set(ByVal value As String)
            _TipoPersona = value
        End Set
    End Property

    Public Property IRUS() As String
        Get
            Return _irus
        End Get
        Set(ByVal value As String)
            _irus = value
        End Set
    End Property

    '30/06/2015 Gestión desde esta generación para poder guardar en ZIP y tramitar entradas legalizadas en el marco de la LEY 25/2014
    Public Property VersionLegalia2Generacion() As String
        Get
            Return _VersionLegalia2Generacion
        End Get
        Set(ByVal value As String)
            _VersionLegalia2Generacion = value
        End Set
    End Property

    'INICIO - 20/02/2015 - Datos relativos al envío-registro del documento en el Registro Electrónico
    Public Property eDocNumeroDocumento() As String
        Get
            Return _eDocNumeroDocumento
        End Get
        Set(ByVal value As String)
            _eDocNumeroDocumento = value
        End Set
    End Property

    Public Property eDocEntradaTipo() As String
        Get
            Return _eDocEntradaTipo
        End Get
        Set(ByVal value As String)
            _eDocEntradaTipo = value
        End Set
    End Property

    '// 18/05/2016- Ahora se ha incluido el tipo de entrada (subsanación,etc...) en Datos para el caso de tener que hacer 
    '//un Reenvio y asi no tener ka pregunta en dicho reenvio
    Public Property eDocEntradaSubsanada() As String
        Get
            Return _eDocEntradaSubsanada
        End Get
        Set(ByVal value As String)
            _eDocEntradaSubsanada = value
        End Set
    End Property

    Public Property eDocIdTramite() As String
        Get
            Return _eDocIdTramite
        End Get
        Set(ByVal value As String)
            _eDocIdTramite = value
        End Set
    End Property

    Public Property eDocNombreFicheroEnviado() As String
        Get
            Return _eDocNombreFicheroEnviado
        End Get
        Set(ByVal value As String)
            _eDocNombreFicheroEnviado = value
        End Set
    End Property
    Public Property eDocNombreFicheroAcuseEntrada() As String
        Get
            Return _eDocNombreFicheroAcuseEntrada
        End Get
        Set(ByVal value As String)
            _eDocNombreFicheroAcuseEntrada = value
        End Set
    End Property
    Public Property eDocNombreFicheroNE() As String
        Get
            Return _eDocNombreFicheroNE
        End Get
        Set(ByVal value As String)
            _eDocNombreFicheroNE = value
        End Set
    End Property

    Public ReadOnly Property EstadoeEnvio() As eEstadoEnvio
        Get
            ' Enviado is checked first, so once it holds a value the retry flag is ignored. When
            ' it is unset, EnvioReintentable "True" or "False" marks a failed service send and
            ' anything else means never sent. When it is set, a procedure id means the service
            ' took it and no id means it went through the portal.
            If Util.Formato.ValorNulo(_Enviado) Then
                Select Case _EnvioReintentable
                    Case "True"
                        Return eEstadoEnvio.EnviadaPorServicioErrorReintentable
                    Case "False"
                        Return eEstadoEnvio.EnviadaPorServicioErrorNoReintentable
                    Case Else
                        Return eEstadoEnvio.SinEnviar
                End Select
            Else
                If Not Util.Formato.ValorNulo(_eDocIdTramite) Then
                    Return eEstadoEnvio.EnviadaPorServicioCorrectamente
                Else
                    Return eEstadoEnvio.EnvidaPorPortal
                End If
            End If
        End Get
    End Property
    '//FIN - 20/02/2015 - Datos relativos al envío-registro del documento en el Registro Electrónico

    '// 07/03/2016
    '// Reintentable cuando no hemos podido resuperar el acuse de entrada, identificador de tramite, etc. Pero tenemos los datos de la firma y sabiamos que se había producido en remoto
    Public Property EnvioReintentable() As String
        Get
            Return _EnvioReintentable
        End Get
        Set(ByVal value As String)
            _EnvioReintentable = value
        End Set
    End Property


    '// 10/03/2016 Se informa para conocer el código de acceso (huella corta del NIF del presentante)
    Public Property CodAccesoNif() As String
        Get
            Return _CodAccesoNif
        End Get
        Set(ByVal value As String)
            _CodAccesoNif = value
        End Set
    End Property

    '// 23/05/16 Sólo si FEd nos manda el nombre y los apellidos codificados para impedir afección por un fallo en la identificación
    Public Property PresentanteNombreConfirmado() As String
        Get
            Return _PresentanteNombreConfirmado
        End Get
        Set(ByVal value As String)
            _PresentanteNombreConfirmado = value
        End Set
    End Property

    Public Property PresentanteApellidosConfirmados() As String
        Get
            Return _PresentanteApellidosConfirmados
        End Get
        Set(ByVal value As String)
            _PresentanteApellidosConfirmados = value
        End Set
    End Property

    Public Property PresentanteCorreoElectronicoConfirmado() As String
        Get
            Return _PresentanteCorreoElectronicoConfirmado
        End Get
        Set(ByVal value As String)
            _PresentanteCorreoElectronicoConfirmado = value
        End Set
    End Property


#End Region

End Class
