' Lets the user choose either a DATOS.TXT/NOMBRES.TXT file or a ZIP archive, along with an
' identifier, and opens it as a received legalization. btnAceptar_Click first calls Comprueba to
' validate the inputs. For a ZIP it empties the auxiliary directory, extracts the archive there
' and uses that directory as the source; otherwise it uses the folder that holds the chosen text
' file. Once a Legalizacion loads, the form closes and hands the directory and identifier to a new
' maximized MDI child through AbrirRecepcion. The panel stays disabled from the start of
' processing until the Finally block re-enables it.
Imports System.IO
Imports Pelnefen.Classes.AplicacionC
Imports Legalia2.Util

Public Class frmRecepcionAbrir

    Private rutaFichero As String

#Region "Declaraciones"

    Private Sub CargarHandlers()

        ' Pressing a key in the identifier box is routed to the shared AvanceControlesForm helper,
        ' which handles moving between controls.
        AddHandler txtIdentificador.KeyDown, AddressOf evAvanceControl

    End Sub

#End Region

#Region "Eventos del formulario"

    Private Sub frmRecepcionAbrir_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call MGeneral.Idioma.CargarIdiomaControles(Me)

        CargarHandlers()

    End Sub

    Private Sub evAvanceControl(sender As Object, e As KeyEventArgs)

        AvanceControlesForm(Me, sender, e)

    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click

        Try
            Using dlg As New OpenFileDialog

                dlg.Reset()

                ' See DameCadenaExtensionesRecepcionarPermitidas for the filter layout; its first
                ' entry is the combined one, so text and ZIP files both show by default.
                dlg.Filter = DameCadenaExtensionesRecepcionarPermitidas()

                If dlg.ShowDialog = DialogResult.OK Then

                    ' Moving focus to the identifier after a file is picked leaves only the second
                    ' required field for the user to fill.
                    txtFichero.Text = Path.GetFullPath(dlg.FileName)
                    rutaFichero = Path.GetDirectoryName(dlg.FileName)

                    txtIdentificador.Focus()

                End If
            End Using

        Catch ex As Exception

            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)

        End Try

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click

        Me.Close()

    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        Dim Leg As Legalizacion = Nothing
        Try
            Dim Extension As String
            Dim Fichero As String
            Dim Directorio As String
            Dim strDirectorioAux As String = String.Empty

            ' Comprueba has already shown its own message whenever it returns False, so the
            ' handler just exits here.
            If Not Comprueba() Then Exit Sub

            Activar(False)

            Leg = New Legalizacion(True, Legalizacion.enumModo.Normal)

            Fichero = Me.txtFichero.Text
            Extension = Path.GetExtension(Fichero)
            ' ".zip" becomes "zip", which ToUpper turns into "ZIP", so the extension check ignores
            ' case.
            If Extension.StartsWith(".") Then Extension = Extension.Substring(1, Extension.Length - 1)
            If Extension.ToUpper = "ZIP" Then

                '.Borra el directorio auxiliar
                Dim directorioAuxiliar As String = MGeneral.Configuracion.PathAuxiliar
                Dim contenidoTest As String = ""
                ' The auxiliary directory is emptied before extraction because the whole directory
                ' is later loaded as the legalization.
                If Not Ficheros.DirectorioBorra(directorioAuxiliar, False, True, contenidoTest) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoBorrarContenidoDirectorio, MessageBoxIcon.Error, MessageBoxButtons.OK, MGeneral.Configuracion.PathAuxiliar, Nothing, Nothing)
                    Exit Sub
                End If

                'DESCOMPRIME
                Leg.vProgreso.Inicializa(100, 0, 0, 0, 0) 'lo inicializa para evitar que de error al indicar un mensaje de progreso 
                ' The progress object is initialized just before this so that progress reports
                ' made during extraction do not fail.
                Dim myZip As New ZipUtil
                If Not myZip.Descomprimir(Fichero, MGeneral.Configuracion.PathAuxiliar, strDirectorioAux, Leg.vProgreso) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoDescomprimirZip, MessageBoxIcon.Error, MessageBoxButtons.OK, strDirectorioAux, Nothing, Nothing)
                    Exit Sub
                End If
                ' For archives, the load and the new form both work from the auxiliary directory
                ' rather than from where the ZIP lives.
                Directorio = MGeneral.Configuracion.PathAuxiliar

                If Leg IsNot Nothing Then Leg.vProgreso.Finaliza()

            Else
                ' For DATOS.TXT/NOMBRES.TXT, the legalization is the folder that contains the
                ' selected file.
                Directorio = Path.GetDirectoryName(Fichero)
            End If

            'CARGA.
            'En el caso de que no pueda cargarse, y no sea por no estar traducido al idioma definido, es que el fichero a procesar no es una legalización (contiene ficheros de control)
            If Not Leg.Carga(Directorio) AndAlso Not Leg.ValidaEstructura Then
                ' This is reached only when Carga and ValidaEstructura both return False; a failed
                ' Carga with a valid structure still goes on to open the reception.
                If Extension.ToUpper = "ZIP" Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElZipNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
                Else
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElDirectorioNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
                End If
                Exit Sub
            End If

            'Muestra la nueva Ventana
            Me.Close()

            ' The new form receives the directory resolved above (the auxiliary path for ZIPs)
            ' together with the typed identifier.
            Dim frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm
            frmEntradaDatos.MdiParent = frmMDIPrincipal
            frmEntradaDatos.WindowState = FormWindowState.Maximized
            frmEntradaDatos.Show()
            frmEntradaDatos.AbrirRecepcion(Directorio, Me.txtIdentificador.Text)

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        Finally
            ' VB runs Finally even after the Exit Sub statements above, so every early return
            ' still ends progress and re-enables the panel.
            If Leg IsNot Nothing Then Leg.vProgreso.Finaliza()
            Activar(True)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when both fields are filled, the file exists, and its content passes the
    ''' check for its extension; every False return except the silent one for other extensions shows
    ''' a message first.
    ''' </summary>
    Private Function Comprueba() As Boolean

        Dim blnResultado As Boolean = False

        Try

            'Comprueba Que los elementos esenciales estén informados
            If ValorNulo(Me.txtFichero.Text) Then
                ' The missing field is named in the message with the label's translated text,
                ' looked up by form and control name.
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblSituacion.Name, ""), Nothing, Nothing)
                btnBuscar.Focus()
                Exit Function
            End If
            If ValorNulo(Me.txtIdentificador.Text) Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblIdentificador.Name, ""), Nothing, Nothing)
                txtIdentificador.Focus()
                Exit Function
            End If

            Dim Fichero As String = Me.txtFichero.Text
            'COMPRUEBA EXISTENCIA FICHEROS Y CONTENIDO NECESARIO
            'FICHERO EXISTE
            If FicheroExiste(Fichero) <> ExistFicheroEnum.Existe Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroInexistente, MessageBoxIcon.Error, MessageBoxButtons.OK, Fichero, Nothing, Nothing)
                Exit Function
            End If

            Dim Extension As String = Path.GetExtension(Fichero)
            If Extension.StartsWith(".") Then Extension = Extension.Substring(1, Extension.Length - 1)
            ' ZIP contents are checked without extracting, while TXT files are checked by fully
            ' loading their folder, so btnAceptar_Click loads that folder a second time.
            If Extension.ToUpper = "ZIP" Then

                'COMPROBAMOS CONTENIDO ZIP 
                Dim myZip As New ZipUtil
                If Not myZip.CompruebaContenido(Fichero) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElZipNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
                    Exit Function
                End If

            ElseIf Extension.ToUpper = "TXT" Then

                Dim Directorio As String = Path.GetDirectoryName(Fichero)
                Dim Leg As New Legalizacion(True, Legalizacion.enumModo.Normal)
                'Si no se ha podido cargar no es una legalizacion valida
                If Not Leg.Carga(Directorio) AndAlso Not Leg.ValidaEstructura Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElDirectorioNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
                    Exit Function
                End If
            Else
                ' A file with any extension other than ZIP or TXT is rejected without a message.
                Exit Function
            End If

            blnResultado = True

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try

        Return blnResultado

    End Function

#End Region

#Region "Funciones Privadas"

    ''' <summary>
    ''' With literals T, Z and A for the text-files, ZIP-files and all-files titles, this returns "A
    ''' |DATOS.TXT;NOMBRES.TXT;*.ZIP|T |DATOS.TXT;NOMBRES.TXT|Z (*.ZIP)|*.ZIP", which gives three
    ''' description/pattern pairs.
    ''' </summary>
    Private Function DameCadenaExtensionesRecepcionarPermitidas() As String

        'Genera Cadena Filtro OpenFileDialog con las extensiones recepcionables
        Dim sCadena As String = String.Empty

        Dim sFiltro As String = String.Empty

        'Metemos los Ficheros Sistema Legalizar
        Dim sTitulo As String = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FicherosTxt)
        ' sCadena starts with "|", so appending it after the combined entry keeps the pairs
        ' correctly separated.
        sCadena &= String.Format("|{0} |{1}", sTitulo, "DATOS.TXT;NOMBRES.TXT")
        sFiltro = String.Format("{0}", "DATOS.TXT;NOMBRES.TXT")

        'Metemos los Ficheros ZIP
        sCadena &= String.Format("|{0} (*.{1})|*.{2}", MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FicherosZip), "ZIP", "ZIP")

        'Metemos el Filtro
        sFiltro &= ";"
        sFiltro &= String.Format("*.{0}", "ZIP")

        'Ponemos Todos
        sTitulo = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Todos)
        If sTitulo = String.Empty Then sTitulo = "Todos"
        sTitulo = sTitulo & " |"
        sFiltro = sTitulo & sFiltro

        Return sFiltro & sCadena

    End Function

    Private Sub Activar(Activar As Boolean)

        'Activa o desactiva controles
        pnlContenedor.Enabled = Activar
        ' The wait cursor is shown exactly while the panel is disabled.
        CursorEspera(Me, Not Activar)

        ' DoEvents lets the disabled panel and the cursor repaint before the long extraction and
        ' load block the UI thread.
        Application.DoEvents()

    End Sub

#End Region

End Class
