Imports RalvaRia.helpers
Imports Legalia2.Helpers
Imports RalvaRia
Imports Microsoft.Reporting.WinForms


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEntradaDatos
    Inherits frmBase

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPresentanteApellido1 As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteSolicitaRetencion As System.Windows.Forms.Label
    Friend WithEvents cboPresentanteSolicitaRetencion As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoPersona As System.Windows.Forms.Label
    Friend WithEvents lblNombre As System.Windows.Forms.Label
    Friend WithEvents lblNif As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider2 As System.Windows.Forms.ErrorProvider
    Friend WithEvents cboMunicipio As System.Windows.Forms.ComboBox
    Friend WithEvents cboPresentanteMunicipio As System.Windows.Forms.ComboBox
    Friend WithEvents txtDatosRegistralesIRUS As System.Windows.Forms.TextBox
    Friend WithEvents lblDatosRegistralesIRUS As System.Windows.Forms.Label

    Private CodigoSeleccionado As Integer

    ''' <summary>
    ''' Which menu and toolbar items ActivacionIconosBarra enables.
    ''' </summary>
    Public Enum enumActivacionIconos
        HayLegalizacionCargada = 1
        NoHayLegalizacionCargada = 2
        DesactivarTodo = 3
    End Enum

    Private _PendienteGuardar As Boolean
    ''' <summary>
    ''' Because this is Public, other forms can set it. It starts as String.Empty, so a reader never
    ''' gets Nothing.
    ''' </summary>
    Public campoponerfoco As String = String.Empty

#Region "VARIABLES"
    ''' <summary>
    ''' The company group and the presenter group each have their own province old-value string and
    ''' loading flag, so the two groups never share state.
    ''' </summary>
    Private _cboprovinciaoldvalue As String = ""

    ''' <summary>
    ''' A Boolean field defaults to False anyway. It is written out here to make the starting state
    ''' explicit.
    ''' </summary>
    Private _estarcargandocbomunicipio As Boolean = False

    Private _cbopresentanteprovinciaoldvalue As String = ""

    Private _estarcargandocbopresentantemunicipio As Boolean = False

#End Region

    ''' <summary>
    ''' The WithEvents control fields below are Nothing until assigned, so code that reads them
    ''' belongs after InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' Abrir
    ' INPUT         : - Directorio de la legalizacion
    ' Descripcion   : Carga la legalizacion en mlform, en el modo que pide su estado de envio, y la muestra.
    '                 Si no carga, el error ya se ha mostrado y el formulario se cierra.
    '---------------------------------------------------------------------------------------------------------------
    Public Sub Abrir(ByVal PathDatos As String)
        Dim Abierta As Boolean = False
        Try
            Util.Utilidades.CursorEspera(Me, True)
            ActivacionIconosBarra(enumActivacionIconos.DesactivarTodo)

            Dim oLegalizacion As New Legalizacion(True)
            If oLegalizacion.Carga(PathDatos) Then
                ' Sent through the service: read only. A retryable service error: only resend.
                Select Case oLegalizacion.Datos.EstadoeEnvio
                    Case cDatos.eEstadoEnvio.EnviadaPorServicioCorrectamente
                        oLegalizacion.Modo = Legalizacion.enumModo.SoloLectura
                    Case cDatos.eEstadoEnvio.EnviadaPorServicioErrorReintentable
                        oLegalizacion.Modo = Legalizacion.enumModo.SoloReenviar
                End Select

                mlform = oLegalizacion
                MostrarDatosLegalizacion()
                Abierta = True
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try

        Util.Utilidades.CursorEspera(Me, False)
        ' Carga has already shown why the folder does not load
        If Not Abierta Then CerrarForzando()
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' MostrarDatosLegalizacion
    ' Descripcion   : Pasa mlform.Presentacion y mlform.Datos a los controles, pone el titulo y la barra
    '                 segun el modo de mlform y deja el formulario sin cambios pendientes.
    '---------------------------------------------------------------------------------------------------------------
    Friend Sub MostrarDatosLegalizacion()
        Dim oPresentacion As cPresentacion = mlform.Presentacion

        ' Empresa
        SeleccionarEnCombo(cboRegistroMercantil, oPresentacion.RegistroMercantilDestinoCodigo, oPresentacion.RegistroMercantilDestinoDescripcion)
        SeleccionarEnCombo(cboTipoPersona, mlform.Datos.TipoPersona, String.Empty)
        MostrarControlesTipoPersona()
        ' Both boxes get the name, so changing the person type keeps it
        txtDenominacion.Text = oPresentacion.NombreSociedadoEmpresario
        txtNombre.Text = oPresentacion.NombreSociedadoEmpresario
        txtApellido1.Text = oPresentacion.Apellido1
        txtApellido2.Text = oPresentacion.Apellido2
        txtCifNif.Text = oPresentacion.NifCif
        txtDomicilio.Text = oPresentacion.Domicilio
        txtCodigoPostal.Text = oPresentacion.CodigoPostal
        txtTelefono.Text = oPresentacion.Telefono
        txtFax.Text = oPresentacion.Fax

        _estarcargandocbomunicipio = True
        SeleccionarEnCombo(cboProvincia, oPresentacion.ProvinciaCodigo, String.Empty)
        CargarMunicipios(cboMunicipio, cboProvincia)
        cboMunicipio.Text = oPresentacion.Ciudad
        _cboprovinciaoldvalue = cboProvincia.Text
        _estarcargandocbomunicipio = False

        txtFechaSolicitud.Text = oPresentacion.FechaSolicitud
        txtLibrosPresentados.Text = oPresentacion.DatosRegistralesLibro
        txtDatosRegistralesIRUS.Text = mlform.Datos.IRUS
        txtDatosRegistralesTomo.Text = oPresentacion.DatosRegistralesTomo
        txtDatosRegistralesFolio.Text = oPresentacion.DatosRegistralesFolio
        txtDatosRegistralesHoja.Text = oPresentacion.DatosRegistralesHoja
        txtDatosRegistralesOtros.Text = oPresentacion.DatosRegistralesOtros
        txtTipoRegistroPublico.Text = oPresentacion.TipoRegistroPublico

        ' Presentante
        txtPresentanteNombre.Text = oPresentacion.Presentante.Nombre
        txtPresentanteApellido1.Text = oPresentacion.Presentante.Apellido1
        txtPresentanteApellido2.Text = oPresentacion.Presentante.Apellido2
        txtPresentanteNif.Text = oPresentacion.Presentante.Nif
        txtPresentanteDomicilio.Text = oPresentacion.Presentante.Domicilio
        txtPresentanteCodigoPostal.Text = oPresentacion.Presentante.CodigoPostal

        _estarcargandocbopresentantemunicipio = True
        SeleccionarEnCombo(cboPresentanteProvincia, oPresentacion.Presentante.ProvinciaCodigo, String.Empty)
        CargarMunicipios(cboPresentanteMunicipio, cboPresentanteProvincia)
        cboPresentanteMunicipio.Text = oPresentacion.Presentante.Ciudad
        _cbopresentanteprovinciaoldvalue = cboPresentanteProvincia.Text
        _estarcargandocbopresentantemunicipio = False

        txtPresentanteTelefono.Text = oPresentacion.Presentante.Telefono
        txtPresentanteFax.Text = oPresentacion.Presentante.Fax
        txtPresentanteEmail.Text = oPresentacion.Presentante.Email
        SeleccionarEnCombo(cboPresentanteSolicitaRetencion, oPresentacion.Presentante.SolicitaRetencion, String.Empty)

        ErrorProvider1.Clear()
        ErrorProvider2.Clear()

        EstablecerTitulo()
        ActivacionIconosBarra(enumActivacionIconos.HayLegalizacionCargada)
        ' Filling the combos has marked changes that are not such
        PendienteGuardar = False
    End Sub

    ''' <summary>
    ''' Selects the item with this code; with no such item the combo is left empty, or shows the
    ''' given text (a registry not in the list stays visible, so the rules can point at it).
    ''' </summary>
    Private Sub SeleccionarEnCombo(ByVal cbo As ComboBox, ByVal Codigo As String, ByVal TextoSiNoEsta As String)
        cbo.SelectedValue = If(Codigo, String.Empty)
        If cbo.SelectedValue Is Nothing OrElse cbo.SelectedValue.ToString <> Codigo Then
            cbo.SelectedIndex = -1
            If cbo.DropDownStyle <> ComboBoxStyle.DropDownList Then cbo.Text = TextoSiNoEsta
        End If
    End Sub

    ''' <summary>
    ''' Fills the municipality combo with the municipalities of the province shown in cboProv,
    ''' keeping the text already written.
    ''' </summary>
    Private Sub CargarMunicipios(ByVal cboMun As ComboBox, ByVal cboProv As ComboBox)
        Dim texto As String = cboMun.Text
        Dim oDescripcion As New MaestroCodigoDescripcion("Provincias")
        cboMun.Items.Clear()
        cboMun.Items.AddRange(Idioma.ObtenerMunicipiosDeProvincia(oDescripcion.ObtenerCodigoDeDescripcion(cboProv.Text)).ToArray)
        cboMun.Text = texto
    End Sub

    ''' <summary>
    ''' A natural person (F) shows name and surnames and the NIF label; a legal person the company
    ''' name and the CIF label. Both sets of boxes sit at the same place.
    ''' </summary>
    Private Sub MostrarControlesTipoPersona()
        Dim EsFisica As Boolean = (Convert.ToString(cboTipoPersona.SelectedValue) = "F")
        txtNombre.Visible = EsFisica
        lblNombre.Visible = EsFisica
        txtApellido1.Visible = EsFisica
        lblApellido1.Visible = EsFisica
        txtApellido2.Visible = EsFisica
        lblApellido2.Visible = EsFisica
        lblNif.Visible = EsFisica
        txtDenominacion.Visible = Not EsFisica
        lblDenominacion.Visible = Not EsFisica
        lblCif.Visible = Not EsFisica
    End Sub

    Private Sub cboTipoPersona_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipoPersona.SelectedIndexChanged
        MostrarControlesTipoPersona()
    End Sub

    '-------------------------------------------------------------------------------
    '       Provincia y municipios: la lista de municipios se carga al entrar en el
    '       combo de municipio si la provincia ha cambiado desde que se cargo
    '-------------------------------------------------------------------------------
    Private Sub cboProvincia_Enter(sender As Object, e As EventArgs) Handles cboProvincia.Enter
        _cboprovinciaoldvalue = cboProvincia.Text
    End Sub

    Private Sub cboPresentanteProvincia_Enter(sender As Object, e As EventArgs) Handles cboPresentanteProvincia.Enter
        _cbopresentanteprovinciaoldvalue = cboPresentanteProvincia.Text
    End Sub

    Private Sub cboMunicipio_Enter(sender As Object, e As EventArgs) Handles cboMunicipio.Enter
        If _estarcargandocbomunicipio Then Exit Sub
        If cboMunicipio.Items.Count > 0 AndAlso cboProvincia.Text = _cboprovinciaoldvalue Then Exit Sub
        _estarcargandocbomunicipio = True
        Try
            CargarMunicipios(cboMunicipio, cboProvincia)
            _cboprovinciaoldvalue = cboProvincia.Text
        Finally
            _estarcargandocbomunicipio = False
        End Try
    End Sub

    Private Sub cboPresentanteMunicipio_Enter(sender As Object, e As EventArgs) Handles cboPresentanteMunicipio.Enter
        If _estarcargandocbopresentantemunicipio Then Exit Sub
        If cboPresentanteMunicipio.Items.Count > 0 AndAlso cboPresentanteProvincia.Text = _cbopresentanteprovinciaoldvalue Then Exit Sub
        _estarcargandocbopresentantemunicipio = True
        Try
            CargarMunicipios(cboPresentanteMunicipio, cboPresentanteProvincia)
            _cbopresentanteprovinciaoldvalue = cboPresentanteProvincia.Text
        Finally
            _estarcargandocbopresentantemunicipio = False
        End Try
    End Sub

    Private Sub cboRegistroMercantil_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRegistroMercantil.SelectedIndexChanged
        ' The registry/province mark follows the chosen registry; the message waits for Validated
        If mlform IsNot Nothing Then VerificarRegistroYProvincia(False)
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' CancelarPendienteGuardar / CancelaGuardar
    ' Output        : TRUE: el usuario cancela, quien llama no debe seguir
    '                 FALSE: no habia cambios, se han guardado (Si) o se han descartado (No)
    '---------------------------------------------------------------------------------------------------------------
    Public Function CancelarPendienteGuardar() As Boolean
        If Not PendienteGuardar Then Return False

        Select Case Idioma.MostrarMensaje(IdiomaC.enumMensajes.ConfirmacionGuardar, MessageBoxIcon.Question, MessageBoxButtons.YesNoCancel, Nothing, Nothing, Nothing)
            Case Windows.Forms.DialogResult.Yes
                Guardar(False)
                ' A save that failed keeps the changes pending, and the caller stops
                Return PendienteGuardar
            Case Windows.Forms.DialogResult.No
                ' The stored data is shown again
                MostrarDatosLegalizacion()
                Return False
            Case Else
                Return True
        End Select
    End Function

    Public Function CancelaGuardar() As Boolean
        Return CancelarPendienteGuardar()
    End Function

    '-------------------------------------------------------------------------------
    '       Validaciones de los campos: errores en ErrorProvider1 (campo obligatorio
    '       o formato), avisos en ErrorProvider2 (datos que no concuerdan entre si)
    '-------------------------------------------------------------------------------
    Private Sub evValidarAlValidar(ByVal sender As Object, ByVal e As EventArgs)
        ValidarControl(CType(sender, Control))
        ' The postal code, the municipality and the registry depend on the province
        If sender Is cboProvincia Then
            ValidarControl(txtCodigoPostal)
            ValidarControl(cboMunicipio)
            VerificarRegistroYProvincia(False)
        End If
        If sender Is cboPresentanteProvincia Then
            ValidarControl(txtPresentanteCodigoPostal)
            ValidarControl(cboPresentanteMunicipio)
        End If
    End Sub

    Private Sub ValidarTodosLosControles(ByVal cContenedor As Control, ByVal MostrarMensaje As Boolean)
        Dim HayErrores As Boolean = ValidarControles(cContenedor)
        VerificarRegistroYProvincia(False)
        If HayErrores AndAlso MostrarMensaje Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.ValidarCamposObligatorios, MessageBoxIcon.Warning, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Checks every control in the container and its children. True when any has an error.
    ''' </summary>
    Private Function ValidarControles(ByVal cContenedor As Control) As Boolean
        Dim HayErrores As Boolean = False
        For Each oControl As Control In cContenedor.Controls
            If Not ValidarControl(oControl) Then HayErrores = True
            If oControl.HasChildren AndAlso ValidarControles(oControl) Then HayErrores = True
        Next
        Return HayErrores
    End Function

    ''' <summary>
    ''' Checks one field and shows its error or warning next to it. False when it has an error.
    ''' </summary>
    Private Function ValidarControl(ByVal oControl As Control) As Boolean
        Dim TextoError As String = String.Empty
        Dim TextoAviso As String = String.Empty
        Dim Texto As String = oControl.Text.Trim
        Dim EsFisica As Boolean = (Convert.ToString(cboTipoPersona.SelectedValue) = "F")

        Select Case oControl.Name
            Case cboRegistroMercantil.Name, txtCifNif.Name, txtDomicilio.Name, cboMunicipio.Name, cboProvincia.Name, txtFechaSolicitud.Name, txtTipoRegistroPublico.Name
                If Texto = String.Empty Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.CampoObligatorio)
            Case txtDenominacion.Name
                If Texto = String.Empty AndAlso Not EsFisica Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.CampoObligatorio)
            Case txtNombre.Name
                If Texto = String.Empty AndAlso EsFisica Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.CampoObligatorio)
        End Select

        If TextoError = String.Empty AndAlso Texto <> String.Empty Then
            Select Case oControl.Name
                Case txtCifNif.Name, txtPresentanteNif.Name
                    If Not Util.Formato.ValidaCifNif(Texto) Then
                        If Util.Formato.EsNifDePersona(Texto) OrElse oControl Is txtPresentanteNif Then
                            TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FormatoNifIncorrecto)
                        Else
                            TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FormatoCifIncorrecto)
                        End If
                    End If
                Case txtCodigoPostal.Name, txtPresentanteCodigoPostal.Name
                    Dim cboProv As ComboBox = If(oControl Is txtCodigoPostal, cboProvincia, cboPresentanteProvincia)
                    If Texto.Length <> 5 OrElse Not Util.Formato.ValidaSoloNumeros(Texto) Then
                        TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CodigoPostalNoTiene5Digitos)
                    ElseIf Not Util.Formato.VerificaProvinciaYCodigoPostal(CType(oControl, TextBox), cboProv) Then
                        TextoAviso = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CodigoPostalNoConcuerdaConProvincia)
                    End If
                Case txtDatosRegistralesIRUS.Name
                    If Texto.Length <> 13 Then TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.IRUSNoTiene13Digitos)
                Case txtPresentanteEmail.Name
                    If Not Util.Formato.ValidaEmail(Texto) Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FormatoEmailIncorrecto)
                Case cboMunicipio.Name, cboPresentanteMunicipio.Name
                    Dim cboProv As ComboBox = If(oControl Is cboMunicipio, cboProvincia, cboPresentanteProvincia)
                    Dim CodigoProvincia As String = New MaestroCodigoDescripcion("Provincias").ObtenerCodigoDeDescripcion(cboProv.Text)
                    If CodigoProvincia <> String.Empty AndAlso Not Idioma.ExisteMunicipioDeProvincia(CodigoProvincia, Texto) Then
                        TextoAviso = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.MunicipioNoEnLista)
                    End If
            End Select
        End If

        ErrorProvider1.SetError(oControl, TextoError)
        ' The registry's warning belongs to VerificarRegistroYProvincia
        If oControl IsNot cboRegistroMercantil Then ErrorProvider2.SetError(oControl, TextoAviso)
        Return TextoError = String.Empty
    End Function

    '---------------------------------------------------------------------------------------------------------------
    ' VerificarRegistroYProvincia
    ' INPUT         : - Si se muestra el mensaje ademas del aviso junto al registro
    ' Descripcion   : El registro mercantil debe ser el de la provincia del domicilio de la empresa
    '---------------------------------------------------------------------------------------------------------------
    Private Sub VerificarRegistroYProvincia(ByVal MostrarMensaje As Boolean)
        Dim CodigoRegistro As String = New MaestroCodigoDescripcion("Registros").ObtenerCodigoDeDescripcion(cboRegistroMercantil.Text)
        Dim CodigoProvincia As String = New MaestroCodigoDescripcion("Provincias").ObtenerCodigoDeDescripcion(cboProvincia.Text)

        If CodigoRegistro <> String.Empty AndAlso CodigoProvincia <> String.Empty AndAlso CodigoRegistro <> CodigoProvincia Then
            ErrorProvider2.SetError(cboRegistroMercantil, Idioma.ObtenerMensaje(IdiomaC.enumMensajes.RegistroProvinciaDiferentes))
            If MostrarMensaje Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.RegistroProvinciaDiferentes, MessageBoxIcon.Warning, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
            End If
        Else
            ErrorProvider2.SetError(cboRegistroMercantil, String.Empty)
        End If
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' Validar
    ' Descripcion   : Comprueba las reglas de la legalizacion (guardando antes en modo Normal) y pone el
    '                 foco en el campo del error que el usuario elija
    '---------------------------------------------------------------------------------------------------------------
    Public Sub Validar()
        Try
            If mlform Is Nothing Then Exit Sub
            If mlform.Modo = Legalizacion.enumModo.Normal Then Guardar(False)

            campoponerfoco = String.Empty
            ' Both dialogs run mlform.Valida when they load
            If mlform.Modo = Legalizacion.enumModo.Recepcion Then
                Dim frm As New frmEstadoLegalizacion With {.StartPosition = FormStartPosition.CenterScreen, .WindowState = FormWindowState.Normal}
                frm.ShowDialog()
            Else
                Dim frm As New frmComprobarReglas With {.StartPosition = FormStartPosition.CenterScreen, .WindowState = FormWindowState.Normal}
                frm.ShowDialog()
            End If

            If campoponerfoco <> String.Empty Then
                ' The rules name the company-name box; a natural person writes the name elsewhere
                If campoponerfoco = txtDenominacion.Name AndAlso Not txtDenominacion.Visible Then campoponerfoco = txtNombre.Name
                Dim oControl As Control = Util.Utilidades.BuscaControlPorNombre(Me, campoponerfoco)
                If oControl IsNot Nothing Then oControl.Focus()
                campoponerfoco = String.Empty
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This attribute makes the debugger step over this method instead of stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposing is False when the runtime finalizer calls this, and managed components
            ' must not be touched then. The Nothing check covers a form whose components container
            ' was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form still releases its own resources even if
            ' disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
