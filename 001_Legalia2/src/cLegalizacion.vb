''' <summary>
''' Datos generales de la legalización
''' </summary>
Friend Class cPresentacion

#Region "Propiedades"
    ''' <summary>
    ''' Each of these string fields starts as String.Empty, set by Inicializa. BloquePresentacion
    ''' writes a field only when Util.Formato.ValorNulo returns False for it, so an empty field may
    ''' produce no output line.
    ''' </summary>
    Private _RegistroMercantilDestinoDescripcion As String
    Private _RegistroMercantilDestinoCodigo As String
    ''' <summary>
    ''' Kept and emitted as plain text. No date parsing or reformatting happens in this class, so
    ''' the caller must supply the text in the form the output block expects.
    ''' </summary>
    Private _FechaSolicitud As String
    Private _NombreSociedadoEmpresario As String
    Private _Apellido1 As String
    Private _Apellido2 As String
    Private _NifCif As String
    Private _Domicilio As String
    Private _Ciudad As String
    Private _CodigoPostal As String
    Private _ProvinciaCodigo As String
    Private _Fax As String
    Private _Telefono As String
    ' cabecera registral, valor(1-255), obligatorio
    Private _DatosRegistralesTomo As String
    ' cabecera registral, valor(1-255), obligatorio
    Private _DatosRegistralesLibro As String
    ' cabecera registral, valor(1-255), opcional
    Private _DatosRegistralesSeccion As String
    ' cabecera registral, valor(1-255), obligatorio
    Private _DatosRegistralesFolio As String
    ' cabecera registral, valor(1-255), opcional
    Private _DatosRegistralesHoja As String
    ' cabecera registral, valor(1-255), opcional
    Private _DatosRegistralesOtros As String
    ' cabecera registral, valor(4-5), codigo, obligatorio
    Private _TipoRegistroPublico As String
    ' Presentante
    Private _Presentante As New cPresentante
#End Region

#Region "Constructores/Destructores"
    ''' <summary>
    ''' Inicializa runs after the field initializers. _Presentante already holds a new cPresentante
    ''' at this point, and every string field is then set to String.Empty rather than Nothing.
    ''' </summary>
    Public Sub New()
        Inicializa()
    End Sub
#End Region

#Region "Funciones publicas"
    ''' <summary>
    ''' Builds the presentation text block, one line per field. Each line is a three-digit code
    ''' followed directly by the value and a vbCrLf, with no separator between code and value. Lines
    ''' appear in this fixed order: 100 to 112, then the 2xx header lines, then whatever
    ''' _Presentante.BloquePresentacion returns. A field is left out when Util.Formato.ValorNulo
    ''' returns True for it. For example, with only NifCif = "X1" set, the result starts with
    ''' "105X1" &amp; vbCrLf, followed by the presentante's lines.
    ''' </summary>
    Public Function BloquePresentacion() As String
        Dim Resultado As String = String.Empty
        Dim Texto As String = String.Empty
        Dim info As String
        Try
            Resultado = ""
            ' Registro mercantil destino
            If Util.Formato.ValorNulo(_RegistroMercantilDestinoDescripcion) = False Then
                ' Only the description gets the dash replacement; the "100" prefix contains no
                ' dash. For example, a description "A-B-C" becomes the line "100A/B/C".
                info = "100" & _RegistroMercantilDestinoDescripcion
                info = info.Replace("-", "/")
                Texto &= info & vbCrLf
            End If
            ' Fecha solicitud
            If Util.Formato.ValorNulo(_FechaSolicitud) = False Then
                ' The date goes out exactly as stored, after the code "101".
                info = "101" & _FechaSolicitud
                Texto &= info & vbCrLf
            End If
            ' Nombre sociedado empresario
            If Util.Formato.ValorNulo(_NombreSociedadoEmpresario) = False Then
                info = "102" & _NombreSociedadoEmpresario
                Texto &= info & vbCrLf
            End If
            ' Apellido1 sociedad o empresario
            If Util.Formato.ValorNulo(_Apellido1) = False Then
                info = "103" & _Apellido1
                Texto &= info & vbCrLf
            End If
            ' The lines from 104 to 111 follow the same pattern. The code is fixed by position in
            ' this method, not by the value, so reordering these blocks changes the line order of
            ' the output.
            If Util.Formato.ValorNulo(_Apellido2) = False Then
                info = "104" & _Apellido2
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_NifCif) = False Then
                info = "105" & _NifCif
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Domicilio) = False Then
                info = "106" & _Domicilio
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Ciudad) = False Then
                info = "107" & _Ciudad
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_CodigoPostal) = False Then
                info = "108" & _CodigoPostal
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_ProvinciaCodigo) = False Then
                info = "109" & _ProvinciaCodigo
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Fax) = False Then
                info = "110" & _Fax
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Telefono) = False Then
                info = "111" & _Telefono
                Texto &= info & vbCrLf
            End If
            ' The destination registry code is written as "112", near the end of the 1xx group. It
            ' is not placed next to its description, which was written as "100".
            If Util.Formato.ValorNulo(_RegistroMercantilDestinoCodigo) = False Then
                info = "112" & _RegistroMercantilDestinoCodigo
                Texto &= info & vbCrLf
            End If
            ' Cabecera registral
            If Util.Formato.ValorNulo(_DatosRegistralesTomo) = False Then
                ' The header lines are emitted in the order 201, 202, 204, 205, 206, 207.
                ' TipoRegistroPublico (205) comes after Folio and before Hoja.
                info = "201" & _DatosRegistralesTomo
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_DatosRegistralesLibro) = False Then
                info = "202" & _DatosRegistralesLibro
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_DatosRegistralesFolio) = False Then
                info = "204" & _DatosRegistralesFolio
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_TipoRegistroPublico) = False Then
                info = "205" & _TipoRegistroPublico
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_DatosRegistralesHoja) = False Then
                info = "206" & _DatosRegistralesHoja
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_DatosRegistralesOtros) = False Then
                info = "207" & _DatosRegistralesOtros
                Texto &= info & vbCrLf
            End If
            ' Presentante
            Texto &= _Presentante.BloquePresentacion()
            ' asigna el bloque
            Resultado = Texto

        Catch ex As Exception
            ' Any exception in the body yields an empty string instead of a partial block,
            ' including a NullReferenceException when Presentante has been set to Nothing. Callers
            ' cannot tell a failure from a presentation with no data at all.
            Resultado = String.Empty
        End Try

        ' Never Nothing. The result is either the whole block or String.Empty.
        Return Resultado

    End Function
