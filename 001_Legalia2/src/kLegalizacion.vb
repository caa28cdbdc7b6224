''' <summary>
''' Holds the shared constants, enums and master lists used to prepare a legalization submission:
''' book types, allowed file extensions, encryption modes, questionnaire field codes and validation
''' codes. Constantes fills the three shared lists from the language source and the encryption
''' master. It must run before any lookup function, because each lookup loops over one of these
''' lists, and a list still set to Nothing throws when its Count is read. The lookups are linear
''' scans that return the first matching position or code. DameCadenaExtensionesPermitidas builds a
''' file-dialog filter string from the extension list.
''' </summary>
Friend Class kLegalizacion
    Public Enum enumTipoLibro
        DIARIO = 1
        INV_CUEN = 2 '// 24/06/2014 Mantenemos el "INV_CUEN" en lugar de "INVENTARIO" porque coincide con la tabla de trabajo de otras rutinas de lectura
        BAL_SUMS = 3 '// 27/08/2014 Mantenemos el BAL_SUMS" en lugar de BALANCE_SUMAS" porque coincide con la tabla de trabajo de otras rutinas de lectura
        INVENTAR = 4
        BALANCES = 5
        MEMORIA = 6
        MAYOR = 7
        PER_GAN = 8 '// 15/09/2014. Mantenemos el "PER_GAN" porque coincide con la tabla de trabajo de otras rutinas de lectura
        IVA = 9
        FAC_EMIT = 10
        FAC_RECI = 11
        DET_DIA = 12
        ACCIONES = 13
        SOCIOS = 14
        OTROS = 15
        ACTASCON = 16
        ACTASDET = 17
        SOCUNICO = 18
        ACTALCON = 19
        ACTACODE = 20
    End Enum

    ''' <summary>
    ''' Only Constantes fills this list. DameIndiceDeTipoLibro compares each entry's Codigo with an
    ''' enumTipoLibro value, so the codes in the list must use these enum values.
    ''' </summary>
    Friend Shared Tiposlibros As List(Of TipoLibro)


#Region "Tipos"

    Public Enum enumExtensionFichero
        ERR = 0
        XLS = 1
        XLSX = 2
        DOC = 3
        DOCX = 4
        WQ1 = 5
        WK1 = 6
        RTF = 7
        PDF = 8
        ODX = 9
        ODT = 10
        TIF = 11
        TIFF = 12
        '// Se consideran encriptaciones para ambas generaciones. Claves de encripatación en formato Cadena KeyDELTA
        AES128 = 13
        AES192 = 14
        AES256 = 15
        TripleDES = 16

    End Enum

    ''' <summary>
    ''' Each entry has Codigo, Extension, Descripcion and EsDeEncriptacion. Extension may hold
    ''' several names separated by ";", and DameCadenaExtensionesPermitidas expands these into
    ''' separate patterns.
    ''' </summary>
    Friend Shared ExtensionesFicheros As List(Of FormatoFichero)
    ''' <summary>
    ''' ExtensionEsDeModoEncriptacion matches entries here by their Descripcion, not by an extension
    ''' field.
    ''' </summary>
    Friend Shared ModosEncriptacion As List(Of MaestroModoEncriptacion)

    Public Enum enumResultadoValidacion
        Valida = 1
        NoValida = 2
        ValidaConAvisos = 3 ''// futuro. nunca se da este caso de momento
    End Enum

    Public Enum enumFormato
        Legalia = 1
        Legalia2 = 2
    End Enum

    Public Enum enumValidacionesEstructura
        FaltanFicherosObligatorios = 1 ' E001
        Excepcion = 2 ' E002
    End Enum

    ''' <summary>
    ''' The values jump from 10 to 100, so the members cannot be walked as one continuous range. The
    ''' trailing comment on each member gives its message code.
    ''' </summary>
    Public Enum enumValidacionesPrimariasCuestionario
        RegistroMercantilFalta = 1 ' E101
        NombredelEmpresarioFalta = 2 ' E102
        NIFdelEmpresarioFalta = 3 ' E103
        DomiciliodelEmpresarioFalta = 4 ' E104
        CiudaddelEmpresarioFalta = 5 ' E105
        ProvinciadelEmpresarioFalta = 6 ' E106
        FechadelaSolicitudFalta = 7 ' E107
        TipodeRegistroPublicoFalta = 8 ' E108
        FechaSolicitudNoValida = 9 ' E109
        ProvinciadelEmpresarioNovalida = 10 'E112

        '// 19/05/15 - En formato Legalia2, no hay código de Registro Mercantilo necesariamente.
        NombreRegistroMercantilInexistente = 100 'E207
    End Enum

    Public Enum enumValidacionesImplicitasCuestionario
        PrimerApellidodelEmpresarioFalta = 1 ' A101
        SegundoApellidodelEmpresarioFalta = 2 ' A102
        TomoDatosRegistralesFalta = 3 ' A201
        FolioDatosRegistralesFalta = 4 ' A204
        HojaRegistralDatosRegistralesFalta = 5 ' A206
        NIFNoValido = 6 ' A104
        CodigoPostalNoValido = 7 ' A107
    End Enum

    Public Enum enumValidacionesPrimariasLibros
        DiferenteNumeroLibros = 1 ' Y001
        NingunLibroParaLegalizar = 2 ' Y002
        ExistenLibrosDeTipoError = 3 ' Y003
        NoCoincideLaSecuencia = 4 ' Y004
        InsuficientesDatos = 5 ' Y005
        TipoLibroInexistente = 6 ' Y006
        ExcepcionEnLaCargaLibros = 7 ' Y007
        ExistenEjerciciosDistintos = 101 ' Y101
    End Enum
    Public Enum enumValidacionesPrimariasLibro
        FechaCierreULtimoLegalizadoFalta = 1 ' *L003
        FechaCierreULtimoLegalizadoNoValida = 2 ' *L004
        DemasiadosFicheros = 3 ' *L005
        InsuficientesDatos = 4 ' L005
    End Enum
    Public Enum enumValidacionesPrimariasFichero
        FechaAperturaNoValida = 1 ' Vxxx ' sobra con la C01 general, que es una general
        FechaCierreNoValida = 2 ' Vxxx ' sobra con la C01 general, que es una general
        InsuficientesDatos = 3 ' C006
        NoCoincide = 4 ' C007
        EsDeTipoError = 5 ' C08
        FicheroInexistente = 6 'C09

        NumeroLibroDiferente = 7 ' C10

        ExtensionFicheroNoPermitida = 8 'C11
        HuellaIncorrecta = 9 'C13
        FechaAperturaMayorFechaCierre = 10 'C103
        FechaAperturaMenorFechaCierreUltimoLegalizado = 11 'C105


        ''' <summary>
        ''' As in the other validation enums, the 100-range members follow a gap after the low
        ''' values.
        ''' </summary>
        TipoLibroNumeroRepetido = 100 ' C101
        FechaAperturaMenorFechaCierreAnterior = 101 ' C104
    End Enum

