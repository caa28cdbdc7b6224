Imports System.Data.SqlClient
Imports BConfiguracion
Imports LegaliaEnvio
Imports Legalizacion
Imports ClasesCompartidasLegalia2
Imports OpenLDAP
Partial Public Class frmEntradaDatos
    Inherits frmBase

    Public Sub CargaLibros()
        Try
            If mlform.Modo = enumModo.Normal Then

                ' In Normal mode the filing must be saved first; if Guardar fails or is cancelled,
                ' no dialog opens and validation is not run.
                If Not Guardar(True) Then Exit Sub

                ' When the filing is not ready for loading books, Validar runs instead, so the
                ' user sees what is missing rather than an empty book dialog.
                If Not mlform.ValidaCargaDeLibros Then
                    Me.Validar()
                Else
                    Dim fcarga As New frmEspecificarLibros
                    fcarga.WindowState = FormWindowState.Normal
                    fcarga.StartPosition = FormStartPosition.CenterScreen
                    fcarga.ShowDialog()
                End If
            End If
            ' A reception filing checks book fingerprints instead of listing books.
            If mlform.Modo = enumModo.Recepcion Then
                Dim fhuellas As New frmEspecificarHuellas
                fhuellas.StartPosition = FormStartPosition.CenterScreen
                fhuellas.WindowState = FormWindowState.Normal
                fhuellas.ShowDialog()
            End If
            ' Read-only and resend modes open the same book dialog as Normal mode but skip the
            ' save, since their data is not meant to change.
            If mlform.Modo = enumModo.SoloLectura Or mlform.Modo = enumModo.SoloReenviar Then
                If Not mlform.ValidaCargaDeLibros Then
                    Me.Validar()
                Else
                    Dim fcarga As New frmEspecificarLibros
                    fcarga.WindowState = FormWindowState.Normal
                    fcarga.StartPosition = FormStartPosition.CenterScreen
                    fcarga.ShowDialog()
                End If
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    Public Enum enumTipoOperacion
        Imprimir = 1
        Enviar = 2
        GenerarZip = 3
        GenerarHuellas = 4
        EncriptarTodo = 5
    End Enum

    ''' <summary>
    ''' Runs one of the request's operations from the menu or the toolbar. In Normal mode the data
    ''' are saved first (Guardar asks about pending changes); the other modes work on the data as
    ''' loaded, since they cannot be saved.
    ''' </summary>
    Public Sub Operacion(ByVal QueOperacion As enumTipoOperacion)
        Try
            If mlform Is Nothing Then Exit Sub
            If mlform.Modo = enumModo.Normal Then
                If Not Guardar(True) Then Exit Sub
            End If
            Select Case QueOperacion
                Case enumTipoOperacion.GenerarHuellas
                    OperacionGenerarHuellas()
                Case enumTipoOperacion.GenerarZip
                    OperacionGenerarZip()
                Case enumTipoOperacion.Imprimir
                    OperacionImprimir()
                Case enumTipoOperacion.Enviar
                    OperacionEnviar()
                Case enumTipoOperacion.EncriptarTodo
                    OperacionEncriptarTodo()
            End Select
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Normal mode computes and saves the fingerprints again; the read-only modes show the ones
    ''' stored in DATOS.TXT, which are those that were sent.
    ''' </summary>
    Private Sub OperacionGenerarHuellas()
        If mlform.Modo = enumModo.Normal Then
            IniciarProgreso(100)
            Dim generadas As Boolean = mlform.GenerarHuellas()
            FinalizarProgreso()
            If Not generadas Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoGenerarLasHuellas, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If
        Dim fhuellas As New frmVerHuellas
        fhuellas.WindowState = FormWindowState.Normal
        fhuellas.StartPosition = FormStartPosition.CenterScreen
        fhuellas.ShowDialog()
    End Sub

    ''' <summary>
    ''' A request that does not validate shows its rules instead of a ZIP. A ZIP already sent (the
    ''' portal leaves the request in Normal mode) or already generated is replaced only when the
    ''' user accepts; the new one clears Enviado.
    ''' </summary>
    Private Sub OperacionGenerarZip()
        If mlform.Valida() = kLegalizacion.enumResultadoValidacion.NoValida Then
            Validar()
            Exit Sub
        End If
        If Not Util.Formato.ValorNulo(mlform.Datos.Enviado) Then
            If Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroZipYaEnviado, MessageBoxIcon.Exclamation, MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub
        ElseIf Not Util.Formato.ValorNulo(mlform.Datos.NombreZip) AndAlso System.IO.File.Exists(mlform.PathFicheroZip) Then
            If Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroZipYaGenerado, MessageBoxIcon.Exclamation, MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub
        End If

        ' frmNombreZip proposes NombreZipPorDefecto and refuses a name holding ".ZIP".
        Dim fnombre As New frmNombreZip
        fnombre.StartPosition = FormStartPosition.CenterScreen
        fnombre.ShowDialog()
        If Not RetornoFormulario Then Exit Sub

        ' The model shows its own errors.
        ' Two processes: the fingerprints, then the packing.
        IniciarProgreso(50, 50)
        Dim resultado As Legalizacion.enumResultadoZip = mlform.GenerarZip(fnombre.txtNombreZip.Text & ".ZIP")
        FinalizarProgreso()
        If resultado <> Legalizacion.enumResultadoZip.Correcto Then Exit Sub

        ' A limit of 0 or less disables the warning.
        If Configuracion.BytesAvisoZip > 0 AndAlso New System.IO.FileInfo(mlform.PathFicheroZip).Length > Configuracion.BytesAvisoZip Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.BytesAvisoZip, MessageBoxIcon.Exclamation)
        End If
        Dim fzip As New frmZipGenerado
        fzip.StartPosition = FormStartPosition.CenterScreen
        fzip.ShowDialog()
    End Sub

    ''' <summary>
    ''' Writes Instancia.Pdf and opens it. A request that does not validate shows its rules instead.
    ''' </summary>
    Private Sub OperacionImprimir()
        If mlform.Valida() = kLegalizacion.enumResultadoValidacion.NoValida Then
            Validar()
            Exit Sub
        End If
        IniciarProgreso(100)
        Dim generada As Boolean = mlform.GeneraInstancia()
        FinalizarProgreso()
        If Not generada Then Exit Sub
        Util.Utilidades.AbrirDocumento(mlform.PathFicheroInstancia)
    End Sub

    ''' <summary>
    ''' frmPrevioEnvio collects the channel and the entry data. The direct channel hands the eDoc to
    ''' RalvaRia (a resend in SoloReenviar mode), the portal one opens the browser. When the send
    ''' state changes the request is opened again, so that its mode follows the new state.
    ''' </summary>
    Private Sub OperacionEnviar()
        If mlform.Modo = enumModo.Normal AndAlso mlform.Valida() = kLegalizacion.enumResultadoValidacion.NoValida Then
            Validar()
            Exit Sub
        End If
        Dim fprevio As New frmPrevioEnvio
        fprevio.StartPosition = FormStartPosition.CenterScreen
        fprevio.ShowDialog()
        If Not RetornoFormulario Then Exit Sub

        Dim estadoAnterior As cDatos.eEstadoEnvio = mlform.Datos.EstadoeEnvio
        Dim enviado As Boolean
        If RetornoFormaDeEnvioDirecto Then
            Dim unEDoc As New ceDoc
            enviado = unEDoc.EnviarPorServicio(mlform.Modo = enumModo.SoloReenviar)
            If enviado Then Idioma.MostrarMensaje(IdiomaC.enumMensajes.EnvioServicioCorrecto, MessageBoxIcon.Information)
        Else
            enviado = mlform.EnviarZipPorPortal()
        End If
        If enviado OrElse mlform.Datos.EstadoeEnvio <> estadoAnterior Then ReabrirLegalizacion()
    End Sub

    ''' <summary>
    ''' frmEncriptacion only collects the algorithm and the password. The model encrypts and renames
    ''' every plain book file, and frmEncriptacionResultado lists the new names.
    ''' </summary>
    Private Sub OperacionEncriptarTodo()
        Dim fencriptacion As New frmEncriptacion(frmEncriptacion.eModoApertura.EncriptarTodosLosLibros)
        fencriptacion.WindowState = FormWindowState.Normal
        fencriptacion.StartPosition = FormStartPosition.CenterScreen
        fencriptacion.ShowDialog()
        If Not RetornoFormulario Then Exit Sub

        Dim nombres As String = String.Empty
        IniciarProgreso(100)
        Dim encriptados As Boolean = mlform.EncriptarTodosLosLibros(nombres)
        FinalizarProgreso()
        If Not encriptados Then Exit Sub
        Dim fresultado As New frmEncriptacionResultado(frmEncriptacionResultado.eModoApertura.EncriptadosTodosLibros, Encriptacion.ObtenerResultadoEncriptacion, nombres)
        fresultado.WindowState = FormWindowState.Normal
        fresultado.StartPosition = FormStartPosition.CenterScreen
        fresultado.ShowDialog()
    End Sub

    ''' <summary>
    ''' The model's progress bar (none in batch) needs one share per process of the operation, set
    ''' before it runs.
    ''' </summary>
    Private Sub IniciarProgreso(ByVal PorcentajeProceso1 As Integer, Optional ByVal PorcentajeProceso2 As Integer = 0)
        If mlform.vProgreso IsNot Nothing Then mlform.vProgreso.Inicializa(PorcentajeProceso1, PorcentajeProceso2)
    End Sub

    Private Sub FinalizarProgreso()
        If mlform IsNot Nothing AndAlso mlform.vProgreso IsNot Nothing Then mlform.vProgreso.Finaliza()
    End Sub

    ''' <summary>
    ''' Closes this form and opens the same request in a new one, as a rename does.
    ''' </summary>
    Private Sub ReabrirLegalizacion()
        Dim pathLegalizacion As String = mlform.PathDatos
        If Not CerrarForzando() Then Exit Sub
        Dim f As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
        f.MdiParent = frmMDIPrincipal
        f.WindowState = FormWindowState.Maximized
        f.Show()
        f.Abrir(pathLegalizacion)
    End Sub

    Public Function Cerrar() As Boolean
        Dim ret As Boolean = True
        Try
            ' A True result means the user cancelled the close over unsaved changes; the form
            ' stays open and the caller gets False.
            If CancelarPendienteGuardar() Then
                Return False
            Else

                ' mlform is cleared before the toolbar refresh, which is safe only because the
                ' NoHayLegalizacionCargada branch never reads mlform.Modo.
                mlform = Nothing
                Dim titulo As String = Idioma.ObtenerValor("Formularios", frmMDIPrincipal.Name, "Text", "", "")
                frmMDIPrincipal.Text = titulo
                ' The pending-save flag is cleared once the filing is dropped, so no unsaved state
                ' stays attached to a closed filing.
                PendienteGuardar = False
                ActivacionIconosBarra(frmEntradaDatos.enumActivacionIconos.NoHayLegalizacionCargada)
                Me.Close()
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Same teardown as Cerrar, but it never asks about unsaved changes. It returns False only if
    ''' the teardown itself throws.
    ''' </summary>
    Public Function CerrarForzando() As Boolean
        Dim ret As Boolean = True
        Try

            mlform = Nothing
            Dim titulo As String = Idioma.ObtenerValor("Formularios", frmMDIPrincipal.Name, "Text", "", "")
            frmMDIPrincipal.Text = titulo
            PendienteGuardar = False
            ActivacionIconosBarra(frmEntradaDatos.enumActivacionIconos.NoHayLegalizacionCargada)
            Me.Close()

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Opens a received request (the folder frmRecepcionAbrir unpacked or chose) in Recepcion
    ''' mode, whose Carga computes every file's fingerprint. The data is shown but not editable,
    ''' and nothing is saved in this mode.
    ''' </summary>
    Public Sub AbrirRecepcion(ByVal Directorio As String, ByVal Identificador As String)
        Try
            mlform = New Legalizacion(True, Legalizacion.enumModo.Recepcion)
            ' frmRecepcionAbrir accepts a folder that at least passes the structure check, so a
            ' failed load (its errors already shown) still opens for the diagnosis.
            mlform.Carga(Directorio)
            ' Carga starts from a new cDatos, so the identifier is kept after it.
            mlform.Datos.IdentificadorEntrada = Identificador
            Me.Text = Me.Text & " - " & Identificador

            MostrarDatosLegalizacion()
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    Public Sub EstablecerTitulo()
        Try
            ' With no filing loaded, the main window title is left as it is.
            If mlform Is Nothing Then Exit Sub

            Dim titulo As String = Idioma.ObtenerValor("Formularios", frmMDIPrincipal.Name, "Text", "", "")
            Dim Modo As String
            If mlform.Modo = Legalizacion.enumModo.Recepcion Then
                Modo = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Recepcion)
                ' If the language resource has no text for the reception literal, the Spanish word
                ' is used, so the prefix is never empty.
                If Modo = String.Empty Then
                    Modo = "Recepción"
                End If

                titulo = Modo + " " + titulo
            End If
            Dim Titulo2 As String
            ' The result is "<mode> <base title> - <folder> - <description>", then an optional
            ' fiscal-year segment, then an optional mode suffix.
            Titulo2 = titulo + " - " + mlform.Datos.NombreDirectorio
            Titulo2 += " - " + mlform.Datos.Descripcion
            ' A fiscal year of 0 means none is set, and the segment is left out, so the title ends
            ' after the description.
            If mlform.Datos.Ejercicio <> 0 Then
                Titulo2 += " - " + Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Ejercicio) + " " + CStr(mlform.Datos.Ejercicio)
            End If
            ' Read-only and resend suffixes are joined with a space, not " - ", after the fiscal
            ' year.
            If mlform.Modo = enumModo.SoloLectura Then
                Modo = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.SoloLectura)
                Titulo2 += " " + Modo
            End If
            If mlform.Modo = enumModo.SoloReenviar Then
                Modo = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.SoloReenviar)
                Titulo2 += " " + Modo
            End If
            frmMDIPrincipal.Text = Titulo2
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar button and the menu item for saving are always switched together, so both entry
    ''' points agree.
    ''' </summary>
    Private Sub ActivacionIconosGuardado(ByVal activacion As Boolean)
        frmMDIPrincipal.GuardarToolStrip.Enabled = activacion
        frmMDIPrincipal.SubItemGuardar.Enabled = activacion
    End Sub

    ''' <summary>
    ''' Sets menu and toolbar items for one of three states. Each action has a toolbar button and a
    ''' menu item that are kept equal.
    ''' </summary>
    Private Sub ActivacionIconosBarra(ByVal activacion As frmEntradaDatos.enumActivacionIconos)
        Select Case activacion
            Case enumActivacionIconos.HayLegalizacionCargada
                frmMDIPrincipal.NuevoToolStrip.Enabled = True
                frmMDIPrincipal.SubItemNuevo.Enabled = True
                frmMDIPrincipal.OpenToolStripButton.Enabled = True
                frmMDIPrincipal.SubItemAbrir.Enabled = True
                frmMDIPrincipal.ImportarToolStrip.Enabled = True
                frmMDIPrincipal.SubItemImportar.Enabled = True

                frmMDIPrincipal.EncriptarOtrosFicherosToolStripMenuItem.Enabled = True
                frmMDIPrincipal.ConfiguracionToolStripMenuItem.Enabled = True

                ' This branch reads mlform.Modo, so HayLegalizacionCargada must only be requested
                ' while mlform is set, or it throws a NullReferenceException.
                Select Case mlform.Modo
                    ' In Dll mode only the common items above are enabled; the items set by the
                    ' other modes keep whatever state they had.
                    Case Legalizacion.enumModo.Dll
                    Case Legalizacion.enumModo.Normal
                        frmMDIPrincipal.EspecificarLibrosToolStripButton.Enabled = True
                        frmMDIPrincipal.EspecificarLibrosToolStripMenuItem.Enabled = True
                        frmMDIPrincipal.SubItemCerrar.Enabled = True
                        frmMDIPrincipal.SubItemComprobarReglas.Enabled = True
                        frmMDIPrincipal.ComprobarReglasToolStrip.Enabled = True
                        frmMDIPrincipal.SubItemImprimir.Enabled = True
                        frmMDIPrincipal.ToolStripButtonImprimir.Enabled = True
                        frmMDIPrincipal.GenerarZipToolStrip.Enabled = True
                        frmMDIPrincipal.SubItemGenerarZip.Enabled = True
                        frmMDIPrincipal.EnviarToolStrip.Enabled = True
                        frmMDIPrincipal.SubItemEnviar.Enabled = True
                        frmMDIPrincipal.DatosLegalizacionStripMenuItem.Enabled = True
                        frmMDIPrincipal.VerHuellasDeLosLibrosToolStripMenuItem.Enabled = True
                        frmMDIPrincipal.EncriptarTodosLosLibrosToolStripMenuItem.Enabled = True
                        frmMDIPrincipal.MenuPrincipal.Enabled = True
                        gbxEntidadEmpresario.Enabled = True
                        gbxPresentante.Enabled = True
                        cboRegistroMercantil.Enabled = True

                    ' In reception mode the user may specify books and check rules, but cannot
                    ' print, zip, send, or edit the entity, presenter or registry.
                    Case Legalizacion.enumModo.Recepcion
                        frmMDIPrincipal.EspecificarLibrosToolStripButton.Enabled = True
                        frmMDIPrincipal.EspecificarLibrosToolStripMenuItem.Enabled = True
                        frmMDIPrincipal.SubItemCerrar.Enabled = True
                        frmMDIPrincipal.SubItemComprobarReglas.Enabled = True
                        frmMDIPrincipal.ComprobarReglasToolStrip.Enabled = True
                        frmMDIPrincipal.SubItemImprimir.Enabled = False
                        frmMDIPrincipal.ToolStripButtonImprimir.Enabled = False
                        frmMDIPrincipal.GenerarZipToolStrip.Enabled = False
                        frmMDIPrincipal.SubItemGenerarZip.Enabled = False
                        frmMDIPrincipal.EnviarToolStrip.Enabled = False
                        frmMDIPrincipal.SubItemEnviar.Enabled = False
                        frmMDIPrincipal.DatosLegalizacionStripMenuItem.Enabled = False
                        frmMDIPrincipal.VerHuellasDeLosLibrosToolStripMenuItem.Enabled = False
                        frmMDIPrincipal.EncriptarTodosLosLibrosToolStripMenuItem.Enabled = False
                        frmMDIPrincipal.MenuPrincipal.Enabled = True
                        gbxEntidadEmpresario.Enabled = False
                        gbxPresentante.Enabled = False
                        cboRegistroMercantil.Enabled = False
                    ' Read-only and resend modes share the same settings except Send, which only
                    ' resend allows. Zip is never available in either mode.
                    Case Legalizacion.enumModo.SoloLectura, enumModo.SoloReenviar
                        frmMDIPrincipal.EspecificarLibrosToolStripButton.Enabled = True
                        frmMDIPrincipal.EspecificarLibrosToolStripMenuItem.Enabled = True
                        frmMDIPrincipal.SubItemCerrar.Enabled = True
                        frmMDIPrincipal.SubItemComprobarReglas.Enabled = True
                        frmMDIPrincipal.ComprobarReglasToolStrip.Enabled = True
                        frmMDIPrincipal.SubItemImprimir.Enabled = True
                        frmMDIPrincipal.ToolStripButtonImprimir.Enabled = True
                        frmMDIPrincipal.GenerarZipToolStrip.Enabled = False
                        frmMDIPrincipal.SubItemGenerarZip.Enabled = False
                        Select Case mlform.Modo
                            Case enumModo.SoloLectura
                                frmMDIPrincipal.EnviarToolStrip.Enabled = False
                                frmMDIPrincipal.SubItemEnviar.Enabled = False
                            Case enumModo.SoloReenviar
                                frmMDIPrincipal.EnviarToolStrip.Enabled = True
                                frmMDIPrincipal.SubItemEnviar.Enabled = True
                        End Select
                        frmMDIPrincipal.DatosLegalizacionStripMenuItem.Enabled = True
                        frmMDIPrincipal.VerHuellasDeLosLibrosToolStripMenuItem.Enabled = True
                        frmMDIPrincipal.EncriptarTodosLosLibrosToolStripMenuItem.Enabled = False
                        frmMDIPrincipal.MenuPrincipal.Enabled = True
                        gbxEntidadEmpresario.Enabled = False
                        gbxPresentante.Enabled = False
                        cboRegistroMercantil.Enabled = False
                    Case Else
                End Select
                Exit Select

            ' With no filing loaded, the data groups are not touched here. New, Open, Import,
            ' other-file encryption and configuration stay enabled so work can start.
            Case enumActivacionIconos.NoHayLegalizacionCargada
                frmMDIPrincipal.EspecificarLibrosToolStripButton.Enabled = False
                frmMDIPrincipal.EspecificarLibrosToolStripMenuItem.Enabled = False
                frmMDIPrincipal.SubItemCerrar.Enabled = False
                frmMDIPrincipal.SubItemComprobarReglas.Enabled = False
                frmMDIPrincipal.ComprobarReglasToolStrip.Enabled = False
                frmMDIPrincipal.SubItemImprimir.Enabled = False
                frmMDIPrincipal.ToolStripButtonImprimir.Enabled = False
                frmMDIPrincipal.GenerarZipToolStrip.Enabled = False
                frmMDIPrincipal.SubItemGenerarZip.Enabled = False
                frmMDIPrincipal.EnviarToolStrip.Enabled = False
                frmMDIPrincipal.SubItemEnviar.Enabled = False
                frmMDIPrincipal.DatosLegalizacionStripMenuItem.Enabled = False
                frmMDIPrincipal.VerHuellasDeLosLibrosToolStripMenuItem.Enabled = False
                frmMDIPrincipal.EncriptarTodosLosLibrosToolStripMenuItem.Enabled = False
                frmMDIPrincipal.NuevoToolStrip.Enabled = True
                frmMDIPrincipal.SubItemNuevo.Enabled = True
                frmMDIPrincipal.OpenToolStripButton.Enabled = True
                frmMDIPrincipal.SubItemAbrir.Enabled = True
                frmMDIPrincipal.ImportarToolStrip.Enabled = True
                frmMDIPrincipal.SubItemImportar.Enabled = True

                frmMDIPrincipal.EncriptarOtrosFicherosToolStripMenuItem.Enabled = True
                frmMDIPrincipal.ConfiguracionToolStripMenuItem.Enabled = True
                frmMDIPrincipal.MenuPrincipal.Enabled = True

            ' Disables every action and the main menu, including the data groups. Nothing comes
            ' back until this method is called again with another state.
            Case enumActivacionIconos.DesactivarTodo
                frmMDIPrincipal.EspecificarLibrosToolStripButton.Enabled = False
                frmMDIPrincipal.EspecificarLibrosToolStripMenuItem.Enabled = False
                frmMDIPrincipal.SubItemCerrar.Enabled = False
                frmMDIPrincipal.SubItemComprobarReglas.Enabled = False
                frmMDIPrincipal.ComprobarReglasToolStrip.Enabled = False
                frmMDIPrincipal.SubItemImprimir.Enabled = False
                frmMDIPrincipal.ToolStripButtonImprimir.Enabled = False
                frmMDIPrincipal.GenerarZipToolStrip.Enabled = False
                frmMDIPrincipal.SubItemGenerarZip.Enabled = False
                frmMDIPrincipal.EnviarToolStrip.Enabled = False
                frmMDIPrincipal.SubItemEnviar.Enabled = False
                frmMDIPrincipal.DatosLegalizacionStripMenuItem.Enabled = False
                frmMDIPrincipal.VerHuellasDeLosLibrosToolStripMenuItem.Enabled = False
                frmMDIPrincipal.EncriptarTodosLosLibrosToolStripMenuItem.Enabled = False
                frmMDIPrincipal.NuevoToolStrip.Enabled = False
                frmMDIPrincipal.SubItemNuevo.Enabled = False
                frmMDIPrincipal.OpenToolStripButton.Enabled = False
                frmMDIPrincipal.SubItemAbrir.Enabled = False
                frmMDIPrincipal.ImportarToolStrip.Enabled = False
                frmMDIPrincipal.SubItemImportar.Enabled = False
                frmMDIPrincipal.EncriptarOtrosFicherosToolStripMenuItem.Enabled = False
                frmMDIPrincipal.ConfiguracionToolStripMenuItem.Enabled = False
                frmMDIPrincipal.MenuPrincipal.Enabled = False
                gbxEntidadEmpresario.Enabled = False
                gbxPresentante.Enabled = False
                cboRegistroMercantil.Enabled = False
        End Select
    End Sub
End Class
