' Manages one book-legalisation folder on disk. It loads the description file (DESC.TXT), the
' presentation and book metadata (DATOS.TXT) and the book file names (NOMBRES.TXT) into cDatos,
' cPresentacion and an array of cLibro, each holding cFicheroLibro entries. Callers can then
' import, replace, remove, encrypt and renumber book files, and Guarda writes the text files back.
' Carga must run first: it resets all state through Inicializa, then reads the description before
' the presentation, which uses the person type taken from it, and the books last. Valida fills
' failure-code arrays at legalisation, book and file level, and TraduceValidaciones turns them
' into MensajesReglas. GenerarZip validates, hashes, saves and packs the folder,
' EnviarZipPorPortal hands the zip to the portal, and global state in MGeneral supplies
' configuration, texts, encryption results and dialog outcomes.
Imports System.IO
Imports Legalia2.Util
Imports System.Text
Imports ICSharpCode.SharpZipLib

''' <summary>
''' Most loading, saving, file and packaging methods catch their own exceptions, log them through
''' ErrorOcurrido.GeneraError (which shows them only when _MostrarMensajes is set) and return False
''' or a result code. Callers therefore test return values and read ErrorOcurrido instead of
''' catching exceptions.
''' </summary>
Friend Class Legalizacion
    ''' <summary>
    ''' The mode changes behaviour across the class. Recepcion recomputes file hashes during Carga
    ''' and compares them in file validation. Guarda writes nothing in Recepcion, Dll, SoloLectura
    ''' or SoloReenviar, while GuardaDatosGenerales still writes in SoloReenviar. Dll skips the
    ''' registry checks of the questionnaire and, like batch runs, gets no progress bar.
    ''' </summary>
    Public Enum enumModo
        Normal = 1
        Recepcion = 2
        Dll = 3
        SoloLectura = 4
        SoloReenviar = 5
    End Enum
    ''' <summary>
    ''' Result of GenerarZip. NoValida means Valida reported blocking errors. Excepcion covers a
    ''' failure to delete an old zip, to hash or save, or to pack the archive. Correcto is returned
    ''' only after the archive was created.
    ''' </summary>
    Public Enum enumResultadoZip
        Correcto = 1
        NoValida = 2
        Excepcion = 3
    End Enum
    ''' <summary>
    ''' Read by Inicializa to decide on the progress bar, so it must be set before Inicializa runs,
    ''' as the constructor does.
    ''' </summary>
    Private _Modo As Legalizacion.enumModo
    Private _PathDatos As String
    Private _NombreDirectorioDatos As String
    ''' <summary>
    ''' Count of live entries in Libros. Every loop is bounded by this value rather than
    ''' Libros.Length, because QuitaLibro shifts entries down without shrinking the array, which can
    ''' leave trailing slots set to Nothing.
    ''' </summary>
    Private _NumeroLibros As Integer
    Private _MostrarMensajes As Boolean
    ''' <summary>
    ''' Replaced by a new instance on every Inicializa, so errors logged during an earlier load are
    ''' not carried into the next one.
    ''' </summary>
    Public ErrorOcurrido As Errores
    Public Datos As cDatos
    Public Presentacion As cPresentacion
    ''' <summary>
    ''' Taken from the 501 line of DATOS.TXT during CargaLibros and set to NumeroFicheros by Guarda.
    ''' Between those points it is not updated when files are imported or removed.
    ''' </summary>
    Private _NumeroTotalFicherosPresentados As Integer
    ''' <summary>
    ''' Nothing until the first book is added. A book groups consecutive files of one book type, and
    ''' entries at or beyond _NumeroLibros are not meaningful.
    ''' </summary>
    Public Libros() As cLibro
    ''' <summary>
    ''' Each failure array stays Nothing while its checks pass and grows by one element per failed
    ''' rule. The Valida... properties therefore treat Nothing as "passed", which also holds before
    ''' any validation has run.
    ''' </summary>
    Public ValidacionesEstructuraNoCumple() As kLegalizacion.enumValidacionesEstructura
    Public ValidacionesPrimariasCuestionarioNoCumple() As kLegalizacion.enumValidacionesPrimariasCuestionario
    Public ValidacionesImplicitasCuestionarioNoCumple() As kLegalizacion.enumValidacionesImplicitasCuestionario
    Public ValidacionesPrimariasLibrosNoCumple() As kLegalizacion.enumValidacionesPrimariasLibros
    ''' <summary>
    ''' Set False at the start of ValidarCargaLibros and True only once the on-disk parse of
    ''' DATOS.TXT and NOMBRES.TXT completes without a structural error.
    ''' </summary>
    Private _ValidaCargaDeLibros As Boolean
    Public MensajesReglas() As MensajesReglasC
    Public Adjuntos As cAdjuntosPdf
    ''' <summary>
    ''' Created by Inicializa only in interactive runs for the Normal, Recepcion, SoloLectura and
    ''' SoloReenviar modes, so every use checks it for Nothing first.
    ''' </summary>
    Public vProgreso As Progreso = Nothing
    ''' <summary>
    ''' Cleared at the start of ImportaFichero and ModificaFichero and set by EncriptaFichero when
    ''' the encryption dialog finished successfully, letting the caller tell whether the last import
    ''' produced an encrypted copy.
    ''' </summary>
    Private _UltimoFicheroSeHaEncriptado As Boolean

    ''' <summary>
    ''' Inicializa runs with an empty path so that Datos, Presentacion, ErrorOcurrido and Adjuntos
    ''' exist before any load. Carga or CargaDatosLegalias later call Inicializa again with the real
    ''' folder. The mode is stored first because Inicializa reads it.
    ''' </summary>
    Public Sub New(ByVal MostrarLosMensajes As Boolean, Optional ByVal QueModo As Legalizacion.enumModo = Legalizacion.enumModo.Normal)
        _MostrarMensajes = MostrarLosMensajes
        _Modo = QueModo
        Inicializa(String.Empty)
    End Sub
    '
    Public Property Modo() As Legalizacion.enumModo
        Get
            Modo = _Modo
        End Get
        Set(ByVal Value As Legalizacion.enumModo)
            _Modo = Value
        End Set
    End Property
    Public ReadOnly Property PathDatos() As String
        Get
            PathDatos = _PathDatos
        End Get
    End Property
    Public ReadOnly Property NombreDirectorioDatos() As String
        Get
            NombreDirectorioDatos = _NombreDirectorioDatos
        End Get
    End Property
    Public ReadOnly Property NumeroLibros() As Integer
        Get
            NumeroLibros = _NumeroLibros
        End Get
    End Property
    ''' <summary>
    ''' Sums NumeroFicheros over the first _NumeroLibros books and returns 0 while Libros is
    ''' Nothing. Example: books holding 2 and 3 files give 5.
    ''' </summary>
    Public ReadOnly Property NumeroFicheros() As Integer
        Get
            Dim i As Integer
            Dim NumeroFicherosAux As Integer = 0

            If Libros Is Nothing Then
                NumeroFicheros = 0
            Else
                For i = 0 To _NumeroLibros - 1
                    NumeroFicherosAux = NumeroFicherosAux + Libros(i).NumeroFicheros
                Next
                NumeroFicheros = NumeroFicherosAux
            End If
        End Get
    End Property
    Public Property NumeroTotalFicherosPresentados() As Integer
        Get
            NumeroTotalFicherosPresentados = _NumeroTotalFicherosPresentados
        End Get
        Set(ByVal value As Integer)
            _NumeroTotalFicherosPresentados = value
        End Set
    End Property
    ''' <summary>
    ''' The three text files always use fixed names in the data folder. Before Carga sets _PathDatos
    ''' the path is empty, and Path.Combine then returns just the bare name.
    ''' </summary>
    Public ReadOnly Property PathFicheroDatos() As String
        Get
            Dim Directorio As String
            Dim NombreFichero As String
            Directorio = _PathDatos
            NombreFichero = "DATOS.TXT"
            PathFicheroDatos = System.IO.Path.Combine(Directorio, NombreFichero)
        End Get
    End Property
    Public ReadOnly Property PathFicheroNombres() As String
        Get
            Dim Directorio As String
            Dim NombreFichero As String
            Directorio = _PathDatos
            NombreFichero = "NOMBRES.TXT"
            PathFicheroNombres = System.IO.Path.Combine(Directorio, NombreFichero)
        End Get
    End Property
    Public ReadOnly Property PathFicheroDesc() As String
        Get
            Dim Directorio As String
            Dim NombreFichero As String
            Directorio = _PathDatos
            NombreFichero = "DESC.TXT"
            PathFicheroDesc = System.IO.Path.Combine(Directorio, NombreFichero)
        End Get
    End Property
    Public ReadOnly Property PathFicheroInstancia() As String
        Get
            Dim Directorio As String
            Dim NombreFichero As String
            Directorio = _PathDatos
            NombreFichero = "Instancia.Pdf"
            PathFicheroInstancia = System.IO.Path.Combine(Directorio, NombreFichero)
        End Get
    End Property
    ''' <summary>
    ''' Depends on Datos.NombreZip, which is empty until it is read from DESC.TXT or set by
    ''' GenerarZip.
    ''' </summary>
    Public ReadOnly Property PathFicheroZip() As String
        Get
            Dim Directorio As String
            Dim NombreFichero As String
            Directorio = _PathDatos
            NombreFichero = Datos.NombreZip
            PathFicheroZip = System.IO.Path.Combine(Directorio, NombreFichero)
        End Get
    End Property
    ''' <summary>
    ''' Names the eDoc XML after the zip with the extension replaced. Example: a zip named
    ''' LL00028N1.ZIP gives LL00028N1.Xml in the data folder. An empty zip name yields an empty path
    ''' rather than a folder path.
    ''' </summary>
    Public ReadOnly Property PathFicheroeDocInicial() As String
        Get
            Dim Directorio As String
            Dim NombreFichero As String
            If Formato.ValorNulo(Datos.NombreZip) Then
                PathFicheroeDocInicial = String.Empty
            Else
                Directorio = _PathDatos
                NombreFichero = System.IO.Path.GetFileNameWithoutExtension(Datos.NombreZip) & ".Xml"
                PathFicheroeDocInicial = System.IO.Path.Combine(Directorio, NombreFichero)
            End If

        End Get
    End Property
    ''' <summary>
    ''' The three eDoc file paths combine the data folder with names read from the matching DESC.TXT
    ''' keys. Those names are stored as given, so an empty key yields the folder path itself.
    ''' </summary>
    Public ReadOnly Property PathFicheroEnviado() As String
        Get

            PathFicheroEnviado = System.IO.Path.Combine(_PathDatos, Datos.eDocNombreFicheroEnviado)

        End Get
    End Property
    Public ReadOnly Property PathFicheroAcuseEntrada() As String
        Get

            PathFicheroAcuseEntrada = System.IO.Path.Combine(_PathDatos, Datos.eDocNombreFicheroAcuseEntrada)

        End Get
    End Property
    Public ReadOnly Property PathFicheroNE() As String
        Get

            PathFicheroNE = System.IO.Path.Combine(_PathDatos, Datos.eDocNombreFicheroNE)

        End Get
    End Property

    ''' <summary>
    ''' Adds the sizes of DATOS.TXT, NOMBRES.TXT and DESC.TXT that exist on disk to the Bytes
    ''' reported by each book file. While Libros is Nothing the result is 0, even if the text files
    ''' exist.
    ''' </summary>
    Public ReadOnly Property Bytes() As Long
        Get
            Dim i As Integer
            Dim j As Integer
            Dim fic As IO.FileInfo
            Dim TotalBytes As Long = 0
            If Libros Is Nothing Then
                Return 0
            Else
                If System.IO.File.Exists(PathFicheroDatos) Then
                    fic = New System.IO.FileInfo(PathFicheroDatos)
                    TotalBytes = TotalBytes + fic.Length
                End If
                If System.IO.File.Exists(PathFicheroNombres) Then
                    fic = New System.IO.FileInfo(PathFicheroNombres)
                    TotalBytes = TotalBytes + fic.Length
                End If
                If System.IO.File.Exists(PathFicheroDesc) Then
                    fic = New System.IO.FileInfo(PathFicheroDesc)
                    TotalBytes = TotalBytes + fic.Length
                End If
                For i = 0 To _NumeroLibros - 1
                    For j = 0 To Libros(i).NumeroFicheros - 1
                        TotalBytes = TotalBytes + Libros(i).Ficheros(j).Bytes
                    Next
                Next
            End If
            Return TotalBytes
        End Get
    End Property
    Public ReadOnly Property MostrarMensajes() As Boolean
        Get
            MostrarMensajes = _MostrarMensajes
        End Get
    End Property
    ''' <summary>
    ''' All four properties only test whether the matching failure array is Nothing, so they reflect
    ''' the last run of the validation that fills that array.
    ''' </summary>
    Public ReadOnly Property ValidaEstructura() As Boolean
        Get
            If ValidacionesEstructuraNoCumple Is Nothing Then
                ValidaEstructura = True
            Else
                ValidaEstructura = False
            End If
        End Get
    End Property
    Public ReadOnly Property ValidaPrimariasCuestionario() As Boolean
        Get
            If ValidacionesPrimariasCuestionarioNoCumple Is Nothing Then
                ValidaPrimariasCuestionario = True
            Else
                ValidaPrimariasCuestionario = False
            End If
        End Get
    End Property
    Public ReadOnly Property ValidaImplicitasCuestionario() As Boolean
        Get
            If ValidacionesImplicitasCuestionarioNoCumple Is Nothing Then
                ValidaImplicitasCuestionario = True
            Else
                ValidaImplicitasCuestionario = False
            End If
        End Get
    End Property
    Public ReadOnly Property ValidaPrimariasLibros() As Boolean
        Get
            If ValidacionesPrimariasLibrosNoCumple Is Nothing Then
                ValidaPrimariasLibros = True
            Else
                ValidaPrimariasLibros = False
            End If
        End Get
    End Property
    ''' <summary>
    ''' False as soon as any loaded book carries per-book failures from ValidarPrimariasLibro; True
    ''' when there are no books.
    ''' </summary>
    Public ReadOnly Property ValidaPrimariasTodosLosLibros() As Boolean
        Get
            Dim i As Integer
            Dim MisValidaciones As Boolean = True

            For i = 0 To _NumeroLibros - 1
                If Not Libros(i).ValidacionesPrimariasNoCumple Is Nothing Then
                    MisValidaciones = False
                    Exit For
                End If
            Next
            ValidaPrimariasTodosLosLibros = MisValidaciones
        End Get
    End Property
    ''' <summary>
    ''' False when any file of any book carries failures recorded by ValidarPrimariasFichero. The
    ''' Exit For leaves only the inner loop, but the flag cannot return to True afterwards.
    ''' </summary>
    Public ReadOnly Property ValidaPrimariasTodosLosFicheros() As Boolean
        Get
            Dim i As Integer
            Dim j As Integer
            Dim MisValidaciones As Boolean = True

            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If Not Libros(i).Ficheros(j).ValidacionesPrimariasNoCumple Is Nothing Then
                        MisValidaciones = False
                        Exit For
                    End If
                Next
            Next
            ValidaPrimariasTodosLosFicheros = MisValidaciones
        End Get
    End Property
    Public ReadOnly Property ValidaCargaDeLibros() As Boolean
        Get
            ValidaCargaDeLibros = _ValidaCargaDeLibros
        End Get
    End Property
    ''' <summary>
    ''' Year of the earliest opening date, or 0 when no file has a usable opening date.
    ''' GuardaDatosGenerales stores this value as Ejercicio.
    ''' </summary>
    Public ReadOnly Property MenorEjercicio() As Integer
        Get
            Dim FechaMenor As Date = Me.MenorFechaApertura()
            Dim VarInteger As Integer = 0
            If FechaMenor <> Date.MaxValue Then
                VarInteger = FechaMenor.Year
            End If
            Return VarInteger
        End Get
    End Property
    ''' <summary>
    ''' Scans only books whose ComprobarFechaApertura is set and returns Date.MaxValue when no date
    ''' qualifies. The optional indices exclude one file, so a caller can see the earliest date as
    ''' it would be without that file.
    ''' </summary>
    Public ReadOnly Property MenorFechaApertura(Optional ByVal indicelibroquitar As Integer = -1, Optional ByVal indiceficheroquitar As Integer = -1) As Date
        Get
            Dim i, j As Integer
            Dim MenorFechaAp As Date = Date.MaxValue
            Dim FechaApAux As Date
            For i = 0 To _NumeroLibros - 1
                If Libros(i).ComprobarFechaApertura Then
                    For j = 0 To Libros(i).NumeroFicheros - 1
                        ' The file is skipped only when both indices match. The default -1 values
                        ' never match a real index, so by default every file is considered.
                        If Not (i = indicelibroquitar And j = indiceficheroquitar) Then
                            If Not Formato.ValorNulo(Libros(i).Ficheros(j).FechaApertura) Then
                                FechaApAux = DameFecha(Libros(i).Ficheros(j).FechaApertura)
                                ' DameFecha returns Date.MinValue for a string it cannot parse, so
                                ' such dates are ignored here instead of winning the comparison.
                                If FechaApAux <> Date.MinValue Then
                                    If FechaApAux < MenorFechaAp Then
                                        MenorFechaAp = FechaApAux
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            Return MenorFechaAp
        End Get
    End Property
    ''' <summary>
    ''' Unlike MenorFechaApertura, every book is scanned. Returns Date.MinValue when no closing date
    ''' parses, and the optional indices exclude one file in the same way.
    ''' </summary>
    Public ReadOnly Property MayorFechaCierre(Optional ByVal indicelibroquitar As Integer = -1, Optional ByVal indiceficheroquitar As Integer = -1) As Date
        Get
            Dim i, j As Integer
            Dim MayorFechaCi As Date = Date.MinValue
            Dim FechaCiAux As Date
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If Not (i = indicelibroquitar And j = indiceficheroquitar) Then
                        If Not Formato.ValorNulo(Libros(i).Ficheros(j).FechaCierre) Then
                            FechaCiAux = DameFecha(Libros(i).Ficheros(j).FechaCierre)
                            If FechaCiAux <> Date.MinValue Then
                                If FechaCiAux > MayorFechaCi Then
                                    MayorFechaCi = FechaCiAux
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            Return MayorFechaCi
        End Get
    End Property
    ''' <summary>
    ''' Pads the destination registry code to five digits and appends the NIF/CIF. Example: code
    ''' "28" becomes Right("0000028", 5) = "00028", and with NifCif "N1" the result is "LL00028N1".
    ''' GenerarZip appends ".ZIP".
    ''' </summary>
    Public ReadOnly Property NombreZipPorDefecto() As String
        Get
            Dim AuxRegistroMercantilDestinoCodigo As String = Right("00000" & Presentacion.RegistroMercantilDestinoCodigo, 5)
            NombreZipPorDefecto = "LL" & AuxRegistroMercantilDestinoCodigo & Presentacion.NifCif
            Exit Property
        End Get
    End Property
    ''' <summary>
    ''' The format is read from the global MGeneral.mlform instance, not from this object's Datos.
    ''' For the older format the text also states whether the configuration applies the new rules to
    ''' it; for Legalia2 only the format text is returned.
    ''' </summary>
    Public ReadOnly Property DetalleLegalizacion() As String
        Get
            Dim str As String = String.Empty


            Select Case MGeneral.mlform.Datos.Formato
                Case kLegalizacion.enumFormato.Legalia
                    str = MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FormatoEsLegalia)
                    str = str & Environment.NewLine
                    If MGeneral.Configuracion.AplicarNuevasReglasAVersionLegalia Then
                        str = str & MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.SeAplicanReglasNuevasaLegalia)
                    Else
                        str = str & MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.NoSeAplicanReglasNuevasaLegalia)
                    End If
                Case kLegalizacion.enumFormato.Legalia2
                    str = MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FormatoEsLegalia2)
            End Select
            Return str
        End Get
    End Property
    Public ReadOnly Property UltimoFicheroSeHaEncriptado() As Boolean
        Get
            UltimoFicheroSeHaEncriptado = _UltimoFicheroSeHaEncriptado
        End Get
    End Property
    ''' <summary>
    ''' The order matters. The folder and the two mandatory text files are checked first. CargaDatos
    ''' creates Datos, which CargaPresentacion uses for the person type. CargaLibros fills Libros.
    ''' In Recepcion mode CalculaHuellas needs both Datos.Formato and the loaded files. Any failing
    ''' step leaves the object partly loaded and returns False.
    ''' </summary>
    Public Function Carga(ByVal PathDatosLegalizacion As String) As Boolean
        Carga = False
        Try
            Inicializa(PathDatosLegalizacion)
            If Not System.IO.Directory.Exists(_PathDatos) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.DirectorioInexistente, _PathDatos)
                Exit Function
            End If
            If Not ValidarEstructura() Then
                Exit Function
            End If
            If Not CargaDatos() Then
                Exit Function
            End If
            If Not CargaPresentacion() Then
                Exit Function
            End If
            If Not CargaLibros() Then
                Exit Function
            End If

            ' Only a received legalisation gets its hashes recomputed on load;
            ' ValidarPrimariasFichero compares them in the same mode.
            If _Modo = enumModo.Recepcion Then
                If Not CalculaHuellas() Then Exit Function
            End If
            Carga = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Each non-blank, trimmed line of DATOS.TXT starts with a three-character field code followed
    ''' by the value. Codes not listed in the Select, including the 501 count and the book lines,
    ''' are ignored here and handled by CargaLibros. A non-blank line shorter than three characters
    ''' makes Substring throw, which is logged and returns False.
    ''' </summary>
    Private Function CargaPresentacion() As Boolean
        Dim FicheroDatosE As Integer
        Dim LineaFichero As String
        Dim CodigoNumerico As String
        Dim ContenidoLinea As String

        CargaPresentacion = False
        Try
            If Not System.IO.File.Exists(PathFicheroDatos) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, PathFicheroDatos)
                Exit Function
            End If
            FicheroDatosE = FreeFile()
            FileOpen(FicheroDatosE, PathFicheroDatos, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Do While Not EOF(FicheroDatosE)
                LineaFichero = LineInput(FicheroDatosE).Trim
                If LineaFichero.Length > 0 Then
                    ' Example: a line "105N1" gives code "105" and content "N1", which goes to
                    ' Presentacion.NifCif.
                    CodigoNumerico = LineaFichero.Substring(0, 3)
                    ContenidoLinea = LineaFichero.Substring(3, (LineaFichero.Length - 3))
                    Select Case CodigoNumerico
                        Case "100"
                            ' Slashes in the registry description are stored as hyphens.
                            ContenidoLinea = ContenidoLinea.Replace("/", "-")
                            Presentacion.RegistroMercantilDestinoDescripcion = ContenidoLinea
                        Case "112"
                            Presentacion.RegistroMercantilDestinoCodigo = ContenidoLinea
                        Case "101"
                            Presentacion.FechaSolicitud = ContenidoLinea
                        Case "102"
                            Presentacion.NombreSociedadoEmpresario = ContenidoLinea
                        Case "103"
                            Presentacion.Apellido1 = ContenidoLinea
                        Case "104"
                            Presentacion.Apellido2 = ContenidoLinea
                        Case "105"
                            Presentacion.NifCif = ContenidoLinea
                        Case "106"
                            Presentacion.Domicilio = ContenidoLinea
                        Case "107"
                            Presentacion.Ciudad = ContenidoLinea
                        Case "108"
                            Presentacion.CodigoPostal = ContenidoLinea
                        Case "109"
                            Presentacion.ProvinciaCodigo = ContenidoLinea
                        Case "110"
                            Presentacion.Fax = ContenidoLinea
                        Case "111"
                            Presentacion.Telefono = ContenidoLinea
                        Case "201"
                            Presentacion.DatosRegistralesTomo = ContenidoLinea
                        Case "202"
                            Presentacion.DatosRegistralesLibro = ContenidoLinea
                        Case "204"
                            Presentacion.DatosRegistralesFolio = ContenidoLinea
                        Case "206"
                            Presentacion.DatosRegistralesHoja = ContenidoLinea
                        Case "207"
                            Presentacion.DatosRegistralesOtros = ContenidoLinea
                        Case "205"
                            Presentacion.TipoRegistroPublico = ContenidoLinea
                        Case "301"
                            Presentacion.Presentante.Nombre = ContenidoLinea
                        Case "302"
                            Presentacion.Presentante.Apellido1 = ContenidoLinea
                        Case "303"
                            Presentacion.Presentante.Apellido2 = ContenidoLinea
                        Case "304"
                            Presentacion.Presentante.Nif = ContenidoLinea
                        Case "305"
                            Presentacion.Presentante.Domicilio = ContenidoLinea
                        Case "306"
                            Presentacion.Presentante.Ciudad = ContenidoLinea
                        Case "307"
                            Presentacion.Presentante.CodigoPostal = ContenidoLinea
                        Case "308"
                            Presentacion.Presentante.ProvinciaCodigo = ContenidoLinea
                        Case "309"
                            Presentacion.Presentante.Fax = ContenidoLinea
                        Case "310"
                            Presentacion.Presentante.Telefono = ContenidoLinea
                        Case "311"
                            Presentacion.Presentante.Email = ContenidoLinea
                        Case "401"
                            Presentacion.Presentante.SolicitaRetencion = ContenidoLinea
                    End Select
                End If
            Loop
            ' When DATOS.TXT has no registry code, it is looked up from the description in the
            ' "Registros" master table.
            If Formato.ValorNulo(Presentacion.RegistroMercantilDestinoCodigo) Then
                Dim objMaestro As New MaestroCodigoDescripcion("Registros")
                Presentacion.RegistroMercantilDestinoCodigo = objMaestro.ObtenerCodigoDeDescripcion(Presentacion.RegistroMercantilDestinoDescripcion)
            End If
            ' Infers the person type only when DESC.TXT did not supply one. Any surname means "F".
            ' Otherwise it is "J", unless Formato.EsNifDePersona accepts the NIF, which turns it
            ' back to "F".
            If Formato.ValorNulo(Datos.TipoPersona) Then
                If Not Formato.ValorNulo(Presentacion.Apellido1) Or Not Formato.ValorNulo(Presentacion.Apellido2) Then
                    Datos.TipoPersona = "F"
                Else
                    Datos.TipoPersona = "J"
                    If Formato.EsNifDePersona(Presentacion.NifCif) Then Datos.TipoPersona = "F"
                End If
            End If
            CargaPresentacion = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        Finally
            Try
                FileClose(FicheroDatosE)
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Runs ValidarCargaLibros first, so a structurally bad DATOS.TXT or NOMBRES.TXT is rejected
    ''' before any book is built. After the 501 line, each file is a run of lines "NNN" + two-digit
    ''' field + value, where NNN numbers the files 001, 002… and field 01 comes first. Each new NNN
    ''' consumes the next non-blank line of NOMBRES.TXT as that file's name. A file is attached to
    ''' its book only when the next run starts, or after the loop for the last one.
    ''' </summary>
    Private Function CargaLibros() As Boolean
        Dim FicheroDatosE As Integer
        Dim FicheroNombresE As Integer
        Dim LineaFicheroDatos As String
        Dim CodigoNumerico As String
        Dim ContenidoLinea As String
        Dim CodigoFicheroTemp As String
        Dim PropiedadTemp As String
        Dim ValorPropiedadTemp As String
        Dim NumeroCodigosFicheroTemp As Integer = 0
        Dim IdentificadorTemp As String = String.Empty
        Dim TipoLibroAnterior As kLegalizacion.enumTipoLibro = Nothing
        Dim TipoLibroActual As kLegalizacion.enumTipoLibro = Nothing
        Dim LineaFicheroDatosLibro As String = String.Empty
        Dim ObjetoFicheroLibroTemp As cFicheroLibro = Nothing
        Dim Hallado501 As Boolean = False
        Dim objeLibro As cLibro
        Dim DescripcionAntecedentes As String = String.Empty
        Dim DescripcionAntecedentesTemp As String = String.Empty
        CargaLibros = False

        Try
            Libros = Nothing
            _NumeroLibros = 0
            ' ValidarCargaLibros also records the precise failure in
            ' ValidacionesPrimariasLibrosNoCumple, which Valida later reports.
            If Not ValidarCargaLibros() Then
                Exit Function
            End If
            If Not System.IO.Directory.Exists(_PathDatos) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.DirectorioInexistente, _PathDatos)
                Exit Function
            End If
            If Not System.IO.File.Exists(PathFicheroDatos) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, PathFicheroDatos)
                Exit Function
            End If
            If Not System.IO.File.Exists(PathFicheroNombres) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, PathFicheroNombres)
                Exit Function
            End If
            FicheroDatosE = FreeFile()
            FileOpen(FicheroDatosE, PathFicheroDatos, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            FicheroNombresE = FreeFile()
            FileOpen(FicheroNombresE, PathFicheroNombres, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Do While Not EOF(FicheroDatosE)
                LineaFicheroDatos = LineInput(FicheroDatosE).Trim
                If LineaFicheroDatos.Length > 0 Then
                    CodigoNumerico = LineaFicheroDatos.Substring(0, 3)
                    ContenidoLinea = LineaFicheroDatos.Substring(3, (LineaFicheroDatos.Length - 3))
                    ' The 501 line carries the total number of files. CInt throws on a non-numeric
                    ' value, which aborts the load through the Catch.
                    If CodigoNumerico = "501" Then
                        Hallado501 = True
                        _NumeroTotalFicherosPresentados = CInt(ContenidoLinea)
                    End If
                    ' The range test compares strings, so it works only for three-digit codes.
                    ' Book lines before the 501 line are not read as book data.
                    If Hallado501 = True And CodigoNumerico >= "001" And CodigoNumerico <= "135" Then
                        CodigoFicheroTemp = ContenidoLinea.Substring(0, 2)
                        ValorPropiedadTemp = ContenidoLinea.Substring(2, (ContenidoLinea.Length - 2))
                        PropiedadTemp = CodigoNumerico
                        ' A change of NNN closes the previous file. Its cFicheroLibro is added to
                        ' the last book before the next one is started.
                        If PropiedadTemp <> IdentificadorTemp Then
                            If IdentificadorTemp <> String.Empty Then
                                Libros(_NumeroLibros - 1).AniadeFichero(ObjetoFicheroLibroTemp)
                            End If
                            IdentificadorTemp = PropiedadTemp
                            NumeroCodigosFicheroTemp = NumeroCodigosFicheroTemp + 1
                            ' The sequence must be contiguous from 001. Example: after 001 and
                            ' 002, a run starting "004" fails because the counter expects "003".
                            If PropiedadTemp <> (NumeroCodigosFicheroTemp.ToString).PadLeft(3, "0"c) Then
                                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.EstructuraDatosTxtIncorrecta)
                                Exit Function
                            End If
                            If CodigoFicheroTemp <> "01" Then
                                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.EstructuraDatosTxtIncorrecta)
                                Exit Function
                            End If
                            LineaFicheroDatosLibro = String.Empty
                            ' File names are paired with runs by position; a blank or missing
                            ' NOMBRES.TXT line fails the load.
                            If Not EOF(FicheroNombresE) Then
                                DescripcionAntecedentesTemp = LineInput(FicheroNombresE).Trim
                                If Not Formato.ValorNulo(DescripcionAntecedentesTemp) Then
                                    LineaFicheroDatosLibro = DescripcionAntecedentesTemp
                                End If
                            End If
                            If LineaFicheroDatosLibro = String.Empty Then
                                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.EstructuraDatosTxtIncorrecta, DescripcionAntecedentes)
                                Exit Function
                            End If
                            ' The book type comes from the file name. A name that maps to no type
                            ' yields Nothing (0 for the enum) and is rejected.
                            TipoLibroActual = cLibro.ObtenerTipoLibroSegunNombreFichero(LineaFicheroDatosLibro)
                            If TipoLibroActual = Nothing Then
                                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.EstructuraDatosTxtIncorrecta)
                                Exit Function
                            End If
                            ObjetoFicheroLibroTemp = New cFicheroLibro
                            ObjetoFicheroLibroTemp.NombreFichero = LineaFicheroDatosLibro
                            ObjetoFicheroLibroTemp.PathFichero = System.IO.Path.Combine(_PathDatos, LineaFicheroDatosLibro)
                        End If
                        ' A new cLibro starts whenever the type differs from the previous file's
                        ' type. Files of one type must therefore be consecutive in DATOS.TXT; if a
                        ' type reappears later, a second book of the same type is created.
                        If TipoLibroActual <> TipoLibroAnterior Then
                            TipoLibroAnterior = TipoLibroActual
                            objeLibro = New cLibro
                            objeLibro.TipoLibro = TipoLibroActual
                            AniadeLibro(objeLibro)
                        End If
                        Select Case CodigoFicheroTemp
                            Case "01"
                                ObjetoFicheroLibroTemp.Descripcion = ValorPropiedadTemp
                            Case "02"
                                If IsNumeric(ValorPropiedadTemp) Then
                                    ObjetoFicheroLibroTemp.Numero = CInt(ValorPropiedadTemp)
                                End If
                            Case "03"
                                ObjetoFicheroLibroTemp.FechaApertura = ValorPropiedadTemp
                            Case "04"
                                ObjetoFicheroLibroTemp.FechaCierre = ValorPropiedadTemp
                            Case "05"
                                ' While a book's first file is being read, the book still holds no
                                ' files because files are attached only when the next run begins.
                                ' So only the first file's 05 value sets
                                ' FechaCierreUltimoLegalizado, and later ones are ignored.
                                If Libros(_NumeroLibros - 1).NumeroFicheros = 0 Then
                                    Libros(_NumeroLibros - 1).FechaCierreUltimoLegalizado = ValorPropiedadTemp
                                End If
                            Case "06"
                                ObjetoFicheroLibroTemp.Huella = ValorPropiedadTemp
                        End Select
                    End If
                End If
            Loop
            ' Attaches the last file, which no following run closed.
            If IdentificadorTemp <> String.Empty Then
                Libros(_NumeroLibros - 1).AniadeFichero(ObjetoFicheroLibroTemp)
            End If
            CargaLibros = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        Finally
            Try
                FileClose(FicheroDatosE)
            Catch ex As Exception
            End Try
            Try
                FileClose(FicheroNombresE)
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Without DESC.TXT the folder name becomes the description. The format becomes Legalia2 when
    ''' any .ZIP exists in the folder, and otherwise the older format unless the configuration
    ''' applies the new rules. With DESC.TXT, the file decides the format, and the configuration can
    ''' still force Legalia2.
    ''' </summary>
    Private Function CargaDatos() As Boolean
        CargaDatos = False

        Try
            Datos = New cDatos
            Datos.PathDatos = _PathDatos
            If Not System.IO.File.Exists(PathFicheroDesc) Then
                Datos.Descripcion = _NombreDirectorioDatos
                If FicherosConExtension(_PathDatos, ".ZIP").Length >= 1 Then
                    Datos.Formato = kLegalizacion.enumFormato.Legalia2
                Else
                    Datos.Formato = kLegalizacion.enumFormato.Legalia
                    If MGeneral.Configuracion.AplicarNuevasReglasAVersionLegalia Then
                        Datos.Formato = kLegalizacion.enumFormato.Legalia2
                    End If
                End If
                CargaDatos = True
                Exit Function
            End If
            If Not CargaFicheroDesc() Then
                Exit Function
            End If
            If MGeneral.Configuracion.AplicarNuevasReglasAVersionLegalia Then
                Datos.Formato = kLegalizacion.enumFormato.Legalia2
            End If
            CargaDatos = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Loads only the general data from DESC.TXT, without the presentation or the books. It still
    ''' requires both DATOS.TXT and NOMBRES.TXT through ValidarEstructura.
    ''' </summary>
    Public Function CargaDatosLegalias(ByVal PathDatosLegalizacion As String) As Boolean
        CargaDatosLegalias = False
        Try
            Inicializa(PathDatosLegalizacion)
            If Not ValidarEstructura() Then
                Exit Function
            End If
            CargaDatosLegalias = CargaDatos()
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' The first non-blank line is the description. Each later line is split at its first "=", so
    ''' values may themselves contain "=". Lines without "=", or starting with it, and unknown keys
    ''' are skipped. Only Formato and Ejercicio are converted; all other values are kept as strings.
    ''' </summary>
    Private Function CargaFicheroDesc() As Boolean
        Dim FicheroDescE As Integer
        Dim LineaFichero As String
        Dim PropiedadTemp As String
        Dim ValorPropiedadTemp As String
        Dim NumeroLineas As Integer = 0

        CargaFicheroDesc = False

        Try
            If Not System.IO.File.Exists(PathFicheroDesc) Then
                Exit Function
            End If

            FicheroDescE = FreeFile()
            FileOpen(FicheroDescE, PathFicheroDesc, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Do While Not EOF(FicheroDescE)
                LineaFichero = LineInput(FicheroDescE).Trim
                If LineaFichero.Length > 0 Then
                    NumeroLineas = NumeroLineas + 1
                    ' Only non-blank lines are counted, so blank lines before the description do
                    ' not shift it.
                    If NumeroLineas = 1 Then
                        Datos.Descripcion = LineaFichero
                    Else
                        Dim pos As Integer = LineaFichero.IndexOf("=")
                        If pos > 0 Then
                            PropiedadTemp = LineaFichero.Substring(0, pos)
                            ValorPropiedadTemp = LineaFichero.Substring(pos + 1, LineaFichero.Length - pos - 1)
                            Select Case PropiedadTemp
                                Case "Formato"
                                    If IsNumeric(ValorPropiedadTemp) Then
                                        ' A numeric Formato that the conversion rejects falls back
                                        ' to Legalia2; a non-numeric value leaves the format
                                        ' unchanged.
                                        Try
                                            Datos.Formato = CType(CInt(ValorPropiedadTemp), kLegalizacion.enumFormato)
                                        Catch exc0 As Exception
                                            Datos.Formato = kLegalizacion.enumFormato.Legalia2
                                        End Try
                                    End If
                                Case "Ejercicio"
                                    Try
                                        Datos.Ejercicio = CInt(ValorPropiedadTemp)
                                    Catch exc0 As Exception
                                    End Try
                                Case "Enviado"
                                    Try
                                        Datos.Enviado = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.Enviado = String.Empty
                                    End Try
                                Case "NombreZip"
                                    Try
                                        Datos.NombreZip = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.NombreZip = String.Empty
                                    End Try
                                Case "TipoPersona"
                                    Try
                                        Datos.TipoPersona = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.TipoPersona = String.Empty
                                    End Try
                                Case "IRUS"
                                    Try
                                        Datos.IRUS = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.IRUS = String.Empty
                                    End Try
                                Case "VersionLegalia2"
                                    Try
                                        Datos.VersionLegalia2Generacion = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.VersionLegalia2Generacion = String.Empty
                                    End Try
                                Case "eDocNumeroDocumento"
                                    Try
                                        Datos.eDocNumeroDocumento = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.eDocNumeroDocumento = String.Empty
                                    End Try
                                Case "eDocEntradaTipo"
                                    Try
                                        Datos.eDocEntradaTipo = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.eDocEntradaTipo = String.Empty
                                    End Try
                                Case "eDocEntradaSubsanada"
                                    Try
                                        Datos.eDocEntradaSubsanada = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.eDocEntradaSubsanada = String.Empty
                                    End Try
                                Case "eDocIdTramite"
                                    Try
                                        Datos.eDocIdTramite = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.eDocIdTramite = String.Empty
                                    End Try
                                Case "eDocNombreFicheroEnviado"
                                    Try
                                        Datos.eDocNombreFicheroEnviado = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.eDocNombreFicheroEnviado = String.Empty
                                    End Try
                                Case "eDocNombreFicheroAcuseEntrada"
                                    Try
                                        Datos.eDocNombreFicheroAcuseEntrada = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.eDocNombreFicheroAcuseEntrada = String.Empty
                                    End Try
                                Case "eDocNombreFicheroNE"
                                    Try
                                        Datos.eDocNombreFicheroNE = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.eDocNombreFicheroNE = String.Empty
                                    End Try
                                Case "EnvioReintentable"
                                    Try
                                        Datos.EnvioReintentable = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.EnvioReintentable = String.Empty
                                    End Try
                                Case "CodAccesoNif"
                                    Try
                                        Datos.CodAccesoNif = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.CodAccesoNif = String.Empty
                                    End Try
                                Case "PresentanteNombreConfirmado"
                                    Try
                                        Datos.PresentanteNombreConfirmado = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.PresentanteNombreConfirmado = String.Empty
                                    End Try
                                Case "PresentanteApellidosConfirmados"
                                    Try
                                        Datos.PresentanteApellidosConfirmados = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.PresentanteApellidosConfirmados = String.Empty
                                    End Try
                                Case "PresentanteCorreoElectronicoConfirmado"
                                    Try
                                        Datos.PresentanteCorreoElectronicoConfirmado = ValorPropiedadTemp
                                    Catch exc0 As Exception
                                        Datos.PresentanteCorreoElectronicoConfirmado = String.Empty
                                    End Try
                            End Select
                        End If
                    End If
                End If
            Loop
            ' A DESC.TXT holding just the description line is treated as the older format,
            ' overriding any earlier format decision.
            If NumeroLineas = 1 Then
                Datos.Formato = kLegalizacion.enumFormato.Legalia
            End If
            CargaFicheroDesc = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        Finally
            Try
                FileClose(FicheroDescE)
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Always uses SHA-256, stores the result in each file's Huella and then calls Guarda, so the
    ''' hashes reach DATOS.TXT as field 06. Guarda runs even when some files were missing or could
    ''' not be hashed. The result is False if any file failed or Guarda failed. The progress bar
    ''' advances once per file, out of NumeroFicheros steps.
    ''' </summary>
    Public Function GenerarHuellas() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim QueHuella As String = String.Empty
        Dim Error0 As Boolean = False
        Dim Error1 As Boolean
        Dim ContadorTick As Integer = 0

        GenerarHuellas = False

        Try
            If vProgreso IsNot Nothing Then
                vProgreso.SiguienteProceso(NumeroFicheros, MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.GenerandoHuellas))
            End If
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If System.IO.File.Exists(Libros(i).Ficheros(j).PathFichero) Then
                        Libros(i).Ficheros(j).Huella = MHuella.ObtenerHuellaFicheroSHA256(Libros(i).Ficheros(j).PathFichero, QueHuella)
                        If Libros(i).Ficheros(j).Huella.Length = 0 Then
                            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, QueHuella)
                            Error0 = True
                        End If
                    Else
                        ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, Libros(i).Ficheros(j).PathFichero)
                        Error0 = True
                    End If
                    ContadorTick = ContadorTick + 1
                    If vProgreso IsNot Nothing Then
                        vProgreso.MostrarProgreso(ContadorTick)
                    End If
                Next
            Next
            ' Guarda also renames book files to their canonical names before writing, which is why
            ' GenerarZip packs paths only after this call.
            Error1 = Guarda()
            If Error0 Then
                GenerarHuellas = False
            Else
                GenerarHuellas = Error1
            End If
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        Finally
            If vProgreso IsNot Nothing Then
                vProgreso.ProcesoTerminado()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Fills HuellaCalculada for each file without saving it: MD5 for the older format and SHA-256
    ''' otherwise, matching how each format produced its stored hashes. A missing file or an empty
    ''' hash is logged, and the loop continues so every problem is reported.
    ''' </summary>
    Public Function CalculaHuellas() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim QueHuella As String = String.Empty
        Dim Error0 As Boolean = False

        CalculaHuellas = False

        Try
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If System.IO.File.Exists(Libros(i).Ficheros(j).PathFichero) Then
                        If Datos.Formato = kLegalizacion.enumFormato.Legalia Then
                            Libros(i).Ficheros(j).HuellaCalculada = MHuella.ObtenerHuellaFicheroMD5(Libros(i).Ficheros(j).PathFichero, QueHuella)
                        Else
                            Libros(i).Ficheros(j).HuellaCalculada = MHuella.ObtenerHuellaFicheroSHA256(Libros(i).Ficheros(j).PathFichero, QueHuella)
                        End If

                        If Libros(i).Ficheros(j).HuellaCalculada.Length = 0 Then

                            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, QueHuella)
                            Error0 = True
                        End If
                    Else
                        ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, Libros(i).Ficheros(j).PathFichero)
                        Error0 = True
                    End If
                Next
            Next
            If Error0 Then
                CalculaHuellas = False
            Else
                CalculaHuellas = True
            End If
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds DATOS.TXT as the presentation block, a "501" line with the file count, and six
    ''' lines per file with fields 01 to 06. It writes NOMBRES.TXT with one file name per line in
    ''' the same order and then saves DESC.TXT. Because CargaLibros pairs files with names by
    ''' position, both files must come from the same ordering.
    ''' </summary>
    Public Function Guarda() As Boolean
        Dim bloquedatos As String
        Dim BloqueDatosTotal As String = String.Empty
        Dim BloqueDatosFichero As String = String.Empty
        Dim linea As String
        Dim ContadorNumeroCodigosFichero As Integer = 0
        Dim TmpCropContador As Integer
        Dim TmpCropContador2 As Integer
        Dim Codigo As String
        Dim Valor As String
        Dim BloqueNombresTotal As String = String.Empty

        Guarda = False
        Try
            ' These four modes keep the folder unchanged, and the method reports them as a
            ' failure.
            If _Modo = enumModo.Recepcion Then Exit Function
            If _Modo = enumModo.Dll Then Exit Function
            If _Modo = enumModo.SoloLectura Then Exit Function
            If _Modo = enumModo.SoloReenviar Then Exit Function
            If Not System.IO.Directory.Exists(_PathDatos) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.DirectorioInexistente, _PathDatos)
                Exit Function
            End If
            bloquedatos = Presentacion.BloquePresentacion()
            ' Keeps the in-memory total in step with the 501 line being written.
            NumeroTotalFicherosPresentados = NumeroFicheros
            linea = "501" & NumeroFicheros & vbNewLine
            BloqueDatosTotal = linea
            For TmpCropContador = 0 To _NumeroLibros - 1
                ' Renumbers and renames the book's files before their names are collected, so
                ' NOMBRES.TXT lists the names that exist on disk.
                If Not RenombraFicherosLibro(TmpCropContador) Then Exit Function
                For TmpCropContador2 = 0 To Libros(TmpCropContador).NumeroFicheros - 1
                    BloqueDatosFichero = String.Empty
                    ' The NNN counter runs across all books, not per book. Example: two books with
                    ' two files each get 001, 002, 003 and 004.
                    ContadorNumeroCodigosFichero = ContadorNumeroCodigosFichero + 1
                    Dim NumeroCodigo As String = ContadorNumeroCodigosFichero.ToString.PadLeft(3, "0"c)
                    Codigo = "01"
                    Valor = Libros(TmpCropContador).Ficheros(TmpCropContador2).Descripcion
                    linea = NumeroCodigo & Codigo & Valor & vbNewLine
                    BloqueDatosFichero = BloqueDatosFichero & linea
                    Codigo = "02"
                    Valor = Libros(TmpCropContador).Ficheros(TmpCropContador2).Numero.ToString
                    linea = NumeroCodigo & Codigo & Valor & vbNewLine
                    BloqueDatosFichero = BloqueDatosFichero & linea
                    Codigo = "03"
                    Valor = Libros(TmpCropContador).Ficheros(TmpCropContador2).FechaApertura
                    linea = NumeroCodigo & Codigo & Valor & vbNewLine
                    BloqueDatosFichero = BloqueDatosFichero & linea
                    Codigo = "04"
                    Valor = Libros(TmpCropContador).Ficheros(TmpCropContador2).FechaCierre
                    linea = NumeroCodigo & Codigo & Valor & vbNewLine
                    BloqueDatosFichero = BloqueDatosFichero & linea
                    Codigo = "05"
                    ' Field 05 repeats the book-level date on every file line, but on load only
                    ' the first file's value is kept.
                    Valor = Libros(TmpCropContador).FechaCierreUltimoLegalizado
                    linea = NumeroCodigo & Codigo & Valor & vbNewLine
                    BloqueDatosFichero = BloqueDatosFichero & linea
                    Codigo = "06"
                    Valor = Libros(TmpCropContador).Ficheros(TmpCropContador2).Huella
                    linea = NumeroCodigo & Codigo & Valor & vbNewLine
                    BloqueDatosFichero = BloqueDatosFichero & linea
                    BloqueDatosTotal = BloqueDatosTotal & BloqueDatosFichero
                    BloqueNombresTotal = BloqueNombresTotal & Libros(TmpCropContador).Ficheros(TmpCropContador2).NombreFichero & vbNewLine
                Next
            Next
            ' The folder's read-only attribute is lifted before writing, and the Finally restores
            ' it on every exit path, including errors.
            If Not AplicaSoloLectura(False) Then Exit Function
            If Not GuardaFichero(PathFicheroDatos, bloquedatos & BloqueDatosTotal) Then Exit Function
            If Not GuardaFichero(PathFicheroNombres, BloqueNombresTotal) Then Exit Function
            If Not GuardaDatosGenerales() Then Exit Function
            Guarda = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        Finally
            AplicaSoloLectura(True)
        End Try
    End Function
    ''' <summary>
    ''' Writes DESC.TXT as the description line followed by key=value lines that CargaFicheroDesc
    ''' reads back. Unlike Guarda, it still writes in SoloReenviar mode, which EnviarZipPorPortal
    ''' relies on to record the send time.
    ''' </summary>
    Public Function GuardaDatosGenerales() As Boolean
        Dim bloquedatos As String = String.Empty
        Dim linea As String

        GuardaDatosGenerales = False
        Try
            If _Modo = enumModo.Recepcion Then Exit Function
            If _Modo = enumModo.Dll Then Exit Function
            If _Modo = enumModo.SoloLectura Then Exit Function
            If Not System.IO.Directory.Exists(_PathDatos) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.DirectorioInexistente, _PathDatos)
                Exit Function
            End If
            linea = Datos.Descripcion & vbNewLine
            bloquedatos = bloquedatos & linea

            ' Saving always stamps the current program version and forces the Legalia2 format, and
            ' Ejercicio is recomputed from the earliest opening date. Loading and saving therefore
            ' turns an older-format folder into Legalia2.
            Datos.VersionLegalia2Generacion = MGeneral.Configuracion.Version
            linea = ("VersionLegalia2=" & Datos.VersionLegalia2Generacion) & vbNewLine
            bloquedatos = bloquedatos & linea

            Datos.Formato = kLegalizacion.enumFormato.Legalia2
            linea = "Formato=" & CInt(Datos.Formato) & vbNewLine
            bloquedatos = bloquedatos & linea

            ' El ejericio se genera
            Datos.Ejercicio = Me.MenorEjercicio
            linea = "Ejercicio=" & Datos.Ejercicio.ToString & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "Enviado=" & Datos.Enviado.ToString & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "NombreZip=" & Datos.NombreZip & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "TipoPersona=" & Datos.TipoPersona.ToString & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "IRUS=" & Datos.IRUS & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "eDocNumeroDocumento=" & Datos.eDocNumeroDocumento & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "eDocEntradaTipo=" & Datos.eDocEntradaTipo & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "eDocEntradaSubsanada=" & Datos.eDocEntradaSubsanada & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "eDocIdTramite=" & Datos.eDocIdTramite & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "eDocNombreFicheroEnviado=" & Datos.eDocNombreFicheroEnviado & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "eDocNombreFicheroAcuseEntrada=" & Datos.eDocNombreFicheroAcuseEntrada & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "eDocNombreFicheroNE=" & Datos.eDocNombreFicheroNE & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "EnvioReintentable=" & Datos.EnvioReintentable & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "CodAccesoNif=" & Datos.CodAccesoNif & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "PresentanteNombreConfirmado=" & Datos.PresentanteNombreConfirmado & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "PresentanteApellidosConfirmados=" & Datos.PresentanteApellidosConfirmados & vbNewLine
            bloquedatos = bloquedatos & linea

            linea = "PresentanteCorreoElectronicoConfirmado=" & Datos.PresentanteCorreoElectronicoConfirmado & vbNewLine
            bloquedatos = bloquedatos & linea

            ' DESC.TXT is kept read-only between saves. The attribute is lifted only when the file
            ' exists and is restored right after writing; failing either step makes the save fail.
            If Util.Ficheros.FicheroExiste(PathFicheroDesc) = Util.Ficheros.ExistFicheroEnum.Existe Then
                If Not Util.Ficheros.FicheroSoloLectura(PathFicheroDesc, False) Then
                    Exit Function
                End If
            End If
            If Not GuardaFichero(PathFicheroDesc, bloquedatos) Then
                Exit Function
            End If

            If Util.Ficheros.FicheroSoloLectura(PathFicheroDesc, True) = False Then
                Exit Function
            End If

            GuardaDatosGenerales = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sets or clears read-only over the data folder through Util.Ficheros.DirectorioSoloLectura
    ''' and logs ErrorEnSoloLectura when that fails.
    ''' </summary>
    Private Function AplicaSoloLectura(ByVal sololectura As Boolean) As Boolean
        AplicaSoloLectura = Util.Ficheros.DirectorioSoloLectura(_PathDatos, sololectura, True)
        If Not AplicaSoloLectura Then
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.ErrorEnSoloLectura)
        End If
    End Function
    ''' <summary>
    ''' Inicia el valor de los campos y objetos de la clase
    ''' </summary>
    ''' <param name="PathDatosLegalizacion">Path a los datos de la legalizacion</param>
    Public Sub Inicializa(ByVal PathDatosLegalizacion As String)
        ' Clears the per-load state before the new path is stored. Libros becomes Nothing and the
        ' count becomes zero, so nothing from an earlier folder survives.
        _PathDatos = String.Empty
        _NombreDirectorioDatos = String.Empty
        Datos = New cDatos
        _NumeroLibros = 0
        _NumeroTotalFicherosPresentados = 0
        ErrorOcurrido = New Errores
        Presentacion = New cPresentacion
        Libros = Nothing

        ' _NumeroLibros is already zero here, so only the top-level failure arrays and the
        ' messages are reset.
        InicializaValidaciones()

        _PathDatos = PathDatosLegalizacion
        _NombreDirectorioDatos = System.IO.Path.GetFileName(PathDatosLegalizacion)
        Adjuntos = New cAdjuntosPdf(_PathDatos)
        ' The progress bar is bound to controls of the main form and is never created in batch
        ' runs or in Dll mode.
        If MGeneral.ModoBatch = False Then
            If Modo = enumModo.Normal Or Modo = enumModo.Recepcion Or Modo = enumModo.SoloLectura Or Modo = enumModo.SoloReenviar Then
                Me.vProgreso = New Progreso(frmMDIPrincipal.StatusStrip, frmMDIPrincipal.ToolStripProgressBar1.ProgressBar, frmMDIPrincipal.ToolStrip, frmMDIPrincipal.ToolStripStatusLabel)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets every failure array, including those on each loaded book and file, and sets
    ''' _ValidaCargaDeLibros to True until ValidarCargaLibros runs again.
    ''' </summary>
    Private Sub InicializaValidaciones()
        Dim i As Integer
        Dim j As Integer
        _ValidaCargaDeLibros = True
        ValidacionesEstructuraNoCumple = Nothing
        ValidacionesPrimariasCuestionarioNoCumple = Nothing
        ValidacionesPrimariasLibrosNoCumple = Nothing
        ValidacionesImplicitasCuestionarioNoCumple = Nothing
        For i = 0 To _NumeroLibros - 1
            Libros(i).ValidacionesPrimariasNoCumple = Nothing
            For j = 0 To Libros(i).NumeroFicheros - 1
                Libros(i).Ficheros(j).ValidacionesPrimariasNoCumple = Nothing
            Next
        Next
        MensajesReglas = Nothing
    End Sub
    ''' <summary>
    ''' Grows Libros to exactly _NumeroLibros elements and stores the given reference in the last
    ''' slot. This also trims any trailing slots that QuitaLibro left behind.
    ''' </summary>
    Public Sub AniadeLibro(ByVal QueLibro As cLibro)
        _NumeroLibros = _NumeroLibros + 1
        ReDim Preserve Libros(_NumeroLibros - 1)
        Libros(_NumeroLibros - 1) = New cLibro
        Libros(_NumeroLibros - 1) = QueLibro
    End Sub
    ''' <summary>
    ''' Shifts later books down by one and clears the old last slot. The array keeps its length, and
    ''' an index outside 0.._NumeroLibros-1 is rejected with False.
    ''' </summary>
    Public Function QuitaLibro(ByVal indicelibro As Integer) As Boolean
        Dim i As Integer
        QuitaLibro = False
        If indicelibro < 0 Then
            Exit Function
        End If
        If indicelibro > _NumeroLibros - 1 Then
            Exit Function
        End If
        For i = indicelibro To _NumeroLibros - 2
            Libros(i) = Libros(i + 1)
        Next
        Libros(_NumeroLibros - 1) = Nothing
        _NumeroLibros = _NumeroLibros - 1
        QuitaLibro = True
    End Function
    ''' <summary>
    ''' Ending with a count of zero is what empties the collection for every loop bounded by
    ''' _NumeroLibros.
    ''' </summary>
    Public Function QuitaTodosLosLibros() As Boolean
        Dim i As Integer
        QuitaTodosLosLibros = False
        For i = 0 To _NumeroLibros - 1
            QuitaLibro(i)
        Next
        _NumeroLibros = 0
        QuitaTodosLosLibros = True
    End Function
    ''' <summary>
    ''' Removes the file through its book. A book left with no files is then removed too, so no
    ''' empty book remains. The result is True whenever the file itself was removed.
    ''' </summary>
    Public Function QuitaFichero(ByVal indicelibro As Integer, ByVal indicefichero As Integer) As Boolean
        QuitaFichero = False
        If indicelibro < 0 Then Exit Function
        If indicelibro > _NumeroLibros - 1 Then Exit Function
        If indicefichero < 0 Then Exit Function
        If indicefichero > (Libros(indicelibro).NumeroFicheros - 1) Then Exit Function
        If Libros(indicelibro).QuitaFichero(indicefichero) Then
            If Libros(indicelibro).NumeroFicheros = 0 Then
                QuitaFichero = QuitaLibro(indicelibro)
            End If
            QuitaFichero = True
        End If
    End Function
    ''' <summary>
    ''' File.Create overwrites any existing file, using a 4-byte buffer. The content is written in
    ''' ISO-8859-1, so characters outside Latin-1 cannot be stored as they are. A failure is logged
    ''' as EscrituraFicheroFallida with the path.
    ''' </summary>
    Private Function GuardaFichero(ByVal PathFichero As String, ByVal bloquedatos As String) As Boolean
        Dim Fichero As System.IO.Stream = Nothing
        Dim Escritor As System.IO.StreamWriter = Nothing

        GuardaFichero = False
        Try
            Fichero = System.IO.File.Create(PathFichero, 4)
            Escritor = New System.IO.StreamWriter(Fichero, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            Escritor.Write(bloquedatos)
            Escritor.Close()
            GuardaFichero = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.EscrituraFicheroFallida, PathFichero)
        Finally
            Try
                Escritor.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Adds a source file to the book of its type, creating the book if needed. It copies the file,
    ''' or an encrypted copy when asked for, into the data folder under a canonical name, and then
    ''' records a cFicheroLibro. The book and the entry are added only after the copy succeeded, so
    ''' a failed copy leaves no empty book. Nothing is saved to the text files here.
    ''' </summary>
    Public Function ImportaFichero(ByVal PathFicheroOrigen As String, ByVal QueTipoDeLibro As kLegalizacion.enumTipoLibro, ByVal Descripcion As String, ByVal QueNumero As Integer, ByVal FechaCierreUltimoLegalizado As String, ByVal QueExtensionFichero As kLegalizacion.enumExtensionFichero, ByVal QueFechaApertura As String, ByVal QueFechaCierre As String, ByVal QueEsEncriptado As Boolean) As Boolean
        Dim indicelibro As Integer
        Dim NombreFicheroDestinoInicial As String
        Dim PathFicheroDestinoInicial As String = String.Empty
        Dim NuevoLibro As Boolean
        Dim ObjetoFichero As cFicheroLibro
        Dim FicheroImportadoEsEncriptado As Boolean = False

        ImportaFichero = False
        Try
            Me._UltimoFicheroSeHaEncriptado = False
            If Not System.IO.File.Exists(PathFicheroOrigen) Then Exit Function
            If QueTipoDeLibro = Nothing Then Exit Function
            If QueExtensionFichero = Nothing Then Exit Function
            ' When no book matches, the loop counter ends at _NumeroLibros. That value is both the
            ' "not found" test and the index AniadeLibro gives the new book.
            For indicelibro = 0 To _NumeroLibros - 1
                If Libros(indicelibro).TipoLibro = QueTipoDeLibro Then
                    Exit For
                End If
            Next
            ' A new book needs a number of at least 1. A number above 1 also needs the closing
            ' date of the last legalised book, since earlier volumes exist.
            If indicelibro = _NumeroLibros Then
                NuevoLibro = True
                If QueNumero <= 0 Then Exit Function
                If QueNumero > 1 And Formato.ValorNulo(FechaCierreUltimoLegalizado) Then Exit Function
            Else
                NuevoLibro = False
                ' An existing book continues its sequence. Example: if the first file is number 3
                ' and the book holds 2 files, the new file gets number 5.
                QueNumero = Libros(indicelibro).Ficheros(0).Numero
                QueNumero = QueNumero + Libros(indicelibro).NumeroFicheros
            End If

            Dim NFEC As String
            NFEC = Path.GetFileName(PathFicheroOrigen)

            FicheroImportadoEsEncriptado = False
            ' Encryption is applied only when it is requested and the chosen extension is not
            ' itself an encryption extension, so already-encrypted files are copied as they are.
            If QueEsEncriptado Then
                Dim pos As Integer = kLegalizacion.DameIndiceDeExtensionFichero(QueExtensionFichero)
                If Not kLegalizacion.ExtensionesFicheros(pos).EsDeEncriptacion Then
                    FicheroImportadoEsEncriptado = True
                End If
            End If

            ' The encryption dialog writes the output itself. Its path and final name come back
            ' through the ByRef arguments and replace the name DameNombreFichero proposed.
            If FicheroImportadoEsEncriptado Then
                NombreFicheroDestinoInicial = DameNombreFichero(QueTipoDeLibro, QueNumero, QueExtensionFichero, String.Empty)
                If NombreFicheroDestinoInicial = String.Empty Then
                    Exit Function
                End If
                If Not EncriptaFichero(PathFicheroOrigen, NombreFicheroDestinoInicial, PathFicheroDestinoInicial, NombreFicheroDestinoInicial) Then
                    Exit Function
                End If
            Else
                ' Passing the source name lets DameNombreFichero keep the encryption extensions of
                ' a file that is already encrypted.
                NombreFicheroDestinoInicial = DameNombreFichero(QueTipoDeLibro, QueNumero, QueExtensionFichero, NFEC)
                If NombreFicheroDestinoInicial = String.Empty Then
                    Exit Function
                End If

                PathFicheroDestinoInicial = System.IO.Path.Combine(_PathDatos, NombreFicheroDestinoInicial)
            End If

            ' Importing a file onto itself is refused, because the delete that follows would
            ' remove the source.
            If PathFicheroOrigen = PathFicheroDestinoInicial Then Exit Function
            If Not FicheroImportadoEsEncriptado Then
                ' An older file with the same canonical name is replaced.
                If System.IO.File.Exists(PathFicheroDestinoInicial) Then
                    System.IO.File.Delete(PathFicheroDestinoInicial)
                End If


                ' Large files are copied with the shell progress dialog. Cancelling it throws, and
                ' the Catch reports the import as failed. The shared FileIO.FileSystem member is used
                ' because My.Computer.FileSystem's overload with a UIOption fails on Mono.
                If HayQueCopiarFicheroConProgreso(PathFicheroOrigen) Then
                    Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(PathFicheroOrigen, PathFicheroDestinoInicial, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                Else
                    System.IO.File.Copy(PathFicheroOrigen, PathFicheroDestinoInicial)
                End If
            End If
            If NuevoLibro = True Then
                Dim ObjetoLibro As New cLibro
                ObjetoLibro.TipoLibro = QueTipoDeLibro
                ObjetoLibro.FechaCierreUltimoLegalizado = FechaCierreUltimoLegalizado
                AniadeLibro(ObjetoLibro)
            End If
            ObjetoFichero = New cFicheroLibro
            ' An empty description defaults to the description of the book type.
            If Formato.ValorNulo(Descripcion) Then
                Dim pos As Integer = kLegalizacion.DameIndiceDeTipoLibro(QueTipoDeLibro)
                Descripcion = kLegalizacion.Tiposlibros(pos).Descripcion
            End If
            ObjetoFichero.Descripcion = Descripcion
            ObjetoFichero.PathFichero = PathFicheroDestinoInicial
            ObjetoFichero.NombreFichero = NombreFicheroDestinoInicial
            ObjetoFichero.Numero = QueNumero
            ObjetoFichero.FechaApertura = QueFechaApertura
            ObjetoFichero.FechaCierre = QueFechaCierre
            Libros(indicelibro).AniadeFichero(ObjetoFichero)
            ImportaFichero = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Replaces or re-encrypts one existing file. The new content is first staged under an "_aux_"
    ''' prefix. The old file is then deleted, and the staged file is renamed to the canonical name.
    ''' The number can change only on the first file, which renumbers the whole book. On a failure
    ''' after the staging step, the catch only logs it, so the folder may hold the staged copy.
    ''' </summary>
    Public Function ModificaFichero(ByVal indicelibro As Integer, ByVal indicefichero As Integer, ByVal PathFicheroImportar As String, ByVal QueTipoDeLibro As kLegalizacion.enumTipoLibro, ByVal Descripcion As String, ByVal QueNumero As Integer, ByVal FechaCierreUltimoLegalizado As String, ByVal QueExtensionFichero As kLegalizacion.enumExtensionFichero, ByVal QueFechaApertura As String, ByVal QueFechaCierre As String, ByVal QueEsEncriptado As Boolean) As Boolean
        Dim PathFicheroDestino As String
        Dim NombreFichero As String
        Dim PathFicheroDestinoInicial As String = String.Empty
        Dim NombreFicheroDestinoInicial As String
        Dim TieneQueCambiarElNombreDelFichero As Boolean = False
        Dim TieneQueEncriptar As Boolean = False
        Dim QuitoEncriptado As Boolean = False

        ModificaFichero = False

        Try
            Me._UltimoFicheroSeHaEncriptado = False
            If indicelibro >= _NumeroLibros Then Exit Function
            If indicefichero >= Libros(indicelibro).NumeroFicheros Then Exit Function
            If Not System.IO.File.Exists(PathFicheroImportar) Then Exit Function
            If QueTipoDeLibro = Nothing Then Exit Function
            If QueExtensionFichero = Nothing Then Exit Function
            If Libros(indicelibro).TipoLibro <> QueTipoDeLibro Then Exit Function

            ' A different source path means new content. It is encrypted only if asked for and its
            ' extension is not already an encryption one.
            If PathFicheroImportar <> Libros(indicelibro).Ficheros(indicefichero).PathFichero Then
                TieneQueCambiarElNombreDelFichero = True
                If QueEsEncriptado Then
                    Dim pos As Integer = kLegalizacion.DameIndiceDeExtensionFichero(QueExtensionFichero)
                    If Not kLegalizacion.ExtensionesFicheros(pos).EsDeEncriptacion Then
                        TieneQueEncriptar = True
                    End If
                End If
            Else
                ' With the same path, only a change of the encryption flag needs work. Turning it
                ' on encrypts and turning it off decrypts; otherwise just the metadata below is
                ' updated.
                If QueEsEncriptado <> Libros(indicelibro).Ficheros(indicefichero).EsEncriptado Then
                    TieneQueCambiarElNombreDelFichero = True
                    TieneQueEncriptar = QueEsEncriptado
                    QuitoEncriptado = Not QueEsEncriptado
                End If
            End If
            If TieneQueCambiarElNombreDelFichero Then
                NombreFicheroDestinoInicial = System.IO.Path.GetFileName(PathFicheroImportar)
                If TieneQueEncriptar Then
                    NombreFichero = DameNombreFichero(QueTipoDeLibro, Libros(indicelibro).Ficheros(indicefichero).Numero, QueExtensionFichero, String.Empty)
                    If NombreFichero = String.Empty Then
                        Exit Function
                    End If
                    ' The staging prefix keeps the new copy from colliding with the current file,
                    ' which may already have the final name.
                    NombreFichero = "_aux_" & NombreFichero

                    If Not EncriptaFichero(PathFicheroImportar, NombreFichero, PathFicheroDestinoInicial, NombreFichero) Then Exit Function
                    ' Strips the five-character "_aux_" prefix from the name the dialog produced,
                    ' so the final name keeps the extensions chosen by encryption.
                    NombreFicheroDestinoInicial = Right(NombreFichero, NombreFichero.Length - "_aux_".Length)
                Else
                    If QuitoEncriptado Then
                        NombreFichero = String.Empty
                        ' Decryption writes its output with the "_aux_" prefix. The extension of
                        ' the decrypted name then decides the file's extension type, and an
                        ' unknown one aborts.
                        If Not DesEncriptaFichero(PathFicheroImportar, PathFicheroDestinoInicial, "_aux_", NombreFichero) Then Exit Function
                        NombreFicheroDestinoInicial = Right(NombreFichero, NombreFichero.Length - "_aux_".Length)
                        Dim ext = System.IO.Path.GetExtension(NombreFichero)
                        If ext.StartsWith(".") Then
                            ext = ext.Substring(1, ext.Length - 1)
                        End If
                        QueExtensionFichero = kLegalizacion.DameCodigoDeExtensionFicheroSegunExtension(ext)
                        If QueExtensionFichero = kLegalizacion.enumExtensionFichero.ERR Then Exit Function
                    Else
                        ' The plain copy is staged under "_aux_" plus the canonical name built
                        ' from the current number.
                        NombreFichero = DameNombreFichero(QueTipoDeLibro, Libros(indicelibro).Ficheros(indicefichero).Numero, QueExtensionFichero, NombreFicheroDestinoInicial)
                        PathFicheroDestinoInicial = System.IO.Path.Combine(_PathDatos, "_aux_" & NombreFichero)
                        If HayQueCopiarFicheroConProgreso(PathFicheroImportar) Then
                            Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(PathFicheroImportar, PathFicheroDestinoInicial, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                        Else
                            System.IO.File.Copy(PathFicheroImportar, PathFicheroDestinoInicial)
                        End If
                    End If
                End If
                ' When the old file cannot be deleted, the staged copy is removed and an exception
                ' is thrown, which the Catch logs.
                If System.IO.File.Exists(Libros(indicelibro).Ficheros(indicefichero).PathFichero) Then
                    If Not Util.Ficheros.FicheroBorra(Libros(indicelibro).Ficheros(indicefichero).PathFichero) Then
                        Util.Ficheros.FicheroBorra(PathFicheroDestinoInicial)
                        Throw New Exception(MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorAlBorrarFichero, Libros(indicelibro).Ficheros(indicefichero).PathFichero))
                    End If
                End If
                ' The final name is rebuilt from the current number and extension. The original or
                ' decrypted name is passed along only so that encryption extensions are kept.
                NombreFichero = DameNombreFichero(QueTipoDeLibro, Libros(indicelibro).Ficheros(indicefichero).Numero, QueExtensionFichero, NombreFicheroDestinoInicial)
                Libros(indicelibro).Ficheros(indicefichero).NombreFichero = NombreFichero
                PathFicheroDestino = System.IO.Path.Combine(_PathDatos, NombreFichero)
                Libros(indicelibro).Ficheros(indicefichero).PathFichero = PathFicheroDestino
                ' Anything already at the final name is removed so the rename cannot collide.
                If System.IO.File.Exists(PathFicheroDestino) Then
                    If Not Util.Ficheros.FicheroBorra(PathFicheroDestino) Then
                        Throw New Exception(MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorAlBorrarFichero, Libros(indicelibro).Ficheros(indicefichero).PathFichero))
                    End If
                End If
                ' RenameFile takes a bare name and keeps the staged file's folder, which is the
                ' data folder.
                My.Computer.FileSystem.RenameFile(PathFicheroDestinoInicial, NombreFichero)
                If (TieneQueEncriptar = True Or QuitoEncriptado = True) Then
                    ' After encryption or decryption, the global output path is pointed at the
                    ' renamed file, so that code reading MGeneral.Encriptacion.FicheroSalida sees
                    ' the final location.
                    MGeneral.Encriptacion.FicheroSalida = PathFicheroDestino
                End If
            End If
            ' The closing date of the last legalised book belongs to the book, and only the first
            ' file's form may change it.
            If indicefichero = 0 Then
                Libros(indicelibro).FechaCierreUltimoLegalizado = FechaCierreUltimoLegalizado
            End If

            If indicefichero = 0 Then
                ' A new number on the first file shifts every file of the book. Example: changing
                ' it from 1 to 4 on a three-file book gives numbers 4, 5 and 6, with files renamed
                ' to match.
                If Not Libros(indicelibro).Ficheros(indicefichero).Numero = QueNumero Then
                    Libros(indicelibro).Ficheros(indicefichero).Numero = QueNumero
                    If Not RenombraFicherosLibro(indicelibro) Then Exit Function
                    If (TieneQueEncriptar = True Or QuitoEncriptado = True) Then
                        MGeneral.Encriptacion.FicheroSalida = Libros(indicelibro).Ficheros(indicefichero).PathFichero
                    End If
                End If
            End If
            If Formato.ValorNulo(Descripcion) Then
                Dim pos As Integer = kLegalizacion.DameIndiceDeTipoLibro(QueTipoDeLibro)
                Descripcion = kLegalizacion.Tiposlibros(pos).Descripcion
            End If

            Libros(indicelibro).Ficheros(indicefichero).Descripcion = Descripcion
            Libros(indicelibro).Ficheros(indicefichero).FechaApertura = QueFechaApertura
            Libros(indicelibro).Ficheros(indicefichero).FechaCierre = QueFechaCierre
            ModificaFichero = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns the index of the first book of the given type, or -1 when there is none.
    ''' </summary>
    Public Overloads Function DameIndiceLibroDeTipoLibro(ByVal QueTipoDeLibro As kLegalizacion.enumTipoLibro) As Integer
        Dim j As Integer
        For j = 0 To _NumeroLibros - 1
            If Libros(j).TipoLibro = QueTipoDeLibro Then
                Return j
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Builds the canonical file name: the type's base name, "_", the number, then the extension.
    ''' Example: number 7 gives "_007" for most types but "_7" for OTROS. When the original name
    ''' ends in an encryption extension, that chain of extensions is kept instead of the type's
    ''' extension. An empty string is returned for a missing type, number or extension.
    ''' </summary>
    Private Overloads Function DameNombreFichero(ByVal QueTipoDeLibro As kLegalizacion.enumTipoLibro, ByVal QueNumero As Integer, ByVal QueExtensionFichero As kLegalizacion.enumExtensionFichero, ByVal NombreFicheroOriginal As String) As String
        Dim NumeroTexto As String
        Dim NombreFichero As String
        Dim ExtensionFichero As String
        Dim pos As Integer
        Dim EsEncriptado As Boolean = False

        DameNombreFichero = String.Empty

        Try
            If QueTipoDeLibro = Nothing Then Exit Function
            If QueNumero <= 0 Then Exit Function
            If QueExtensionFichero = Nothing Then Exit Function
            If QueTipoDeLibro = kLegalizacion.enumTipoLibro.OTROS Then
                NumeroTexto = QueNumero.ToString
            Else
                NumeroTexto = QueNumero.ToString
                NumeroTexto = NumeroTexto.PadLeft(3, "0"c)
            End If
            pos = kLegalizacion.DameIndiceDeTipoLibro(QueTipoDeLibro)
            NombreFichero = kLegalizacion.Tiposlibros(pos).NombreFichero
            NombreFichero = NombreFichero & "_" & NumeroTexto
            ' Only the last extension of the original name is checked here;
            ' DameExtensionesOriginalesFichero then collects the full chain.
            If NombreFicheroOriginal <> String.Empty Then
                ExtensionFichero = System.IO.Path.GetExtension(NombreFicheroOriginal)
                If ExtensionFichero.StartsWith(".") Then
                    ExtensionFichero = ExtensionFichero.Substring(1, ExtensionFichero.Length - 1)
                End If
                pos = kLegalizacion.DameIndiceDeExtensionFicheroSegunExtension(ExtensionFichero)
                If pos > -1 Then
                    If kLegalizacion.ExtensionesFicheros(pos).EsDeEncriptacion Then
                        EsEncriptado = True
                    End If
                End If
            End If
            ' For encrypted files the kept suffix comes back uppercase, because
            ' DameExtensionesOriginalesFichero uppercases what it collects.
            If EsEncriptado Then
                NombreFichero = NombreFichero & DameExtensionesOriginalesFichero(NombreFicheroOriginal)
            Else
                pos = kLegalizacion.DameIndiceDeExtensionFichero(QueExtensionFichero)
                ExtensionFichero = kLegalizacion.ExtensionesFicheros(pos).Extension
                NombreFichero = NombreFichero & "." & ExtensionFichero
            End If
            DameNombreFichero = NombreFichero
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Renumbers a book's files consecutively from the first file's number and renames them on disk
    ''' to match. Files are moved in two passes, through a "tmp_" name and then to the final name. A
    ''' direct rename could land on the current name of a later file. Example: files _001 and _002
    ''' renumbered from 2 would rename _001 onto the existing _002.
    ''' </summary>
    Private Function RenombraFicherosLibro(ByVal QueIndiceLibro As Integer) As Boolean
        Dim NumeroBase As Integer
        Dim i As Integer
        Dim NombreFicheroNuevo As String
        Dim NombreFicheroTemporal As String
        Dim IndiceInicioRenombrado As Integer
        Dim ErrorRenombrado As Boolean
        Dim exc0 As Exception

        RenombraFicherosLibro = False

        Try
            If QueIndiceLibro > _NumeroLibros - 1 Then
                RenombraFicherosLibro = False
                Exit Function
            End If
            If Libros(QueIndiceLibro).NumeroFicheros = 0 Then
                RenombraFicherosLibro = True
                Exit Function
            End If

            ' The first file fixes the base. Example: base 5 with three files gives 5, 6 and 7
            ' regardless of their previous numbers.
            NumeroBase = Libros(QueIndiceLibro).Ficheros(0).Numero
            IndiceInicioRenombrado = -1
            ' Numbers are updated in memory for every file, but only the first file whose name
            ' changes marks where renaming must begin; files before it already have the right
            ' names.
            For i = 0 To Libros(QueIndiceLibro).NumeroFicheros - 1
                Libros(QueIndiceLibro).Ficheros(i).Numero = NumeroBase + i
                NombreFicheroNuevo = DameNombreFichero(Libros(QueIndiceLibro).TipoLibro, _
                Libros(QueIndiceLibro).Ficheros(i).Numero, _
                Libros(QueIndiceLibro).Ficheros(i).TipoExtensionFichero, _
                Libros(QueIndiceLibro).Ficheros(i).NombreFichero)
                If NombreFicheroNuevo <> String.Empty Then
                    If Libros(QueIndiceLibro).Ficheros(i).NombreFichero <> NombreFicheroNuevo Then
                        If IndiceInicioRenombrado = -1 Then
                            IndiceInicioRenombrado = i
                        End If

                    End If
                End If
            Next
            If IndiceInicioRenombrado = -1 Then
                RenombraFicherosLibro = True
                Exit Function
            End If
            ' First pass: every file from the start index that exists on disk is moved to "tmp_"
            ' plus its current name. A failed rename stops the pass, and the second pass then
            ' refuses to continue with that file.
            For i = IndiceInicioRenombrado To Libros(QueIndiceLibro).NumeroFicheros - 1
                If System.IO.File.Exists(Libros(QueIndiceLibro).Ficheros(i).PathFichero) Then
                    NombreFicheroNuevo = DameNombreFichero(Libros(QueIndiceLibro).TipoLibro, _
                    Libros(QueIndiceLibro).Ficheros(i).Numero, _
                    Libros(QueIndiceLibro).Ficheros(i).TipoExtensionFichero, _
                    Libros(QueIndiceLibro).Ficheros(i).NombreFichero)
                    If NombreFicheroNuevo <> String.Empty Then
                        NombreFicheroTemporal = "tmp_" & Libros(QueIndiceLibro).Ficheros(i).NombreFichero
                        Try
                            My.Computer.FileSystem.RenameFile(Libros(QueIndiceLibro).Ficheros(i).PathFichero, NombreFicheroTemporal)
                        Catch exc0
                            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.RenombrarFicheroFallido, Libros(QueIndiceLibro).Ficheros(i).PathFichero, NombreFicheroTemporal)
                            Exit For
                        End Try
                        Libros(QueIndiceLibro).Ficheros(i).PathFichero = System.IO.Path.Combine(_PathDatos, NombreFicheroTemporal)
                        Libros(QueIndiceLibro).Ficheros(i).NombreFichero = NombreFicheroTemporal
                    End If
                End If
            Next
            ErrorRenombrado = False
            ' Second pass: each temporary file gets its final name, and the stored path and name
            ' follow it. A failed rename is logged and the loop moves on, but the method then
            ' returns False.
            For i = IndiceInicioRenombrado To Libros(QueIndiceLibro).NumeroFicheros - 1
                If System.IO.File.Exists(Libros(QueIndiceLibro).Ficheros(i).PathFichero) Then
                    NombreFicheroNuevo = DameNombreFichero(Libros(QueIndiceLibro).TipoLibro, _
                                        Libros(QueIndiceLibro).Ficheros(i).Numero, _
                                        Libros(QueIndiceLibro).Ficheros(i).TipoExtensionFichero, _
                                        Libros(QueIndiceLibro).Ficheros(i).NombreFichero)
                    If NombreFicheroNuevo <> String.Empty Then
                        ' A name without the "tmp_" prefix means the first pass did not move this
                        ' file, so renaming stops here to avoid overwriting.
                        If Libros(QueIndiceLibro).Ficheros(i).NombreFichero.Substring(0, 4) <> "tmp_" Then
                            ErrorRenombrado = True
                            Exit For
                        End If
                        Try
                            My.Computer.FileSystem.RenameFile(Libros(QueIndiceLibro).Ficheros(i).PathFichero, NombreFicheroNuevo)
                        Catch exc As Exception
                            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.RenombrarFicheroFallido, Libros(QueIndiceLibro).Ficheros(i).PathFichero, NombreFicheroNuevo)
                            ErrorRenombrado = True
                            Continue For
                        End Try
                        Libros(QueIndiceLibro).Ficheros(i).PathFichero = System.IO.Path.Combine(_PathDatos, NombreFicheroNuevo)
                        Libros(QueIndiceLibro).Ficheros(i).NombreFichero = NombreFicheroNuevo
                    End If
                End If
            Next
            If ErrorRenombrado Then
                RenombraFicherosLibro = False
            Else
                RenombraFicherosLibro = True
            End If

        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function

    ''' <summary>
    ''' Large copies get the shell progress dialog only in interactive runs and modes other than
    ''' Dll, and only when the file is larger than the configured byte threshold.
    ''' </summary>
    Public Function HayQueCopiarFicheroConProgreso(ByVal PathFicheroOrigen As String) As Boolean
        If MGeneral.ModoBatch = False Then
            If Modo = enumModo.Normal Or Modo = enumModo.Recepcion Or Modo = enumModo.SoloLectura Or Modo = enumModo.SoloReenviar Then
                If System.IO.File.Exists(PathFicheroOrigen) Then
                    If FileLen(PathFicheroOrigen) > MGeneral.Configuracion.BytesFicheroParaIndicarProgreso Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' The encryption dialog does the work and reports back through global state.
    ''' MGeneral.RetornoFormulario tells whether it succeeded, and
    ''' MGeneral.Encriptacion.FicheroSalida holds the output path. Both ByRef outputs are cleared
    ''' first, so callers see empty values when the dialog is cancelled.
    ''' </summary>
    Private Function EncriptaFichero(ByVal PathFicheroOrigen As String, ByVal NombreFicheroSalidaInicial As String, ByRef PathFicheroSalida As String, ByRef NombreFicheroSalidaFinal As String) As Boolean
        Dim QueFormulario As frmEncriptacion

        Try
            EncriptaFichero = False
            PathFicheroSalida = String.Empty
            NombreFicheroSalidaFinal = String.Empty
            QueFormulario = New frmEncriptacion(frmEncriptacion.eModoApertura.EncriptarFicheroEnLaLegalizacion, PathFicheroOrigen, NombreFicheroSalidaInicial)
            QueFormulario.WindowState = FormWindowState.Normal
            QueFormulario.StartPosition = FormStartPosition.CenterScreen
            QueFormulario.ShowDialog()
            QueFormulario.Dispose()
            If MGeneral.RetornoFormulario = False Then
                Exit Function
            End If
            PathFicheroSalida = MGeneral.Encriptacion.FicheroSalida
            NombreFicheroSalidaFinal = Path.GetFileName(PathFicheroSalida)
            _UltimoFicheroSeHaEncriptado = True
            EncriptaFichero = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
            EncriptaFichero = False
        End Try
    End Function
    ''' <summary>
    ''' Mirrors EncriptaFichero for decryption. The prefix argument is passed to the dialog as the
    ''' start of the output name, and the dialog's result is read from the same global fields.
    ''' </summary>
    Private Function DesEncriptaFichero(ByVal PathFicheroOrigen As String, ByRef PathFicheroSalida As String, ByVal PrefijoNombreFicheroSalida As String, ByRef NombreFicheroSalidaFinal As String) As Boolean
        Dim QueFormulario As frmEncriptacion

        Try
            DesEncriptaFichero = False
            PathFicheroSalida = String.Empty
            NombreFicheroSalidaFinal = String.Empty
            QueFormulario = New frmEncriptacion(frmEncriptacion.eModoApertura.DesEncriptarFicheroEnLaLegalizacion, PathFicheroOrigen, PrefijoNombreFicheroSalida)
            QueFormulario.WindowState = FormWindowState.Normal
            QueFormulario.StartPosition = FormStartPosition.CenterScreen
            QueFormulario.ShowDialog()
            QueFormulario.Dispose()
            If MGeneral.RetornoFormulario = False Then
                Exit Function
            End If
            PathFicheroSalida = MGeneral.Encriptacion.FicheroSalida
            NombreFicheroSalidaFinal = Path.GetFileName(PathFicheroSalida)
            DesEncriptaFichero = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
            DesEncriptaFichero = False
        End Try
    End Function
    ''' <summary>
    ''' An encrypted file is first decrypted into an auxiliary directory through the dialog, and the
    ''' plain copy is opened. Other files are opened directly with their associated application.
    ''' </summary>
    Public Function VerLibroFichero(ByVal indicelibro As Integer, ByVal indicefichero As Integer) As Boolean
        Dim QueFormulario As frmEncriptacion
        Dim PathFicheroAuxiliar As String

        VerLibroFichero = False
        Try
            PathFicheroAuxiliar = Libros(indicelibro).Ficheros(indicefichero).PathFichero
            If Libros(indicelibro).Ficheros(indicefichero).EsEncriptado Then
                QueFormulario = New frmEncriptacion(frmEncriptacion.eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar, PathFicheroAuxiliar, String.Empty)
                QueFormulario.WindowState = FormWindowState.Normal
                QueFormulario.StartPosition = FormStartPosition.CenterScreen
                QueFormulario.ShowDialog()
                QueFormulario.Dispose()
                If MGeneral.RetornoFormulario = False Then
                    Exit Function
                End If
                PathFicheroAuxiliar = MGeneral.Encriptacion.FicheroSalida
            End If

            If Not System.IO.File.Exists(PathFicheroAuxiliar) Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroInexistente, MessageBoxIcon.Hand, MessageBoxButtons.OK, PathFicheroAuxiliar)
                Exit Function
            End If

            Util.Utilidades.AbrirDocumento(PathFicheroAuxiliar)
            VerLibroFichero = True

        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
            VerLibroFichero = False
        End Try
    End Function
    ''' <summary>
    ''' True only when the encryption data can be read from the file name, the encryption mode is
    ''' the default one and the extension taken from ClaveEnten names a known book file type. Each
    ''' failed check returns False.
    ''' </summary>
    Public Function FicheroEncriptadoConLegalia(ByVal PathFicheroEntrada As String) As Boolean
        Dim ClaveEnten As String = String.Empty
        Dim NombreOriginal As String

        FicheroEncriptadoConLegalia = False
        Try
            If MGeneral.Encriptacion.ObtenerDatosEncriptacionSegunNombreFichero(PathFicheroEntrada, ClaveEnten) = False Then
                FicheroEncriptadoConLegalia = False
                Exit Function
            End If
            If Not MGeneral.Encriptacion.Modo.Codigo = MGeneral.Encriptacion.Modo.ModoPorDefecto Then
                FicheroEncriptadoConLegalia = False
                Exit Function
            End If
            NombreOriginal = System.IO.Path.GetExtension(ClaveEnten)
            If NombreOriginal.StartsWith(".") Then
                NombreOriginal = NombreOriginal.Substring(1, NombreOriginal.Length - 1)
            End If
            If kLegalizacion.DameCodigoDeExtensionFicheroSegunExtension(NombreOriginal) = kLegalizacion.enumExtensionFichero.ERR Then
                FicheroEncriptadoConLegalia = False
                Exit Function
            End If
            FicheroEncriptadoConLegalia = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
            FicheroEncriptadoConLegalia = False
        End Try
    End Function

    ''' <summary>
    ''' First checks that every file exists and sums the sizes of the plain ones for the progress
    ''' bar. It then encrypts each plain file, deletes the original and points the entry at the
    ''' encrypted output. The new names are returned in cadnombres, separated by ", ". It stops at
    ''' the first failure, but Guarda still runs so completed encryptions are recorded.
    ''' </summary>
    Public Function EncriptarTodosLosLibros(ByRef cadnombres As String) As Boolean
        Dim i, j As Integer
        Dim PathFicheroEntrada As String
        Dim NombreFicheroInicial As String
        Dim PathFicheroSalida As String = String.Empty
        Dim Error0 As Boolean = False
        Dim Error1 As Boolean
        Dim contador As Integer = 0
        Dim TamanioTotalLibros As Integer = 0
        Dim TamanioAcumuladoLibros As Integer = 0

        EncriptarTodosLosLibros = False
        Try
            cadnombres = String.Empty
            ' Any missing file aborts before anything is encrypted, so the folder is either
            ' processed from a consistent state or not at all.
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If System.IO.File.Exists(Libros(i).Ficheros(j).PathFichero) Then
                        If Not Libros(i).Ficheros(j).EsEncriptado Then
                            TamanioTotalLibros = TamanioTotalLibros + CInt(Libros(i).Ficheros(j).Bytes)
                            contador = contador + 1
                        End If
                    Else
                        ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, Libros(i).Ficheros(j).PathFichero)
                        Error0 = True
                    End If
                Next
            Next
            If Error0 Then
                EncriptarTodosLosLibros = False
                Exit Function
            End If

            ' A folder whose files are all encrypted already is reported as an error rather than
            ' as success.
            If contador = 0 Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.NoHayLibrosNoEncriptados)
                EncriptarTodosLosLibros = False
                Exit Function
            End If
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If Not Libros(i).Ficheros(j).EsEncriptado Then
                        PathFicheroEntrada = Libros(i).Ficheros(j).PathFichero
                        NombreFicheroInicial = Libros(i).Ficheros(j).NombreFichero
                        If MGeneral.Encriptacion.EncriptarFichero(PathFicheroEntrada, _PathDatos, NombreFicheroInicial, MGeneral.Encriptacion.Clave, MGeneral.Encriptacion.Algoritmo.Descripcion, MGeneral.Encriptacion.Modo.Descripcion, PathFicheroSalida, _
                        vProgreso, TamanioTotalLibros, TamanioAcumuladoLibros) Then
                            ' The plain original is deleted only after the encrypted copy exists.
                            ' If deletion fails, the entry still points at the plain file and the
                            ' run stops.
                            If Not Util.Ficheros.FicheroBorra(PathFicheroEntrada) Then
                                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.ErrorAlBorrarFichero, PathFicheroEntrada)
                                Error0 = True
                            Else
                                Libros(i).Ficheros(j).PathFichero = MGeneral.Encriptacion.FicheroSalida
                                Libros(i).Ficheros(j).NombreFichero = Path.GetFileName(MGeneral.Encriptacion.FicheroSalida)
                                If cadnombres <> String.Empty Then
                                    cadnombres = cadnombres + ", "
                                End If
                                cadnombres = cadnombres + Libros(i).Ficheros(j).NombreFichero
                            End If
                        Else
                            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, PathFicheroSalida)
                            Error0 = True
                        End If
                        ' The running total feeds the progress reporting of the next
                        ' EncriptarFichero call.
                        TamanioAcumuladoLibros = TamanioAcumuladoLibros + CInt(Libros(i).Ficheros(j).Bytes)
                    End If
                    If Error0 Then
                        Exit For
                    End If
                Next
                If Error0 Then
                    Exit For
                End If
            Next
            Error1 = Guarda()
            If Error0 Then
                EncriptarTodosLosLibros = False
            Else
                EncriptarTodosLosLibros = Error1
            End If
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
            EncriptarTodosLosLibros = False
        Finally
            If vProgreso IsNot Nothing Then
                vProgreso.ProcesoTerminado()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Collects, uppercased, up to three trailing extensions of an encrypted name: the last, which
    ''' must be an encryption extension; an optional one before it, which must be an encryption-mode
    ''' extension; and one more before that, kept only if it is a known, non-encryption file
    ''' extension. Example: for a name ending .a.b.c where c is an encryption extension, b a mode
    ''' extension and a a book extension, the result is ".A.B.C". A name whose last extension is not
    ''' an encryption one gives an empty string.
    ''' </summary>
    Private Function DameExtensionesOriginalesFichero(ByVal NombreFicheroOriginal As String) As String
        Dim NombreTemporal As String
        Dim ExtensionTemporal As String
        Dim ExtensionOriginal As String = String.Empty
        Dim pos As Integer

        DameExtensionesOriginalesFichero = String.Empty
        Try
            If Formato.ValorNulo(NombreFicheroOriginal) Then
                DameExtensionesOriginalesFichero = ExtensionOriginal
                Exit Function
            End If

            NombreTemporal = NombreFicheroOriginal
            ' GetExtension includes the leading dot, which is why each lookup below starts at
            ' index 1.
            ExtensionTemporal = System.IO.Path.GetExtension(NombreTemporal).ToUpper
            If ExtensionTemporal = String.Empty Then
                Exit Function
            End If
            pos = kLegalizacion.DameIndiceDeExtensionFicheroSegunExtension(ExtensionTemporal.Substring(1, ExtensionTemporal.Length - 1))
            If pos = -1 Then
                Exit Function
            End If
            If kLegalizacion.ExtensionesFicheros(pos).EsDeEncriptacion = False Then
                Exit Function
            End If
            ExtensionOriginal = ExtensionTemporal
            NombreTemporal = System.IO.Path.GetFileNameWithoutExtension(NombreTemporal)
            ExtensionTemporal = System.IO.Path.GetExtension(NombreTemporal).ToUpper
            If ExtensionTemporal = String.Empty Then
                DameExtensionesOriginalesFichero = ExtensionOriginal
                Exit Function
            End If
            ' When the second-to-last extension is not a mode extension, it is treated below as
            ' the possible original file extension instead.
            If kLegalizacion.ExtensionEsDeModoEncriptacion(ExtensionTemporal.Substring(1, ExtensionTemporal.Length - 1)) Then
                ExtensionOriginal = ExtensionTemporal & ExtensionOriginal
                NombreTemporal = System.IO.Path.GetFileNameWithoutExtension(NombreTemporal)
                ExtensionTemporal = System.IO.Path.GetExtension(NombreTemporal).ToUpper
                If ExtensionTemporal = String.Empty Then
                    DameExtensionesOriginalesFichero = ExtensionOriginal
                    Exit Function
                End If
            End If
            ' An unknown or encryption extension in this position is not part of the original
            ' name, so the chain gathered so far is returned.
            pos = kLegalizacion.DameIndiceDeExtensionFicheroSegunExtension(ExtensionTemporal.Substring(1, ExtensionTemporal.Length - 1))
            If pos = -1 Then
                DameExtensionesOriginalesFichero = ExtensionOriginal
                Exit Function
            End If
            If kLegalizacion.ExtensionesFicheros(pos).EsDeEncriptacion = True Then
                DameExtensionesOriginalesFichero = ExtensionOriginal
                Exit Function
            End If
            ExtensionOriginal = ExtensionTemporal & ExtensionOriginal
            DameExtensionesOriginalesFichero = ExtensionOriginal
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in order and translates the failures into MensajesReglas. A structural
    ''' failure skips everything else. The questionnaire's primary rules, the on-disk book parse and
    ''' the in-memory book and file rules each make the result NoValida. Implicit questionnaire
    ''' rules only downgrade it to ValidaConAvisos.
    ''' </summary>
    Public Function Valida() As kLegalizacion.enumResultadoValidacion
        Dim ResultadoValidacion As Boolean = True
        Dim ValidacionesSinAvisos As Boolean = True
        InicializaValidaciones()
        If Not ValidarEstructura() Then
            ResultadoValidacion = False
        Else
            If Not ValidarPrimariasCuestionario() Then
                ResultadoValidacion = False
            End If
            ' Book and file rules run only if DATOS.TXT and NOMBRES.TXT parse; the in-memory
            ' checks would otherwise judge data that may not match the disk.
            If ValidarCargaLibros() Then
                If Not ValidarPrimariasLibros() Then
                    ResultadoValidacion = False
                End If
                If Not ValidarPrimariasTodosLosLibros() Then
                    ResultadoValidacion = False
                End If
                If Not ValidarPrimariasTodosLosFicheros() Then
                    ResultadoValidacion = False
                End If
            Else
                ResultadoValidacion = False
            End If
            ' Implicit rules are warnings: they never make the result NoValida on their own.
            If Not ValidarImplicitasCuestionario() Then
                ValidacionesSinAvisos = False
            End If
        End If
        ' Runs even after a structural failure, so the caller always gets messages for the
        ' failures recorded so far.
        TraduceValidaciones()
        If ResultadoValidacion = False Then
            Return kLegalizacion.enumResultadoValidacion.NoValida
        End If
        If ValidacionesSinAvisos = False Then
            Return kLegalizacion.enumResultadoValidacion.ValidaConAvisos
        End If
        Return kLegalizacion.enumResultadoValidacion.Valida
    End Function

    ''' <summary>
    ''' Only checks that NOMBRES.TXT and DATOS.TXT exist; DESC.TXT is optional.
    ''' </summary>
    Private Function ValidarEstructura() As Boolean
        ValidarEstructura = False
        Try
            ValidacionesEstructuraNoCumple = Nothing
            If Not System.IO.File.Exists(PathFicheroNombres) Or Not System.IO.File.Exists(PathFicheroDatos) Then
                AniadeValidacionEstructuraNoCumplida(kLegalizacion.enumValidacionesEstructura.FaltanFicherosObligatorios)
            End If
            If ValidacionesEstructuraNoCumple Is Nothing Then
                ValidarEstructura = True
            End If
        Catch exc As Exception
            AniadeValidacionEstructuraNoCumplida(kLegalizacion.enumValidacionesEstructura.Excepcion)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Grows the structure failure array by one element. The other Aniade... helpers follow the
    ''' same pattern for their own arrays, so the first failure turns Nothing into a one-element
    ''' array.
    ''' </summary>
    Private Sub AniadeValidacionEstructuraNoCumplida(ByVal ValidacionNoCumplida As kLegalizacion.enumValidacionesEstructura)
        Dim NVE As Integer = 0
        If Not ValidacionesEstructuraNoCumple Is Nothing Then
            NVE = ValidacionesEstructuraNoCumple.Length
        End If
        NVE = NVE + 1
        ReDim Preserve ValidacionesEstructuraNoCumple(NVE - 1)
        ValidacionesEstructuraNoCumple(NVE - 1) = ValidacionNoCumplida
    End Sub
    ''' <summary>
    ''' Checks the required fields of the presentation: name, NIF, address, city, a province code
    ''' that exists in the "Provincias" master table and a request date in the ddMMyyyy form
    ''' accepted by ComprobarFecha. The registry description is required outside Dll mode.
    ''' </summary>
    Private Function ValidarPrimariasCuestionario() As Boolean
        ValidarPrimariasCuestionario = False
        Try
            ValidacionesPrimariasCuestionarioNoCumple = Nothing

            If Modo <> enumModo.Dll Then
                If Formato.ValorNulo(Presentacion.RegistroMercantilDestinoDescripcion) Then
                    AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.RegistroMercantilFalta)
                End If
            End If
            If Formato.ValorNulo(Presentacion.NombreSociedadoEmpresario) Then
                AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.NombredelEmpresarioFalta)
            End If
            If Formato.ValorNulo(Presentacion.NifCif) Then
                AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.NIFdelEmpresarioFalta)
            End If
            If Formato.ValorNulo(Presentacion.Domicilio) Then
                AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.DomiciliodelEmpresarioFalta)
            End If
            If Formato.ValorNulo(Presentacion.Ciudad) Then
                AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.CiudaddelEmpresarioFalta)
            End If
            If Formato.ValorNulo(Presentacion.ProvinciaCodigo) Then
                AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.ProvinciadelEmpresarioFalta)
            Else
                Dim VarObjectoValidacion As New MaestroCodigoDescripcion("Provincias")
                If Not VarObjectoValidacion.ExisteCodigo(Presentacion.ProvinciaCodigo) Then
                    AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.ProvinciadelEmpresarioNovalida)
                End If
            End If
            If Formato.ValorNulo(Presentacion.FechaSolicitud) Then
                AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.FechadelaSolicitudFalta)
            Else
                Dim CadenaFecha As String = Presentacion.FechaSolicitud
                Dim Fecha As Date = Nothing
                If Not ComprobarFecha(CadenaFecha, Fecha) Then
                    AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.FechaSolicitudNoValida)
                End If
            End If
            ' Under the new rules, outside Dll mode, the registry description must also exist in
            ' the "Registros" master table.
            If Datos.Formato = kLegalizacion.enumFormato.Legalia2 Or MGeneral.Configuracion.AplicarNuevasReglasAVersionLegalia Then
                If Me.Modo <> enumModo.Dll Then
                    Dim VarObjectoValidacion As New MaestroCodigoDescripcion("Registros")
                    If Not VarObjectoValidacion.ExisteDescripcion(Presentacion.RegistroMercantilDestinoDescripcion) Then
                        AniadeValidacionPrimariaCuestionarioNoCumplida(kLegalizacion.enumValidacionesPrimariasCuestionario.NombreRegistroMercantilInexistente)
                    End If
                End If
            End If
            If ValidacionesPrimariasCuestionarioNoCumple Is Nothing Then
                ValidarPrimariasCuestionario = True
            End If
        Catch exc As Exception
            ' An exception here is recorded as a structure failure, so Valida still returns
            ' NoValida.
            AniadeValidacionEstructuraNoCumplida(kLegalizacion.enumValidacionesEstructura.Excepcion)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    Private Sub AniadeValidacionPrimariaCuestionarioNoCumplida(ByVal ValidacionNoCumplida As kLegalizacion.enumValidacionesPrimariasCuestionario)
        Dim NVE As Integer = 0
        If Not ValidacionesPrimariasCuestionarioNoCumple Is Nothing Then
            NVE = ValidacionesPrimariasCuestionarioNoCumple.Length
        End If
        NVE = NVE + 1
        ReDim Preserve ValidacionesPrimariasCuestionarioNoCumple(NVE - 1)
        ValidacionesPrimariasCuestionarioNoCumple(NVE - 1) = ValidacionNoCumplida
    End Sub
    ''' <summary>
    ''' Warning-level checks. Surnames are required only for natural persons, and the registry
    ''' volume, folio and sheet must be present. A NIF that is filled in must pass
    ''' Formato.ValidaCifNif. The postal code must be five digits and, when a province code is set,
    ''' begin with it.
    ''' </summary>
    Private Function ValidarImplicitasCuestionario() As Boolean
        Dim ResultadoImplicita As Boolean
        Dim Cod_Postal_Codigo As String
        Dim EsPersonaJuridica As Boolean

        ValidarImplicitasCuestionario = False

        Try
            ValidacionesImplicitasCuestionarioNoCumple = Nothing
            EsPersonaJuridica = False
            ' "J" marks a legal person. With no stored type, a NIF that Formato.EsCifDeEmpresa
            ' accepts also counts as one, so the surname checks are skipped.
            If Datos.TipoPersona = "J" Then
                EsPersonaJuridica = True
            Else
                If Formato.ValorNulo(Datos.TipoPersona) AndAlso Formato.ValorNulo(Presentacion.NifCif) = False Then
                    If Formato.EsCifDeEmpresa(Presentacion.NifCif) Then
                        EsPersonaJuridica = True
                    End If
                End If
            End If
            If Not EsPersonaJuridica Then
                If Formato.ValorNulo(Presentacion.Apellido1) Then
                    AniadeValidacionImplicitaCuestionarioNoCumplida(kLegalizacion.enumValidacionesImplicitasCuestionario.PrimerApellidodelEmpresarioFalta)
                End If
                If Formato.ValorNulo(Presentacion.Apellido2) Then
                    AniadeValidacionImplicitaCuestionarioNoCumplida(kLegalizacion.enumValidacionesImplicitasCuestionario.SegundoApellidodelEmpresarioFalta)
                End If
            End If
            If Formato.ValorNulo(Presentacion.DatosRegistralesTomo) Then
                AniadeValidacionImplicitaCuestionarioNoCumplida(kLegalizacion.enumValidacionesImplicitasCuestionario.TomoDatosRegistralesFalta)
            End If
            If Formato.ValorNulo(Presentacion.DatosRegistralesFolio) Then
                AniadeValidacionImplicitaCuestionarioNoCumplida(kLegalizacion.enumValidacionesImplicitasCuestionario.FolioDatosRegistralesFalta)
            End If
            If Formato.ValorNulo(Presentacion.DatosRegistralesHoja) Then
                AniadeValidacionImplicitaCuestionarioNoCumplida(kLegalizacion.enumValidacionesImplicitasCuestionario.HojaRegistralDatosRegistralesFalta)
            End If
            If Not Formato.ValorNulo(Presentacion.NifCif) Then
                If Not Formato.ValidaCifNif(Presentacion.NifCif) Then
                    AniadeValidacionImplicitaCuestionarioNoCumplida(kLegalizacion.enumValidacionesImplicitasCuestionario.NIFNoValido)
                End If
            End If
            ' The postal code checks are chained so that each later test runs only if the earlier
            ' ones passed, which protects the Substring call from short or empty values.
            ResultadoImplicita = True
            If Formato.ValorNulo(Presentacion.CodigoPostal) Then
                ResultadoImplicita = False
            End If
            If ResultadoImplicita AndAlso Not IsNumeric(Presentacion.CodigoPostal) Then
                ResultadoImplicita = False
            End If
            If ResultadoImplicita AndAlso Presentacion.CodigoPostal.Length <> 5 Then
                ResultadoImplicita = False
            End If
            ' Example: postal code "12345" with province code "12" passes; with province "13" it
            ' is reported as CodigoPostalNoValido.
            If ResultadoImplicita Then
                Cod_Postal_Codigo = Presentacion.CodigoPostal.Substring(0, 2)
                If Not Formato.ValorNulo(Presentacion.ProvinciaCodigo) Then
                    If Cod_Postal_Codigo <> Presentacion.ProvinciaCodigo Then
                        ResultadoImplicita = False
                    End If
                End If
            End If
            If Not ResultadoImplicita Then
                AniadeValidacionImplicitaCuestionarioNoCumplida(kLegalizacion.enumValidacionesImplicitasCuestionario.CodigoPostalNoValido)
            End If
            If ValidacionesImplicitasCuestionarioNoCumple Is Nothing Then
                ValidarImplicitasCuestionario = True
            End If
        Catch exc As Exception
            AniadeValidacionEstructuraNoCumplida(kLegalizacion.enumValidacionesEstructura.Excepcion)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    Private Sub AniadeValidacionImplicitaCuestionarioNoCumplida(ByVal ValidacionNoCumplida As kLegalizacion.enumValidacionesImplicitasCuestionario)
        Dim NVE As Integer = 0
        If Not ValidacionesImplicitasCuestionarioNoCumple Is Nothing Then
            NVE = ValidacionesImplicitasCuestionarioNoCumple.Length
        End If
        NVE = NVE + 1
        ReDim Preserve ValidacionesImplicitasCuestionarioNoCumple(NVE - 1)
        ValidacionesImplicitasCuestionarioNoCumple(NVE - 1) = ValidacionNoCumplida
    End Sub
    ''' <summary>
    ''' Reparses DATOS.TXT and NOMBRES.TXT from disk with the same rules as CargaLibros but builds
    ''' nothing, recording the first structural problem as a books-level failure. It also fails when
    ''' a file has no usable number (02), or when NOMBRES.TXT holds more non-blank names than
    ''' DATOS.TXT has files.
    ''' </summary>
    Private Function ValidarCargaLibros() As Boolean
        Dim FicheroDatosE As Integer
        Dim FicheroNombresE As Integer
        Dim LineaFicheroDatos As String
        Dim CodigoNumerico As String
        Dim ContenidoLinea As String
        Dim CodigoFicheroTemp As String
        Dim PropiedadTemp As String
        Dim ValorPropiedadTemp As String
        Dim NumeroCodigosFicheroTemp As Integer = 0
        Dim IdentificadorTemp As String = String.Empty
        Dim TipoLibroAnterior As kLegalizacion.enumTipoLibro = Nothing
        Dim TipoLibroActual As kLegalizacion.enumTipoLibro = Nothing
        Dim LineaFicheroDatosLibro As String = String.Empty
        Dim ObjetoFicheroLibroTemp As cFicheroLibro = Nothing
        Dim Hallado501 As Boolean = False

        ValidarCargaLibros = False

        Try
            _ValidaCargaDeLibros = False
            If Not ValidarEstructura() Then
                Exit Function
            End If
            FicheroDatosE = FreeFile()
            FileOpen(FicheroDatosE, PathFicheroDatos, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            FicheroNombresE = FreeFile()
            FileOpen(FicheroNombresE, PathFicheroNombres, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Dim lineaFicheroAuxiliar As String
            Do While Not EOF(FicheroDatosE)
                LineaFicheroDatos = LineInput(FicheroDatosE).Trim
                If LineaFicheroDatos.Length > 0 Then
                    CodigoNumerico = LineaFicheroDatos.Substring(0, 3)
                    ContenidoLinea = LineaFicheroDatos.Substring(3, (LineaFicheroDatos.Length - 3))
                    ' Unlike CargaLibros, the count on the 501 line is not converted or compared
                    ' here.
                    If CodigoNumerico = "501" Then
                        Hallado501 = True
                    End If
                    If Hallado501 = True And CodigoNumerico >= "001" And CodigoNumerico <= "135" Then
                        CodigoFicheroTemp = ContenidoLinea.Substring(0, 2)
                        ValorPropiedadTemp = ContenidoLinea.Substring(2, (ContenidoLinea.Length - 2))
                        PropiedadTemp = CodigoNumerico
                        If PropiedadTemp <> IdentificadorTemp Then
                            If IdentificadorTemp <> String.Empty Then
                                ' A file is checked for a number only once its whole run has been
                                ' read, that is when the next run starts or after the loop for the
                                ' last file.
                                If ObjetoFicheroLibroTemp.Numero = 0 Then
                                    AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.InsuficientesDatos)
                                    Exit Function
                                End If
                            End If
                            IdentificadorTemp = PropiedadTemp
                            NumeroCodigosFicheroTemp = NumeroCodigosFicheroTemp + 1
                            If PropiedadTemp <> (NumeroCodigosFicheroTemp.ToString).PadLeft(3, "0"c) Then
                                AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.NoCoincideLaSecuencia)
                                Exit Function
                            End If
                            If CodigoFicheroTemp <> "01" Then
                                AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.InsuficientesDatos)
                                Exit Function
                            End If
                            LineaFicheroDatosLibro = String.Empty
                            If Not EOF(FicheroNombresE) Then
                                lineaFicheroAuxiliar = LineInput(FicheroNombresE).Trim
                                If Not Formato.ValorNulo(lineaFicheroAuxiliar) Then
                                    LineaFicheroDatosLibro = lineaFicheroAuxiliar
                                End If
                            End If
                            If LineaFicheroDatosLibro = String.Empty Then
                                AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExistenLibrosDeTipoError)
                                Exit Function
                            End If
                            TipoLibroActual = cLibro.ObtenerTipoLibroSegunNombreFichero(LineaFicheroDatosLibro)
                            If TipoLibroActual = Nothing Then
                                AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.TipoLibroInexistente)
                                Exit Function
                            End If
                            ObjetoFicheroLibroTemp = New cFicheroLibro
                            ObjetoFicheroLibroTemp.NombreFichero = LineaFicheroDatosLibro
                            ObjetoFicheroLibroTemp.PathFichero = System.IO.Path.Combine(_PathDatos, LineaFicheroDatosLibro)
                        End If
                        ' Book grouping is only tracked here, since no books are built during this
                        ' parse.
                        If TipoLibroActual <> TipoLibroAnterior Then
                            TipoLibroAnterior = TipoLibroActual
                        End If
                        Select Case CodigoFicheroTemp
                            Case "01"
                                ObjetoFicheroLibroTemp.Descripcion = ValorPropiedadTemp
                            Case "02"
                                If IsNumeric(ValorPropiedadTemp) Then
                                    ObjetoFicheroLibroTemp.Numero = CInt(ValorPropiedadTemp)
                                End If
                            Case "03"
                                ObjetoFicheroLibroTemp.FechaApertura = ValorPropiedadTemp
                            Case "04"
                                ObjetoFicheroLibroTemp.FechaCierre = ValorPropiedadTemp
                            Case "05"
                            Case "06"
                                ObjetoFicheroLibroTemp.Huella = ValorPropiedadTemp
                        End Select
                    End If
                End If
            Loop
            If IdentificadorTemp <> String.Empty Then
                If ObjetoFicheroLibroTemp.Numero = 0 Then
                    AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.InsuficientesDatos)
                    Exit Function
                End If
            End If
            Dim ContLibros As Integer = 0

            LineaFicheroDatosLibro = String.Empty
            ' Any remaining non-blank name means NOMBRES.TXT lists more files than DATOS.TXT
            ' describes.
            Do While Not EOF(FicheroNombresE)
                lineaFicheroAuxiliar = LineInput(FicheroNombresE).Trim
                If Not Formato.ValorNulo(lineaFicheroAuxiliar) Then
                    ContLibros = ContLibros + 1
                    Exit Do
                End If
            Loop
            If ContLibros > 0 Then
                AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.DiferenteNumeroLibros)
                Exit Function
            End If
            _ValidaCargaDeLibros = True
            ValidarCargaLibros = True
        Catch exc As Exception
            AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExcepcionEnLaCargaLibros)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        Finally
            Try
                FileClose(FicheroDatosE)
            Catch ex As Exception
            End Try
            Try
                FileClose(FicheroNombresE)
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Fails when there is no book. Records ExistenLibrosDeTipoError for the first file without a
    ''' name. Under the new rules it also fails when the earliest opening and the latest closing
    ''' date lie a year or more apart.
    ''' </summary>
    Private Function ValidarPrimariasLibros() As Boolean
        Dim MenorFechaApertura As Date
        Dim MayorFechaCierre As Date

        ValidarPrimariasLibros = False
        Try
            ValidacionesPrimariasLibrosNoCumple = Nothing
            If _NumeroLibros = 0 Then
                AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.NingunLibroParaLegalizar)
                Exit Function
            End If

            Dim i, j As Integer
            Dim existentiposerror As Boolean
            ' existentiposerror starts False by default and stops both loops after the first
            ' unnamed file, so the failure is recorded only once.
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If Libros(i).Ficheros(j).NombreFichero = String.Empty Then
                        AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExistenLibrosDeTipoError)
                        existentiposerror = True
                        Exit For
                    End If
                Next
                If existentiposerror = True Then Exit For
            Next
            If Datos.Formato = kLegalizacion.enumFormato.Legalia2 Or MGeneral.Configuracion.AplicarNuevasReglasAVersionLegalia Then
                MenorFechaApertura = Me.MenorFechaApertura()
                MayorFechaCierre = Me.MayorFechaCierre
                ' MayorFechaCierre returns Date.MinValue when no date parses, which equals Nothing
                ' for a Date. Example: an opening on day 1 of month 1 of a year and a closing on
                ' the same day a year later are flagged, while a closing on day 31 of month 12 of
                ' the first year passes.
                If MenorFechaApertura <> Date.MaxValue And MayorFechaCierre <> Nothing Then
                    Dim FechaTemporal As Date = MenorFechaApertura.AddYears(1)
                    If MayorFechaCierre >= FechaTemporal Then
                        AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExistenEjerciciosDistintos)
                    End If
                End If
            End If
            If ValidacionesPrimariasLibrosNoCumple Is Nothing Then
                ValidarPrimariasLibros = True
            End If
        Catch exc As Exception
            AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExcepcionEnLaCargaLibros)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    Private Sub AniadeValidacionPrimariaLibrosNoCumplida(ByVal ValidacionNoCumplida As kLegalizacion.enumValidacionesPrimariasLibros)
        Dim NVE As Integer = 0
        If Not ValidacionesPrimariasLibrosNoCumple Is Nothing Then
            NVE = ValidacionesPrimariasLibrosNoCumple.Length
        End If
        NVE = NVE + 1
        ReDim Preserve ValidacionesPrimariasLibrosNoCumple(NVE - 1)
        ValidacionesPrimariasLibrosNoCumple(NVE - 1) = ValidacionNoCumplida
    End Sub
    ''' <summary>
    ''' Validates every book without stopping at the first failure, so all books get their failure
    ''' arrays filled.
    ''' </summary>
    Private Function ValidarPrimariasTodosLosLibros() As Boolean
        Dim i As Integer
        Dim ResultadoPrimaria As Boolean = True

        ValidarPrimariasTodosLosLibros = False
        Try
            For i = 0 To _NumeroLibros - 1
                If Not ValidarPrimariasLibro(i) Then
                    ResultadoPrimaria = False
                End If
            Next
            If ResultadoPrimaria Then
                ValidarPrimariasTodosLosLibros = True
            End If
        Catch exc As Exception
            AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExcepcionEnLaCargaLibros)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' A book starting above number 1 needs a valid closing date for the last legalised book. A
    ''' book with more than nine files is also rejected.
    ''' </summary>
    Private Function ValidarPrimariasLibro(ByVal indicelibro As Integer) As Boolean
        ValidarPrimariasLibro = False
        Try
            Libros(indicelibro).ValidacionesPrimariasNoCumple = Nothing

            ' Reads the first file directly, so the book is expected to hold at least one file, as
            ' QuitaFichero ensures.
            If Libros(indicelibro).Ficheros(0).Numero > 1 Then
                If Libros(indicelibro).FechaCierreUltimoLegalizado = String.Empty Then
                    AniadeValidacionPrimariaLibroNoCumplida(indicelibro, kLegalizacion.enumValidacionesPrimariasLibro.FechaCierreULtimoLegalizadoFalta)
                Else
                    Dim CadenaFecha As String = Libros(indicelibro).FechaCierreUltimoLegalizado
                    Dim Fecha As Date = Nothing
                    If Not ComprobarFecha(CadenaFecha, Fecha) Then
                        AniadeValidacionPrimariaLibroNoCumplida(indicelibro, kLegalizacion.enumValidacionesPrimariasLibro.FechaCierreULtimoLegalizadoNoValida)
                    End If
                End If
            End If
            If Libros(indicelibro).NumeroFicheros > 9 Then
                AniadeValidacionPrimariaLibroNoCumplida(indicelibro, kLegalizacion.enumValidacionesPrimariasLibro.DemasiadosFicheros)
            End If
            If Libros(indicelibro).ValidacionesPrimariasNoCumple Is Nothing Then
                ValidarPrimariasLibro = True
            End If
        Catch exc As Exception
            AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExcepcionEnLaCargaLibros)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    Private Sub AniadeValidacionPrimariaLibroNoCumplida(ByVal indicelibro As Integer, ByVal ValidacionNoCumplida As kLegalizacion.enumValidacionesPrimariasLibro)
        Dim NVE As Integer = 0
        If Not Libros(indicelibro).ValidacionesPrimariasNoCumple Is Nothing Then
            NVE = Libros(indicelibro).ValidacionesPrimariasNoCumple.Length
        End If
        NVE = NVE + 1
        ReDim Preserve Libros(indicelibro).ValidacionesPrimariasNoCumple(NVE - 1)
        Libros(indicelibro).ValidacionesPrimariasNoCumple(NVE - 1) = ValidacionNoCumplida
    End Sub
    ''' <summary>
    ''' Validates every file of every book without stopping early, so each file's failure array
    ''' reflects its own problems.
    ''' </summary>
    Private Function ValidarPrimariasTodosLosFicheros() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim ResultadoPrimaria As Boolean = True

        ValidarPrimariasTodosLosFicheros = False
        Try
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If Not ValidarPrimariasFichero(i, j) Then
                        ResultadoPrimaria = False
                    End If
                Next
            Next
            If ResultadoPrimaria Then
                ValidarPrimariasTodosLosFicheros = True
            End If
        Catch exc As Exception
            AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExcepcionEnLaCargaLibros)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    ''' <summary>
    ''' Collects every rule a file breaks. The dates must parse, opening must not be after closing,
    ''' and opening must not precede the book's last legalised closing date. The file needs a
    ''' positive number, a name, an existing path, an allowed extension and a number matching the
    ''' one in its name. In Recepcion mode the recomputed hash must equal HuellaManual.
    ''' </summary>
    Private Function ValidarPrimariasFichero(ByVal indicelibro As Integer, ByVal indicefichero As Integer) As Boolean
        Dim FechaApertura As Date
        Dim FechaCierre As Date
        Dim FechaCierreUltimoLegalizado As Date
        Dim FechaApertura_MenorQ_FechaCierreAnterior As Date

        ValidarPrimariasFichero = False

        Try
            Libros(indicelibro).Ficheros(indicefichero).ValidacionesPrimariasNoCumple = Nothing
            If Not ComprobarFecha(Libros(indicelibro).Ficheros(indicefichero).FechaApertura, FechaApertura) Then
                AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.FechaAperturaNoValida)
            End If
            If Not ComprobarFecha(Libros(indicelibro).Ficheros(indicefichero).FechaCierre, FechaCierre) Then
                AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.FechaCierreNoValida)
            End If

            If Libros(indicelibro).Ficheros(indicefichero).Numero <= 0 Then
                AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.InsuficientesDatos)
            End If
            If Libros(indicelibro).Ficheros(indicefichero).NombreFichero = String.Empty Then
                AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.EsDeTipoError)
            Else
                If Not System.IO.File.Exists(Libros(indicelibro).Ficheros(indicefichero).PathFichero) Then
                    AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.FicheroInexistente)
                End If
                If Libros(indicelibro).Ficheros(indicefichero).TipoExtensionFichero = kLegalizacion.enumExtensionFichero.ERR Then
                    AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.ExtensionFicheroNoPermitida)
                End If
                If Libros(indicelibro).Ficheros(indicefichero).Numero <> Libros(indicelibro).Ficheros(indicefichero).NumeroSegunNombre Then
                    AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.NumeroLibroDiferente)
                End If
                ' Only Recepcion adds a check; the other modes are listed with no checks so every
                ' mode is handled explicitly.
                Select Case _Modo
                    Case enumModo.Normal
                    Case enumModo.Recepcion
                        If Libros(indicelibro).Ficheros(indicefichero).HuellaManual <> Libros(indicelibro).Ficheros(indicefichero).HuellaCalculada Then
                            AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.HuellaIncorrecta)
                        End If
                    Case enumModo.SoloReenviar
                    Case enumModo.SoloLectura
                    Case enumModo.Dll
                End Select
            End If
            ' A failed ComprobarFecha leaves the date as Nothing, so the date comparisons below
            ' are skipped for unparsable dates rather than reported twice.
            If Not FechaApertura = Nothing Then
                If Not FechaCierre = Nothing Then
                    If FechaApertura > FechaCierre Then
                        AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.FechaAperturaMayorFechaCierre)
                    End If
                End If
                ' The book-level date is optional here. It is compared only when it parses, and
                ' ValidarPrimariasLibro reports its absence where it is required.
                If ComprobarFecha(Libros(indicelibro).FechaCierreUltimoLegalizado, FechaCierreUltimoLegalizado) Then
                    If FechaApertura < FechaCierreUltimoLegalizado Then
                        AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.FechaAperturaMenorFechaCierreUltimoLegalizado)
                    End If
                End If

            End If

            If Datos.Formato = kLegalizacion.enumFormato.Legalia2 Or MGeneral.Configuracion.AplicarNuevasReglasAVersionLegalia Then

                ' For books that check overlaps, a file may not open before the previous file of
                ' the same book closed.
                If Libros(indicelibro).ComprobarSolapamientoFechasAperturaYCierre Then
                    If Not FechaApertura = Nothing Then
                        If indicefichero > 0 Then
                            If ComprobarFecha(Libros(indicelibro).Ficheros(indicefichero - 1).FechaCierre, FechaApertura_MenorQ_FechaCierreAnterior) Then
                                If FechaApertura < FechaApertura_MenorQ_FechaCierreAnterior Then
                                    AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.FechaAperturaMenorFechaCierreAnterior)
                                End If
                            End If
                        End If
                    End If
                End If
                ' Under the new rules a type and number pair must be unique across all books. Both
                ' files of a duplicate pair are flagged, since each file is checked against all
                ' the others.
                For indicelibroaux = 0 To _NumeroLibros - 1
                    For indiceficheroaux = 0 To Libros(indicelibroaux).NumeroFicheros - 1
                        If indicelibroaux <> indicelibro Or indiceficheroaux <> indicefichero Then
                            If Libros(indicelibroaux).TipoLibro = Libros(indicelibro).TipoLibro Then
                                If Libros(indicelibroaux).Ficheros(indiceficheroaux).Numero = Libros(indicelibro).Ficheros(indicefichero).Numero Then
                                    AniadeValidacionPrimariaFicheroNoCumplida(indicelibro, indicefichero, kLegalizacion.enumValidacionesPrimariasFichero.TipoLibroNumeroRepetido)
                                End If
                            End If
                        End If
                    Next
                Next
            End If
            If Libros(indicelibro).Ficheros(indicefichero).ValidacionesPrimariasNoCumple Is Nothing Then
                ValidarPrimariasFichero = True
            End If
        Catch exc As Exception
            AniadeValidacionPrimariaLibrosNoCumplida(kLegalizacion.enumValidacionesPrimariasLibros.ExcepcionEnLaCargaLibros)
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function
    Private Sub AniadeValidacionPrimariaFicheroNoCumplida(ByVal indicelibro As Integer, ByVal indicefichero As Integer, ByVal ValidacionNoCumplida As kLegalizacion.enumValidacionesPrimariasFichero)
        Dim NVE As Integer = 0
        If Not Libros(indicelibro).Ficheros(indicefichero).ValidacionesPrimariasNoCumple Is Nothing Then
            NVE = Libros(indicelibro).Ficheros(indicefichero).ValidacionesPrimariasNoCumple.Length
        End If
        NVE = NVE + 1
        ReDim Preserve Libros(indicelibro).Ficheros(indicefichero).ValidacionesPrimariasNoCumple(NVE - 1)
        Libros(indicelibro).Ficheros(indicefichero).ValidacionesPrimariasNoCumple(NVE - 1) = ValidacionNoCumplida
    End Sub
    ''' <summary>
    ''' Turns every failure code into a MensajesReglas entry through the language texts. Structure,
    ''' primary questionnaire, book and file failures become errors, and implicit questionnaire
    ''' failures become warnings. The messages are ordered by level, with each book's own messages
    ''' followed by those of its files.
    ''' </summary>
    Private Sub TraduceValidaciones()
        Dim indicevalidacion As Integer
        Dim campofoco As String
        Dim codigoretorno As String = String.Empty
        Dim mensaje As String
        Dim ContadorMensajes As Integer
        Dim i, j As Integer

        Try
            campofoco = String.Empty
            codigoretorno = String.Empty
            mensaje = String.Empty
            ContadorMensajes = 0
            MensajesReglas = Nothing
            If Not ValidaEstructura Then
                For indicevalidacion = 0 To ValidacionesEstructuraNoCumple.Length - 1
                    MGeneral.Idioma.ObtenerDatosMensajeReglas(ObjetosIdioma.TipoMensajesReglas.Estructura.ToString, ValidacionesEstructuraNoCumple(indicevalidacion), mensaje, campofoco, codigoretorno)
                    AniadeMensaje(ContadorMensajes, MensajesReglasC.enumGrado.EsError, campofoco, mensaje, codigoretorno, MensajesReglasC.enumOrigen.Estructura)
                Next
            End If
            If Not ValidaPrimariasCuestionario Then
                For indicevalidacion = 0 To ValidacionesPrimariasCuestionarioNoCumple.Length - 1
                    MGeneral.Idioma.ObtenerDatosMensajeReglas(ObjetosIdioma.TipoMensajesReglas.PrimariasCuestionario.ToString, ValidacionesPrimariasCuestionarioNoCumple(indicevalidacion), mensaje, campofoco, codigoretorno)
                    AniadeMensaje(ContadorMensajes, MensajesReglasC.enumGrado.EsError, campofoco, mensaje, codigoretorno, MensajesReglasC.enumOrigen.PrimariasCuestionario)
                Next
            End If
            ' PrimariasLibros
            If Not ValidaPrimariasLibros Then
                For indicevalidacion = 0 To ValidacionesPrimariasLibrosNoCumple.Length - 1
                    MGeneral.Idioma.ObtenerDatosMensajeReglas(ObjetosIdioma.TipoMensajesReglas.PrimariasLibros.ToString, ValidacionesPrimariasLibrosNoCumple(indicevalidacion), mensaje, campofoco, codigoretorno)
                    AniadeMensaje(ContadorMensajes, MensajesReglasC.enumGrado.EsError, campofoco, mensaje, codigoretorno, MensajesReglasC.enumOrigen.PrimariasLibros)
                Next
            End If
            For i = 0 To _NumeroLibros - 1
                ' PrimariasLibro
                If Not Libros(i).ValidaPrimarias Then
                    For indicevalidacion = 0 To Libros(i).ValidacionesPrimariasNoCumple.Length - 1
                        MGeneral.Idioma.ObtenerDatosMensajeReglas(ObjetosIdioma.TipoMensajesReglas.PrimariasLibro.ToString, Libros(i).ValidacionesPrimariasNoCumple(indicevalidacion), mensaje, campofoco, codigoretorno)
                        Dim pos As Integer = kLegalizacion.DameIndiceDeTipoLibro(Libros(i).TipoLibro)
                        ' Book messages take the type's description as placeholder {0}.
                        mensaje = String.Format(mensaje, kLegalizacion.Tiposlibros(pos).Descripcion)
                        AniadeMensaje(ContadorMensajes, MensajesReglasC.enumGrado.EsError, campofoco, mensaje, codigoretorno, MensajesReglasC.enumOrigen.PrimariasLibros)
                    Next
                End If
                ' PrimariasFichero
                For j = 0 To Libros(i).NumeroFicheros - 1
                    If Not Libros(i).Ficheros(j).ValidaPrimarias Then
                        For indicevalidacion = 0 To Libros(i).Ficheros(j).ValidacionesPrimariasNoCumple.Length - 1
                            MGeneral.Idioma.ObtenerDatosMensajeReglas(ObjetosIdioma.TipoMensajesReglas.PrimariasFichero.ToString, Libros(i).Ficheros(j).ValidacionesPrimariasNoCumple(indicevalidacion), mensaje, campofoco, codigoretorno)
                            Dim pos As Integer = kLegalizacion.DameIndiceDeTipoLibro(Libros(i).TipoLibro)
                            ' File messages take the type description as {0} and the file number
                            ' as {1}. A missing file adds its path as {2}. An overlap adds the
                            ' previous file's number as {2}, though a first file (j = 0) gets no
                            ' third value.
                            Select Case Libros(i).Ficheros(j).ValidacionesPrimariasNoCumple(indicevalidacion)
                                Case kLegalizacion.enumValidacionesPrimariasFichero.FicheroInexistente
                                    mensaje = String.Format(mensaje, kLegalizacion.Tiposlibros(pos).Descripcion, Libros(i).Ficheros(j).Numero, Libros(i).Ficheros(j).PathFichero)
                                Case kLegalizacion.enumValidacionesPrimariasFichero.FechaAperturaMenorFechaCierreAnterior
                                    If j > 0 Then
                                        mensaje = String.Format(mensaje, kLegalizacion.Tiposlibros(pos).Descripcion, Libros(i).Ficheros(j).Numero, Libros(i).Ficheros(j - 1).Numero)
                                    Else
                                        mensaje = String.Format(mensaje, kLegalizacion.Tiposlibros(pos).Descripcion, Libros(i).Ficheros(j).Numero)
                                    End If
                                Case Else
                                    mensaje = String.Format(mensaje, kLegalizacion.Tiposlibros(pos).Descripcion, Libros(i).Ficheros(j).Numero)
                            End Select
                            AniadeMensaje(ContadorMensajes, MensajesReglasC.enumGrado.EsError, campofoco, mensaje, codigoretorno, MensajesReglasC.enumOrigen.PrimariasLibros)
                        Next
                    End If
                Next
            Next
            If Not ValidaImplicitasCuestionario Then
                ' ImplicitasCuestionario
                For indicevalidacion = 0 To ValidacionesImplicitasCuestionarioNoCumple.Length - 1
                    MGeneral.Idioma.ObtenerDatosMensajeReglas(ObjetosIdioma.TipoMensajesReglas.ImplicitasCuestionario.ToString, ValidacionesImplicitasCuestionarioNoCumple(indicevalidacion), mensaje, campofoco, codigoretorno)
                    AniadeMensaje(ContadorMensajes, MensajesReglasC.enumGrado.EsAviso, campofoco, mensaje, codigoretorno, MensajesReglasC.enumOrigen.ImplicitasCuestionario)
                Next
            End If
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one message and advances the caller's counter through ByRef, so the counter always
    ''' equals the array length.
    ''' </summary>
    Private Sub AniadeMensaje(ByRef ContadorMensajes As Integer, ByVal grado As MensajesReglasC.enumGrado, ByVal campofoco As String, ByVal mensaje As String, ByVal codigoretorno As String, ByVal origen As MensajesReglasC.enumOrigen)
        ContadorMensajes = ContadorMensajes + 1
        ReDim Preserve MensajesReglas(ContadorMensajes - 1)
        MensajesReglas(ContadorMensajes - 1) = New MensajesReglasC
        MensajesReglas(ContadorMensajes - 1).Grado = grado
        MensajesReglas(ContadorMensajes - 1).TextoMensaje = mensaje
        MensajesReglas(ContadorMensajes - 1).CampoFoco = campofoco
        MensajesReglas(ContadorMensajes - 1).CodigoRetorno = codigoretorno
        MensajesReglas(ContadorMensajes - 1).Origen = origen

    End Sub
    ''' <summary>
    ''' Accepts only an eight-character numeric string in ddMMyyyy form. Day and month are parsed
    ''' separately and passed to CDate as day/month/year, so the current culture decides how CDate
    ''' reads that order. Example: "07031999" is read as day 7, month 3, year 1999. On any failure
    ''' it returns False and leaves FechaResultante as Nothing.
    ''' </summary>
    Public Function ComprobarFecha(ByVal CadenaFecha As String, Optional ByRef FechaResultante As Date = Nothing) As Boolean
        ComprobarFecha = False
        FechaResultante = Nothing
        If Not Formato.ValorNulo(CadenaFecha) Then
            If CadenaFecha.Trim.Length = 8 Then
                If IsNumeric(CadenaFecha) Then
                    Dim dia As Integer = CInt(CadenaFecha.Substring(0, 2))
                    Dim mes As Integer = CInt(CadenaFecha.Substring(2, 2))
                    Dim anyo As Integer = CInt(CadenaFecha.Substring(4, 4))
                    ' The year must have four significant digits. Example: "01010099" gives the
                    ' year 99, whose text has two digits, so it is rejected.
                    If anyo.ToString.Length = 4 Then
                        Dim nuevafecha As Date
                        Try
                            ' Impossible days such as 31 in month 2 make CDate throw, which is
                            ' turned into a False result.
                            nuevafecha = CDate(dia.ToString & "/" & mes.ToString & "/" & anyo.ToString)
                        Catch ex As Exception
                            Exit Function
                        End Try
                        FechaResultante = nuevafecha
                        ComprobarFecha = True
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' The same parse as ComprobarFecha, usable without an instance. It returns Date.MinValue
    ''' (Nothing) instead of a flag, which callers such as MenorFechaApertura test for.
    ''' </summary>
    Public Shared Function DameFecha(ByVal CadenaFecha As String) As Date
        DameFecha = Nothing
        If Not Formato.ValorNulo(CadenaFecha) Then
            If CadenaFecha.Trim.Length = 8 Then
                If IsNumeric(CadenaFecha) Then
                    Dim dia As Integer = CInt(CadenaFecha.Substring(0, 2))
                    Dim mes As Integer = CInt(CadenaFecha.Substring(2, 2))
                    Dim anyo As Integer = CInt(CadenaFecha.Substring(4, 4))
                    If anyo.ToString.Length = 4 Then
                        Dim nuevafecha As Date
                        Try
                            nuevafecha = CDate(dia.ToString & "/" & mes.ToString & "/" & anyo.ToString)
                        Catch ex As Exception
                            Exit Function
                        End Try
                        DameFecha = nuevafecha
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' The inverse of DameFecha: day and month are zero-padded to two digits and followed by the
    ''' year, giving ddMMyyyy. Example: day 5 of month 1 gives "0501" followed by the year.
    ''' </summary>
    Public Shared Function DameCadenaFecha(ByVal Fecha As Date) As String
        DameCadenaFecha = String.Empty
        If Not Formato.ValorNulo(Fecha) Then
            Dim cadenadia As String = Fecha.Day.ToString.PadLeft(2, "0"c)
            Dim cadenames As String = Fecha.Month.ToString.PadLeft(2, "0"c)
            Dim cadenaano As String = Fecha.Year.ToString
            Return cadenadia & cadenames & cadenaano
        End If
    End Function

    ''' <summary>
    ''' The existing instance PDF is deleted first, so a failed run never leaves a stale one behind.
    ''' The PDF is generated only when validation is not NoValida and the barcode font is installed;
    ''' ReportePreviewService produces it.
    ''' </summary>
    Public Function GeneraInstancia() As Boolean

        GeneraInstancia = False

        Try
            If vProgreso IsNot Nothing Then
                vProgreso.SiguienteProceso(1, MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.GenerandoPdfDeLaInstancia))
            End If
            Util.Ficheros.FicheroBorra(PathFicheroInstancia)
            If Valida() = kLegalizacion.enumResultadoValidacion.NoValida Then
                Exit Function
            End If
            If Not MInstalacion.EstaFuenteCodigoBarrasInstalada() Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FuenteCodigoBarrarDesinstalada, Nothing, Nothing)
                Exit Function
            End If
            Dim unReporte As New ReportePreviewService
            If unReporte.GenerarReportePresentacionDatos() = False Then
                Exit Function
            End If

            If vProgreso IsNot Nothing Then
                vProgreso.MostrarProgreso(1)
            End If
            GeneraInstancia = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
            Exit Function
        Finally
            If vProgreso IsNot Nothing Then
                vProgreso.ProcesoTerminado()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Validates the folder, deletes every existing .ZIP in it, chooses the name, clears the sent
    ''' marker and regenerates the hashes. It then packs the book files followed by DATOS.TXT,
    ''' DESC.TXT and NOMBRES.TXT and marks the archive read-only.
    ''' </summary>
    Public Function GenerarZip(Optional ByVal NombreZip As String = "") As Legalizacion.enumResultadoZip

        Try
            Dim contador As Integer = 0
            Dim unFicheroZip As New ZipUtil
            Dim PathFicheroZip As String
            Dim MensajeError As String = String.Empty
            Dim ProcessArray() As String

            If Valida() = kLegalizacion.enumResultadoValidacion.NoValida Then
                Return enumResultadoZip.NoValida
            End If
            ' Si el fichero existe lo borramos
            Dim ficheros() As String = FicherosConExtension(_PathDatos, ".ZIP")
            ' Any earlier archive that cannot be deleted aborts the run through the Catch, so only
            ' one zip exists after success.
            For Each ficheroDiezmil As String In ficheros
                If Not Util.Ficheros.FicheroBorra(ficheroDiezmil) Then
                    Throw New Exception(MGeneral.Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorAlBorrarFichero, ficheroDiezmil))
                End If
            Next
            If Formato.ValorNulo(NombreZip) Then
                NombreZip = NombreZipPorDefecto & ".ZIP"
            End If
            PathFicheroZip = _PathDatos & "\" & NombreZip
            Datos.NombreZip = NombreZip
            Datos.Enviado = String.Empty
            ' GenerarHuellas calls Guarda, which renames files and writes the new zip name and the
            ' cleared sent marker to DESC.TXT, so the text files in the archive already hold them.
            If Not GenerarHuellas() Then Return enumResultadoZip.Excepcion
            ' The upper bound of NumeroFicheros + 2 gives room for every book file plus the three
            ' text files. Example: four files give indices 0 to 6.
            ReDim ProcessArray((Me.NumeroFicheros + 2))
            For i = 0 To _NumeroLibros - 1
                For j = 0 To Libros(i).NumeroFicheros - 1
                    ProcessArray(contador) = Libros(i).Ficheros(j).PathFichero
                    contador = contador + 1
                Next
            Next
            ProcessArray(contador) = PathFicheroDatos
            ProcessArray(contador + 1) = PathFicheroDesc
            ProcessArray(contador + 2) = PathFicheroNombres

            If Not unFicheroZip.CreaZip(ProcessArray, PathFicheroZip, MensajeError, vProgreso) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, MensajeError)
                Return enumResultadoZip.Excepcion
            End If
            ' The read-only marking is best effort; its result is not checked.
            Util.Ficheros.FicheroSoloLectura(PathFicheroZip, True)
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
            Return enumResultadoZip.Excepcion
        End Try

        Return enumResultadoZip.Correcto
    End Function

    ''' <summary>
    ''' Hands the zip to the portal by opening a portal URL whose query holds an encoded local path
    ''' to the archive and the attachments string. The send time is then stored in Datos.Enviado and
    ''' written to DESC.TXT. A missing zip, an oversized zip or a browser failure stops before
    ''' anything is recorded.
    ''' </summary>
    Public Function EnviarZipPorPortal() As Boolean

        EnviarZipPorPortal = False

        Try
            If Formato.ValorNulo(Datos.NombreZip) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, "ZIP")
                Exit Function
            End If
            Dim PathFicheroZip As String = System.IO.Path.Combine(_PathDatos, Datos.NombreZip)
            If Not System.IO.File.Exists(PathFicheroZip) Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.FicheroInexistente, PathFicheroZip)
                Exit Function
            End If

            ' A limit of zero or less disables the size check. Example: a limit of 10485760 bytes
            ' appears as "10485760 bytes (10.00MB)" next to the actual size in the error.
            If MGeneral.Configuracion.BytesMaximosZip > 0 Then
                Dim fichero As New System.IO.FileInfo(PathFicheroZip)
                Dim TamanioFichero As Long = fichero.Length
                If TamanioFichero > MGeneral.Configuracion.BytesMaximosZip Then
                    Dim tamanioPermitidoMB As Double = MGeneral.Configuracion.BytesMaximosZip / (1024 * 1024)
                    Dim TamanioPermitido As String = MGeneral.Configuracion.BytesMaximosZip.ToString & " bytes"
                    TamanioPermitido = TamanioPermitido & " (" & Format(tamanioPermitidoMB, "###,###,##0.00") & "MB)"
                    Dim TamanioFicheroMB As Double = TamanioFichero / (1024 * 1024)

                    Dim AuxTamanioFichero As String = TamanioFichero.ToString & " bytes"
                    AuxTamanioFichero = AuxTamanioFichero & " (" & Format(TamanioFicheroMB, "###,###,##0.00") & "MB)"
                    ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.BytesMaximosZipExcedidos, TamanioPermitido, AuxTamanioFichero)
                    Exit Function
                End If
            End If

            ' The attachment part comes from the global form's Adjuntos, not from this instance's.
            Dim PathFicheroCodificado As String = Util.Ficheros.CodificaPathLocal(PathFicheroZip)
            PathFicheroCodificado = PathFicheroCodificado & MGeneral.mlform.Adjuntos.CadenaEnvio()
            Dim path2 As String = MGeneral.Configuracion.UrlPortal & "?tipoOperacion=112&ficheroZip=" & PathFicheroCodificado
            Try
                Util.Utilidades.AbrirDocumento(path2)
            Catch ex1 As Exception
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.ErrorNavegadorPortal)
                Exit Function
            End Try
            ' Date.Now.ToString uses the current culture's format, and that text is what DESC.TXT
            ' stores under Enviado.
            Datos.Enviado = Date.Now.ToString
            If Not GuardaDatosGenerales() Then
                ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.NoSeHaPodidoGuardar)
                EnviarZipPorPortal = False
                Exit Function
            End If
            EnviarZipPorPortal = True
        Catch exc As Exception
            ErrorOcurrido.GeneraError(_MostrarMensajes, IdiomaC.enumMensajes.Excepcion, exc.Message)
        End Try
    End Function

End Class