#End Region

    '' VErsion Mayor de Legalia2 creada en 2015. A generar en 2016 para 2015
    Public Const kCodigoDatoIRUS As String = "IRUS"
    Public Const kVersionLegalia2Generacion As String = "VersionLegalia2"

    ''' <summary>
    ''' Each of these key strings is spelled the same as the cDatos property that holds the value.
    ''' </summary>
    Public Const kCodigoDatoeDocNumeroDocumento As String = "eDocNumeroDocumento"
    Public Const kCodigoDatoeDocEntradaTipo As String = "eDocEntradaTipo"
    Public Const kCodigoDatoeDocEntradaSubsanada As String = "eDocEntradaSubsanada"
    Public Const kCodigoDatoeDocIdTramite As String = "eDocIdTramite"
    Public Const kCodigoDatoeDocNombreFicheroEnviado As String = "eDocNombreFicheroEnviado"
    Public Const kCodigoDatoeDocNombreFicheroAcuseEntrada As String = "eDocNombreFicheroAcuseEntrada"
    Public Const kCodigoDatoeDocNombreFicheroNE As String = "eDocNombreFicheroNE"
    Public Const kCodigoDatoEnvioReintentable As String = "EnvioReintentable"

    '// Codigos de datos de envio y presentante
    Public Const kCodigoDatoCodAccesoNif As String = "CodAccesoNif"
    Public Const kCodigoDatoPresentanteNombreConfirmado As String = "PresentanteNombreConfirmado"
    Public Const kCodigoDatoPresentanteApellidosConfirmados As String = "PresentanteApellidosConfirmados"
    Public Const kCodigoDatoPresentanteCorreoElectronicoConfirmado As String = "PresentanteCorreoElectronicoConfirmado"

    Public Const kTipoPersonaFisica = "F"
    Public Const kTipoPersonaJuridica = "J"
    ''' <summary>
    ''' The default person type is the legal-entity code "J", the same value as
    ''' kTipoPersonaJuridica.
    ''' </summary>
    Public Const KTipoPersonaDefecto = "J"

    Public Const kNombreFicheroInstancia As String = "Instancia.Pdf"

    Public Const kDirectorioAdjuntos As String = "Adjuntos" 'se crea dentro del subdirectorio temporal

    Public Const kNavegadorPortal As String = "iexplore"

    ''' <summary>
    ''' The string ends at the ficheroZip= parameter, so a file name has to be appended to complete
    ''' the query.
    ''' </summary>
    Public Const kVariablesUrlPortal As String = "?tipoOperacion=112&ficheroZip="

    '//14/12/2014. Conjunto de datos del Cuestionario con códigos de Legalia1
#Region "Cuestionario"
    Public Const kLongitudHuellaMD5 As Integer = 26
    Public Const kLongitudHuellaSHA256 As Integer = 44

    ''' <summary>
    ''' Field codes are grouped by hundreds: 1xx for the company, 2xx for registry data, 3xx for the
    ''' presenter, 401 for the retention request and 501 for the total number of books.
    ''' </summary>
    Public Const kRegistroMercantilDestinoDescripcionCodigoCampo = "100"
    Public Const kFechaSolicitudCodigoCampo = "101"
    Public Const kNombreSociedadoEmpresarioCodigoCampo = "102"
    Public Const kApellido1CodigoCampo = "103"
    Public Const kApellido2CodigoCampo = "104"
    Public Const kNifCifCodigoCampo = "105"
    Public Const kDomicilioCodigoCampo = "106"
    Public Const kCiudadCodigoCampo = "107"
    Public Const kCodigoPostalCodigoCampo = "108"
    Public Const kProvinciaCodigoCodigoCampo = "109"
    Public Const kFaxCodigoCampo = "110"
    Public Const kTelefonoCodigoCampo = "111"
    Public Const kRegistroMercantilDestinoCodigoCodigoCampo = "112"


    Public Const kDatosRegistralesTomoCodigoCampo = "201"
    Public Const kDatosRegistralesLibroCodigoCampo = "202"
    Public Const kDatosRegistralesFolioCodigoCampo = "204"
    Public Const kTipoRegistroPublicoCodigoCampo = "205"
    Public Const kDatosRegistralesHojaCodigoCampo = "206"
    Public Const kDatosRegistralesOtrosCodigoCampo = "207"


    Public Const kPresentanteNombreCodigoCampo = "301"
    Public Const kPresentanteApellido1CodigoCampo = "302"
    Public Const kPresentanteApellido2CodigoCampo = "303"
    Public Const kPresentanteNifCodigoCampo = "304"
    Public Const kPresentanteDomicilioCodigoCampo = "305"
    Public Const kPresentanteCiudadCodigoCampo = "306"
    Public Const kPresentanteCodigoPostalCodigoCampo = "307"
    Public Const kPresentanteProvinciaCodigoCodigoCampo = "308"
    Public Const kPresentanteFaxCodigoCampo = "309"
    Public Const kPresentanteTelefonoCodigoCampo = "310"
    Public Const kPresentanteEmailCodigoCampo = "311"
    Public Const kPresentanteSolicitaRetencionCodigoCampo = "401"

    Public Const kNumeroTotalLibrosPresentadosCodigoCampo = "501"

    ' Fichero(s) a legalizar
    Public Const kPrimerFicheroCodigoCampo = "001" ' Primer Libro a presentar
    ''' <summary>
    ''' Together with kPrimerFicheroCodigoCampo, this marks the bounds of the three-digit codes
    ''' reserved for book entries.
    ''' </summary>
    Public Const kUltimoFicheroCodigoCampo = "135" ' Penúltimo libro -último campo- a presentar 

#End Region

#Region "CodigosSubcampo"
    ''' <summary>
    ''' These two-digit codes identify the parts of a single book entry, from its description
    ''' through its fingerprint.
    ''' </summary>
    Public Const kDescripcionLibroCodigoSubcampo = "01"
    Public Const kNumeroLibroCodigoSubcampo = "02"
    Public Const kFechaAperturaCodigoSubcampo = "03"
    Public Const kFechaCierreCodigoSubcampo = "04"
    Public Const kFechaCierreUltimoLegalizadoCodigoSubcampo = "05"
    Public Const kHuellaCodigoSubcampo = "06"

#End Region
#Region "NombresFicheros"
    ''' <summary>
    ''' Fixed names of the text files that hold a submission's data.
    ''' </summary>
    Public Const kNombreFicheroDatos As String = "DATOS.TXT"
    Public Const kNombreFicheroNombres As String = "NOMBRES.TXT"
    Public Const kNombreFicheroDesc As String = "DESC.TXT"
