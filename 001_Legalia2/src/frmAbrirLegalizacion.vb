''' <summary>
''' Lists the legalization folders found under the configured data path, filtered by year and by
''' send status, and lets the user open, delete or create one. CargarListaLegalizaciones refills
''' ArrayLegalizaciones and rebuilds the list view from it in the same order, so a row's index is
''' also its array index. Opening and deleting both depend on that alignment. Opening hands the
''' selected folder's data path to a new maximized MDI child form and then closes this one. Deleting
''' removes the folder, the row and the array element together so the two stay in step.
''' </summary>
Public Class frmAbrirLegalizacion
    ''' <summary>
    ''' Entries from the last refresh, kept parallel to the list view rows; Nothing until a load
    ''' returns something.
    ''' </summary>
    Dim ArrayLegalizaciones As cDatos() = Nothing

    Private Sub frmAbrirLegalizacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AjustaTamanio()
        Idioma.CargarIdiomaControles(Me)
        ' The portal filter is hidden and unchecked unless Configuracion.EnDesarrollo is set, so
        ' normally the load passes False for it.
        chkEnvioPortal.Checked = False
        chkEnvioPortal.Visible = False
        If Configuracion.EnDesarrollo Then
            chkEnvioPortal.Checked = True
            chkEnvioPortal.Visible = True
        End If
        CargarListaLegalizaciones()
        CargarHandlers()
        lsvLegalizaciones.Select()
    End Sub

    Private Sub CargarHandlers()
        ' Both KeyPress handlers run for the same key: one reloads on Enter, the other handles
        ' digit-only input for the year box.
        AddHandler txtEjercicio.KeyPress, AddressOf evFiltrarEjercicioKey
        AddHandler txtEjercicio.KeyPress, AddressOf Util.Utilidades.evSoloNumeros

        AddHandler lsvLegalizaciones.DoubleClick, AddressOf evCargarDatosLegalizacion
        AddHandler btnSeleccionar.Click, AddressOf evCargarDatosLegalizacion
    End Sub

    Private Sub CargarListaLegalizaciones()
        Dim oLegal As Legalizaciones

        Try
            oLegal = New Legalizaciones
            ArrayLegalizaciones = Nothing
            ' The list is emptied before reading so rows from an earlier filter never mix with the
            ' new result.
            lsvLegalizaciones.Items.Clear()

            Dim Ejercicio As Integer

            ' An empty year box becomes 0 for the year filter; "2023" becomes 2023.
            If Util.Formato.ValorNulo(txtEjercicio.Text) Then
                Ejercicio = 0
            Else
                Ejercicio = CInt(txtEjercicio.Text)
            End If

            oLegal.CargaDirectorio(Configuracion.PathDatos,
                                   ArrayLegalizaciones,
                                   Ejercicio,
                                   chkNoEnviados.Checked,
                                   chkEnvioDirecto.Checked,
                                   chkEnvioPortal.Checked)

            If ArrayLegalizaciones IsNot Nothing Then
                ' Rows are added in array order, which is what lets a selected row's Index address
                ' ArrayLegalizaciones later.
                For i As Integer = 0 To ArrayLegalizaciones.Length - 1
                    Dim ItemL As New ListViewItem(ArrayLegalizaciones(i).NombreDirectorio)
                    ItemL.SubItems.Add(ArrayLegalizaciones(i).Descripcion)
                    ItemL.SubItems.Add(ArrayLegalizaciones(i).Ejercicio.ToString)
                    Dim EnvioPortal As String = String.Empty
                    ' Only the two sent states get a label in the last column; unsent and both
                    ' error states leave it blank.
                    Select Case ArrayLegalizaciones(i).EstadoeEnvio

                        Case cDatos.eEstadoEnvio.EnviadaPorServicioCorrectamente
                            EnvioPortal = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.EnvioDirecto)
                        Case cDatos.eEstadoEnvio.EnvidaPorPortal
                            EnvioPortal = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.EnvioPortal)
                        Case cDatos.eEstadoEnvio.SinEnviar
                        Case cDatos.eEstadoEnvio.EnviadaPorServicioErrorReintentable
                        Case cDatos.eEstadoEnvio.EnviadaPorServicioErrorNoReintentable

                    End Select
                    ItemL.SubItems.Add(EnvioPortal)
                    lsvLegalizaciones.Items.Add(ItemL)
                Next
            End If
            PonNumeroLegalizaciones()
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Warning, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try

    End Sub

    Private Sub PonNumeroLegalizaciones()
        txtNumeroLegalizaciones.Text = String.Empty
        ' The count box stays blank rather than showing 0 when there are no entries.
        If ArrayLegalizaciones IsNot Nothing AndAlso ArrayLegalizaciones.Length > 0 Then
            txtNumeroLegalizaciones.Text = ArrayLegalizaciones.Length.ToString
        End If
    End Sub

    Private Sub btnSalir_Click(sender As System.Object, e As System.EventArgs) Handles btnSalir.Click
        Close()
    End Sub

    Private Sub evFiltrarEjercicioKey(sender As System.Object, e As KeyPressEventArgs)
        ' Character code 13 is the Enter key, so pressing Enter in the year box applies the
        ' filter.
        If Asc(e.KeyChar) = 13 Then
            CargarListaLegalizaciones()
        End If
    End Sub

    Private Sub evCargarDatosLegalizacion(sender As Object, e As System.EventArgs)
        AbrirLegalizacion()
    End Sub


    Private Sub AbrirLegalizacion()
        Dim i As Integer = 0

        Try
            If lsvLegalizaciones.SelectedItems.Count <> 0 Then
                ' Only the first selected row is used; its Index is the matching position in
                ' ArrayLegalizaciones.
                i = lsvLegalizaciones.SelectedItems(0).Index
                ' The new entry form is shown before it loads the folder, and this form closes
                ' only after Abrir returns.
                Dim frm As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
                frm.MdiParent = frmMDIPrincipal
                frm.WindowState = FormWindowState.Maximized
                frm.Show()
                frm.Abrir(ArrayLegalizaciones(i).PathDatos)
                Close()
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Warning, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnNuevo_Click(sender As System.Object, e As System.EventArgs) Handles btnNuevo.Click
        ' This form closes first, and then the main window starts a new legalization.
        Close()
        frmMDIPrincipal.Nuevo()
    End Sub

    Private Sub btnEliminar_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminar.Click
        Dim i As Integer = 0

        Try
            If lsvLegalizaciones.SelectedItems.Count <> 0 Then
                i = lsvLegalizaciones.SelectedItems(0).Index
                ' The path is read before the confirmation so it still matches the selected row.
                Dim Path As String = ArrayLegalizaciones(i).PathDatos

                If Idioma.MostrarMensaje(IdiomaC.enumMensajes.AvisoEliminarLegalizacion,
                                         MessageBoxIcon.Warning,
                                         MessageBoxButtons.OKCancel, Nothing, Nothing, Nothing) = Windows.Forms.DialogResult.OK Then

                    ' The folder's read-only state is adjusted before the recursive delete, which
                    ' removes the folder with everything in it.
                    Util.Ficheros.DirectorioSoloLectura(Path, False, True)
                    My.Computer.FileSystem.DeleteDirectory(Path, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    ' The row and the array element are removed at the same index. Deleting row 2
                    ' of 5 leaves 4 of each, still aligned.
                    lsvLegalizaciones.Items.RemoveAt(i)
                    Util.Utilidades.ArrayRemoveAt(ArrayLegalizaciones, i)
                    PonNumeroLegalizaciones()
                End If
            Else
                ' Pressing delete with nothing selected only shows a prompt asking the user to
                ' pick an item.
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.SeleccionarElemento, MessageBoxIcon.Stop, MessageBoxButtons.OK, Nothing, Nothing, Nothing)

            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Warning, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    Private Sub txtEjercicio_Enter(sender As Object, e As EventArgs) Handles txtEjercicio.Enter
        Try
            If txtEjercicio.Text = String.Empty Then
                ' Entering an empty year box fills in the previous year as a starting filter
                ' value.
                txtEjercicio.Text = (Now.Year - 1).ToString
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Warning, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnFiltrar_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrar.Click
        CargarListaLegalizaciones()
    End Sub

    Private Sub lsvLegalizaciones_KeyDown(sender As Object, e As KeyEventArgs) Handles lsvLegalizaciones.KeyDown
        ' Enter in the list opens the selected legalization, just like a double-click or the
        ' select button.
        If e.KeyCode = Keys.Enter Then
            AbrirLegalizacion()
        End If
    End Sub


End Class