#End Region

#Region "Propiedades publicas"
    Public Property RegistroMercantilDestinoDescripcion() As String
        Get
            Return _RegistroMercantilDestinoDescripcion
        End Get
        Set(ByVal value As String)
            _RegistroMercantilDestinoDescripcion = value
        End Set
    End Property

    Public Property RegistroMercantilDestinoCodigo() As String
        Get
            Return _RegistroMercantilDestinoCodigo
        End Get
        Set(ByVal value As String)
            _RegistroMercantilDestinoCodigo = value
        End Set
    End Property

    Public Property FechaSolicitud() As String
        Get
            Return _FechaSolicitud
        End Get
        Set(ByVal value As String)
            _FechaSolicitud = value
        End Set
    End Property

    Public Property NombreSociedadoEmpresario() As String
        Get
            Return _NombreSociedadoEmpresario
        End Get
        Set(ByVal value As String)
            _NombreSociedadoEmpresario = value
        End Set
    End Property

    Public Property Apellido1() As String
        Get
            Return _Apellido1
        End Get
        Set(ByVal value As String)
            _Apellido1 = value
        End Set
    End Property

    Public Property Apellido2() As String
        Get
            Return _Apellido2
        End Get
        Set(ByVal value As String)
            _Apellido2 = value
        End Set
    End Property

    Public Property NifCif() As String
        Get
            Return _NifCif
        End Get
        Set(ByVal value As String)
            _NifCif = value
        End Set
    End Property

    Public Property Domicilio() As String
        Get
            Return _Domicilio
        End Get
        Set(ByVal value As String)
            _Domicilio = value
        End Set
    End Property

    Public Property Ciudad() As String
        Get
            Return _Ciudad
        End Get
        Set(ByVal value As String)
            _Ciudad = value
        End Set
    End Property

    Public Property CodigoPostal() As String
        Get
            Return _CodigoPostal
        End Get
        Set(ByVal value As String)
            _CodigoPostal = value
        End Set
    End Property

    Public Property ProvinciaCodigo() As String
        Get
            Return _ProvinciaCodigo
        End Get
        Set(ByVal value As String)
            _ProvinciaCodigo = value
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal value As String)
            _Fax = value
        End Set
    End Property

    Public Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal value As String)
            _Telefono = value
        End Set
    End Property

    Public Property DatosRegistralesTomo() As String
        Get
            Return _DatosRegistralesTomo
        End Get
        Set(ByVal value As String)
            _DatosRegistralesTomo = value
        End Set
    End Property

    Public Property DatosRegistralesLibro() As String
        Get
            Return _DatosRegistralesLibro
        End Get
        Set(ByVal value As String)
            _DatosRegistralesLibro = value
        End Set
    End Property

    Public Property DatosRegistralesSeccion() As String
        Get
            Return _DatosRegistralesSeccion
        End Get
        Set(ByVal value As String)
            _DatosRegistralesSeccion = value
        End Set
    End Property


    Public Property DatosRegistralesFolio() As String
        Get
            Return _DatosRegistralesFolio
        End Get
        Set(ByVal value As String)
            _DatosRegistralesFolio = value
        End Set
    End Property

    Public Property DatosRegistralesHoja() As String
        Get
            Return _DatosRegistralesHoja
        End Get
        Set(ByVal value As String)
            _DatosRegistralesHoja = value
        End Set
    End Property

    Public Property DatosRegistralesOtros() As String
        Get
            Return _DatosRegistralesOtros
        End Get
        Set(ByVal value As String)
            _DatosRegistralesOtros = value
        End Set
    End Property

    Public Property TipoRegistroPublico() As String
        Get
            Return _TipoRegistroPublico
        End Get
        Set(ByVal value As String)
            _TipoRegistroPublico = value
        End Set
    End Property

    ''' <summary>
    ''' The instance set here is the one that both BloquePresentacion and Informacion read.
    ''' Assigning Nothing makes BloquePresentacion return String.Empty through its Catch, and makes
    ''' Informacion throw, because Informacion has no handler.
    ''' </summary>
    Public Property Presentante() As cPresentante
        Get
            Return _Presentante
        End Get
        Set(ByVal value As cPresentante)
            _Presentante = value
        End Set
    End Property

    ''' <summary>
    ''' This is a labelled, human-readable summary, not the coded block. Every listed field appears
    ''' even when empty (concatenating an empty string just leaves the label), and the presentante
    ''' summary is appended at the end.
    ''' </summary>
    Public ReadOnly Property Informacion As String
        Get
            Dim Resultado As String
            Resultado = String.Empty & _
            "Código Registro destino: " & _RegistroMercantilDestinoCodigo & vbCrLf & _
            "Descripcion Registro destino: " & _RegistroMercantilDestinoDescripcion & vbCrLf & _
            "Nombre sociedad o empresario: " & _NombreSociedadoEmpresario & vbCrLf & _
            "Apellido 1: " & _Apellido1 & vbCrLf & _
            "Apellido 2: " & _Apellido2 & vbCrLf & _
            "Nif/Cif: " & _NifCif & vbCrLf & _
            "Domicilio: " & _Domicilio & vbCrLf & _
            "Ciudad: " & _Ciudad & vbCrLf & _
            "Código postal: " & _CodigoPostal & vbCrLf & _
            "Código de provincia: " & _ProvinciaCodigo & vbCrLf & _
            "Fax: " & _Fax & vbCrLf & _
            "Telefono: " & _Telefono & vbCrLf & _
            "Fecha de la solicitud: " & _FechaSolicitud & vbCrLf & _
            "Tomo: " & _DatosRegistralesTomo & vbCrLf & _
            "Folio: " & _DatosRegistralesFolio & vbCrLf & _
            "Hoja: " & _DatosRegistralesHoja & vbCrLf & _
            "Otros: " & _DatosRegistralesOtros & vbCrLf & _
            "Tipo registro público: " & _TipoRegistroPublico & vbCrLf & _
            _Presentante.Informacion
            Return Resultado
        End Get
    End Property
