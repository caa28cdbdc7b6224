Imports System.IO
Imports Legalia2.Util

''' <summary>
''' Settings editor (Edición > Configuración). Shows the values held by Configuracion and, on
''' Aceptar, checks them, copies them back and saves them with GuardaConfiguracion.
''' </summary>
Public Class frmConfiguracion

    Private _maestroRegistros As New MaestroCodigoDescripcion("Registros")
    Private _maestroProvincias As New MaestroCodigoDescripcion("Provincias")
    Private _maestroSolicitaRetencion As New MaestroCodigoDescripcion("SolicitaRetencion")

    ''' <summary>
    ''' Each master is read only by CodigoCombo, which turns the description shown in a combo back
    ''' into the code that Aceptar saves; the combos' lists come from Idioma instead.
    ''' </summary>
    Private Sub frmConfiguracion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AjustaTamanio()
        Idioma.CargarIdiomaControles(Me)
        ' The lists must be loaded before MostrarConfiguracion runs, because PonCodigoCombo
        ' selects by Codigo and CargarMunicipios reads the province combo's text.
        CargarMaestros()
        MostrarConfiguracion()
        ' Después de rellenar, para que la carga no dispare el cambio de provincia
        InicializarHandlers()
    End Sub

    Private Sub InicializarHandlers()
        For Each ctl As Control In New Control() {cboIdioma, txtPathDatos, cboRegistro, cboProvincia, txtPresentanteNombre,
                txtPresentanteApellido1, txtPresentanteApellido2, txtPresentanteNif, txtPresentanteDomicilio, cboPresentanteProvincia,
                cboPresentanteCiudad, txtPresentanteCodigoPostal, txtPresentanteTelefono, txtPresentanteFax, txtPresentanteEmail,
                cboPresentanteSolicitaRetencion, txtFactorResolucionX, txtFactorResolucionY}
            AddHandler ctl.KeyDown, AddressOf evAvanceControl
            ' cboIdioma is left out because it is bound to a plain language list with no
            ' Descripcion/Codigo pair, and its item is read directly with SelectedItem.
            If TypeOf ctl Is ComboBox AndAlso Not ctl Is cboIdioma Then
                AddHandler ctl.Leave, AddressOf Utilidades.evVerificarContenidoCombo
            End If
        Next
        ' This handler filters only key presses, so Aceptar still checks the postal code for five
        ' digits.
        AddHandler txtPresentanteCodigoPostal.KeyPress, AddressOf Utilidades.evSoloNumeros
        ' When the presenter's province changes, the town list is reloaded, and the town already
        ' shown is kept only if it also exists in the new province.
        AddHandler cboPresentanteProvincia.SelectedValueChanged, AddressOf evCambioProvinciaPresentante
    End Sub

