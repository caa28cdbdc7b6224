''' <summary>
''' Supplies every user-visible text of the application from one XML resource embedded in the
''' assembly, organized under /Recursos by language code: form and control captions, tooltips,
''' menus, numbered messages and literals, rule messages, master lists and municipalities. The
''' constructor loads the document and settles the active language, falling back to the default
''' language declared under /Recursos/Idiomas when the requested one is unknown. Most public lookups
''' first query the active language and, when that yields nothing, repeat the same query under the
''' default language. All lookups read the single loaded document and share the listanodos field as
''' scratch, so concurrent calls would overwrite each other's node list. Messages are shown through
''' MessageBox or, in batch mode, written to the console.
''' </summary>
Friend Class IdiomaC
    ''' <summary>
    ''' The help file name is this prefix, the language code and the extension below, joined with no
    ''' separators by ObtenerFicheroAyuda.
    ''' </summary>
    Private Const kPrefijoFicheroAyuda As String = "Legalia2HLP"
    Private Const kFormatoFicheroAyuda As String = ".Pdf"

#Region "Enumerados"


    Enum enumLiterales
        Todos
        Recepcion
        FicherosTxt
        FicherosZip
        Correcta
        Erronea
        Ficheros
        Ejercicio
        SeleccioneCarpetaDestino
        ComprobandoActualizaciones
        GenerandoPdfDeLaInstancia
        GenerandoZip
        DescargandoFicheroVersion
        GenerandoHuellas
        CampoObligatorio
        FormatoEmailIncorrecto
        DescomprimiendoZip
        Si
        No
        Encriptando 'Cuando está encriptando
        Desencriptando
        Fichero
        DirectorioDatosLegalizacion
        SoloLectura
        EnvioDirecto
        EnvioPortal
        Subsanacion
        SoloReenviar
        MunicipioNoEnLista
    End Enum

    ''' <summary>
    ''' Each member's integer value is the codigo attribute looked up under
    ''' /Recursos/&lt;language&gt;/Mensajes, and the member's name becomes the message text when no
    ''' node matches. Values follow declaration order except where one is assigned, so adding a
    ''' member in the middle renumbers everything after it up to the next assigned value.
    ''' </summary>
    Enum enumMensajes
        Excepcion
        DirectorioInexistente
        FicheroInexistente
        EstructuraDatosTxtIncorrecta
        EscrituraFicheroFallida
        RenombrarFicheroFallido
        LegalizacionGuardada
        VerificarElementoLista
        AvisoEliminarLegalizacion
        SeleccionarElemento
        FicheroExistente
        ImportacionRealizada
        ValidarCamposObligatorios
        ErrorFechas
        ConfirmacionGuardar
        NombreLegalizacionExistente
        ElDirectorioNoContieneUnaLegalizacionValida
        AvisoEliminarLibro
        NoSeHaPodidoRealizarLaOperacion
        NoSeHaPodidoGuardar
        FicheroSinContenido
        CampoObligatorio
        BytesMaximosZipExcedidos
        ExistenErroresSecundarios
        HuellaDigitalMaximo
        FicheroNoEncontrado
        DirectorioTrabajoNoValido
        DirectorioDatosNoValido
        DirectorioAuxiliarNoValido
        NoSeHaPodidoCargarLaConfiguracion
        ErrorAlActualizarVersion
        ExisteNuevaVersion
        DirectorioSeleccionadoNoValido
        NoExisteNuevaVersion
        ElZipNoContieneUnaLegalizacionValida
        NoSeHaPodidoBorrarContenidoDirectorio
        NoSeHaPodidoDescomprimirZip
        NoSeHaPodidoGenerarLasHuellas
        FechaNoValida
        FechaCierreUltimoLegalizadoMayorFechaApertura
        BatchSeleccionandoEliminar
        BatchGenerandoLog
        BatchSeleccioneUnaOpcion
        NombreFicheroDirectorioNoValido
        ErrorSeHaProducido
        FechaAperturaFechaCierreMasDeUnAnio
        CambioConfiguracionConReinicio
        BytesAvisoZip
        RegistroProvinciaDiferentes
        ''' <summary>
        ''' The explicit 50 skips 49, since RegistroProvinciaDiferentes is 48; later members
        ''' continue from here, so FuenteCodigoBarrarDesinstalada is 51 and IRUSNoTiene13Digitos is
        ''' 97.
        ''' </summary>
        ZipGeneradoCorrectamente = 50
        FuenteCodigoBarrarDesinstalada
        EjecutarComoAdministrador
        ErrorEnSoloLectura
        ErrorAlBorrarFichero
        ErrorNavegadorPortal
        ExtensionFicheroNoAdmitida
        NoSeHaPodidoCrearElDirectorio
        AvisoEliminarFichero
        NumeroMaximoAdjuntosSuperado
        FicheroZipYaGenerado
        FicheroZipYaEnviado
        LibrosDeEjerciciosDiferentesApertura
        LibrosDeEjerciciosDiferentesCierre
        FormatoCifIncorrecto
        FormatoNifIncorrecto
        CodigoPostalNoConcuerdaConProvincia
        CodigoPostalNoTiene5Digitos
        Framework452NoInstalado
        BatchAbrirRaizLegalizaciones
        FormatoEsLegalia
        FormatoEsLegalia2
        SeAplicanReglasNuevasaLegalia
        NoSeAplicanReglasNuevasaLegalia
        NoSeHaPodidoAccederALaConfiguracionCentral
        FactorResolucionIncorrecto
        DebeSeleccionarUnFicheroZip
        FicheroExistenteDeseaSobreescribir
        ResultadoEncriptacion
        VectorInicializacion
        ErrorAlEncriptar
        NoEncriptadoConLegalia
        ErrorAlDesencriptar
        ErrorTamanioClaveEncriptacion
        ClaveEncriptacionyConfirmacionDistintas
        ErrorReglasClaveEncriptacion
        NoHayLibrosNoEncriptados
        FicheroAEncriptarPerteneceALegalizacion
        EnvioServicioHojaNoValida
        EnvioServicioCorrecto
        EnvioServicioYaRealizado
        MemoriaInsuficienteFirma
        ErrorAlEnviarTramite
        ContenidoCampoCaracterNoPermitido
        ContenidoCampoSoloNumeros
        ContendioCamposSoloLetrasYNumeros
        EnvioCorrectoSinObtenerNE
        IRUSNoTiene13Digitos
    End Enum