#End Region

#Region "Funciones privadas"
    ''' <summary>
    ''' Resetting to String.Empty means the &amp; concatenations in Informacion and the ValorNulo
    ''' checks in BloquePresentacion see empty text instead of Nothing. _Presentante is not touched
    ''' here.
    ''' </summary>
    Private Sub Inicializa()
        _RegistroMercantilDestinoDescripcion = String.Empty
        _RegistroMercantilDestinoCodigo = String.Empty
        _FechaSolicitud = String.Empty
        _NombreSociedadoEmpresario = String.Empty
        _Apellido1 = String.Empty
        _Apellido2 = String.Empty
        _NifCif = String.Empty
        _Domicilio = String.Empty
        _Ciudad = String.Empty
        _CodigoPostal = String.Empty
        _ProvinciaCodigo = String.Empty
        _Fax = String.Empty
        _Telefono = String.Empty
        _DatosRegistralesTomo = String.Empty
        _DatosRegistralesLibro = String.Empty
        _DatosRegistralesSeccion = String.Empty
        _DatosRegistralesFolio = String.Empty
        _DatosRegistralesHoja = String.Empty
        _DatosRegistralesOtros = String.Empty
        _TipoRegistroPublico = String.Empty
    End Sub
#End Region

End Class

''' <summary>
''' Gestiona el presentante
''' </summary>
Friend Class cPresentante

#Region "Propiedades"
    ' Presentante simple (valor(1-50))
    Private _Nombre As String
    ' Presentante simple (valor(1-50))
    Private _Apellido1 As String
    ' Presentante simple (valor(1-50))
    Private _Apellido2 As String
    ' Presentante simple (valor(8-9))
    Private _Nif As String
    ' Presentante simple (valor(3-50))
    Private _Domicilio As String
    ' Presentante simple (valor(3-50))
    Private _Ciudad As String
    ' Presentante simple (valor(5))
    Private _CodigoPostal As String
    'Presentante simple (valor(2), codigo)
    Private _ProvinciaCodigo As String
    ' Presentante simple (valor(9))
    Private _Fax As String
    ' Presentante simple (valor(16))
    Private _Telefono As String
    ' Presentante simple (valor(1-60))
    Private _Email As String
    ' Retención
    Private _SolicitaRetencion As String
#End Region

#Region "Constructores/Destructores"
    ''' <summary>
    ''' As in cPresentacion, every field starts as String.Empty, so a new presentante contributes no
    ''' lines until values are assigned or PonDatosPresentantePorDefecto is called.
    ''' </summary>
    Public Sub New()
        Inicializa()
    End Sub
#End Region