#Region "Carga de datos"

    Private Sub CargarMaestros()
        ' No DisplayMember or ValueMember is set, so the items themselves are compared as strings
        ' with IdiomaConfigurado in MostrarConfiguracion and in Aceptar.
        cboIdioma.DataSource = Idioma.ObtenerListaIdiomas()
        CargarCombo(cboRegistro, "Registros")
        CargarCombo(cboProvincia, "Provincias")
        CargarCombo(cboPresentanteProvincia, "Provincias")
        CargarCombo(cboPresentanteSolicitaRetencion, "SolicitaRetencion")
    End Sub

    ''' <summary>
    ''' Each combo gets its own list, so two combos of the same master do not share a selection.
    ''' </summary>
    Private Sub CargarCombo(ByVal cbo As ComboBox, ByVal maestro As String)
        cbo.DataSource = Idioma.ObtenerListaMaestro(maestro)
        cbo.DisplayMember = "Descripcion"
        ' Codigo is the value that PonCodigoCombo assigns through SelectedValue.
        cbo.ValueMember = "Codigo"
    End Sub

    Private Sub MostrarConfiguracion()
        With Configuracion
            cboIdioma.SelectedItem = .IdiomaConfigurado
            txtPathDatos.Text = .PathDatos
            PonCodigoCombo(cboRegistro, .ValorDefectoCodigoRegistro)
            PonCodigoCombo(cboProvincia, .ValorDefectoCodigoProvincia)
            txtPresentanteNombre.Text = .ValorDefectoPresentanteNombre
            txtPresentanteApellido1.Text = .ValorDefectoPresentanteApellido1
            txtPresentanteApellido2.Text = .ValorDefectoPresentanteApellido2
            txtPresentanteNif.Text = .ValorDefectoPresentanteNif
            txtPresentanteDomicilio.Text = .ValorDefectoPresentanteDomicilio
            PonCodigoCombo(cboPresentanteProvincia, .ValorDefectoPresentanteCodigoProvincia)
            ' This comes after the presenter province is set, because the town list is built from
            ' that combo's text; the saved town is then looked up among those towns.
            CargarMunicipios(.ValorDefectoPresentanteCiudad)
            txtPresentanteCodigoPostal.Text = .ValorDefectoPresentanteCodigoPostal
            txtPresentanteTelefono.Text = .ValorDefectoPresentanteTelefono
            txtPresentanteFax.Text = .ValorDefectoPresentanteFax
            txtPresentanteEmail.Text = .ValorDefectoPresentanteEmail
            PonCodigoCombo(cboPresentanteSolicitaRetencion, .ValorDefectoPresentanteSolicitaRetencion)
            ' Un factor 0 es que no está configurado
            txtFactorResolucionX.Text = IIf(.FactorResolucionX = 0, String.Empty, .FactorResolucionX.ToString)
            txtFactorResolucionY.Text = IIf(.FactorResolucionY = 0, String.Empty, .FactorResolucionY.ToString)
            chkMostrarMensajeAlEncriptarEnLegalizacion.Checked = .MostrarMensajeAlEncriptarEnLegalizacion
        End With
    End Sub

    ''' <summary>
    ''' An empty or unknown code leaves the combo empty.
    ''' </summary>
    Private Sub PonCodigoCombo(ByVal cbo As ComboBox, ByVal codigo As String)
        ' Resetting first covers an empty code, where no SelectedValue is assigned at all.
        cbo.SelectedIndex = -1
        If Not ValorNulo(codigo) Then cbo.SelectedValue = codigo
    End Sub

    ''' <summary>
    ''' The code of the description shown, as the entry form saves it; empty text gives "".
    ''' </summary>
    Private Function CodigoCombo(ByVal cbo As ComboBox, ByVal maestro As MaestroCodigoDescripcion) As String
        ' Text is read instead of SelectedValue, so a description typed into the combo, not picked
        ' from the list, is also turned into its code.
        Return maestro.ObtenerCodigoDeDescripcion(cbo.Text)
    End Function

    ''' <summary>
    ''' Fills the towns of the presenter's province and selects the given one when it is among them.
    ''' </summary>
    Private Sub CargarMunicipios(ByVal ciudad As String)
        ' The argument is the province's code, so with no province shown the town list is whatever
        ' the code from an empty text yields.
        cboPresentanteCiudad.DataSource = Idioma.ObtenerMunicipiosDeProvincia(CodigoCombo(cboPresentanteProvincia, _maestroProvincias))
        cboPresentanteCiudad.SelectedIndex = -1
        ' FindStringExact ignores case and returns -1 for a town not in the list, which leaves the
        ' combo empty.
        If Not ValorNulo(ciudad) Then cboPresentanteCiudad.SelectedIndex = cboPresentanteCiudad.FindStringExact(ciudad)
    End Sub

#End Region

