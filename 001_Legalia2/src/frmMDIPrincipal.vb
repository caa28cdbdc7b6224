' Main MDI window that sends the menu and toolbar commands to the one data-entry form
' (frmEntradaDatos) that Instancia hands out, or opens modal dialogs for new, open, import,
' reception, configuration, encryption and about. Before a dialog that would replace the current
' case opens, the handler asks that form to close (Cerrar) or to save (Guardar(True)), and stops
' if the form returns False. Startup runs in two steps: Load applies the language, turns off
' saving and acts on the batch options, and the first Paint checks for updates and asks for the
' privacy policy. On exit, the open form must agree to close before the temporary files under
' PathAuxiliar are deleted.
Imports System.IO

Public Class frmMDIPrincipal

    ''' <summary>
    ''' Starts True and is cleared on the first Paint, so the update check and privacy prompts run
    ''' once per session and not on every repaint.
    ''' </summary>
    Private EsPrimeraCargaMDI As Boolean = True

    Private Sub frmMDIPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Cargar el idioma
        Idioma.CargarIdiomaControles(Me)
        Idioma.CargarIdiomaMenus(Me, Me.MenuPrincipal)

        'Marca para saber que no es la versión final (para debug)
        If Configuracion.EnDesarrollo Then
            Me.Text = Me.Text & " EN DESARROLLO"
        End If

        'Deshabilitar guardar
        Me.GuardarToolStrip.Enabled = False
        Me.SubItemGuardar.Enabled = False

        ' BatchAbrirDir is shared state set outside this class; when it holds a path, a fresh
        ' data-entry form is created, placed inside this window, shown maximized and told to open
        ' that path.
        If BatchAbrirDir <> String.Empty Then
            'Abrir el fichero desde BatchAbrirDir
            Dim forminstancia As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
            ' MdiParent is set before Show so the form opens inside this window and not as a
            ' separate top-level window.
            forminstancia.MdiParent = Me
            forminstancia.WindowState = System.Windows.Forms.FormWindowState.Maximized
            forminstancia.Show()
            forminstancia.Abrir(BatchAbrirDir)
            ' Clearing the value means a later Load in the same session does not open the same
            ' path again.
            BatchAbrirDir = String.Empty
        End If

        ' Opens the form named by the batch option ob (BatchAbrirForm), once.
        If BatchAbrirForm = "frmProcesosBatch" Then
            BatchAbrirForm = String.Empty
            Dim frm As New frmProcesosBatch With {.MdiParent = Me}
            frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' If the open data-entry form refuses to close, for example because the user cancels, the
    ''' whole application exit is cancelled.
    ''' </summary>
    Private Sub frmMDIPrincipal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Comprobamos si hay algo abierto que deba cerrarse
        'Si la instancia devuelve que no se puede cerrar el caso, cancelamos la salida de la aplicación
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If forminstancia IsNot Nothing AndAlso Not forminstancia.Cerrar() Then
            e.Cancel = True
            ' Returning here also skips the temporary-file cleanup, so those files remain while
            ' the case stays open.
            Exit Sub
        End If

        'Borrar ficheros temporales
        Util.Ficheros.DirectorioBorra(Configuracion.PathAuxiliar, False, True, "")
    End Sub

    Private Sub SubItemSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemSalir.Click
        Close()
    End Sub


    ''' <summary>
    ''' Startup work runs here, not in Load, so the window is already on screen when the wait cursor
    ''' and the dialogs appear.
    ''' </summary>
    Private Sub frmMDIPrincipal_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If EsPrimeraCargaMDI Then
            EsPrimeraCargaMDI = False

            'Actualizar el fichero config eliminando las instancias si existen (No sabemos si se cerraron mal)
            Util.Utilidades.CursorEspera(Me, True)
            Configuracion.ActualizarVersion()
            ' An update downloaded, or a mandatory one declined, has closed the application.
            If IsDisposed Then Exit Sub
            Util.Utilidades.CursorEspera(Me, False)

            'Primero, que acepte la política de privacidad
            If Configuracion.AceptarPoliticaPrivacidad() Then
                'Comprueba si es la primera vez que se ejecuta la aplicación desde que se actualizó y, solo en este caso, muestra el mensaje que se definió para ello
                Configuracion.MostrarMensajeSiEsPrimeraEjecucionDeLaVersion()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opening replaces the current case, so it goes on only when no case is open or Cerrar returns
    ''' True; any exception from the open dialog is shown to the user with the localized Excepcion
    ''' message and the exception text.
    ''' </summary>
    Private Sub Abrir()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()

        If forminstancia Is Nothing OrElse forminstancia.Cerrar() Then
            Try
                Dim frm As New frmAbrirLegalizacion With {.StartPosition = FormStartPosition.CenterScreen, .WindowState = FormWindowState.Normal}
                frm.ShowDialog()
                ' ShowDialog does not dispose a form when it closes, so each modal dialog in this
                ' class is disposed by hand after it returns.
                frm.Dispose()
            Catch ex As Exception
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Menu item and toolbar button both call Abrir, so the two paths share the same close-first
    ''' check.
    ''' </summary>
    Private Sub SubItemAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemAbrir.Click
        Abrir()
    End Sub
    Private Sub OpenToolStripButton_Click(sender As Object, e As EventArgs) Handles OpenToolStripButton.Click
        Abrir()
    End Sub

    ''' <summary>
    ''' The result of Cerrar is not used here; with no case open this does nothing.
    ''' </summary>
    Private Sub SubItemCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemCerrar.Click
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If forminstancia IsNot Nothing Then
            forminstancia.Cerrar()
        End If
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub
    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Save goes straight to the current data-entry form with Guardar(False), and its return value
    ''' is ignored, unlike the Guardar(True) calls that decide whether a dialog may open.
    ''' </summary>
    Private Sub GuardarToolStrip_Click(sender As Object, e As EventArgs) Handles GuardarToolStrip.Click
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Guardar(False)
    End Sub
    Private Sub SubItemGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemGuardar.Click
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Guardar(False)
    End Sub

    ''' <summary>
    ''' Printing, sending, ZIP, fingerprints and encrypt-all are all run by the data-entry form's
    ''' Operacion method, told apart only by the enumTipoOperacion value.
    ''' </summary>
    Private Sub Imprimir()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Operacion(frmEntradaDatos.enumTipoOperacion.Imprimir)
    End Sub
    Private Sub SubItemImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemImprimir.Click
        Imprimir()
    End Sub
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonImprimir.Click
        Imprimir()
    End Sub

    ''' <summary>
    ''' Same close-first check as Abrir, but with no Try block, so an exception from the new-case
    ''' dialog reaches the caller.
    ''' </summary>
    Public Sub Nuevo()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If forminstancia Is Nothing OrElse forminstancia.Cerrar() Then
            Dim frm As New frmNuevaLegalizacion With {.StartPosition = FormStartPosition.CenterScreen, .WindowState = FormWindowState.Normal}
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub
    Private Sub NuevoToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NuevoToolStrip.Click
        Nuevo()
    End Sub
    Private Sub SubItemNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemNuevo.Click
        Nuevo()
    End Sub

    ''' <summary>
    ''' Does nothing when no case is open; otherwise the book list is loaded by the data-entry form
    ''' itself.
    ''' </summary>
    Public Sub CargaLibros()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If forminstancia IsNot Nothing Then
            forminstancia.CargaLibros()
        End If
    End Sub
    Private Sub EspecificarLibrosToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EspecificarLibrosToolStripButton.Click
        CargaLibros()
    End Sub
    Private Sub EspecificarLibrosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EspecificarLibrosToolStripMenuItem.Click
        CargaLibros()
    End Sub

    ''' <summary>
    ''' Importing also replaces the current case: it follows the same close-first check and error
    ''' message as Abrir.
    ''' </summary>
    Private Sub Importar()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()

        If forminstancia Is Nothing OrElse forminstancia.Cerrar() Then
            Try
                Dim frm As New frmImportarLegalizacion With {.StartPosition = FormStartPosition.CenterScreen, .WindowState = FormWindowState.Normal}
                frm.ShowDialog()
                frm.Dispose()
            Catch ex As Exception
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
            End Try
        End If
    End Sub
    Private Sub SubItemImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemImportar.Click
        Importar()
    End Sub
    Private Sub ImportarToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportarToolStrip.Click
        Importar()
    End Sub

    ''' <summary>
    ''' Checking the rules is done by the data-entry form's own Validar method.
    ''' </summary>
    Private Sub Validar()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Validar()
    End Sub
    Private Sub ComprobarReglasToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComprobarReglasToolStrip.Click
        Validar()
    End Sub
    Private Sub SubItemComprobarReglas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemComprobarReglas.Click
        Validar()
    End Sub

    ''' <summary>
    ''' Public so other code can start a send; it goes through Operacion like printing.
    ''' </summary>
    Public Sub Enviar()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Operacion(frmEntradaDatos.enumTipoOperacion.Enviar)
    End Sub
    Private Sub SubItemEnviar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemEnviar.Click
        Enviar()
    End Sub
    Private Sub EnviarToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnviarToolStrip.Click
        Enviar()
    End Sub

    ''' <summary>
    ''' Builds the ZIP through Operacion with the GenerarZip value.
    ''' </summary>
    Public Sub GenerarZIP()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Operacion(frmEntradaDatos.enumTipoOperacion.GenerarZip)
    End Sub
    Private Sub GenerarZipToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerarZipToolStrip.Click
        GenerarZIP()
    End Sub
    Private Sub SubItemGenerarZip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubItemGenerarZip.Click
        GenerarZIP()
    End Sub


    Private Sub AyudaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AyudaToolStripMenuItem.Click
        Ayuda()
    End Sub
    ''' <summary>
    ''' The help file path comes from Idioma, so it follows the current language; if the file is
    ''' missing, that path is included in the FicheroInexistente message.
    ''' </summary>
    Private Sub Ayuda()
        'Búsqueda del idioma
        Dim FicAyuda As String = Idioma.ObtenerFicheroAyuda()

        'Abrir el fichero
        If Not File.Exists(FicAyuda) Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroInexistente, MessageBoxIcon.Error, MessageBoxButtons.OK, FicAyuda, Nothing, Nothing)
        Else
            ' Opens it with the application the system associates with its extension.
            Util.Utilidades.AbrirDocumento(FicAyuda)
        End If
    End Sub

    ''' <summary>
    ''' Configuration needs only a successful Guardar(True), not Cerrar, so the case stays open
    ''' while the settings dialog is shown.
    ''' </summary>
    Private Sub ConfiguracionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConfiguracionToolStripMenuItem.Click
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If forminstancia Is Nothing OrElse forminstancia.Guardar(True) Then
            Dim frm As New frmConfiguracion With {.WindowState = FormWindowState.Normal, .StartPosition = FormStartPosition.CenterScreen}
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Reception replaces the current case, so, like Nuevo, it requires Cerrar to succeed first.
    ''' </summary>
    Private Sub SubItemRecepcion_Click(sender As Object, e As EventArgs) Handles SubItemRecepcion.Click
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If forminstancia Is Nothing OrElse forminstancia.Cerrar() Then
            Dim frm As New frmRecepcionAbrir With {.WindowState = FormWindowState.Normal, .StartPosition = FormStartPosition.CenterScreen}
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The about box opens with no check on the current case.
    ''' </summary>
    Private Sub AcercaDeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AcercaDeToolStripMenuItem.Click
        Dim frm As New frmAcercaDe With {.WindowState = FormWindowState.Normal, .StartPosition = FormStartPosition.CenterScreen}
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The legalization data dialog opens only after Guardar(True) on the current form returns
    ''' True.
    ''' </summary>
    Private Sub DatosLegalizacionStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatosLegalizacionStripMenuItem.Click
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()

        If forminstancia.Guardar(True) Then
            Dim frm As New frmDatosLegalizacion With {.WindowState = FormWindowState.Normal, .StartPosition = FormStartPosition.CenterScreen}
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Book fingerprints are produced by Operacion with the GenerarHuellas value.
    ''' </summary>
    Public Sub VerHuellasLibros()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Operacion(frmEntradaDatos.enumTipoOperacion.GenerarHuellas)
    End Sub
    Private Sub VerHuellasLibrosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerHuellasDeLosLibrosToolStripMenuItem.Click
        VerHuellasLibros()
    End Sub

    ''' <summary>
    ''' Same frmEncriptacion dialog as ConsultarVectorInicializacion, opened in EncriptarManual mode
    ''' after a successful Guardar(True); exceptions are shown as the localized Excepcion message.
    ''' </summary>
    Public Sub EncriptacionOtrosFicheros()
        Try
            Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
            If forminstancia Is Nothing OrElse forminstancia.Guardar(True) Then
                Dim frm As New frmEncriptacion(frmEncriptacion.eModoApertura.EncriptarManual) With {.WindowState = FormWindowState.Normal, .StartPosition = FormStartPosition.CenterScreen}
                frm.ShowDialog()
                frm.Dispose()
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Encrypting every book is done by Operacion with EncriptarTodo, not through the
    ''' frmEncriptacion dialog.
    ''' </summary>
    Public Sub EncriptarTodosLosLibros()
        Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        forminstancia.Operacion(frmEntradaDatos.enumTipoOperacion.EncriptarTodo)
    End Sub

    ''' <summary>
    ''' Opens frmEncriptacion in ConsultarVector mode, with the same save-first check and exception
    ''' handling as EncriptacionOtrosFicheros.
    ''' </summary>
    Public Sub ConsultarVectorInicializacion()
        Try
            Dim forminstancia As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
            If forminstancia Is Nothing OrElse forminstancia.Guardar(True) Then
                Dim frm As New frmEncriptacion(frmEncriptacion.eModoApertura.ConsultarVector) With {.WindowState = FormWindowState.Normal, .StartPosition = FormStartPosition.CenterScreen}
                frm.ShowDialog()
                frm.Dispose()
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each encryption menu item simply calls its matching public method.
    ''' </summary>
    Private Sub EncriptarTodosLosLibrosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EncriptarTodosLosLibrosToolStripMenuItem.Click
        EncriptarTodosLosLibros()
    End Sub
    Private Sub EncriptarOtrosFicherosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EncriptarOtrosFicherosToolStripMenuItem.Click
        EncriptacionOtrosFicheros()
    End Sub
    Private Sub ConsultarVectorDeInicializacionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsultarVectorDeInicializacionToolStripMenuItem.Click
        ConsultarVectorInicializacion()
    End Sub
End Class