#Region "Funciones publicas"
    ''' <summary>
    ''' Produces the presentante's part of the block. cPresentacion.BloquePresentacion appends it
    ''' after the 2xx lines. The format is code plus value plus vbCrLf, with codes 301 to 311 for
    ''' the person and contact data, then 401 for the retention request. Fields for which
    ''' Util.Formato.ValorNulo returns True are left out, so an untouched instance returns an empty
    ''' string as long as ValorNulo treats an empty string as null.
    ''' </summary>
    Public Function BloquePresentacion() As String
        Dim Resultado As String = String.Empty
        Dim Texto As String = String.Empty
        Dim info As String
        Try
            Resultado = ""
            ' Nombre presentante
            If Util.Formato.ValorNulo(_Nombre) = False Then
                info = "301" & _Nombre
                Texto &= info & vbCrLf
            End If
            ' Apellido1 presentante
            If Util.Formato.ValorNulo(_Apellido1) = False Then
                info = "302" & _Apellido1
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Apellido2) = False Then
                info = "303" & _Apellido2
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Nif) = False Then
                info = "304" & _Nif
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Domicilio) = False Then
                info = "305" & _Domicilio
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Ciudad) = False Then
                info = "306" & _Ciudad
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_CodigoPostal) = False Then
                info = "307" & _CodigoPostal
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_ProvinciaCodigo) = False Then
                info = "308" & _ProvinciaCodigo
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Fax) = False Then
                info = "309" & _Fax
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Telefono) = False Then
                info = "310" & _Telefono
                Texto &= info & vbCrLf
            End If
            If Util.Formato.ValorNulo(_Email) = False Then
                info = "311" & _Email
                Texto &= info & vbCrLf
            End If
            'Retención
            If Util.Formato.ValorNulo(_SolicitaRetencion) = False Then
                ' The retention line uses a 4xx code and always comes after every 3xx line, so it
                ' is the last line of the whole presentation block.
                info = "401" & _SolicitaRetencion
                Texto &= info & vbCrLf
            End If
            ' asigna el bloque
            Resultado = Texto

        Catch ex As Exception
            ' As in cPresentacion, a failure returns String.Empty, and the caller appends that
            ' empty string without noticing.
            Resultado = String.Empty
        End Try
        Return Resultado
    End Function
#End Region

#Region "Propiedades publicas"
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property

    Public Property Apellido1() As String
        Get
            Return _Apellido1
        End Get
        Set(ByVal value As String)
            _Apellido1 = value
        End Set
    End Property

    Public Property Apellido2() As String
        Get
            Return _Apellido2
        End Get
        Set(ByVal value As String)
            _Apellido2 = value
        End Set
    End Property

    Public Property Nif() As String
        Get
            Return _Nif
        End Get
        Set(ByVal value As String)
            _Nif = value
        End Set
    End Property

    Public Property Domicilio() As String
        Get
            Return _Domicilio
        End Get
        Set(ByVal value As String)
            _Domicilio = value
        End Set
    End Property

    Public Property Ciudad() As String
        Get
            Return _Ciudad
        End Get
        Set(ByVal value As String)
            _Ciudad = value
        End Set
    End Property

    Public Property CodigoPostal() As String
        Get
            Return _CodigoPostal
        End Get
        Set(ByVal value As String)
            _CodigoPostal = value
        End Set
    End Property

    Public Property ProvinciaCodigo() As String
        Get
            Return _ProvinciaCodigo
        End Get
        Set(ByVal value As String)
            _ProvinciaCodigo = value
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal value As String)
            _Fax = value
        End Set
    End Property

    Public Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal value As String)
            _Telefono = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property

    Public Property SolicitaRetencion() As String
        Get
            Return _SolicitaRetencion
        End Get
        Set(ByVal value As String)
            _SolicitaRetencion = value
        End Set
    End Property

    ''' <summary>
    ''' This summary always ends with vbCrLf, so it can be appended directly after the cPresentacion
    ''' summary without adding a separator.
    ''' </summary>
    Public ReadOnly Property Informacion As String
        Get
            Dim Resultado As String
            Resultado = String.Empty & _
            "Nombre presentante: " & _Nombre & vbCrLf & _
            "Apellido 1: " & _Apellido1 & vbCrLf & _
            "Apellido 2: " & _Apellido2 & vbCrLf & _
            "Nif: " & _Nif & vbCrLf & _
            "Domicilio: " & _Domicilio & vbCrLf & _
            "Ciudad: " & _Ciudad & vbCrLf & _
            "Código postal: " & _CodigoPostal & vbCrLf & _
            "Código de provincia: " & _ProvinciaCodigo & vbCrLf & _
            "Fax: " & _Fax & vbCrLf & _
            "Telefono: " & _Telefono & vbCrLf & _
            "Email: " & _Email & vbCrLf & _
            "Solicita retención: " & _SolicitaRetencion & vbCrLf
            Return Resultado
        End Get
    End Property
#End Region

#Region "Funciones privadas"
    ''' <summary>
    ''' Gives every field String.Empty so that BloquePresentacion and Informacion never concatenate
    ''' Nothing.
    ''' </summary>
    Private Sub Inicializa()
        _Nombre = String.Empty
        _Apellido1 = String.Empty
        _Apellido2 = String.Empty
        _Nif = String.Empty
        _Domicilio = String.Empty
        _Ciudad = String.Empty
        _CodigoPostal = String.Empty
        _ProvinciaCodigo = String.Empty
        _Fax = String.Empty
        _Telefono = String.Empty
        _Email = String.Empty
        _SolicitaRetencion = String.Empty
    End Sub
#End Region

#Region "Funciones publicas"
    ''' <summary>
    ''' Copies the default presentante values from MGeneral.Configuracion into every field,
    ''' overwriting anything already set.
    ''' </summary>
    Public Sub PonDatosPresentantePorDefecto()
        Try
            ' Fields are assigned one after another inside the Try. If a read throws part way
            ' through, the earlier fields keep their new defaults, the later ones keep their
            ' previous values, and the empty Catch leaves no trace of the failure.
            _Nombre = MGeneral.Configuracion.ValorDefectoPresentanteNombre
            _Apellido1 = MGeneral.Configuracion.ValorDefectoPresentanteApellido1
            _Apellido2 = MGeneral.Configuracion.ValorDefectoPresentanteApellido2
            _Nif = MGeneral.Configuracion.ValorDefectoPresentanteNif
            _Domicilio = MGeneral.Configuracion.ValorDefectoPresentanteDomicilio
            _Ciudad = MGeneral.Configuracion.ValorDefectoPresentanteCiudad
            _CodigoPostal = MGeneral.Configuracion.ValorDefectoPresentanteCodigoPostal
            _ProvinciaCodigo = MGeneral.Configuracion.ValorDefectoPresentanteCodigoProvincia
            ' This check must come after both _ProvinciaCodigo and _Ciudad are assigned. A default
            ' city that MGeneral.Idioma.ExisteMunicipioDeProvincia does not accept for the default
            ' province is cleared, so the 306 line is then left out of the block, provided
            ' ValorNulo treats an empty string as null.
            If (MGeneral.Idioma.ExisteMunicipioDeProvincia(_ProvinciaCodigo, _Ciudad)) = False Then
                _Ciudad = String.Empty
            End If
            _Fax = MGeneral.Configuracion.ValorDefectoPresentanteFax
            _Telefono = MGeneral.Configuracion.ValorDefectoPresentanteTelefono
            _Email = MGeneral.Configuracion.ValorDefectoPresentanteEmail
            ' retención
            _SolicitaRetencion = MGeneral.Configuracion.ValorDefectoPresentanteSolicitaRetencion
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class

''' <summary>
''' Clase para gestioar un libro
''' </summary>
Friend Class cLibro