#Region "Eventos"

    Private Sub evAvanceControl(sender As Object, e As KeyEventArgs)
        Util.Utilidades.AvanceControlesForm(Me, sender, e)
    End Sub

    Private Sub evCambioProvinciaPresentante(sender As Object, e As EventArgs)
        ' The current text is passed in before CargarMunicipios replaces the DataSource, so the
        ' typed or chosen town is kept when the new list contains it.
        CargarMunicipios(cboPresentanteCiudad.Text)
    End Sub

    Private Sub btnPathDatos_Click(sender As Object, e As EventArgs) Handles btnPathDatos.Click
        Using dlg As New FolderBrowserDialog
            dlg.Description = lblPathDatos.Text
            ' The dialog opens at the current folder only when that folder exists.
            If Directory.Exists(txtPathDatos.Text) Then dlg.SelectedPath = txtPathDatos.Text
            ' Cancelling the dialog leaves the text box as it was.
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtPathDatos.Text = dlg.SelectedPath
        End Using
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' El formulario sigue abierto si algún dato no es válido
        If Aceptar() Then Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Checks the fields in screen order, showing the message of the first wrong one and focusing
    ''' it. When all are valid, copies them to Configuracion and saves them; a change of language or
    ''' data folder is told to apply on the next start. Returns True when saved.
    ''' </summary>
    Friend Function Aceptar() As Boolean
        ' Each value is read and trimmed once here; the same trimmed value is both checked and
        ' saved, so spaces around the text never reach Configuracion.
        Dim pathdatos As String = txtPathDatos.Text.Trim
        Dim factorx, factory As Single
        Dim codigopostal As String = txtPresentanteCodigoPostal.Text.Trim
        Dim provinciapresentante As String = CodigoCombo(cboPresentanteProvincia, _maestroProvincias)
        Dim nif As String = txtPresentanteNif.Text.Trim
        Dim email As String = txtPresentanteEmail.Text.Trim

        ' An empty path fails first, and the folder must also pass Ficheros.DirectorioComprueba;
        ' OrElse stops at the first failing test.
        If ValorNulo(pathdatos) OrElse Not Directory.Exists(pathdatos) OrElse Not Ficheros.DirectorioComprueba(pathdatos) Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.DirectorioSeleccionadoNoValido, MessageBoxIcon.Error)
            txtPathDatos.Focus()
            Return False
        End If
        ' An empty NIF is allowed; only a non-empty one must have a valid format.
        If Not ValorNulo(nif) AndAlso Not Formato.ValidaCifNif(nif) Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.FormatoNifIncorrecto, MessageBoxIcon.Error)
            txtPresentanteNif.Focus()
            Return False
        End If
        If Not ValorNulo(codigopostal) Then
            ' For example, "2800" fails on length and "28A01" fails on the digit check.
            If codigopostal.Length <> 5 OrElse Not Formato.ValidaSoloNumeros(codigopostal) Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.CodigoPostalNoTiene5Digitos, MessageBoxIcon.Error)
                txtPresentanteCodigoPostal.Focus()
                Return False
            End If
            ' The first two digits must equal the province code: "28013" passes with code "28" and
            ' fails with "08". With no province chosen, this test is skipped.
            If Not ValorNulo(provinciapresentante) AndAlso codigopostal.Substring(0, 2) <> provinciapresentante Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.CodigoPostalNoConcuerdaConProvincia, MessageBoxIcon.Error)
                txtPresentanteCodigoPostal.Focus()
                Return False
            End If
        End If
        If Not ValorNulo(email) AndAlso Not Formato.ValidaEmail(email) Then
            ' This message is built from a literal rather than from a message key, but it is shown
            ' with the same icon and button.
            Idioma.MostrarMensajeCadena(Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FormatoEmailIncorrecto), MessageBoxIcon.Error, MessageBoxButtons.OK)
            txtPresentanteEmail.Focus()
            Return False
        End If
        ' Because of OrElse, Y is read only when X is valid, so a wrong X gets the focus and Y
        ' stays unchecked; both cases share one message.
        If Not LeeFactor(txtFactorResolucionX, factorx) OrElse Not LeeFactor(txtFactorResolucionY, factory) Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.FactorResolucionIncorrecto, MessageBoxIcon.Error)
            Return False
        End If

        ' This is computed before the With block overwrites Configuracion, so it compares the new
        ' language and folder with the ones that were in force.
        Dim conreinicio As Boolean = CStr(cboIdioma.SelectedItem) <> Configuracion.IdiomaConfigurado OrElse pathdatos <> Configuracion.PathDatos
        With Configuracion
            .IdiomaConfigurado = CStr(cboIdioma.SelectedItem)
            .PathDatos = pathdatos
            .ValorDefectoCodigoRegistro = CodigoCombo(cboRegistro, _maestroRegistros)
            .ValorDefectoCodigoProvincia = CodigoCombo(cboProvincia, _maestroProvincias)
            .ValorDefectoPresentanteNombre = txtPresentanteNombre.Text.Trim
            .ValorDefectoPresentanteApellido1 = txtPresentanteApellido1.Text.Trim
            .ValorDefectoPresentanteApellido2 = txtPresentanteApellido2.Text.Trim
            .ValorDefectoPresentanteNif = nif
            .ValorDefectoPresentanteDomicilio = txtPresentanteDomicilio.Text.Trim
            .ValorDefectoPresentanteCodigoProvincia = provinciapresentante
            ' The town is saved as its text, whether or not it is in the province's list.
            .ValorDefectoPresentanteCiudad = cboPresentanteCiudad.Text.Trim
            .ValorDefectoPresentanteCodigoPostal = codigopostal
            .ValorDefectoPresentanteTelefono = txtPresentanteTelefono.Text.Trim
            .ValorDefectoPresentanteFax = txtPresentanteFax.Text.Trim
            .ValorDefectoPresentanteEmail = email
            .ValorDefectoPresentanteSolicitaRetencion = CodigoCombo(cboPresentanteSolicitaRetencion, _maestroSolicitaRetencion)
            .FactorResolucionX = factorx
            .FactorResolucionY = factory
            .MostrarMensajeAlEncriptarEnLegalizacion = chkMostrarMensajeAlEncriptarEnLegalizacion.Checked
        End With
        ' If saving fails, Configuracion already holds the new values in memory, but the form
        ' stays open and no restart notice is shown.
        If Not Configuracion.GuardaConfiguracion() Then Return False

        If conreinicio Then
            ' The notice appears only after a successful save, and only when the language or the
            ' data folder changed.
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.CambioConfiguracionConReinicio, MessageBoxIcon.Information)
        End If
        Return True
    End Function

    ''' <summary>
    ''' An empty box is 0 (not configured); otherwise the number must lie strictly between 0 and 2,
    ''' the only factors the configuration keeps. A wrong box gets the focus.
    ''' </summary>
    Private Function LeeFactor(ByVal txt As TextBox, ByRef factor As Single) As Boolean
        ' Setting the factor first means it is 0 both for an empty box and for a rejected one.
        factor = 0
        ' A box holding only spaces counts as empty.
        If ValorNulo(txt.Text.Trim) Then Return True
        ' Both bounds are exclusive: 0.5 and 1.99 pass, while 0, 2 and any negative value fail.
        ' IsNumeric and CSng read the text using the current culture's number format.
        If IsNumeric(txt.Text) AndAlso CSng(txt.Text) > 0 AndAlso CSng(txt.Text) < 2 Then
            factor = CSng(txt.Text)
            Return True
        End If
        txt.Focus()
        Return False
    End Function

End Class