#End Region '#Region "Enumerados"

#Region "Variables miembro y propiedades"
    ''' <summary>
    ''' Active language code; every lookup builds its XPath from it first. It is validated against
    ''' the resource only in the constructor, not when assigned through Idioma.
    ''' </summary>
    Private _idioma As String
    ''' <summary>
    ''' Default language code, read once in the constructor; it is the fallback for lookups that
    ''' find nothing in the active language.
    ''' </summary>
    Private _idiomaPredeterminado As String

    ''' <summary>
    ''' The whole resource document, loaded once by CargarXml and only read afterwards.
    ''' </summary>
    Private _xml_Document As New Xml.XmlDocument
    ''' <summary>
    ''' Scratch node list overwritten by each lookup that calls SelectNodes; its value between calls
    ''' carries no meaning.
    ''' </summary>
    Private listanodos As Xml.XmlNodeList
    Private _xml_Nodo As Xml.XmlNode
    Private _xml_ruta As String

    ''' <summary>
    ''' Setting this switches every later lookup to the new code without validation; an unknown code
    ''' makes lookups fall through to the default language, or return empty where there is no
    ''' fallback, as for municipalities.
    ''' </summary>
    Public Property Idioma() As String
        Get
            Return _idioma
        End Get
        Set(ByVal valor As String)
            _idioma = valor
        End Set
    End Property

    Public ReadOnly Property IdiomaPredeterminado() As String
        Get
            Return _idiomaPredeterminado
        End Get
    End Property

    ''' <summary>
    ''' Name of the manifest resource to load, not a file system path; it must be set before
    ''' CargarXml runs.
    ''' </summary>
    Public Property xml_ruta As String
        Get
            Return _xml_ruta
        End Get
        Set(ByVal value As String)
            _xml_ruta = value
        End Set
    End Property
#End Region '#Region "Variables miembro y propiedades"

#Region "Constructor"
    ''' <summary>
    ''' Order matters: the resource name must be set before loading, and the default language must
    ''' be known before the requested one is validated, because an unknown QueIdioma falls back to
    ''' it. If loading fails, the End statement terminates the whole process after CargarXml has
    ''' shown the error.
    ''' </summary>
    Sub New(ByVal QueIdioma As String)
        xml_ruta = MGeneralRuta.RecursosApp
        If Not CargarXml() Then End ' salimos de la aplicación

        _idiomaPredeterminado = ObtenerPredeterminado()
        If CompruebaIdioma(QueIdioma) Then
            Idioma = QueIdioma
        Else
            Idioma = _idiomaPredeterminado
        End If

    End Sub
#End Region '#Region "Constructor"