#Region "Propiedades"
    ''' <summary>
    ''' Starts at 0, the same value ObtenerTipoLibroSegunNombreFichero returns when no book type
    ''' name matches.
    ''' </summary>
    Private _TipoLibro As kLegalizacion.enumTipoLibro
    Private _FechaCierreUltimoLegalizado As String
    Private _NumeroFicheros As Integer
#End Region

    ''' <summary>
    ''' Public array of the book's files. Only indices 0 to _NumeroFicheros - 1 are in use. After
    ''' QuitaFichero, the array can be one slot longer than that count, and the extra slot holds
    ''' Nothing.
    ''' </summary>
    Public Ficheros() As cFicheroLibro
    ''' <summary>
    ''' Nothing means no primary validation failed (see ValidaPrimarias). A non-Nothing array, even
    ''' an empty one, counts as failing.
    ''' </summary>
    Public ValidacionesPrimariasNoCumple() As kLegalizacion.enumValidacionesPrimariasLibro

#Region "Constructores/Destructores"
    Public Sub New()
        Inicializa()
    End Sub

#End Region

#Region "Funciones privadas"
    ''' <summary>
    ''' Erase sets both dynamic arrays to Nothing. A new book therefore has no files and passes
    ''' ValidaPrimarias.
    ''' </summary>
    Private Sub Inicializa()
        _TipoLibro = 0
        _FechaCierreUltimoLegalizado = String.Empty
        _NumeroFicheros = 0
        Erase Ficheros
        Erase ValidacionesPrimariasNoCumple
    End Sub
#End Region

#Region "Propiedades públicas"
    Public Property TipoLibro() As kLegalizacion.enumTipoLibro
        Get
            Return _TipoLibro
        End Get
        Set(ByVal value As kLegalizacion.enumTipoLibro)
            _TipoLibro = value
        End Set
    End Property

    Public Property FechaCierreUltimoLegalizado() As String
        Get
            Return _FechaCierreUltimoLegalizado
        End Get
        Set(ByVal value As String)
            _FechaCierreUltimoLegalizado = value
        End Set
    End Property

    ''' <summary>
    ''' AniadeFichero and QuitaFichero index Ficheros from this value. Code that sets it directly
    ''' must keep it equal to the number of filled slots, or the next add or remove will read or
    ''' write the wrong slot.
    ''' </summary>
    Public Property NumeroFicheros() As Integer
        Get
            Return _NumeroFicheros
        End Get
        Set(ByVal Value As Integer)
            _NumeroFicheros = Value
        End Set
    End Property

    ''' <summary>
    ''' True only when ValidacionesPrimariasNoCumple is Nothing. Assigning an empty array still
    ''' makes this False.
    ''' </summary>
    Public ReadOnly Property ValidaPrimarias() As Boolean
        Get
            Dim Resultado As Boolean
            If ValidacionesPrimariasNoCumple Is Nothing Then
                Resultado = True
            Else
                Resultado = False
            End If
            Return Resultado
        End Get
    End Property

    Public ReadOnly Property ComprobarSolapamientoFechasAperturaYCierre() As Boolean
        Get
            Dim Resultado As Boolean
            Dim Indice As Integer
            ' These flags belong to the book type, not to the book. They are read from the
            ' kLegalizacion.Tiposlibros entry matching the current TipoLibro, so they follow
            ' whatever TipoLibro holds when read.
            Indice = kLegalizacion.DameIndiceDeTipoLibro(_TipoLibro)
            Resultado = kLegalizacion.Tiposlibros.Item(Indice).ComprobarSolapamientoFechasAperturaYCierre
            Return Resultado
        End Get
    End Property

    Public ReadOnly Property ComprobarFechaApertura() As Boolean
        Get
            Dim Resultado As Boolean
            Dim Indice As Integer
            ' Uses the same per-type lookup as ComprobarSolapamientoFechasAperturaYCierre, but
            ' returns that entry's ComprobarFechaApertura flag.
            Indice = kLegalizacion.DameIndiceDeTipoLibro(_TipoLibro)
            Resultado = kLegalizacion.Tiposlibros.Item(Indice).ComprobarFechaApertura
            Return Resultado
        End Get
    End Property

#End Region

