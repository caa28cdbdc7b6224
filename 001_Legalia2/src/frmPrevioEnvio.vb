' Lets the user review a document's PDF attachments and its entry data before sending, then saves
' the choices. On load, the form resets its result values and reads the stored reference and entry
' type from mlform.Datos. It then loads the attachment list from mlform.Adjuntos into the list
' view and proposes a document number. The list view's row indexes are used directly as indexes
' into mlform.Adjuntos.Ficheros, so the grid must always be rebuilt from that collection in order.
' Sending validates the fields, writes them back to mlform.Datos and saves through
' mlform.GuardaDatosGenerales. Only after a successful save does it set the result values and
' close.
Imports System.IO
Imports Legalia2.Util.Formato
Imports Legalia2.Util.Utilidades
Public Class frmPrevioEnvio

#Region "Variables Globales"

#End Region

#Region "Handlers"

    ''' <summary>
    ''' Wires the keys by code rather than with Handles clauses. The year and number boxes of a
    ''' corrected entry also get the digits-only key filter.
    ''' </summary>
    Private Sub CargarHandlers()
        'Grupo Referencia del documento
        AddHandler txtNumeroDocumento.KeyDown, AddressOf evAvanceControles


        '1 Entrada Subsanadas
        AddHandler txtEntradaSubsanadaAnyo.KeyDown, AddressOf evAvanceControles
        AddHandler txtEntradaSubsanadaAnyo.KeyPress, AddressOf Global.Legalia2.Util.Utilidades.evSoloNumeros

        AddHandler txtEntradaSubsanadaNumero.KeyDown, AddressOf evAvanceControles
        AddHandler txtEntradaSubsanadaNumero.KeyPress, AddressOf Global.Legalia2.Util.Utilidades.evSoloNumeros
    End Sub

    ''' <summary>
    ''' Passes Enter or Tab to AvanceControlesForm, so both keys move through the form the same way;
    ''' any other key is left to the control.
    ''' </summary>
    Private Sub evAvanceControles(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then AvanceControlesForm(Me, sender, e)
    End Sub

#End Region

#Region "Form"
    ''' <summary>
    ''' The order matters. The result values are reset first, so closing by any other path than a
    ''' successful send reports that nothing was sent.
    ''' </summary>
    Private Sub frmPrevioEnvio_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Iniciamos los resultados del formularios.
        RetornoFormulario = False
        ' Forma de envio
        RetornoFormaDeEnvioDirecto = True

        Call AjustaTamanio()

        ' Idioma
        Idioma.CargarIdiomaControles(Me)
        ' Handlers
        Call CargarHandlers()

        ' Setting this can raise CheckedChanged, which runs ControlesVisibles to show the
        ' direct-send groups.
        rbtEnvioDirecto.Checked = True

        ' De momento no habilitamos el envio porque esta implementada la posibilidad pero faltan tablas 
        ' en bd para futuras entrada sin expediente
        rbtEnvioPortal.Visible = False
        If Configuracion.EnDesarrollo Then rbtEnvioPortal.Visible = True

        ' Cargamos
        Call Cargar()
        ' Cargamos los ficheros en grid
        Call CargarFicherosEnGrid()
        lsvFicheros.HideSelection = False
        lsvFicheros.Select()

        'Proponer referenica
        ProponerReferenciaDocumento()

    End Sub

    ''' <summary>
    ''' Copies the stored document number and entry type into the controls. Any type other than "2"
    ''' selects a first entry, including an empty value. Checking a type button raises its
    ''' CheckedChanged handler, which can overwrite the number with a proposed reference.
    ''' </summary>
    Private Sub Cargar()

        txtNumeroDocumento.Text = mlform.Datos.eDocNumeroDocumento

        If mlform.Datos.eDocEntradaTipo = "2" Then
            rbtEntradaTipoSubsanacion.Checked = True
        Else
            rbtEntradaTipoPrimera.Checked = True
        End If

        Dim cedoc As New ceDoc
        Dim strLibro As String = String.Empty
        Dim strAnyo As String = String.Empty
        Dim strNumero As String = String.Empty

        ' Splits the stored corrected-entry reference into its three parts through the output
        ' arguments, so the boxes can be edited separately.
        cedoc.DameDatosEntrada(mlform.Datos.eDocEntradaSubsanada, strLibro, strAnyo, strNumero)

        txtEntradaSubsanadaLibro.Text = strLibro
        txtEntradaSubsanadaAnyo.Text = strAnyo
        txtEntradaSubsanadaNumero.Text = strNumero

        ' When no book value comes back, the book box defaults to "3".
        If ValorNulo(txtEntradaSubsanadaLibro.Text) Then txtEntradaSubsanadaLibro.Text = "3"

    End Sub

#End Region

#Region "Grid Ficheros"

    ''' <summary>
    ''' Reloads the attachment collection and rebuilds the list from it. ControlesActivos runs after
    ''' Clear, when nothing is selected, so Open and Remove stay disabled until the user picks a
    ''' row.
    ''' </summary>
    Private Sub CargarFicherosEnGrid()

        ' Cargamos los ficheros en la coleccion
        mlform.Adjuntos.CargaFicheros()
        'Limpiamos los datos.
        lsvFicheros.Items.Clear()

        ' Activamos o desactivamos los botones que no toquen
        Call ControlesActivos()

        Dim oItem As ListViewItem
        ' Items are added in collection order, so list row i always matches Ficheros(i).
        ' btnAbrirPdf_Click depends on this.
        For intFic As Integer = 0 To mlform.Adjuntos.NumeroFicheros - 1
            ' Añadimos el fichero leido.
            oItem = New ListViewItem(mlform.Adjuntos.Ficheros(intFic).NombreFichero)
            ' Añadimos el item
            lsvFicheros.Items.Add(oItem)
        Next

    End Sub

    ''' <summary>
    ''' Returns the index of the first selected row, or -1 when nothing is selected. Callers treat
    ''' any negative value as no selection.
    ''' </summary>
    Private Function DameFicheroSeleccionado() As Integer
        Dim intFicheroSeleccionado As Integer = -1
        If lsvFicheros.SelectedItems.Count > 0 Then
            intFicheroSeleccionado = lsvFicheros.SelectedItems(0).Index
        End If
        DameFicheroSeleccionado = intFicheroSeleccionado
    End Function
#End Region

#Region "Botones generales"

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Close()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes the attachment by the name shown in the row rather than
    ''' by its index. The grid is rebuilt only when the removal reports success.
    ''' </summary>
    Private Sub btnQuitarPdf_Click(sender As Object, e As EventArgs) Handles btnQuitarPdf.Click
        Try
            ' Posición
            Dim intFicSel As Integer = DameFicheroSeleccionado()
            If intFicSel < 0 Then Exit Sub

            If Idioma.MostrarMensaje(IdiomaC.enumMensajes.AvisoEliminarFichero, MessageBoxIcon.Question, MessageBoxButtons.YesNo) = DialogResult.No Then Exit Sub

            If mlform.Adjuntos.QuitaFichero(lsvFicheros.Items(intFicSel).SubItems(0).Text) Then
                'Actualizamos los datos
                Call CargarFicherosEnGrid()
            End If

        Catch ex As Exception
            ' Presentamos el error 
            Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the file path by the selected row's index. If the path no longer exists on disk, it
    ''' shows an error with that path instead of trying to open it.
    ''' </summary>
    Private Sub btnAbrirPdf_Click(sender As Object, e As EventArgs) Handles btnAbrirPdf.Click

        Try

            ' Posición
            Dim intFicSel As Integer = DameFicheroSeleccionado()
            If intFicSel < 0 Then Exit Sub

            ' Path del fichero a abrir
            Dim strPathFichero As String = mlform.Adjuntos.Ficheros(intFicSel).PathFichero
            If Not File.Exists(strPathFichero) Then
                Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroInexistente, MessageBoxIcon.Error, MessageBoxButtons.OK, strPathFichero)
                Exit Sub
            End If
            Util.Utilidades.AbrirDocumento(strPathFichero)

        Catch ex As Exception
            Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try

    End Sub

    Private Sub btnAgregarPdf_Click(sender As Object, e As EventArgs) Handles btnAgregarPdf.Click
        Call Insertar()
    End Sub

    ''' <summary>
    ''' The attachment limit is checked before the dialog opens. When the collection already holds
    ''' AdjuntosMaximos files, the exception is caught below and shown as a message. Cancelling the
    ''' dialog leaves the function with its default result of False.
    ''' </summary>
    Private Function Insertar() As Boolean
        Insertar = False
        Try

            Dim openDialog As OpenFileDialog = New OpenFileDialog
            Dim strPathFic As String

            If mlform.Adjuntos.NumeroFicheros >= Configuracion.AdjuntosMaximos Then Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.NumeroMaximoAdjuntosSuperado, Configuracion.AdjuntosMaximos.ToString))

            With openDialog
                .Reset()
                ' The interpolation only joins literal strings, giving the filter text
                ' "AcrobatReader (.Pdf)|*.Pdf".
                .Filter = $"{"AcrobatReader"} (.{"Pdf"})|*.{"Pdf"}"
                If .ShowDialog(Me) = DialogResult.OK Then strPathFic = Path.GetFullPath(.FileName) Else Exit Function
            End With

            openDialog.Dispose()
            openDialog = Nothing

            ' Añadimos el fichero
            If mlform.Adjuntos.AniadeFichero(strPathFic, mlform.HayQueCopiarFicheroConProgreso(strPathFic)) Then
                'Actualizamos los datos
                Call CargarFicherosEnGrid()
            End If
        Catch ex As Exception
            ' Presentamos el error 
            Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Function

#End Region

#Region "Seleccion del listview de Anexos"

    Private Sub lsvFicheros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvFicheros.SelectedIndexChanged

        ' Activamos o desactivamos los botones que no toquen
        Call ControlesActivos()

    End Sub

    ''' <summary>
    ''' Open and Remove both need a selected row, so they are enabled together only when
    ''' DameFicheroSeleccionado returns a valid index.
    ''' </summary>
    Private Sub ControlesActivos()
        ' Ponemos los botones que no, deben estar desactivados
        Dim bolSelFicheroGrid As Boolean = (DameFicheroSeleccionado() >= 0)
        btnAbrirPdf.Enabled = bolSelFicheroGrid
        btnQuitarPdf.Enabled = bolSelFicheroGrid
    End Sub

#End Region



    ''' <summary>
    ''' Validates the input, copies the form into mlform.Datos, then saves. If the save fails, the
    ''' result values stay unset and the form remains open.
    ''' </summary>
    Private Sub btnEnviar_Click(sender As Object, e As EventArgs) Handles btnEnviar.Click
        Try

            If Not Comprueba() Then Exit Sub

            If rbtEnvioDirecto.Checked Then
                mlform.Datos.eDocNumeroDocumento = txtNumeroDocumento.Text


                ' A first entry stores type "1" and clears any corrected-entry reference. A
                ' correction stores type "2" and joins book, year and number with slashes. For
                ' example, 3, 2021 and 15 give "3/2021/15".
                If rbtEntradaTipoPrimera.Checked Then
                    mlform.Datos.eDocEntradaTipo = "1"
                    mlform.Datos.eDocEntradaSubsanada = String.Empty
                Else

                    mlform.Datos.eDocEntradaTipo = "2"
                    mlform.Datos.eDocEntradaSubsanada = txtEntradaSubsanadaLibro.Text + "/" + txtEntradaSubsanadaAnyo.Text + "/" + txtEntradaSubsanadaNumero.Text

                End If

            Else
                ' Sending through the portal clears all three entry fields instead of keeping
                ' stale direct-send values.
                mlform.Datos.eDocNumeroDocumento = String.Empty
                mlform.Datos.eDocEntradaTipo = String.Empty
                mlform.Datos.eDocEntradaSubsanada = String.Empty
            End If

            ' Actualizamos y guardamos los datos del la tabla principal y anexos.
            If Not mlform.GuardaDatosGenerales() Then Exit Sub

            ' Direcot o portal.
            RetornoFormaDeEnvioDirecto = rbtEnvioDirecto.Checked
            ' The form reports success only here, after the save has succeeded.
            RetornoFormulario = True
            Close()

        Catch ex As Exception
            ' Presentamos el error 
            Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the attachments first. Then, for a direct send that is a correction, it checks
    ''' book, year and number in that order. It focuses the first empty box and shows its group and
    ''' label text in the message. A portal send skips the field checks. An exception shows a
    ''' message and returns False.
    ''' </summary>
    Private Function Comprueba() As Boolean
        Comprueba = False
        Try
            If Not mlform.Adjuntos.Valida() Then Return False

            ' 20201026 No comprobamos si es envio portal para las entradas sin expediente
            If rbtEnvioDirecto.Checked Then
                If rbtEntradaTipoSubsanacion.Checked Then
                    'Subsanadas.
                    'Libro
                    If ValorNulo(txtEntradaSubsanadaLibro.Text) Then
                        Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, grpEntradaSubsanada.Text + ": " + lblEntradaSubsanadaLibro.Text)
                        txtEntradaSubsanadaLibro.Focus()
                        Return False
                    End If
                    'Año
                    If ValorNulo(txtEntradaSubsanadaAnyo.Text) Then
                        Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, grpEntradaSubsanada.Text + ": " + lblEntradaSubsanadaAnyo.Text)
                        txtEntradaSubsanadaAnyo.Focus()
                        Return False
                    End If
                    'Número
                    If ValorNulo(txtEntradaSubsanadaNumero.Text) Then
                        Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, grpEntradaSubsanada.Text + ": " + lblEntradaSubsanadaNumero.Text)
                        txtEntradaSubsanadaNumero.Focus()
                        Return False
                    End If
                End If
            End If
            Comprueba = True
        Catch ex As Exception
            ' Presentamos el error 
            Call Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Moves focus from the notice box to the Add button, so the read-only notice never keeps
    ''' keyboard focus.
    ''' </summary>
    Private Sub txtAviso_GotFocus(sender As Object, e As EventArgs) Handles txtAviso.GotFocus
        btnAgregarPdf.Focus()
    End Sub


    Private Sub rbtEnvioPortal_CheckedChanged(sender As Object, e As EventArgs) Handles rbtEnvioPortal.CheckedChanged
        Call ControlesVisibles()
    End Sub

    ''' <summary>
    ''' The document number and entry type groups are shown only for a direct send. The
    ''' corrected-entry group needs both a direct send and a correction. Each Visible value is
    ''' assigned only when it differs, so unchanged groups are not touched.
    ''' </summary>
    Private Sub ControlesVisibles()
        Dim bolDirecto As Boolean = rbtEnvioDirecto.Checked

        If Not grpNumeroDocumento.Visible = bolDirecto Then grpNumeroDocumento.Visible = bolDirecto
        If Not grpEntradaTipo.Visible = bolDirecto Then grpEntradaTipo.Visible = bolDirecto

        Dim bolSubsanada As Boolean = False
        If bolDirecto AndAlso rbtEntradaTipoSubsanacion.Checked Then bolSubsanada = True
        If Not grpEntradaSubsanada.Visible = bolSubsanada Then grpEntradaSubsanada.Visible = bolSubsanada
    End Sub

    Private Sub rbtEnvioDirecto_CheckedChanged(sender As Object, e As EventArgs) Handles rbtEnvioDirecto.CheckedChanged
        Call ControlesVisibles()
    End Sub

    ''' <summary>
    ''' Changing the entry type also changes the proposed reference, because a correction adds a
    ''' literal suffix.
    ''' </summary>
    Private Sub rbtEntradaTipoPrimera_CheckedChanged(sender As Object, e As EventArgs) Handles rbtEntradaTipoPrimera.CheckedChanged
        ControlesVisibles()
        ProponerReferenciaDocumento()
    End Sub

    Private Sub rbtEntradaTipoSubsanacion_CheckedChanged(sender As Object, e As EventArgs) Handles rbtEntradaTipoSubsanacion.CheckedChanged
        ControlesVisibles()
        ProponerReferenciaDocumento()
    End Sub


    ''' <summary>
    ''' Builds the reference from the NIF/CIF followed by the fiscal year. For example, "B123" and
    ''' 2021 give "B1232021", and a correction adds the Subsanacion literal. The text box is
    ''' overwritten only while no document number has been saved in mlform.Datos. Until a send saves
    ''' one, each change of entry type replaces whatever the user typed.
    ''' </summary>
    Private Sub ProponerReferenciaDocumento()

        If rbtEnvioDirecto.Checked Then
            Dim strRef As String
            strRef = mlform.Presentacion.NifCif
            strRef += mlform.Datos.Ejercicio.ToString

            If rbtEntradaTipoSubsanacion.Checked Then strRef += Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Subsanacion)


            If ValorNulo(mlform.Datos.eDocNumeroDocumento) Then txtNumeroDocumento.Text = strRef


        End If

    End Sub
End Class