#End Region

#Region "CodigosDatosComunes"
    ''' <summary>
    ''' These keys match the cDatos properties Ejercicio, Formato, Enviado, NombreZip and
    ''' TipoPersona.
    ''' </summary>
    Public Const kCodigoDatoEjercicio As String = "Ejercicio"
    Public Const kCodigoDatoFormato As String = "Formato"
    Public Const kCodigoDatoEnviado As String = "Enviado"
    Public Const kCodigoDatoNombreZip As String = "NombreZip"
    Public Const kCodigoDatoTipoPersona As String = "TipoPersona"
#End Region


    ''' <summary>
    ''' Each call replaces all three lists with freshly loaded ones, so calling it again reloads the
    ''' lists from their sources.
    ''' </summary>
    Public Shared Sub Constantes()
        Tiposlibros = MGeneral.Idioma.ObtenerListaTiposLibro()
        ExtensionesFicheros = MGeneral.Idioma.ObtenerListaFormatosFichero()
        Dim maestro As New MaestroModoEncriptacion
        ModosEncriptacion = maestro.ObtenerListaMaestro()
    End Sub


    ''' <summary>
    ''' Returns the position of the first entry whose Codigo equals the given type, or -1 when no
    ''' entry matches. If codes are duplicated, the earliest one wins.
    ''' </summary>
    Public Shared Function DameIndiceDeTipoLibro(ByVal tipolibro As enumTipoLibro) As Integer
        Dim i As Integer

        For i = 0 To Tiposlibros.Count - 1
            If Tiposlibros(i).Codigo = tipolibro Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Works the same way as DameIndiceDeTipoLibro, but searches the extension list by code and
    ''' returns -1 when nothing matches.
    ''' </summary>
    Public Shared Function DameIndiceDeExtensionFichero(ByVal extensionfichero As enumExtensionFichero) As Integer
        Dim i As Integer

        For i = 0 To ExtensionesFicheros.Count - 1
            If ExtensionesFicheros(i).Codigo = extensionfichero Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Shared Function DameCadenaExtensionesPermitidas(IncluirFormatosEncriptacion As Boolean) As String
        Dim fextensiones As String = String.Empty
        Dim lista As String = String.Empty
        Dim extension As String
        Dim vextension() As String
        Dim Tiponombre As String
        For i = 0 To ExtensionesFicheros.Count - 1

            ' When IncluirFormatosEncriptacion is False, entries flagged EsDeEncriptacion are left
            ' out of both the filter and the combined list.
            If IncluirFormatosEncriptacion OrElse (ExtensionesFicheros(i).EsDeEncriptacion = False) Then
                extension = ExtensionesFicheros(i).Extension

                vextension = extension.Split(";")
                Tiponombre = String.Empty
                ' An entry with several ";"-separated names becomes one filter pair whose pattern
                ' covers all of those names.
                If vextension.Length > 1 Then
                    '//Necesita crear un combo con cada opcion para dejar concienciado al abogado que debe buscar las
                    '//optiones pdf,p12 o p7m

                    For Each tc As String In vextension
                        ' Blank parts are skipped, so "pdf;;p7m" or a trailing ";" still gives
                        ' "*.pdf;*.p7m" with no empty pattern.
                        If Not tc.Trim = "" Then
                            If Tiponombre <> String.Empty Then
                                Tiponombre = Tiponombre & ";"
                            End If
                            Tiponombre = Tiponombre & "*." & tc
                        End If
                    Next
                    ' Tiponombre is used both as the label in parentheses and as the pattern after
                    ' the pipe.
                    fextensiones = fextensiones & String.Format("|{0} ({1})|{1}", ExtensionesFicheros(i).Descripcion, Tiponombre, Tiponombre)
                Else
                    fextensiones = fextensiones & String.Format("|{0} (*.{1})|*.{2}", ExtensionesFicheros(i).Descripcion, ExtensionesFicheros(i).Extension, ExtensionesFicheros(i).Extension)
                End If
                ' The separator depends on the loop index i, not on whether lista already holds
                ' text.
                If i > 0 Then
                    lista = lista & ";"
                End If
                If vextension.Length > 1 Then
                    lista = lista & Tiponombre
                Else
                    lista = lista & String.Format("*.{0}", ExtensionesFicheros(i).Extension)
                End If

            End If
        Next

        extension = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Todos)
        If extension = String.Empty Then extension = "Todos"

        extension = extension & " (*.*)|"
        ' The "all" entry's label shows *.*, but its pattern is the union of the listed
        ' extensions.
        lista = extension & lista

        ' The combined entry is placed first, so the filter opens showing every allowed extension
        ' at once.
        fextensiones = lista & fextensiones
        Return fextensiones

    End Function

    ''' <summary>
    ''' Only the argument is upper-cased, so list entries must be stored in upper case. An entry
    ''' holding several ";"-separated extensions never matches. When nothing matches, the function
    ''' returns 0 (enumExtensionFichero.ERR).
    ''' </summary>
    Public Shared Function DameCodigoDeExtensionFicheroSegunExtension(ByVal Extension As String) As enumExtensionFichero
        Dim i As Integer

        For i = 0 To ExtensionesFicheros.Count - 1
            If ExtensionesFicheros(i).Extension = UCase(Extension) Then
                Return ExtensionesFicheros(i).Codigo
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns the list position rather than the code, and -1 when nothing matches. As in
    ''' DameCodigoDeExtensionFicheroSegunExtension, only the argument is upper-cased.
    ''' </summary>
    Public Shared Function DameIndiceDeExtensionFicheroSegunExtension(ByVal Extension As String) As Integer
        Dim i As Integer

        For i = 0 To ExtensionesFicheros.Count - 1
            If ExtensionesFicheros(i).Extension = UCase(Extension) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Compares each mode's Descripcion with the upper-cased argument. For example, if a mode's
    ''' Descripcion is "AES256", both "aes256" and "AES256" return True. A Descripcion stored in
    ''' lower case never matches.
    ''' </summary>
    Public Shared Function ExtensionEsDeModoEncriptacion(ByVal Extension As String) As Boolean
        Dim i As Integer

        For i = 0 To ModosEncriptacion.Count - 1
            If ModosEncriptacion(i).Descripcion = UCase(Extension) Then
                Return True
            End If
        Next

        Return False
    End Function
End Class