#Region "Funciones públicas"

    ''' <summary>
    ''' Añade un fichero al libro
    ''' </summary>
    Public Sub AniadeFichero(ByVal QueFichero As cFicheroLibro)
        ' The count is incremented first, so _NumeroFicheros - 1 is the new last index. For
        ' example, with 2 files the count becomes 3 and the file goes into Ficheros(2).
        _NumeroFicheros += 1
        ' Preserve keeps the existing references. The array is sized to exactly the new count,
        ' which also absorbs the spare slot a previous QuitaFichero may have left.
        ReDim Preserve Ficheros(_NumeroFicheros - 1)
        Ficheros(_NumeroFicheros - 1) = New cFicheroLibro
        ' The book stores the caller's cFicheroLibro reference itself, so later changes made
        ' through that reference are visible here.
        Ficheros(_NumeroFicheros - 1) = QueFichero
    End Sub

    ''' <summary>
    ''' Quita un fichero identificado por el indice del libro
    ''' </summary>
    Public Function QuitaFichero(ByVal indicefichero As Integer) As Boolean
        ' An index outside 0 to _NumeroFicheros - 1 returns False and changes nothing, neither on
        ' disk nor in the array.
        Dim Resultado As Boolean = False
        Dim i As Integer
        If indicefichero >= 0 AndAlso indicefichero <= _NumeroFicheros - 1 Then
            ' borramos el fichero asociado
            If Util.Ficheros.FicheroBorra(Ficheros(indicefichero).PathFichero) = False Then
                ' The file on disk is deleted before the array is changed. If the delete fails,
                ' the localized exception leaves Ficheros and the count exactly as they were.
                Throw New Exception(MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorAlBorrarFichero, Ficheros(indicefichero).PathFichero, Nothing, Nothing))
            End If
            ' si es el primero, reajustamos el que pasa ha ser el primero
            If indicefichero = 0 AndAlso _NumeroFicheros > 1 Then
                ' The file that moves into the first position takes over the old first file's
                ' Numero. Only this one file is renumbered; the others keep their numbers. For
                ' example, if the numbers are 1, 2, 3, removing index 0 leaves the numbers 1, 3.
                Ficheros(1).Numero = Ficheros(0).Numero
            End If
            ' Movemos todo el resto
            For i = indicefichero To _NumeroFicheros - 2
                ' Shifts each later file down one slot to close the gap. For example, with 3 files
                ' and index 1 removed, Ficheros(1) takes the old Ficheros(2).
                Ficheros(i) = Ficheros(i + 1)
            Next
            ' The array is not shrunk. The old last slot is set to Nothing, and the count drops,
            ' so that slot falls outside the used range.
            Ficheros(_NumeroFicheros - 1) = Nothing
            _NumeroFicheros -= 1
            Resultado = True
        End If
        Return Resultado
    End Function

    ''' <summary>
    ''' Obtiene el tipo de libro segun el nombre del fichero
    ''' </summary>
    Public Shared Function ObtenerTipoLibroSegunNombreFichero(ByVal NombreFichero As String) As kLegalizacion.enumTipoLibro
        ' Maps a file name to a book type code. It takes the text before the last underscore and
        ' compares it with each kLegalizacion.Tiposlibros entry's NombreFichero. The first match
        ' wins; if nothing matches, or there is no underscore, the result is 0.
        Dim IPrefijo As Integer
        Dim i As Integer
        Dim Resultado As kLegalizacion.enumTipoLibro
        Resultado = 0
        Dim NombreSinNumero As String
        ' The last underscore is used, so a name such as "A_B_3.x" yields the prefix "A_B".
        ' Everything after that underscore, including the number and extension, is ignored. A
        ' Nothing name throws here.
        IPrefijo = NombreFichero.LastIndexOf("_")
        If IPrefijo <> -1 Then
            NombreSinNumero = NombreFichero.Substring(0, IPrefijo)
            ' recorremos los diferentes tipos buscando el nombre
            For i = 0 To kLegalizacion.Tiposlibros.Count - 1
                ' This is a whole-string comparison of the prefix, not a partial match, so the
                ' prefix must equal a type's NombreFichero exactly.
                If kLegalizacion.Tiposlibros.Item(i).NombreFichero = NombreSinNumero Then
                    Resultado = kLegalizacion.Tiposlibros.Item(i).Codigo
                    Exit For
                End If
            Next
        End If
        Return Resultado
    End Function

#End Region

End Class

''' <summary>
''' Gestiona la interfaz internar de un fichero dentro del libro
''' </summary>
Friend Class cFicheroLibro

#Region "Propiedades"
    Private _Descripcion As String
    ''' <summary>
    ''' Set independently of NombreFichero. QuitaFichero deletes the file at this path, and Bytes
    ''' reads its length from here.
    ''' </summary>
    Private _PathFichero As String
    Private _NombreFichero As String
    Private _ExtensionFichero As String
    Private _TipoExtensionFichero As kLegalizacion.enumExtensionFichero
    ' El número siempre viene del orden de cuando ha añadido el fichero
    Private _Numero As Integer
    Private _FechaApertura As String
    Private _FechaCierre As String
    Private _Huella As String
    Private _HuellaCalculada As String
    Private _HuellaManual As String
    Private _HuellaImprimir1 As String
    Private _HuellaImprimir2 As String
    Private _VisualizacionCorrecta As Boolean
    ' El tamaño podemos sacarlo del path
    Private _Bytes As Long
    ''' <summary>
    ''' This field and the three below it are derived from NombreFichero by
    ''' ObtenerDatosFicheroSegunNombreFichero and are exposed read-only. Inicializa is the only
    ''' other place that writes them.
    ''' </summary>
    Private _PrefijoNombre As String
    Private _NumeroSegunNombre As Integer
    Private _TipoLibroSegunNombre As kLegalizacion.enumTipoLibro
    Private _EsEncriptado As Boolean
#End Region
    ''' <summary>
    ''' Same convention as in cLibro: Nothing means the file passed its primary validations.
    ''' </summary>
    Public ValidacionesPrimariasNoCumple() As kLegalizacion.enumValidacionesPrimariasFichero

#Region "Constructores/Destructores"
    Public Sub New()
        Inicializa()
    End Sub
#End Region