#Region "Inicializar Clase"

    ''' <summary>
    ''' Loads the XML from the manifest resource named in xml_ruta. Any exception while reading or
    ''' parsing the resource is shown in a message box and reported as False. With an empty or unset
    ''' name nothing is loaded, yet True is still returned.
    ''' </summary>
    Private Function CargarXml() As Boolean
        Dim bRet As Boolean = False
        Try
            If xml_ruta Is Nothing Or xml_ruta = String.Empty Then

            Else
                Dim resources As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(xml_ruta)
                _xml_Document.Load(resources)
            End If
            bRet = True
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        Return bRet
    End Function


#End Region '#Region "Inicializar Clase" 

#Region "Obtener Valores"
    ''' <summary>
    ''' Ver si el idioma pasado existe, en caso contrario es false
    ''' </summary>
    ''' <param name="CodigoIdioma"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CompruebaIdioma(ByVal CodigoIdioma As String) As Boolean
        ' Only the first /Recursos/Idiomas element is scanned, and only its direct children named
        ' Idioma, comparing the text of their Codigo child with the requested code. An Idioma
        ' entry without a Codigo element throws, which ends the scan and returns False even if a
        ' later entry would have matched.
        Try
            listanodos = _xml_Document.SelectNodes("/Recursos/Idiomas")
            Dim listaIdiomas = listanodos.Item(0).ChildNodes
            For Each item As Xml.XmlNode In listaIdiomas
                If item.Name = "Idioma" AndAlso item("Codigo").InnerText = CodigoIdioma Then
                    listaIdiomas = Nothing
                    Return True
                End If
            Next
            listaIdiomas = Nothing
            Return False
        Catch ex As System.Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The default code is the full inner text of the first child node of /Recursos/Idiomas, so
    ''' that child must hold nothing but the code. There is no exception handling: a missing Idiomas
    ''' section raises a NullReferenceException to the caller, which in the constructor means
    ''' construction fails.
    ''' </summary>
    Public Function ObtenerPredeterminado() As String

        ' ir a principales
        listanodos = _xml_Document.SelectNodes("/Recursos/Idiomas")
        Return listanodos.Item(0).ChildNodes.Item(0).InnerText

    End Function
    ''' <summary>
    ''' Codes of every language in /Recursos/Idiomas, in file order (the settings form lists them).
    ''' </summary>
    Public Function ObtenerListaIdiomas() As List(Of String)
        Dim lista As New List(Of String)
        ' Unlike CompruebaIdioma, this XPath matches Idioma entries in every /Recursos/Idiomas
        ' element, and an entry without Codigo is simply left out.
        For Each nodo As Xml.XmlNode In _xml_Document.SelectNodes("/Recursos/Idiomas/Idioma/Codigo")
            lista.Add(nodo.InnerText)
        Next
        Return lista
    End Function
    ''' <summary>
    ''' Language-explicit worker behind the public ObtenerValor; it returns the node's InnerText, or
    ''' an empty string when the node is missing or any step fails, so callers cannot tell an absent
    ''' entry from a failed lookup.
    ''' </summary>
    Private Function ObtenerValor(ByVal CodigoIdioma As String, ByVal Tipo As String, ByVal Nombre As String, ByVal Elemento As String, ByVal NombreControl As String, ByVal NombreSubControl As String) As String
        Dim strValor As String = String.Empty
        Try
            ' Only non-empty parts are appended: language L, Tipo "Formularios", form F, Elemento
            ' "TextControles" and control C give /Recursos/L/Formularios/F/TextControles/C. A name
            ' containing characters that are invalid in XPath makes SelectSingleNode throw, which
            ' the outer Catch turns into an empty string.
            Dim ruta As String = "/Recursos/" & CodigoIdioma & "/" & Tipo & "/" & Nombre
            If Not Elemento = String.Empty Then
                ruta = ruta & "/" & Elemento
            End If
            If Not NombreControl = String.Empty Then
                ruta = ruta & "/" & NombreControl
            End If
            If Not NombreSubControl = String.Empty Then
                ruta = ruta & "/" & NombreSubControl
            End If

            Dim _xml_Nodo As Xml.XmlNode = _xml_Document.SelectSingleNode(ruta)
            Try
                If Not _xml_Nodo Is Nothing Then
                    strValor = _xml_Nodo.InnerText
                End If
            Catch ex As System.Exception
                Return String.Empty
            End Try
            ' The resource stores line breaks as the literal token /crlf; "First/crlfSecond"
            ' becomes two lines.
            strValor = strValor.Replace("/crlf", vbCrLf)
            Return strValor
        Catch ex As System.Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Public lookup in the active language; the optional parts extend the path only when
    ''' non-empty, as in the private overload.
    ''' </summary>
    Public Function ObtenerValor(ByVal Tipo As String, ByVal Nombre As String, ByVal Elemento As String, Optional ByVal NombreControl As String = "", Optional ByVal NombreSubControl As String = "") As String
        Dim Valor As String = String.Empty
        If NombreControl = "" Then NombreControl = String.Empty
        If NombreSubControl = "" Then NombreSubControl = String.Empty

        Valor = ObtenerValor(_idioma, Tipo, Nombre, Elemento, NombreControl, NombreSubControl)

        ' Any empty result, whether the node is missing or present with empty text, triggers the
        ' retry under the default language, so a translation cannot be left deliberately blank
        ' while the default has text.
        If Valor = String.Empty AndAlso Not _idioma = _idiomaPredeterminado Then
            Valor = ObtenerValor(_idiomaPredeterminado, Tipo, Nombre, Elemento, NombreControl, NombreSubControl)
        End If

        Return Valor
    End Function

#End Region '#Region "Obtener Valores"

#Region "Cargar Idioma en formulario"
    ''' <summary>
    ''' Translates a form: its caption from Formularios/&lt;form&gt;/Text, then every control placed
    ''' directly on it. Texts and tooltips are assigned only when the lookup is non-empty, so
    ''' controls without entries keep their designer text. The first exception anywhere ends the
    ''' pass silently, leaving the remaining controls untranslated.
    ''' </summary>
    Public Sub CargarIdiomaControles(ByVal objetoFormulario As Form)
        Try
            Dim valor As String = ObtenerValor("Formularios", objetoFormulario.Name, "Text", "", "")
            If Not valor = String.Empty Then
                objetoFormulario.Text = valor
            End If

            For Each ctl As Control In objetoFormulario.Controls
                CargarIdiomaControl(objetoFormulario, ctl)
                ' ToolStripItems are not Controls, so a strip's buttons need their own loop;
                ' ToolStrip items and ListView columns are handled only for strips and lists that
                ' sit directly on the form.
                If TypeOf ctl Is ToolStrip Then 'btn
                    Dim t As ToolStrip = CType(ctl, ToolStrip)
                    For Each element As ToolStripItem In t.Items
                        CargarIdiomaToolStripItem(objetoFormulario, element)
                    Next
                ElseIf TypeOf ctl Is ListView Then
                    CargarIdiomaListViews(objetoFormulario, CType(ctl, ListView))
                Else
                    ' CargarIdiomaControl has already descended into ctl's children, so these
                    ' direct children are visited a second time; the same text is assigned again
                    ' and each tooltip entry creates one more ToolTip component through
                    ' SetToolTip.
                    For Each ctl2 As Control In ctl.Controls
                        CargarIdiomaControl(objetoFormulario, ctl2)
                    Next
                End If
            Next
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the control's text under TextControles/&lt;control name&gt; and its tooltip under
    ''' ToolTipControles/&lt;control name&gt; of the owning form, then recurses through all nested
    ''' children. Nested controls are therefore keyed by their own name only, not by their
    ''' container, so two controls of one form with the same name would share one entry.
    ''' </summary>
    Public Sub CargarIdiomaControl(ByVal objetoFormulario As Form, ByVal control As Control)
        Try
            Dim valorText As String = ObtenerValor("Formularios", objetoFormulario.Name, "TextControles", control.Name, "")
            Dim valorTooltip As String = ObtenerValor("Formularios", objetoFormulario.Name, "ToolTipControles", control.Name, "")
            If Not valorText = String.Empty Then
                control.Text = valorText
            End If
            If Not valorTooltip = String.Empty Then
                SetToolTip(control, valorTooltip)
            End If

            For Each ctl2 As Control In control.Controls
                CargarIdiomaControl(objetoFormulario, ctl2)
            Next
        Catch ex As System.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Toolstrip items share the TextControles section with ordinary controls, keyed by the item's
    ''' name; tooltips and drop-down items are not translated here.
    ''' </summary>
    Public Sub CargarIdiomaToolStripItem(ByVal objetoFormulario As Form, ByVal control As ToolStripItem)
        Try
            Dim valorText As String = ObtenerValor("Formularios", objetoFormulario.Name, "TextControles", control.Name, "")
            If Not valorText = String.Empty Then
                control.Text = valorText
            End If
        Catch ex As System.Exception
        End Try
    End Sub
    Private Sub SetToolTip(ByVal control As Control, ByVal texto As String)
        ' Each call creates its own ToolTip component for the control, released when the control is disposed.
        Dim textotooltip As New ToolTip
        textotooltip.SetToolTip(control, texto)
        AddHandler control.Disposed, Sub(sender As Object, e As EventArgs) textotooltip.Dispose()
    End Sub
    Public Sub CargarIdiomaListViews(ByVal objetoFormulario As Form, ByVal listview As ListView)
        Try
            For Each columnheader As ColumnHeader In listview.Columns
                ' Columns are keyed by 1-based position, not by header name: the first column
                ' (Index 0) is looked up as TextControles/<listview name>/columna1, so reordering
                ' columns changes which text each one receives.
                Dim nombrecolumna As String = "columna" & (columnheader.Index + 1).ToString
                Dim valorText As String = ObtenerValor("Formularios", objetoFormulario.Name, "TextControles", listview.Name, nombrecolumna)
                If Not valorText = String.Empty Then
                    columnheader.Text = valorText
                End If
            Next
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#Region "Recuperar Mensajes"

    ''' <summary>
    ''' Scans the children of the first Mensajes section of the given language for the node whose
    ''' codigo attribute equals the number as text, returning its text with /crlf expanded and its
    ''' optional titulo attribute. A missing section, or a child without a codigo attribute before
    ''' the match, throws inside the Try; the exception text lands in cadenamensaje but False is
    ''' returned, and both callers then replace it, either by retrying or with the enum member's
    ''' name.
    ''' </summary>
    Private Function ObtenerDatosMensaje(ByVal CodigoIdioma As String, ByVal CodigoMensaje As Integer, ByRef cadenamensaje As String, ByRef titulomensaje As String) As Boolean
        Dim ruta As String = "/Recursos/" & CodigoIdioma & "/Mensajes"
        listanodos = _xml_Document.SelectNodes(ruta)
        Try
            cadenamensaje = String.Empty
            titulomensaje = String.Empty
            For Each nodo As Xml.XmlNode In listanodos.Item(0).ChildNodes
                If nodo.Attributes.GetNamedItem("codigo").InnerText = CodigoMensaje.ToString Then
                    Try
                        cadenamensaje = nodo.InnerText
                    Catch ex As System.Exception

                    End Try
                    ' The titulo attribute is optional: when absent, GetNamedItem returns Nothing,
                    ' the access throws and is swallowed here, leaving the title empty so
                    ' MostrarMensaje supplies its fixed default.
                    Try
                        titulomensaje = nodo.Attributes.GetNamedItem("titulo").InnerText
                    Catch ex As System.Exception
                    End Try

                    cadenamensaje = cadenamensaje.Replace("/crlf", vbCrLf)
                    Return True
                End If
            Next
        Catch ex As System.Exception
            cadenamensaje = ex.Message
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Active language first, then the default language if nothing matched; the retry resets both
    ''' ByRef strings before scanning.
    ''' </summary>
    Private Function ObtenerDatosMensaje(ByVal CodigoMensaje As Integer, ByRef cadenamensaje As String, ByRef titulomensaje As String) As Boolean
        Dim resultado As Boolean = False
        resultado = ObtenerDatosMensaje(_idioma, CodigoMensaje, cadenamensaje, titulomensaje)
        If Not resultado AndAlso Not _idioma = IdiomaPredeterminado Then
            resultado = ObtenerDatosMensaje(_idiomaPredeterminado, CodigoMensaje, cadenamensaje, titulomensaje)
        End If
        Return resultado
    End Function

    ''' <summary>
    ''' Resolves the message by its enum value, falls back to the member's name as text when neither
    ''' language has an entry, and to a fixed title when the entry has none. The text is a composite
    ''' format string filled with up to three arguments, {0} to {2}; a higher placeholder or stray
    ''' braces make String.Format throw, which is caught and reported in an Error box, returning
    ''' Abort.
    ''' </summary>
    Public Function MostrarMensaje(ByVal queMensaje As enumMensajes, ByVal mbi As Windows.Forms.MessageBoxIcon, Optional ByVal mbb As Windows.Forms.MessageBoxButtons = Windows.Forms.MessageBoxButtons.OK, Optional ByVal arg0 As Object = Nothing, Optional ByVal arg1 As Object = Nothing, Optional ByVal arg2 As Object = Nothing) As System.Windows.Forms.DialogResult
        Try

            Dim cadenamensaje As String = String.Empty
            Dim titulomensaje As String = String.Empty
            ' New DialogResult is DialogResult.None (zero), which is what batch mode returns
            ' because no dialog is shown.
            Dim miResultado As System.Windows.Forms.DialogResult = New System.Windows.Forms.DialogResult

            If Not ObtenerDatosMensaje(queMensaje, cadenamensaje, titulomensaje) Then
                cadenamensaje = queMensaje.ToString
            End If
            If titulomensaje = String.Empty Then
                titulomensaje = "Legalia 2"
            End If
            Dim mensaje As String = String.Format(cadenamensaje, arg0, arg1, arg2)
            ' In batch mode only the text reaches the console; icon, buttons and title are
            ' ignored, and a caller waiting for Yes or OK receives None.
            If Not MGeneral.ModoBatch Then
                miResultado = MessageBox.Show(mensaje, titulomensaje, mbb, mbi)
            Else
                Console.WriteLine(mensaje)
            End If
            Return miResultado
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return Windows.Forms.DialogResult.Abort
        End Try
    End Function

    ''' <summary>
    ''' Shows caller-supplied text instead of a resource message, always under the fixed title; only
    ''' {0} and {1} can be filled, and a formatting error is handled as in MostrarMensaje.
    ''' </summary>
    Public Function MostrarMensajeCadena(ByVal CadenaMensaje As String, ByVal mbi As Windows.Forms.MessageBoxIcon, ByVal mbb As Windows.Forms.MessageBoxButtons, Optional ByVal arg0 As Object = Nothing, Optional ByVal arg1 As Object = Nothing) As System.Windows.Forms.DialogResult
        Try

            Dim titulomensaje As String = String.Empty
            Dim miResultado As System.Windows.Forms.DialogResult = New System.Windows.Forms.DialogResult


            titulomensaje = "Legalia 2"

            Dim mensaje As String = String.Format(CadenaMensaje, arg0, arg1)
            If Not MGeneral.ModoBatch Then
                miResultado = MessageBox.Show(mensaje, titulomensaje, mbb, mbi)
            Else
                Console.WriteLine(mensaje)
            End If
            Return miResultado
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return Windows.Forms.DialogResult.Abort
        End Try
    End Function

    ''' <summary>
    ''' Same lookup and member-name fallback as MostrarMensaje but returns the formatted text; a
    ''' formatting failure returns the exception's message instead of throwing, so callers always
    ''' receive a string.
    ''' </summary>
    Public Function ObtenerMensaje(ByVal queMensaje As enumMensajes, Optional ByVal arg0 As Object = Nothing, Optional ByVal arg1 As Object = Nothing, Optional ByVal arg2 As Object = Nothing) As String
        Dim cadenamensaje As String = String.Empty
        Dim titulomensaje As String = String.Empty
        Try
            If Not ObtenerDatosMensaje(queMensaje, cadenamensaje, titulomensaje) Then
                cadenamensaje = queMensaje.ToString
            End If
            Return String.Format(cadenamensaje, arg0, arg1, arg2)

        Catch ex As System.Exception
            Return ex.Message
        End Try
    End Function

#End Region '#Region "Recuperar Mensajes"


#Region "Recuperar Mensajes de las reglas"

    ''' <summary>
    ''' Rule messages live in a named group under
    ''' /Recursos/&lt;language&gt;/MensajesReglas/&lt;TipoMensajesReglas&gt; and are matched by
    ''' codigo like ordinary messages; besides the text, the matched node may carry campofoco and
    ''' codigoretorno attributes. Unlike ObtenerDatosMensaje, no /crlf substitution is made.
    ''' </summary>
    Private Function ObtenerDatosMensajeReglas(ByVal CodigoIdioma As String, ByVal TipoMensajesReglas As String, ByVal CodigoMensaje As Integer, ByRef cadenamensaje As String, Optional ByRef campofoco As String = "", Optional ByRef codigoretorno As String = "") As Boolean
        Dim ruta As String = "/Recursos/" & CodigoIdioma & "/MensajesReglas/" & TipoMensajesReglas
        listanodos = _xml_Document.SelectNodes(ruta)
        Try
            cadenamensaje = String.Empty
            ' campofoco is reset here but codigoretorno is not, so when the matched node lacks
            ' codigoretorno, or nothing matches, the caller's incoming value remains.
            campofoco = String.Empty
            For Each nodo As Xml.XmlNode In listanodos.Item(0).ChildNodes
                If nodo.Attributes.GetNamedItem("codigo").InnerText = CodigoMensaje.ToString Then
                    Try
                        cadenamensaje = nodo.InnerText
                    Catch ex As System.Exception

                    End Try
                    Try
                        campofoco = nodo.Attributes.GetNamedItem("campofoco").InnerText
                    Catch ex As System.Exception
                    End Try
                    Try
                        codigoretorno = nodo.Attributes.GetNamedItem("codigoretorno").InnerText
                    Catch ex As System.Exception
                    End Try
                    Return True
                End If
            Next
        Catch ex As System.Exception
            cadenamensaje = ex.Message
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Usual active-then-default retry; campofoco and codigoretorno may be omitted by callers that
    ''' need only the text.
    ''' </summary>
    Public Function ObtenerDatosMensajeReglas(ByVal TipoMensajeReglas As String, ByVal CodigoMensaje As Integer, ByRef cadenamensaje As String, Optional ByRef campofoco As String = "", Optional ByRef codigoretorno As String = "") As Boolean
        Dim resultado As Boolean = False
        resultado = ObtenerDatosMensajeReglas(_idioma, TipoMensajeReglas, CodigoMensaje, cadenamensaje, campofoco, codigoretorno)
        If Not resultado AndAlso Not _idioma = IdiomaPredeterminado Then
            resultado = ObtenerDatosMensajeReglas(_idiomaPredeterminado, TipoMensajeReglas, CodigoMensaje, cadenamensaje, campofoco, codigoretorno)
        End If
        Return resultado
    End Function

#End Region

#Region "Recuperar maestros"

    ''' <summary>
    ''' Each child of TiposLibro must have Codigo (an integer cast to kLegalizacion.enumTipoLibro),
    ''' Descripcion, NombreFichero and two flags parsed by CBool. A missing section, one missing
    ''' element or one unparsable value discards the whole list and returns Nothing, which is the
    ''' signal the public overload uses to retry with the default language. The result is sorted
    ''' with TipoLibro's default comparison.
    ''' </summary>
    Private Function ObtenerListaTiposLibro(ByVal CodigoIdioma As String) As List(Of TipoLibro)
        Dim listaMaestro As New List(Of TipoLibro)
        Dim ruta As String = "/Recursos/" & CodigoIdioma & "/Maestros/TiposLibro"
        listanodos = _xml_Document.SelectNodes(ruta)
        Try
            For Each nodo As Xml.XmlNode In listanodos.Item(0).ChildNodes
                Dim elemento As New TipoLibro
                elemento.Codigo = CType(CInt(nodo("Codigo").InnerText), kLegalizacion.enumTipoLibro)
                elemento.Descripcion = nodo("Descripcion").InnerText
                elemento.NombreFichero = nodo("NombreFichero").InnerText
                elemento.ComprobarSolapamientoFechasAperturaYCierre = CBool(nodo("ComprobarSolapamientoFechasAperturaYCierre").InnerText)
                elemento.ComprobarFechaApertura = CBool(nodo("ComprobarFechaApertura").InnerText)
                listaMaestro.Add(elemento)
            Next
        Catch ex As System.Exception
            Return Nothing
        End Try
        If Not listaMaestro Is Nothing Then listaMaestro.Sort()
        Return listaMaestro
    End Function

    ''' <summary>
    ''' Nothing comes back only when the active language fails and either it is the default or the
    ''' default fails too, so callers must check for Nothing.
    ''' </summary>
    Public Function ObtenerListaTiposLibro() As List(Of TipoLibro)
        Dim listaMaestro As List(Of TipoLibro) = ObtenerListaTiposLibro(_idioma)
        If Not listaMaestro Is Nothing Then
            Return listaMaestro
        ElseIf Not Me._idioma = IdiomaPredeterminado Then
            Return ObtenerListaTiposLibro(_idiomaPredeterminado)
        End If
        Return listaMaestro
    End Function

    ''' <summary>
    ''' Same pattern as ObtenerListaTiposLibro: Codigo is cast to kLegalizacion.enumExtensionFichero
    ''' and EsDeEncriptacion goes through CBool, so "True" or "1" are accepted and anything
    ''' unparsable discards the whole list.
    ''' </summary>
    Private Function ObtenerListaFormatosFichero(ByVal CodigoIdioma As String) As List(Of FormatoFichero)
        Dim listaMaestro As New List(Of FormatoFichero)
        Dim ruta As String = "/Recursos/" & CodigoIdioma & "/Maestros/FormatosFichero"
        listanodos = _xml_Document.SelectNodes(ruta)
        Try
            For Each nodo As Xml.XmlNode In listanodos.Item(0).ChildNodes
                Dim elemento As New FormatoFichero
                elemento.Codigo = CType(CInt(nodo("Codigo").InnerText), kLegalizacion.enumExtensionFichero)
                elemento.Descripcion = nodo("Descripcion").InnerText
                elemento.Extension = nodo("Extension").InnerText
                elemento.EsDeEncriptacion = CBool(nodo("EsDeEncriptacion").InnerText)
                listaMaestro.Add(elemento)
            Next
        Catch ex As System.Exception
            Return Nothing
        End Try
        If Not listaMaestro Is Nothing Then listaMaestro.Sort()
        Return listaMaestro
    End Function

    Public Function ObtenerListaFormatosFichero() As List(Of FormatoFichero)
        Dim listaMaestro As List(Of FormatoFichero) = ObtenerListaFormatosFichero(_idioma)
        If Not listaMaestro Is Nothing Then
            Return listaMaestro
        ElseIf Not Me._idioma = IdiomaPredeterminado Then
            Return ObtenerListaFormatosFichero(_idiomaPredeterminado)
        End If
        Return listaMaestro
    End Function

    ''' <summary>
    ''' Generic code and description lists, each element built with the master's name. A missing
    ''' section gives an empty list rather than Nothing, so an absent master never triggers the
    ''' default-language retry; only a child lacking Codigo or Descripcion does.
    ''' </summary>
    Private Function ObtenerListaMaestro(ByVal CodigoIdioma As String, ByVal Maestro As String) As List(Of MaestroCodigoDescripcion)
        Dim listaMaestro As New List(Of MaestroCodigoDescripcion)
        Dim ruta As String = "/Recursos/" & CodigoIdioma & "/Maestros/" & Maestro
        listanodos = _xml_Document.SelectNodes(ruta)
        Try
            If listanodos.Count > 0 Then
                For Each nodo As Xml.XmlNode In listanodos.Item(0).ChildNodes
                    Dim elemento As New MaestroCodigoDescripcion(Maestro)
                    elemento.Codigo = nodo("Codigo").InnerText
                    elemento.Descripcion = nodo("Descripcion").InnerText
                    listaMaestro.Add(elemento)
                Next
            End If
        Catch ex As System.Exception
            Return Nothing
        End Try
        If Not listaMaestro Is Nothing Then listaMaestro.Sort()
        Return listaMaestro
    End Function

    ''' <summary>
    ''' Callers receive an empty list for a master absent from the active language, and Nothing only
    ''' when parsing fails in the active language and, if it differs, in the default one as well.
    ''' </summary>
    Public Function ObtenerListaMaestro(ByVal Maestro As String) As List(Of MaestroCodigoDescripcion)
        Dim listaMaestro As List(Of MaestroCodigoDescripcion) = ObtenerListaMaestro(_idioma, Maestro)
        If Not listaMaestro Is Nothing Then
            Return listaMaestro
        ElseIf Not Me._idioma = IdiomaPredeterminado Then
            Return ObtenerListaMaestro(_idiomaPredeterminado, Maestro)
        End If
        Return listaMaestro
    End Function

    ''' <summary>
    ''' Municipalities are read from the active language only, with no fallback, from an element
    ''' named Provincia followed by the code: province code "28" reads
    ''' /Recursos/&lt;language&gt;/Maestros/Municipios/Provincia28. The result is never Nothing: it
    ''' is empty when ValorNulo flags the code, the section is missing or an error occurs, and it is
    ''' sorted with the default string comparison at the end.
    ''' </summary>
    Public Function ObtenerMunicipiosDeProvincia(ByVal CodProvincia As String) As List(Of String)
        Dim listaMunicipios As New List(Of String)
        If Util.Formato.ValorNulo(CodProvincia) Then
            Return listaMunicipios
        End If
        Dim ruta As String = "/Recursos/" & _idioma & "/Maestros/Municipios/Provincia" & CodProvincia
        listanodos = _xml_Document.SelectNodes(ruta)
        Try
            If listanodos.Count > 0 Then
                For Each nodo As Xml.XmlNode In listanodos.Item(0).ChildNodes
                    listaMunicipios.Add(nodo.InnerText)
                Next

                ' Añadimos/quitamos de la lista del archivo los municipios que puedan haber sido modificados en la BBDD central en ese momento
                If Not MGeneral.Configuracion.ListaMunicipiosCentral Is Nothing Then
                    ' Central changes apply only when the provincial section exists, in the order
                    ' of ListaMunicipiosCentral, each acting on the first exact name match. File
                    ' list {X, Y} with changes A Z, M X→W and B Y becomes {X, Y, Z}, then {W, Y,
                    ' Z}, then {W, Z}. An M whose old name is absent adds nothing, and other
                    ' operation codes are ignored.
                    For Each municipioCentral As ConfiguracionC.sMunicipiosCentral In MGeneral.Configuracion.ListaMunicipiosCentral
                        If municipioCentral.CPRO = CodProvincia Then
                            Dim posicion As Integer = listaMunicipios.FindIndex(Function(value) value = municipioCentral.Nombre)
                            Select Case municipioCentral.Operacion
                                Case "A"
                                    ' Si el municipio no está ya en la lista lo añadimos
                                    If posicion = -1 Then
                                        listaMunicipios.Add(municipioCentral.Nombre)
                                    End If
                                Case "B"
                                    ' Si el municipio está en la lista lo borramos
                                    If posicion >= 0 Then
                                        listaMunicipios.RemoveAt(posicion)
                                    End If
                                Case "M"
                                    ' Si el municipio está en la lista lo sustituimos por el nuevo
                                    If posicion >= 0 Then
                                        listaMunicipios.Item(posicion) = municipioCentral.NombreModificado
                                    End If
                            End Select
                        End If
                    Next
                End If

            End If
        Catch ex As System.Exception
        End Try
        If Not listaMunicipios Is Nothing Then listaMunicipios.Sort()
        Return listaMunicipios
    End Function

    ''' <summary>
    ''' Rebuilds the whole province list on each call, so the check sees central changes; the match
    ''' is exact and case-sensitive through List.Contains, and an empty province or description
    ''' returns False at once.
    ''' </summary>
    Public Function ExisteMunicipioDeProvincia(ByVal CodProvincia As String, ByVal DescripcionMunicipio As String) As Boolean
        If Util.Formato.ValorNulo(CodProvincia) Then Return False
        If Util.Formato.ValorNulo(DescripcionMunicipio) Then Return False

        Dim listaMunicipios As List(Of String) = ObtenerMunicipiosDeProvincia(CodProvincia)
        If listaMunicipios Is Nothing Then Return False

        Return listaMunicipios.Contains(DescripcionMunicipio)
    End Function

