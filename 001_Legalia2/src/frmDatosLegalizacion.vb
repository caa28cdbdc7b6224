''' <summary>
''' Shows the general data of the legalization open in the main entry form, which is shared through
''' MGeneral.mlform, and lets the user edit its description and folder name. When the record was
''' sent by the service, it also shows the submission details read-only. Loading applies the
''' interface language and then fills the controls from mlform.Datos. Accepting validates the fields
''' and saves the description. If the name changed, it moves the data folder and reopens the entry
''' form on the new path, but only after the existing entry form has closed successfully.
''' </summary>
Public Class frmDatosLegalizacion
    Private Sub frmDatosLegalizacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MGeneral.Idioma.CargarIdiomaControles(Me)

        Cargar()
    End Sub

    Private Sub Cargar()
        txtNombreLega.Text = MGeneral.mlform.Datos.NombreDirectorio
        txtDescripcionLega.Text = MGeneral.mlform.Datos.Descripcion
        txtPathDatos.Text = MGeneral.mlform.PathDatos
        ' A year of zero is shown as an empty box rather than "0", so an unset year reads as
        ' blank.
        If MGeneral.mlform.Datos.Ejercicio = 0 Then
            txtEjercicio.Text = String.Empty
        Else
            txtEjercicio.Text = MGeneral.mlform.Datos.Ejercicio.ToString
        End If

        txtEnviado.Text = MGeneral.mlform.Datos.Enviado

        ' The direct-sending group stays hidden unless the send state is one of the two service
        ' states below, because any other state falls through the Select with no Case Else.
        grpEnvioDirecto.Visible = False
        Select Case MGeneral.mlform.Datos.EstadoeEnvio
            Case cDatos.eEstadoEnvio.EnviadaPorServicioCorrectamente, cDatos.eEstadoEnvio.EnviadaPorServicioErrorReintentable
                txtNumeroDocumento.Text = MGeneral.mlform.Datos.eDocNumeroDocumento
                txtIdTramite.Text = MGeneral.mlform.Datos.eDocIdTramite
                ' Entry type "2" marks a correction of an earlier entry, and only then is the
                ' corrected-entry group shown. Any other value, including empty, is treated as a
                ' first entry.
                If MGeneral.mlform.Datos.eDocEntradaTipo = "2" Then
                    rbtEntradaTipoSubsanacion.Checked = True
                    grpEntradaSubsanada.Visible = True
                Else
                    rbtEntradaTipoPrimera.Checked = True
                    grpEntradaSubsanada.Visible = False
                End If
                Dim objCeDoc As ceDoc = New ceDoc
                Dim eDocEntradaSubsanadaLibro As String = String.Empty
                Dim eDocEntradaSubsanadaAnyo As String = String.Empty
                Dim eDocEntradaSubsanadaNumeroEntrada As String = String.Empty
                ' The three strings start empty, so if DameDatosEntrada leaves one unset, its box
                ' is shown blank.
                objCeDoc.DameDatosEntrada(MGeneral.mlform.Datos.eDocEntradaSubsanada, eDocEntradaSubsanadaLibro, eDocEntradaSubsanadaAnyo, eDocEntradaSubsanadaNumeroEntrada)
                txtEntradaSubsanadaLibro.Text = eDocEntradaSubsanadaLibro
                txtEntradaSubsanadaAnyo.Text = eDocEntradaSubsanadaAnyo
                txtEntradaSubsanadaNumero.Text = eDocEntradaSubsanadaNumeroEntrada
                ' The acknowledgement label and button are hidden only here, when the file is
                ' missing on disk.
                If Not System.IO.File.Exists(MGeneral.mlform.PathFicheroAcuseEntrada) Then
                    lblAcuseEntrada.Visible = False
                    btnVerAcuse.Visible = False
                End If

                ' The colour and notice are reset first so that only the retryable-error state
                ' shows the procedure id and the pending-resend notice in red.
                txtIdTramite.ForeColor = System.Drawing.SystemColors.WindowText
                lblPendeReenvio.Visible = False
                If MGeneral.mlform.Datos.EstadoeEnvio = cDatos.eEstadoEnvio.EnviadaPorServicioErrorReintentable Then
                    txtIdTramite.ForeColor = System.Drawing.Color.Red
                    lblPendeReenvio.ForeColor = System.Drawing.Color.Red
                    lblPendeReenvio.Visible = True
                End If

                grpEnvioDirecto.Visible = True
        End Select

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub


    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Try
            If Not Comprueba() Then
                Exit Sub
            End If

            ' The description is saved before the name check, so it persists even if the folder
            ' move below is refused or fails.
            MGeneral.mlform.Datos.Descripcion = txtDescripcionLega.Text
            MGeneral.mlform.GuardaDatosGenerales()

            ' When the name is unchanged, the dialog closes and only the entry form's title is
            ' refreshed.
            If txtNombreLega.Text = MGeneral.mlform.Datos.NombreDirectorio Then
                'No ha cambiado el nombre del directorio: sólo se ha cambiado la descripción
                Me.Close()
                Dim objFormEntrada As frmEntradaDatos = Instancia.ObtenerInstanciaForm
                If Not objFormEntrada Is Nothing Then
                    objFormEntrada.EstablecerTitulo()
                End If
                Exit Sub
            End If

            ' The new folder is built under the configured data root, not under the current
            ' folder's parent. For example, root C:\Datos and name Lega2 give C:\Datos\Lega2.
            Dim nuevoPath As String = MGeneral.Configuracion.PathDatos & "\" & txtNombreLega.Text
            Dim PathAntiguo As String = MGeneral.mlform.PathDatos

            ' An existing target folder is rejected before anything is closed or moved, and focus
            ' returns to the name box.
            If System.IO.Directory.Exists(nuevoPath) Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NombreLegalizacionExistente, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
                txtNombreLega.Focus()
                Exit Sub
            End If

            ' The open entry form is closed before the folder moves, so that its pending changes
            ' are saved to the folder it points at, and a refusal leaves the folder where it is.
            ' A fresh form is opened on the new path.
            Dim objForm As frmEntradaDatos = Instancia.ObtenerInstanciaForm
            If Not objForm Is Nothing Then
                ' If the form declines to close, the rename is abandoned, with the description
                ' already saved.
                If Not objForm.Cerrar Then
                    Exit Sub
                End If
            End If

            'Mover el directorio de datos a otro directorio
            System.IO.Directory.Move(PathAntiguo, nuevoPath)

            ' A new form instance is shown maximized in the MDI parent and then opened on the
            ' moved folder.
            Dim lForm = Instancia.ObtenerNuevaInstanciaForm
            lForm.MdiParent = frmMDIPrincipal
            lForm.WindowState = Windows.Forms.FormWindowState.Maximized
            lForm.Show()
            lForm.Abrir(nuevoPath)

            Me.Close()
        Catch ex As Exception
            ' Any exception, including a failed Directory.Move, is reported with its full text,
            ' and this dialog stays open.
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.ToString(), Nothing, Nothing)
        End Try

    End Sub


    Private Function Comprueba() As Boolean
        ' The result starts as False, so each early Exit Function reports failure and only
        ' reaching the end returns True.
        Comprueba = False

        ' The name must be non-empty and a valid file or folder name. The message identifies the
        ' field by the localized caption of its label.
        If Util.Formato.ValorNulo(txtNombreLega.Text) Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblNombreLega.Name, ""), Nothing, Nothing)
            txtNombreLega.Focus()
            Exit Function
        Else
            If Not Util.Ficheros.NombreValido(txtNombreLega.Text) Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NombreFicheroDirectorioNoValido, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
                txtNombreLega.Focus()
                Exit Function
            End If
        End If
        If Util.Formato.ValorNulo(txtDescripcionLega.Text) Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblDescripcionLega.Name, ""), Nothing, Nothing)
            txtDescripcionLega.Focus()
            Exit Function
        End If

        Comprueba = True

    End Function

    Private Sub btnVerAcuse_Click(sender As Object, e As EventArgs) Handles btnVerAcuse.Click
        ' Existence is checked again at click time, since the file may have been removed after the
        ' dialog loaded.
        If Not System.IO.File.Exists(MGeneral.mlform.PathFicheroAcuseEntrada) Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroInexistente, MessageBoxIcon.Error, MessageBoxButtons.OK, MGeneral.mlform.PathFicheroAcuseEntrada, Nothing, Nothing)
        Else
            Util.Utilidades.AbrirDocumento(MGeneral.mlform.PathFicheroAcuseEntrada)
        End If
    End Sub

End Class