#Region "Funciones públicas"
    ''' <summary>
    ''' Public, so a caller can reset an existing instance. Note that it clears the name and the
    ''' derived fields directly, without going through the NombreFichero setter.
    ''' </summary>
    Public Sub Inicializa()
        _Descripcion = String.Empty
        _PathFichero = String.Empty
        _NombreFichero = String.Empty
        _ExtensionFichero = String.Empty
        ' Assigning Nothing to an enum field stores 0. The same applies to _TipoLibroSegunNombre
        ' below.
        _TipoExtensionFichero = Nothing
        _Numero = 0
        _FechaApertura = String.Empty
        _FechaCierre = String.Empty
        _Huella = String.Empty
        _HuellaCalculada = String.Empty
        _HuellaManual = String.Empty
        _HuellaImprimir1 = String.Empty
        _HuellaImprimir2 = String.Empty
        ' A new file starts out marked as displaying correctly. Only an explicit set of
        ' VisualizacionCorrecta turns that off.
        _VisualizacionCorrecta = True
        _Bytes = 0
        _PrefijoNombre = String.Empty
        _NumeroSegunNombre = 0
        _TipoLibroSegunNombre = Nothing
        _EsEncriptado = False
        ' Erase leaves the array as Nothing, so a fresh instance reports ValidaPrimarias = True.
        Erase ValidacionesPrimariasNoCumple
    End Sub
#End Region