#End Region '#Region "Recuperar maestros"

#Region "Recuperar valores del menu"
    ''' <summary>
    ''' Menu texts are keyed as Formularios/&lt;form&gt;/&lt;menu strip name&gt;/&lt;top
    ''' item&gt;/Text for each top item and .../&lt;top item&gt;/&lt;sub item name&gt; for its
    ''' drop-down entries. Unlike the control loaders, the result is assigned even when empty, so a
    ''' missing entry blanks the caption. Only one level of drop-downs is translated, and a
    ''' top-level item that is not a ToolStripMenuItem throws and silently ends the pass.
    ''' </summary>
    Public Sub CargarIdiomaMenus(ByVal objetoFormulario As Form, ByVal objetomenu As MenuStrip)
        Try

            For Each menuprincipal As ToolStripMenuItem In objetomenu.Items
                Dim valorText As String = ObtenerValor("Formularios", objetoFormulario.Name, objetomenu.Name, menuprincipal.Name, "Text")
                menuprincipal.Text = valorText
                For Each SubMenu As ToolStripItem In menuprincipal.DropDownItems
                    SubMenu.Text = ObtenerValor("Formularios", objetoFormulario.Name, objetomenu.Name, menuprincipal.Name, SubMenu.Name)
                Next
            Next
        Catch ex As System.Exception

        End Try
    End Sub
#End Region

#Region "Recuperar Literales"

    ''' <summary>
    ''' Looks up a literal under /Recursos/&lt;language&gt;/Literales by its codigo attribute, as
    ''' ObtenerDatosMensaje does for messages, but with neither title nor /crlf handling.
    ''' </summary>
    Private Function ObtenerLiteral(ByVal CodigoIdioma As String, ByVal CodigoLiteral As Integer, ByRef cadenaliteral As String) As Boolean
        Dim ruta As String = "/Recursos/" & CodigoIdioma & "/Literales"
        listanodos = _xml_Document.SelectNodes(ruta)
        Try
            cadenaliteral = String.Empty
            For Each nodo As Xml.XmlNode In listanodos.Item(0).ChildNodes
                If nodo.Attributes.GetNamedItem("codigo").InnerText = CodigoLiteral.ToString Then
                    Try
                        cadenaliteral = nodo.InnerText
                    Catch ex As System.Exception

                    End Try
                    Return True
                End If
            Next
        Catch ex As System.Exception
            cadenaliteral = ex.Message
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A literal found with empty text counts as found and stops the search, so the default
    ''' language is consulted only when no node matches. On a miss in both languages any exception
    ''' text left by the private overload is cleared and an empty string returned.
    ''' </summary>
    Public Function ObtenerLiteral(ByVal CodigoLiteral As enumLiterales) As String
        Dim ret As String = String.Empty
        Dim resultado As Boolean = False

        resultado = ObtenerLiteral(_idioma, CodigoLiteral, ret)
        If Not resultado AndAlso Not _idioma = IdiomaPredeterminado Then
            resultado = ObtenerLiteral(_idiomaPredeterminado, CodigoLiteral, ret)
        End If
        If Not resultado Then
            ret = String.Empty
        End If

        Return ret
    End Function


#End Region


#Region "Obtener fichero de ayuda idioma"
    ''' <summary>
    ''' Obtener el nombre del fichero de ayuda del idioma que hay establecido
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObtenerFicheroAyuda() As String
        Dim CII As String = String.Empty ' extension
        Return ObtenerFicheroAyuda(_idioma)
    End Function
    Public Function ObtenerFicheroAyuda(ByVal CodigoIdioma As String) As String
        ' The path is built in the help directory as prefix, code and extension, so code L gives
        ' Legalia2HLPL.Pdf; whether the file exists is not checked.
        Return System.IO.Path.Combine(MGeneralRuta.DirectorioAyuda, kPrefijoFicheroAyuda & CodigoIdioma & kFormatoFicheroAyuda)
    End Function

#End Region '#Region "Obtener fichero de ayuda idioma"

End Class
