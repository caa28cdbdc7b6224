' Shows a confirmation form for sending the procedure held in the shared Tramite object, where the
' user picks the presenter and the tax-retention option before accepting. Load first resets
' Tramite's selection outputs and RetornoFormulario.Retorno, then fills the summary boxes and both
' combos. Every change of presenter goes through ActualizaDatosPresentanteSeleccionado, which
' refreshes the tooltip, the group for missing presenter data and the billing text. The flag
' _EstaCargandocboPresentante stops the combo's own SelectedIndexChanged events while it is being
' bound. Only btnAceptar, after Comprueba passes, writes the chosen indices and confirmed values
' back to Tramite and sets Retorno to True.
Option Explicit On

Friend Class frmConfirmarEnvio
    ''' <summary>
    ''' Para mostrar los tooltips
    ''' </summary>
    Private _TT As New ToolTip
    ''' <summary>
    ''' Indica si el combo cboPresentante se está cargando o no 
    ''' (puesto que cambiaría index cuando se pone selectedIndex = -1)
    ''' </summary>
    Private _EstaCargandocboPresentante As Boolean
    ''' <summary>
    ''' The shared tooltip object serves every SetToolTip call in the form and keeps each tip
    ''' visible for 30000 ms before it hides itself.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        _TT.AutoPopDelay = 30000 ' 30 seg.
    End Sub
    ''' <summary>
    ''' These resets mean that closing or cancelling the form leaves Retorno False, both indices at
    ''' -1 and SolicitaRetencion empty; only btnAceptar_Click overwrites them.
    ''' </summary>
    Private Sub frmConfirmarEnvio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RetornoFormulario.Retorno = False
        Tramite.IndiceListaIdentificacion_Presentante_Seleccionado = -1
        Tramite.IndiceDatos_Facturacion_Seleccionado = -1
        Tramite.SolicitaRetencion = String.Empty

        'Identificadores
        Idioma.CargarIdiomaControles(Me)
        CargaDatos()
        ' Combos
        CargaComboPresentante()
        ' The retention combo does not depend on the presenter combo, so its order relative to
        ' CargaComboPresentante does not matter.
        CargaComboSolicitaRetencion()

        ' The replacement texts are read from two labels only after CargarIdiomaControles has run
        ' above, so they are already in the current language.
        If Not Tramite.ParametrosEntrada.DobleCertificado Then
            lblFirmaMensaje.Visible = False
            txtFirmaMensaje.Visible = False
            grpFirma.Text = lblgrpFimaSoloUnCertificado.Text
            lblFirmaFicheros.Text = lblSoloUnCertificado.Text
        End If

    End Sub
    ''' <summary>
    ''' Fills the summary boxes from Tramite and sets their first tooltips; the MouseHover handlers
    ''' further down rebuild the same tooltips from the current values each time.
    ''' </summary>
    Private Sub CargaDatos()
        txtTipoSolicitud.Text = Tramite.ParametrosEntrada.TipoSolicitud
        Util.Utilidades.AjustaTamanioTextBox(txtTipoSolicitud)
        txtCodigoRegistro.Text = Tramite.eDocEntrada.Codigo_Registro
        Util.Utilidades.AjustaTamanioTextBox(txtCodigoRegistro)
        ' The tooltip for the registry code is that code's description in the master list
        ' "Registros".
        _TT.SetToolTip(txtCodigoRegistro, Idioma.MaestroObtenerDescripcion("Registros", txtCodigoRegistro.Text))

        txtIdTramite.Text = Tramite.Id_Tramite
        _TT.SetToolTip(txtIdTramite, txtIdTramite.Text)

        txtDenominacionSocial.Text = Tramite.eDocEntrada.SociedadDenominacion
        _TT.SetToolTip(txtDenominacionSocial, Tramite.eDocEntrada.SociedadDescripcionDetallada)
        txtCifSociedad.Text = Tramite.eDocEntrada.SociedadCIF
        _TT.SetToolTip(txtCifSociedad, Tramite.eDocEntrada.SociedadDescripcionDetallada)

        txtFirmaFicheros.Text = Tramite.CertificadoFicheros.Nombre
        _TT.SetToolTip(txtFirmaFicheros, Tramite.CertificadoFicheros.DescripcionDetallada)
        txtFirmaMensaje.Text = Tramite.CertificadoMensaje.Nombre
        _TT.SetToolTip(txtFirmaMensaje, Tramite.CertificadoMensaje.DescripcionDetallada)
    End Sub
    ''' <summary>
    ''' Picks the initial presenter. With exactly one entry it selects index 0. With several entries
    ''' it finds the billing entry whose CIF matches the eDoc's billing CIF, takes that entry's
    ''' COD_ACCESONIF and selects the presenter with the same code. If either lookup returns -1,
    ''' nothing is selected.
    ''' </summary>
    Private Sub CargaComboPresentante()
        Dim indice As Integer
        Dim indicePresentante As Integer
        Dim indiceDatosFacturacion As Integer
        Dim indicePre As Integer

        _EstaCargandocboPresentante = True

        ' Each item is a ceDocIdentificacionPresentante: the combo shows Descripcion and uses
        ' COD_ACCESONIF as its value.
        cboPresentante.DataSource = Tramite.Lista_Identificacion_Presentante
        cboPresentante.DisplayMember = "Descripcion"
        cboPresentante.ValueMember = "COD_ACCESONIF"
        '--------------------
        cboPresentante.DropDownStyle = ComboBoxStyle.DropDown
        ' The DropDown style lets the user type freely, so Text can differ from every item; this
        ' is why TextoComboEnLaLista is checked everywhere before SelectedItem is trusted.
        cboPresentante.AutoCompleteSource = AutoCompleteSource.ListItems
        cboPresentante.AutoCompleteMode = AutoCompleteMode.Suggest
        '------------
        indice = -1
        If Tramite.Lista_Identificacion_Presentante.Count = 1 Then
            indice = 0
        Else
            indicePresentante = -1

            ' Pondremos el presentante que tiene los datos de facturación del eDoc
            indiceDatosFacturacion = Tramite.DameIndiceDatosFacturacionPorCIFSociedad(Tramite.eDocEntrada.Datos_Facturacion.CIFSociedad)
            If indiceDatosFacturacion > -1 Then
                indicePre = Tramite.DameIndiceIdentificacionPresentantePorCodAccesoNif(Tramite.Lista_Datos_Facturacion(indiceDatosFacturacion).COD_ACCESONIF)
                If indicePre > -1 Then
                    indicePresentante = indicePre
                End If
            End If

            If indicePresentante > -1 Then
                indice = indicePresentante
            End If
        End If
        If indice > -1 Then
            cboPresentante.SelectedIndex = indice
        Else
            ' With no selection, the refresh below hides the missing-data group and leaves the
            ' billing text empty until the user chooses a presenter.
            cboPresentante.SelectedItem = Nothing
        End If

        ActualizaDatosPresentanteSeleccionado()

        ' The flag is cleared only after the explicit refresh, so later user changes go through
        ' cboPresentante_SelectedIndexChanged.
        _EstaCargandocboPresentante = False
    End Sub
    ''' <summary>
    ''' Preselects "S" or "N" from the eDoc's AplicarIRPF, ignoring case ("s" selects "S"); any
    ''' other value leaves the combo empty, and Comprueba then makes the user choose one.
    ''' </summary>
    Private Sub CargaComboSolicitaRetencion()
        cboSolicitaRetencion.DataSource = Idioma.ObtenerListaMaestro("SolicitaRetencion")
        cboSolicitaRetencion.DisplayMember = "Descripcion"
        cboSolicitaRetencion.ValueMember = "Codigo"
        cboSolicitaRetencion.SelectedItem = Nothing
        If Tramite.eDocEntrada.Datos_Facturacion.AplicarIRPF.ToUpper = "S" Then
            cboSolicitaRetencion.SelectedValue = "S"
        End If
        If Tramite.eDocEntrada.Datos_Facturacion.AplicarIRPF.ToUpper = "N" Then
            cboSolicitaRetencion.SelectedValue = "N"
        End If
    End Sub
    ''' <summary>
    ''' The steps run in a fixed order: validate, store the presenter index, apply any confirmed
    ''' name or e-mail, resolve the billing index, store the retention code, then compose the
    ''' billing entry. Retorno becomes True only if every step succeeds; an exception shows a
    ''' message and leaves the form open.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        Try
            If Not Comprueba() Then
                Exit Sub
            End If

            ' Comprueba may have moved SelectedIndex to the item matching the typed text, so this
            ' index refers to the presenter that was actually validated.
            Tramite.IndiceListaIdentificacion_Presentante_Seleccionado = cboPresentante.SelectedIndex
            Dim presentante As ceDocIdentificacionPresentante = Tramite.Lista_Identificacion_Presentante(Tramite.IndiceListaIdentificacion_Presentante_Seleccionado)
            If presentante.PendienteCompletarNombre Then

                ' Type "1" uses the name and surname boxes; any other type stores the denomination
                ' box as the name.
                If presentante.Tipo_Personalidad = "1" Then
                    Tramite.PresentanteNombreConfirmado = txtPresentanteFisicaNombre.Text
                    Tramite.PresentanteApellidosConfirmados = txtPresentanteFisicaApellidos.Text
                Else
                    Tramite.PresentanteNombreConfirmado = txtPresentanteJuridicaDenominacion.Text
                End If
            End If
            If presentante.PendienteCompletarCorreoElectronico Then
                Tramite.PresentanteCorreoElectronicoConfirmado = txtPresentanteCorreoElectronico.Text
            End If
            ' The confirmed values are stored in Tramite above before the presenter object applies
            ' them.
            If presentante.PendienteCompletarNombre Or presentante.PendienteCompletarCorreoElectronico Then
                presentante.AplicarIdentificacionPresentanteConfirmada()
            End If

            ' Datos de facturación
            SeleccionaDatosFacturacion(Tramite.IndiceDatos_Facturacion_Seleccionado)
            ' RETENCION
            Tramite.SolicitaRetencion = DirectCast(cboSolicitaRetencion.SelectedItem, MaestroCodigoDescripcion).Codigo
            Tramite.Lista_Datos_Facturacion(Tramite.IndiceDatos_Facturacion_Seleccionado).ComponerFinal()

            RetornoFormulario.Retorno = True
            Me.Close()
        Catch ex As Exception
            Idioma.MostrarMensaje(cIdioma.enumMensajes.Excepcion, MessageBoxIcon.Error, , ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Vemos si podemos continuar/Presentante Firmas
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Comprueba() As Boolean
        ' Returns False at the first failing check, after showing a message and focusing the field
        ' concerned. The checks run in this order: presenter present, typed text matches an item,
        ' selection synced with the text, billing data present, missing name fields, e-mail
        ' present and well formed, retention chosen.
        Comprueba = False
        ' ***************************************************************
        ' PRESENTANTE
        ' Como en el combo no podemos tener -SELECIONAR, comprobamos presentante vacío
        If Util.Formato.ValorNulo(cboPresentante.Text) Then
            Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, , lblPresentante.Text)
            cboPresentante.Focus()
            Exit Function
        End If
        If Not TextoComboEnLaLista(cboPresentante) Then
            Idioma.MostrarMensaje(cIdioma.enumMensajes.VerificarElementoLista, MessageBoxIcon.Exclamation)
            cboPresentante.Focus()
            Exit Function
        End If
        ' The selection follows the typed text when it names another item.
        If Not String.Equals(cboPresentante.GetItemText(cboPresentante.SelectedItem), cboPresentante.Text, StringComparison.OrdinalIgnoreCase) Then
            ' Both the comparison and FindStringExact ignore case, so typing "abc" for an item
            ' "ABC" leaves the selection unchanged. A real change raises SelectedIndexChanged
            ' while the loading flag is off, so the missing-data group is refreshed before it is
            ' checked below.
            cboPresentante.SelectedIndex = cboPresentante.FindStringExact(cboPresentante.Text)
        End If

        ' Presentante tiene datos de facturación?
        Dim indice = 0
        ' Only the success result matters here; the index returned through indice is discarded,
        ' and btnAceptar looks it up again.
        If Not SeleccionaDatosFacturacion(indice) Then
            Idioma.MostrarMensaje(cIdioma.enumMensajes.PresentanteSinDatosFacturacion, MessageBoxIcon.Exclamation)
            cboPresentante.Focus()
            Exit Function
        End If
        ' Hay que informar campos presentante

        Dim presentante As ceDocIdentificacionPresentante = DirectCast(cboPresentante.SelectedItem, ceDocIdentificacionPresentante)

        If presentante.PendienteCompletarNombre Then
            If presentante.Tipo_Personalidad = "1" Then
                If Util.Formato.ValorNulo(txtPresentanteFisicaNombre.Text) Then
                    Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, , grpPresentantePendiente.Text + "-" + lblPresentanteFisicaNombre.Text)
                    txtPresentanteFisicaNombre.Focus()
                    Exit Function
                End If
                If Util.Formato.ValorNulo(txtPresentanteFisicaApellidos.Text) Then
                    Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, , grpPresentantePendiente.Text + "-" + lblPresentanteFisicaApellidos.Text)
                    txtPresentanteFisicaApellidos.Focus()
                    Exit Function
                End If
            Else
                If Util.Formato.ValorNulo(txtPresentanteJuridicaDenominacion.Text) Then
                    Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, , grpPresentantePendiente.Text + "-" + lblPresentanteJuridicaDenominacion.Text)
                    txtPresentanteJuridicaDenominacion.Focus()
                    Exit Function
                End If
            End If
        End If

        If presentante.PendienteCompletarCorreoElectronico Then
            If Util.Formato.ValorNulo(txtPresentanteCorreoElectronico.Text) Then
                Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, , grpPresentantePendiente.Text + "-" + lblPresentanteCorreoElectronico.Text)
                txtPresentanteCorreoElectronico.Focus()
                Exit Function
            End If
            ' The e-mail format is checked only when the presenter must complete the e-mail, and
            ' only after the emptiness check.
            If Not Util.Formato.ValidaEmail(txtPresentanteCorreoElectronico.Text) Then
                Idioma.MostrarMensaje(cIdioma.enumMensajes.EmailNoValido, MessageBoxIcon.Exclamation)
                txtPresentanteCorreoElectronico.Focus()
                Exit Function
            End If
        End If
        ' RETENCION
		If Util.Formato.ValorNulo(cboSolicitaRetencion.Text) Then
			Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, , lblSolicitaRetencion.Text)
			cboSolicitaRetencion.Focus()
			Exit Function
		End If
		Return True
	End Function
    ''' <summary>
    ''' Closing here keeps the Retorno False set in Load.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Como se produce durante la carga del combo se producen situaciones inesperadas.
    ''' _EstaCargandocboPresentante: Indica si se está cargando el combo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
	Private Sub cboPresentante_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPresentante.SelectedIndexChanged
		' This guard skips refreshes only while CargaComboPresentante is binding and preselecting.
		If _EstaCargandocboPresentante Then
			Exit Sub
		End If
		ActualizaDatosPresentanteSeleccionado()
	End Sub
    ''' <summary>
    ''' This method is called from Load, from SelectedIndexChanged and from Leave. The Leave call
    ''' also covers typed text that changes Text without changing the index, which the helpers below
    ''' validate through TextoComboEnLaLista.
    ''' </summary>
    Private Sub ActualizaDatosPresentanteSeleccionado()
        SetToolTipcboPresentante()
        DatosPresentantePendiente()
        Dim indice As Integer = 0
        ' The result is ignored here; the call is made for its side effect of filling or clearing
        ' txtDatosFacturacion.
        SeleccionaDatosFacturacion(indice)
        SetToolTiptxtDatosFacturacion()
    End Sub
    ''' <summary>
    ''' The tooltip is empty unless the typed text matches an item and an item is selected; any
    ''' exception is swallowed, so a tooltip can never interrupt the form.
    ''' </summary>
    Private Sub SetToolTipcboPresentante()
        Try
            Dim s As String = String.Empty
            If cboPresentante.SelectedItem IsNot Nothing AndAlso TextoComboEnLaLista(cboPresentante) Then
                s = DirectCast(cboPresentante.SelectedItem, ceDocIdentificacionPresentante).DescripcionDetallada
            End If
            _TT.SetToolTip(cboPresentante, s)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' These hover handlers reassign each tooltip from the current Tramite values rather than
    ''' caching the text set in CargaDatos.
    ''' </summary>
    Private Sub txtFirmaMensaje_MouseHover(sender As Object, e As EventArgs) Handles txtFirmaMensaje.MouseHover
		_TT.SetToolTip(txtFirmaMensaje, Tramite.CertificadoMensaje.DescripcionDetallada)
	End Sub
    Private Sub txtFirmaFicheros_MouseHover(sender As Object, e As EventArgs) Handles txtFirmaFicheros.MouseHover
		_TT.SetToolTip(txtFirmaFicheros, Tramite.CertificadoFicheros.DescripcionDetallada)
	End Sub
    Private Sub txtCodigoRegistro_MouseHover(sender As Object, e As EventArgs) Handles txtCodigoRegistro.MouseHover
		_TT.SetToolTip(txtCodigoRegistro, Idioma.MaestroObtenerDescripcion("Registros", txtCodigoRegistro.Text))
	End Sub
    Private Sub txtIdTramite_MouseHover(sender As Object, e As EventArgs) Handles txtIdTramite.MouseHover
		_TT.SetToolTip(txtIdTramite, txtIdTramite.Text)
	End Sub
    Private Sub txtDenominacionSocial_MouseHover(sender As Object, e As EventArgs) Handles txtDenominacionSocial.MouseHover
		_TT.SetToolTip(txtDenominacionSocial, Tramite.eDocEntrada.SociedadDescripcionDetallada)
	End Sub

    Private Sub txtCifSociedad_MouseHover(sender As Object, e As EventArgs) Handles txtCifSociedad.MouseHover
		_TT.SetToolTip(txtCifSociedad, Tramite.eDocEntrada.SociedadDescripcionDetallada)
	End Sub
    ''' <summary>
    ''' Returns True only when Text is not empty and FindStringExact finds an item with exactly that
    ''' text, ignoring case. For example, with items "ABC" and "ABD", the text "AB" returns False.
    ''' </summary>
    Private Function TextoComboEnLaLista(combo As ComboBox) As Boolean

        TextoComboEnLaLista = False

        ' Cuando se están cargando el combo ponemos el selectedindex = -1
        ' y el index cambia, por ello
        If Util.Formato.ValorNulo(combo.Text) Then
            Exit Function
        End If

        If combo.FindStringExact(combo.Text) < 0 Then
            Exit Function
        End If

        Return True
    End Function
    ''' <summary>
    ''' A blank presenter is used when there is no valid selection, so the group stays hidden.
    ''' Resizing happens only on a visibility change. For example, with the group at Top 200 and
    ''' Height 120, hiding it moves the buttons to 205 and the form height to 330; showing it again
    ''' moves the buttons to 330 and the height to 455.
    ''' </summary>
    Private Sub DatosPresentantePendiente()
        Dim presentante As New ceDocIdentificacionPresentante
        Dim mostrarPresentante As Boolean = False
        If cboPresentante.SelectedItem IsNot Nothing AndAlso TextoComboEnLaLista(cboPresentante) Then
            presentante = DirectCast(cboPresentante.SelectedItem, ceDocIdentificacionPresentante)
            If presentante.PendienteCompletarNombre Or presentante.PendienteCompletarCorreoElectronico Then
                mostrarPresentante = True
            End If
		End If

		If Not mostrarPresentante Then
			If grpPresentantePendiente.Visible Then
				grpPresentantePendiente.Visible = False
				pnlBotones.Top = grpPresentantePendiente.Top + 5
				Me.Height = pnlBotones.Top + grpPresentantePendiente.Height + 5
			End If
			Exit Sub
		End If

		' All optional fields are hidden first, and then only those the presenter must complete
		' are shown again.
		PonVisibilidad(lblPresentanteFisicaNombre, False)
        PonVisibilidad(txtPresentanteFisicaNombre, False)
        PonVisibilidad(lblPresentanteFisicaApellidos, False)
        PonVisibilidad(txtPresentanteFisicaApellidos, False)
        PonVisibilidad(lblPresentanteJuridicaDenominacion, False)
        PonVisibilidad(txtPresentanteJuridicaDenominacion, False)
        PonVisibilidad(lblPresentanteCorreoElectronico, False)
        PonVisibilidad(txtPresentanteCorreoElectronico, False)

        ' A box is prefilled only while it is empty, so text the user typed is kept, even across a
        ' change of presenter. The presenter's own value is preferred, with the eDoc value as
        ' fallback.
        If presentante.PendienteCompletarNombre Then
            If presentante.Tipo_Personalidad = "1" Then
                If Util.Formato.ValorNulo(txtPresentanteFisicaNombre.Text) Then
                    If Not Util.Formato.ValorNulo(presentante.Nombre) Then
                        txtPresentanteFisicaNombre.Text = presentante.Nombre
                    Else
                        txtPresentanteFisicaNombre.Text = Tramite.eDocEntrada.Identificacion_PresentanteNombre
                    End If
                End If
				If Util.Formato.ValorNulo(txtPresentanteFisicaApellidos.Text) Then
					If Not Util.Formato.ValorNulo(presentante.Apellidos) Then
						txtPresentanteFisicaApellidos.Text = presentante.Apellidos
					Else
						txtPresentanteFisicaApellidos.Text = Tramite.eDocEntrada.Identificacion_PresentanteApellidos
					End If
				End If
				PonVisibilidad(lblPresentanteFisicaNombre, True)
				PonVisibilidad(txtPresentanteFisicaNombre, True)
				PonVisibilidad(lblPresentanteFisicaApellidos, True)
				PonVisibilidad(txtPresentanteFisicaApellidos, True)
			End If

			' Type "2" shows only the denomination box; a type other than "1" or "2" shows no name
			' box.
			If presentante.Tipo_Personalidad = "2" Then
				If Util.Formato.ValorNulo(txtPresentanteJuridicaDenominacion.Text) Then
					If Not Util.Formato.ValorNulo(presentante.Nombre) Then
						txtPresentanteJuridicaDenominacion.Text = presentante.Nombre
					Else
						txtPresentanteJuridicaDenominacion.Text = Tramite.eDocEntrada.Identificacion_PresentanteNombre
					End If
				End If
				PonVisibilidad(lblPresentanteJuridicaDenominacion, True)
				PonVisibilidad(txtPresentanteJuridicaDenominacion, True)
			End If
		End If
		' Like the name boxes, the e-mail box is prefilled only while it is empty. The presenter's
		' own address is used if present, otherwise the one from the eDoc.
		If presentante.PendienteCompletarCorreoElectronico Then
            If Util.Formato.ValorNulo(txtPresentanteCorreoElectronico.Text) Then
                If Not Util.Formato.ValorNulo(presentante.Correo_Electronico) Then
                    txtPresentanteCorreoElectronico.Text = presentante.Correo_Electronico
                Else
                    txtPresentanteCorreoElectronico.Text = Tramite.eDocEntrada.Identificacion_PresentanteCorreo_Electronico
                End If
            End If
            PonVisibilidad(lblPresentanteCorreoElectronico, True)
            PonVisibilidad(txtPresentanteCorreoElectronico, True)
        End If
        ' The buttons move down by the group height plus 5 only when the group changes from hidden
        ' to visible, so repeated calls do not shift them again.
        If grpPresentantePendiente.Visible = False Then
            grpPresentantePendiente.Visible = True
            pnlBotones.Top = pnlBotones.Top + grpPresentantePendiente.Height + 5
            Me.Height = pnlBotones.Top + grpPresentantePendiente.Height + 5
        End If
    End Sub

    Private Sub cboPresentante_MouseHover(sender As Object, e As EventArgs) Handles cboPresentante.MouseHover
		SetToolTipcboPresentante()
	End Sub

    ''' <summary>
    ''' The text box is cleared and indice set to -1 before any check, so every False return leaves
    ''' both empty. On success, the text is the eDoc billing description, a space, the translated
    ''' Destinatario message, ": " and the description of the entry found by COD_ACCESONIF. For
    ''' example, "X" and "Y" give "X &lt;Destinatario&gt;: Y".
    ''' </summary>
    Private Function SeleccionaDatosFacturacion(ByRef indice As Integer) As Boolean
        txtDatosFacturacion.Text = String.Empty
        indice = -1
        If cboPresentante.SelectedItem Is Nothing Then
            Return False
        End If
        If Not TextoComboEnLaLista(cboPresentante) Then
            Return False
        End If

        Dim presentante As ceDocIdentificacionPresentante = DirectCast(cboPresentante.SelectedItem, ceDocIdentificacionPresentante)
        Dim indiceDF As Integer = Tramite.DameIndiceDatosFacturacionPorCodAccesoNif(presentante.COD_ACCESONIF)
        If indiceDF > -1 Then
            Dim s = Tramite.eDocEntrada.Datos_Facturacion.Descripcion
            s = s + " " + Idioma.ObtenerMensaje(cIdioma.enumMensajes.Destinatario, , , )
            s = s + ": " + Tramite.Lista_Datos_Facturacion(indiceDF).Descripcion
            txtDatosFacturacion.Text = s
            indice = indiceDF
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The tooltip is cleared first and refilled only for a valid selection. Unlike the text box,
    ''' it starts from DescripcionDetallada and joins the Destinatario message to it with no space
    ''' between them.
    ''' </summary>
    Private Sub SetToolTiptxtDatosFacturacion()
        _TT.SetToolTip(txtDatosFacturacion, String.Empty)
        If cboPresentante.SelectedItem IsNot Nothing AndAlso TextoComboEnLaLista(cboPresentante) Then
            Dim presentante As ceDocIdentificacionPresentante = DirectCast(cboPresentante.SelectedItem, ceDocIdentificacionPresentante)
            Dim s As String
            s = Tramite.eDocEntrada.Datos_Facturacion.DescripcionDetallada
            Dim indiceDF As Integer = Tramite.DameIndiceDatosFacturacionPorCodAccesoNif(presentante.COD_ACCESONIF)
            If indiceDF > -1 Then
                s = s + Idioma.ObtenerMensaje(cIdioma.enumMensajes.Destinatario, , , ) + ": " + Tramite.Lista_Datos_Facturacion(indiceDF).Descripcion
            End If
            _TT.SetToolTip(txtDatosFacturacion, s)
        End If
    End Sub

    ''' <summary>
    ''' Refreshing on Leave brings the panels up to date with whatever text the user left in the
    ''' combo.
    ''' </summary>
    Private Sub cboPresentante_Leave(sender As Object, e As EventArgs) Handles cboPresentante.Leave
        ActualizaDatosPresentanteSeleccionado()
    End Sub
    Private Sub PonVisibilidad(Control As Control, visible As Boolean)
        Control.Visible = visible
	End Sub

	Private Sub txtDatosFacturacion_MouseHover(sender As Object, e As EventArgs) Handles txtDatosFacturacion.MouseHover
		SetToolTiptxtDatosFacturacion()
	End Sub
End Class