#Region "Propiedades públicas"
    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property

    Public Property PathFichero() As String
        Get
            Return _PathFichero
        End Get
        Set(ByVal value As String)
            _PathFichero = value
        End Set
    End Property

    Public Property NombreFichero() As String
        Get
            Return _NombreFichero
        End Get
        Set(ByVal value As String)
            _NombreFichero = value
            ' Every assignment to NombreFichero recomputes the extension, prefix, number, type and
            ' encryption flag. Setting PathFichero does not, so the two can describe different
            ' names if set separately.
            ObtenerDatosFicheroSegunNombreFichero()
        End Set
    End Property

    Public Property Numero() As Integer
        Get
            Return _Numero
        End Get
        Set(ByVal value As Integer)
            _Numero = value
        End Set
    End Property

    Public Property FechaApertura() As String
        Get
            Return _FechaApertura
        End Get
        Set(ByVal value As String)
            _FechaApertura = value
        End Set
    End Property

    Public Property FechaCierre() As String
        Get
            Return _FechaCierre
        End Get
        Set(ByVal value As String)
            _FechaCierre = value
        End Set
    End Property

    Public Property Huella() As String
        Get
            Return _Huella
        End Get
        Set(ByVal value As String)
            _Huella = value
        End Set
    End Property

    Public Property HuellaCalculada() As String
        Get
            Return _HuellaCalculada
        End Get
        Set(ByVal value As String)
            _HuellaCalculada = value
        End Set
    End Property

    Public Property HuellaManual() As String
        Get
            Return _HuellaManual
        End Get
        Set(ByVal value As String)
            _HuellaManual = value
        End Set
    End Property

    Public Property HuellaImprimir1() As String
        Get
            Return _HuellaImprimir1
        End Get
        Set(ByVal value As String)
            _HuellaImprimir1 = value
        End Set
    End Property

    Public Property HuellaImprimir2() As String
        Get
            Return _HuellaImprimir2
        End Get
        Set(ByVal value As String)
            _HuellaImprimir2 = value
        End Set
    End Property

    Public ReadOnly Property TipoExtensionFichero() As kLegalizacion.enumExtensionFichero
        Get
            Return _TipoExtensionFichero
        End Get
    End Property

    Public ReadOnly Property ExtensionFichero() As String
        Get
            Return _ExtensionFichero
        End Get
    End Property

    Public Property Bytes() As Long
        Get
            ' When a file exists at _PathFichero, each read refreshes _Bytes from disk. Otherwise
            ' the last value stored here, either from the setter or from an earlier read, is
            ' returned.
            If System.IO.File.Exists(_PathFichero) Then
                Dim InfoFichero As New System.IO.FileInfo(_PathFichero)
                ' The disk length overwrites whatever was assigned through the setter. A set value
                ' therefore only survives while no file exists at the path.
                _Bytes = InfoFichero.Length
            End If
            Return _Bytes
        End Get
        Set(ByVal value As Long)
            _Bytes = value
        End Set
    End Property

    Public ReadOnly Property PrefijoNombre() As String
        Get
            Return _PrefijoNombre
        End Get
    End Property

    Public ReadOnly Property NumeroSegunNombre() As Integer
        Get
            Return _NumeroSegunNombre
        End Get
    End Property

    Public ReadOnly Property TipoLibroSegunNombre() As kLegalizacion.enumTipoLibro
        Get
            Return _TipoLibroSegunNombre
        End Get
    End Property

    Public Property VisualizacionCorrecta() As Boolean
        Get
            Return _VisualizacionCorrecta
        End Get
        Set(ByVal value As Boolean)
            _VisualizacionCorrecta = value
        End Set
    End Property

    ''' <summary>
    ''' Indica que es un fichero con extensión de encriptación
    ''' </summary>
    Public ReadOnly Property EsEncriptado() As Boolean
        Get
            Return _EsEncriptado
        End Get
    End Property

    Public ReadOnly Property Informacion As String
        Get
            Dim Resultado As String
            ' Reads _Bytes directly rather than the Bytes property, so this shows the last cached
            ' or assigned size and does not touch the disk.
            Resultado = String.Empty & _
            "Path:" & _PathFichero & vbCrLf & _
            "Nombre fichero: " & _NombreFichero & vbCrLf & _
            "Prefijo nombre: " & _PrefijoNombre & vbCrLf & _
            "Tipo libro según nombre fichero: " & _TipoLibroSegunNombre.ToString & vbCrLf & _
            "Extensión: " & _ExtensionFichero & vbCrLf & _
            "Tipo extensión: " & _TipoExtensionFichero.ToString & vbCrLf & _
            "Número: " & _Numero.ToString & vbCrLf & _
            "Número según el nombre: " & _NumeroSegunNombre.ToString & vbCrLf & _
            "Bytes: " & _Bytes.ToString & vbCrLf & _
            "Huella: " & _Huella & vbCrLf & _
            "Huella calculada: " & _HuellaCalculada & vbCrLf & _
            "Huella manual: " & _HuellaManual & vbCrLf & _
            "Visualización correcta: " & CStr(_VisualizacionCorrecta) & vbCrLf & _
            "Fecha apertura: " & _FechaApertura & vbCrLf & _
            "Fecha cierre: " & _FechaCierre & vbCrLf
            Return Resultado
        End Get
    End Property

    Public ReadOnly Property ValidaPrimarias() As Boolean
        Get
            Dim Resultado As Boolean
            ' True only when ValidacionesPrimariasNoCumple is Nothing, matching
            ' cLibro.ValidaPrimarias.
            If ValidacionesPrimariasNoCumple Is Nothing Then
                Resultado = True
            Else
                Resultado = False
            End If
            Return Resultado
        End Get
    End Property

#End Region

#Region "Funciones privadas"
    ''' <summary>
    ''' Splits _NombreFichero into its extension, its prefix before the last underscore and the
    ''' number between that underscore and the next dot. It also looks up the extension type and the
    ''' book type. For example, "ABC_12.pdf" gives extension "pdf", prefix "ABC", number 12, and the
    ''' type that cLibro.ObtenerTipoLibroSegunNombreFichero finds for "ABC".
    ''' </summary>
    Private Sub ObtenerDatosFicheroSegunNombreFichero()
        Try
            Dim NombreSinPath As String
            Dim IPrefijo As Integer
            Dim ISufijo As Integer
            Dim SufijoNumero As String
            ' inicializa
            _ExtensionFichero = String.Empty
            ' All derived values are reset first, so nothing from a previous name survives when
            ' the new name stops early, for example when it is empty or has no underscore.
            _TipoExtensionFichero = Nothing
            _PrefijoNombre = String.Empty
            _NumeroSegunNombre = 0
            _TipoLibroSegunNombre = Nothing
            _EsEncriptado = False
            If _NombreFichero = String.Empty Then Exit Sub
            ' extension
            _ExtensionFichero = System.IO.Path.GetExtension(_NombreFichero)
            ' Quitamos el .
            If _ExtensionFichero.StartsWith(".") Then
                ' Path.GetExtension returns the extension with its leading dot. Right keeps all
                ' characters but the first, so ".pdf" has length 4 and becomes the rightmost 3
                ' characters, "pdf".
                _ExtensionFichero = Microsoft.VisualBasic.Right(_ExtensionFichero, _ExtensionFichero.Length - 1)
            End If
            ' Devuelve el tipo de extension
            _TipoExtensionFichero = kLegalizacion.DameCodigoDeExtensionFicheroSegunExtension(_ExtensionFichero)
            Dim IExtension As Integer
            IExtension = kLegalizacion.DameIndiceDeExtensionFichero(_TipoExtensionFichero)
            ' A negative index means the extension is not listed. EsEncriptado then stays False.
            If IExtension > -1 Then
                _EsEncriptado = kLegalizacion.ExtensionesFicheros.Item(IExtension).EsDeEncriptacion
            End If
            ' el prefijo
            NombreSinPath = System.IO.Path.GetFileName(_NombreFichero)
            IPrefijo = NombreSinPath.LastIndexOf("_")
            ' Without an underscore, the extension, extension type and encryption flag are already
            ' set, but the prefix stays empty, the number stays 0 and the book type stays 0.
            If IPrefijo = -1 Then Exit Sub
            ' asigna el prefijo
            ISufijo = NombreSinPath.IndexOf(".", IPrefijo)
            ' This is the first dot after the underscore, not the last dot in the name. In
            ' "ABC_12.pdf.x", IPrefijo is 3 and ISufijo is 6, so the number text is still "12".
            ' With no dot at all, the number runs to the end of the name.
            If ISufijo = -1 Then ISufijo = NombreSinPath.Length
            ' The prefix is everything before the last underscore. For example, "A_B_3.pdf" gives
            ' "A_B".
            _PrefijoNombre = NombreSinPath.Substring(0, IPrefijo)
            ' sufijo
            SufijoNumero = NombreSinPath.Substring(IPrefijo + 1, ISufijo - IPrefijo - 1)
            ' A non-numeric suffix leaves the number at 0. For example, "ABC_.pdf" gives an empty
            ' suffix, because the length is 5 - 3 - 1 = 1... wait, ISufijo 4 minus IPrefijo 3
            ' minus 1 gives 0, so the suffix is empty and IsNumeric rejects it. A numeric suffix
            ' too large for Integer makes CInt throw, and that exception ends up in the Catch
            ' below.
            If IsNumeric(SufijoNumero) Then
                _NumeroSegunNombre = CInt(SufijoNumero)
            End If
            ' This passes NombreSinPath, so no directory in the name reaches the text compared
            ' against the book type names.
            _TipoLibroSegunNombre = cLibro.ObtenerTipoLibroSegunNombreFichero(NombreSinPath)
        Catch ex As Exception
            ' Callers receive a plain Exception carrying the original message and the original's
            ' inner exception; the original exception's type is not kept. When this runs from the
            ' NombreFichero setter, the new name has already been stored and the derived fields
            ' are left partly reset.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
#End Region

End Class
