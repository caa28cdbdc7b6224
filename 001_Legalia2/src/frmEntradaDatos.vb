' Edits one legalization request in an MDI child form, held in mlform: the company or
' entrepreneur, its registry data and the presenter. Abrir and AbrirRecepcion load the model,
' MostrarDatosLegalizacion copies it into the controls, and GuardarDatosLegalizacion copies the
' controls back and calls mlform.Guarda. PendienteGuardar tracks unsaved edits and enables the
' save items of frmMDIPrincipal. Field checks put errors in ErrorProvider1 and cross-field
' warnings in ErrorProvider2, both when a control is validated and again on save. The model's Modo
' decides which toolbar items and group boxes are enabled and whether an operation saves first.
Imports RalvaRia.helpers
Imports Legalia2.Helpers
Imports RalvaRia
Imports Microsoft.Reporting.WinForms
Imports Legalia2.Util
Imports System.Data.SqlClient
Imports BConfiguracion
Imports LegaliaEnvio
Imports Legalizacion
Imports ClasesCompartidasLegalia2
Imports OpenLDAP


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEntradaDatos
    Inherits frmBase

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPresentanteApellido1 As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteSolicitaRetencion As System.Windows.Forms.Label
    Friend WithEvents cboPresentanteSolicitaRetencion As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Holds the blocking marks: a required field that is empty, or a value in the wrong format;
    ''' ValidarControl returns False only when it sets one of these.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoPersona As System.Windows.Forms.Label
    Friend WithEvents lblNombre As System.Windows.Forms.Label
    Friend WithEvents lblNif As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds the softer warnings for data that do not agree with each other: postal code against
    ''' province, municipality not in the list, and registry against province; none of them makes
    ''' ValidarControl fail.
    ''' </summary>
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
        ''' <summary>
        ''' Used by Abrir while the request loads, so that no menu or toolbar action can run against
        ''' a half-filled form; MostrarDatosLegalizacion or CerrarForzando then replaces it with one
        ''' of the other two states.
        ''' </summary>
        DesactivarTodo = 3
    End Enum

    ''' <summary>
    ''' Backing field of PendienteGuardar. The Load handler writes it directly, so on that path the
    ''' save items of frmMDIPrincipal keep whatever state they already had.
    ''' </summary>
    Private _PendienteGuardar As Boolean
    ''' <summary>
    ''' Control name to focus once a rules dialog closes. Validar empties it before showing the
    ''' dialog, then focuses the named control and empties it again. The field is public so that the
    ''' value can be set from outside this form.
    ''' </summary>
    Public campoponerfoco As String = String.Empty

#Region "VARIABLES"
    ''' <summary>
    ''' Province text at the last municipality load, or when the province combo was entered.
    ''' CargarMunicipiosSiCambioProvincia compares it with the current text to decide whether the
    ''' municipality list must be rebuilt.
    ''' </summary>
    Private _cboprovinciaoldvalue As String = ""

    ''' <summary>
    ''' True while the company municipality list is being filled, so that entering cboMunicipio
    ''' during the fill does not start a second load; the presenter pair below works the same way
    ''' for its own combos.
    ''' </summary>
    Private _estarcargandocbomunicipio As Boolean = False

    Private _cbopresentanteprovinciaoldvalue As String = ""

    Private _estarcargandocbopresentantemunicipio As Boolean = False

#End Region

    ''' <summary>
    ''' InitializeComponent lives in the designer part of this partial class and creates every
    ''' control that the other methods use.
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
        ' Stays False on every failure path, including an exception, so the form closes itself at
        ' the end instead of staying open with no request.
        Dim Abierta As Boolean = False
        Try
            ' The wait cursor is restored after the Try block, so it is reset whether the load
            ' succeeds, fails or throws.
            Util.Utilidades.CursorEspera(Me, True)
            ActivacionIconosBarra(enumActivacionIconos.DesactivarTodo)

            ' Every state not listed in the Select below keeps the mode that the constructor
            ' gives.
            Dim oLegalizacion As New Legalizacion(True)
            If oLegalizacion.Carga(PathDatos) Then
                ' Sent through the service: read only. A retryable service error: only resend.
                Select Case oLegalizacion.Datos.EstadoeEnvio
                    ' A request the service accepted can only be viewed. SoloLectura disables the
                    ' data group boxes, ZIP and Send in ActivacionIconosBarra.
                    Case cDatos.eEstadoEnvio.EnviadaPorServicioCorrectamente
                        oLegalizacion.Modo = Legalizacion.enumModo.SoloLectura
                    ' A retryable service error keeps the data locked but leaves Send enabled;
                    ' OperacionEnviar then passes True to EnviarPorServicio for a resend.
                    Case cDatos.eEstadoEnvio.EnviadaPorServicioErrorReintentable
                        oLegalizacion.Modo = Legalizacion.enumModo.SoloReenviar
                End Select

                ' The model must be in mlform before MostrarDatosLegalizacion runs, because that
                ' method reads mlform.Presentacion, mlform.Datos and mlform.Modo.
                mlform = oLegalizacion
                MostrarDatosLegalizacion()
                Abierta = True
            ElseIf Not oLegalizacion.ValidaEstructura Then
                ' Carga shows its other errors itself
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElDirectorioNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
            End If
        Catch ex As Exception
            ' A load exception only shows its message; Abierta is still False, so the form is
            ' closed just below.
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try

        Util.Utilidades.CursorEspera(Me, False)
        ' CerrarForzando asks nothing, resets the main window title and leaves the toolbar in the
        ' no-request state.
        If Not Abierta Then CerrarForzando()
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' MostrarDatosLegalizacion
    ' Descripcion   : Pasa mlform.Presentacion y mlform.Datos a los controles, pone el titulo y la barra
    '                 segun el modo de mlform y deja el formulario sin cambios pendientes.
    '---------------------------------------------------------------------------------------------------------------
    Friend Sub MostrarDatosLegalizacion()
        ' Every control is filled from this one object, apart from the person type and IRUS, which
        ' are read from mlform.Datos.
        Dim oPresentacion As cPresentacion = mlform.Presentacion

        ' Empresa
        SeleccionarEnCombo(cboRegistroMercantil, oPresentacion.RegistroMercantilDestinoCodigo, oPresentacion.RegistroMercantilDestinoDescripcion)
        ' The person type is selected before the name boxes are filled, and
        ' MostrarControlesTipoPersona is called here as well. Its SelectedIndexChanged handler
        ' does not fire when the index stays the same as before.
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

        ' The flag is raised before the province changes, so entering the municipality combo while
        ' it fills does not trigger a second load.
        _estarcargandocbomunicipio = True
        SeleccionarEnCombo(cboProvincia, oPresentacion.ProvinciaCodigo, String.Empty)
        ' The list is built for the province just selected. If the stored province code is not in
        ' the list, cboProvincia.Text is empty and the list is built from whatever code the lookup
        ' returns for an empty description.
        CargarMunicipios(cboMunicipio, cboProvincia)
        ' The stored city is written as free text after the list is built, so a city missing from
        ' the list is still shown; ValidarControl later marks it with the MunicipioNoEnLista
        ' warning.
        cboMunicipio.Text = oPresentacion.Ciudad
        ' Recording the province here means the first Enter on cboMunicipio finds it unchanged and
        ' keeps the list that was just loaded.
        _cboprovinciaoldvalue = cboProvincia.Text
        _estarcargandocbomunicipio = False

        txtFechaSolicitud.Text = oPresentacion.FechaSolicitud
        txtLibrosPresentados.Text = oPresentacion.DatosRegistralesLibro
        ' IRUS is stored in mlform.Datos, not in the Presentacion object, and
        ' GuardarDatosLegalizacion writes it back to the same place.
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

        ' The presenter's province and municipality follow the same order as the company's, using
        ' the presenter's own flag and stored province.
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

        ' Marks left by a previous request or by earlier editing are removed. The loaded data is
        ' not checked again until a control is validated or the form is saved.
        ErrorProvider1.Clear()
        ErrorProvider2.Clear()

        EstablecerTitulo()
        ' Enables the items allowed by mlform.Modo. This must come after mlform is set, because
        ' that branch reads mlform.Modo.
        ActivacionIconosBarra(enumActivacionIconos.HayLegalizacionCargada)
        ' Filling the combos has marked changes that are not such
        PendienteGuardar = False
    End Sub

    ''' <summary>
    ''' Selects the item with this code; with no such item the combo is left empty, or shows the
    ''' given text (a registry not in the list stays visible, so the rules can point at it).
    ''' </summary>
    Private Sub SeleccionarEnCombo(ByVal cbo As ComboBox, ByVal Codigo As String, ByVal TextoSiNoEsta As String)
        ' Selects by code. A Nothing code becomes an empty string. For example, a code that is in
        ' the list selects its item; a code that is not leaves SelectedValue as Nothing or
        ' different, so the test below clears the selection.
        cbo.SelectedValue = If(Codigo, String.Empty)
        If cbo.SelectedValue Is Nothing OrElse cbo.SelectedValue.ToString <> Codigo Then
            cbo.SelectedIndex = -1
            ' A DropDownList combo cannot show text outside its items, so only editable combos get
            ' the given text. For the registry, that text is the stored description.
            If cbo.DropDownStyle <> ComboBoxStyle.DropDownList Then cbo.Text = TextoSiNoEsta
        End If
    End Sub

    ''' <summary>
    ''' Fills the municipality combo with the municipalities of the province shown in cboProv,
    ''' keeping the text already written.
    ''' </summary>
    Private Sub CargarMunicipios(ByVal cboMun As ComboBox, ByVal cboProv As ComboBox)
        ' The text is saved before the items are replaced and written back afterwards, so a
        ' municipality the user typed survives the rebuilt list.
        Dim texto As String = cboMun.Text
        Dim oDescripcion As New MaestroCodigoDescripcion("Provincias")
        cboMun.Items.Clear()
        ' The province combo's description is turned into a code, and the municipalities for that
        ' code become the new items.
        cboMun.Items.AddRange(Idioma.ObtenerMunicipiosDeProvincia(oDescripcion.ObtenerCodigoDeDescripcion(cboProv.Text)).ToArray)
        cboMun.Text = texto
    End Sub

    ''' <summary>
    ''' A natural person (F) shows name and surnames and the NIF label; a legal person the company
    ''' name and the CIF label. Both sets of boxes sit at the same place.
    ''' </summary>
    Private Sub MostrarControlesTipoPersona()
        ' Only the code F counts as a natural person. With no selection, SelectedValue is Nothing,
        ' Convert.ToString gives an empty string, and the legal-person boxes are shown.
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

    ''' <summary>
    ''' Fires while the user chooses a person type and when the data source is bound, so the visible
    ''' boxes always follow the selected value.
    ''' </summary>
    Private Sub cboTipoPersona_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipoPersona.SelectedIndexChanged
        MostrarControlesTipoPersona()
    End Sub

    '-------------------------------------------------------------------------------
    '       Provincia y municipios: la lista de municipios se carga al entrar en el
    '       combo de municipio si la provincia ha cambiado desde que se cargo
    '-------------------------------------------------------------------------------
    Private Sub cboProvincia_Enter(sender As Object, e As EventArgs) Handles cboProvincia.Enter
        ' Entering the province records its text before the user changes it; leaving the
        ' municipality combo's list as it was depends on this value.
        _cboprovinciaoldvalue = cboProvincia.Text
    End Sub

    Private Sub cboPresentanteProvincia_Enter(sender As Object, e As EventArgs) Handles cboPresentanteProvincia.Enter
        _cbopresentanteprovinciaoldvalue = cboPresentanteProvincia.Text
    End Sub

    ''' <summary>
    ''' The municipality list is rebuilt only on entry, so changing the province does not touch the
    ''' list until the user moves into the municipality combo.
    ''' </summary>
    Private Sub cboMunicipio_Enter(sender As Object, e As EventArgs) Handles cboMunicipio.Enter
        CargarMunicipiosSiCambioProvincia(cboMunicipio, cboProvincia, _estarcargandocbomunicipio, _cboprovinciaoldvalue)
    End Sub

    Private Sub cboPresentanteMunicipio_Enter(sender As Object, e As EventArgs) Handles cboPresentanteMunicipio.Enter
        CargarMunicipiosSiCambioProvincia(cboPresentanteMunicipio, cboPresentanteProvincia, _estarcargandocbopresentantemunicipio, _cbopresentanteprovinciaoldvalue)
    End Sub

    ''' <summary>
    ''' The flag and the stored province are passed ByRef, so one method serves both the company
    ''' pair and the presenter pair and updates the caller's own fields.
    ''' </summary>
    Private Sub CargarMunicipiosSiCambioProvincia(ByVal cboMun As ComboBox, ByVal cboProv As ComboBox, ByRef EstarCargando As Boolean, ByRef ProvinciaAnterior As String)
        ' Guards against re-entry while the list is being filled, whether by
        ' MostrarDatosLegalizacion or by an earlier call of this method.
        If EstarCargando Then Exit Sub
        ' An empty list is always loaded. Otherwise, for example, a province that was Madrid when
        ' recorded and is still Madrid keeps its list, while a change to Toledo rebuilds it and
        ' records Toledo.
        If cboMun.Items.Count > 0 AndAlso cboProv.Text = ProvinciaAnterior Then Exit Sub
        EstarCargando = True
        Try
            CargarMunicipios(cboMun, cboProv)
            ProvinciaAnterior = cboProv.Text
        Finally
            EstarCargando = False
        End Try
    End Sub

    ''' <summary>
    ''' mlform is still Nothing when the data source is bound in Load, and
    ''' VerificarRegistroYProvincia is only meaningful once a request is loaded.
    ''' </summary>
    Private Sub cboRegistroMercantil_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRegistroMercantil.SelectedIndexChanged
        ' The registry/province mark follows the chosen registry; the message waits for Validated
        If mlform IsNot Nothing Then VerificarRegistroYProvincia(False)
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' CancelarPendienteGuardar
    ' Output        : TRUE: el usuario cancela, quien llama no debe seguir
    '                 FALSE: no habia cambios, se han guardado (Si) o se han descartado (No)
    '---------------------------------------------------------------------------------------------------------------
    Public Function CancelarPendienteGuardar() As Boolean
        ' With no pending changes nothing is asked, and False lets the caller go on.
        If Not PendienteGuardar Then Return False

        Select Case Idioma.MostrarMensaje(IdiomaC.enumMensajes.ConfirmacionGuardar, MessageBoxIcon.Question, MessageBoxButtons.YesNoCancel, Nothing, Nothing, Nothing)
            Case Windows.Forms.DialogResult.Yes
                ' False is passed so that Guardar does not call this method again and ask the same
                ' question a second time.
                Guardar(False)
                ' A save that failed keeps the changes pending, and the caller stops
                Return PendienteGuardar
            Case Windows.Forms.DialogResult.No
                ' The stored data is shown again
                MostrarDatosLegalizacion()
                Return False
            Case Else
                ' Cancel, or closing the message box, stops the caller: Cerrar stays open and
                ' Guardar(True) returns False.
                Return True
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '       Validaciones de los campos: errores en ErrorProvider1 (campo obligatorio
    '       o formato), avisos en ErrorProvider2 (datos que no concuerdan entre si)
    '-------------------------------------------------------------------------------
    Private Sub evValidarAlValidar(ByVal sender As Object, ByVal e As EventArgs)
        ' Wired to the Validated event of every data control in InicializarHandlers, so each field
        ' is checked as the user leaves it.
        ValidarControl(CType(sender, Control))
        ' The postal code, the municipality and the registry depend on the province
        If sender Is cboProvincia Then
            ValidarControl(txtCodigoPostal)
            ValidarControl(cboMunicipio)
            VerificarRegistroYProvincia(False)
        End If
        ' The presenter has no registry, so only its postal code and municipality are checked
        ' again when its province changes.
        If sender Is cboPresentanteProvincia Then
            ValidarControl(txtPresentanteCodigoPostal)
            ValidarControl(cboPresentanteMunicipio)
        End If
    End Sub

    ''' <summary>
    ''' MostrarMensaje only controls the summary message box. The marks next to the fields and the
    ''' registry warning are always refreshed.
    ''' </summary>
    Private Sub ValidarTodosLosControles(ByVal cContenedor As Control, ByVal MostrarMensaje As Boolean)
        Dim HayErrores As Boolean = ValidarControles(cContenedor)
        ' The registry check runs with no message here; the message is shown only when the
        ' registry combo itself is validated.
        VerificarRegistroYProvincia(False)
        If HayErrores AndAlso MostrarMensaje Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.ValidarCamposObligatorios, MessageBoxIcon.Warning, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Checks every control in the container and its children. True when any has an error.
    ''' </summary>
    Private Function ValidarControles(ByVal cContenedor As Control) As Boolean
        ' Errors are gathered rather than stopping at the first one, so every field gets its
        ' current mark in a single pass.
        Dim HayErrores As Boolean = False
        ' A copy of the list: an ErrorProvider may add its own icon controls to the container
        Dim Controles(cContenedor.Controls.Count - 1) As Control
        ' The loop below walks the copy, so controls added to the container during validation do
        ' not disturb it.
        cContenedor.Controls.CopyTo(Controles, 0)
        For Each oControl As Control In Controles
            ' Text boxes and combos are checked but not entered. Any other control that has
            ' children, such as a group box or tab page, is searched recursively.
            If TypeOf oControl Is TextBoxBase OrElse TypeOf oControl Is ComboBox Then
                If Not ValidarControl(oControl) Then HayErrores = True
            ElseIf oControl.HasChildren AndAlso ValidarControles(oControl) Then
                HayErrores = True
            End If
        Next
        Return HayErrores
    End Function

    ''' <summary>
    ''' Checks one field and shows its error or warning next to it. False when it has an error.
    ''' </summary>
    Private Function ValidarControl(ByVal oControl As Control) As Boolean
        ' The error text goes to ErrorProvider1 and the warning text to ErrorProvider2. An empty
        ' text clears that mark, so each call both sets and removes marks.
        Dim TextoError As String = String.Empty
        Dim TextoAviso As String = String.Empty
        ' The text is trimmed, so a field holding only spaces counts as empty for the required
        ' checks.
        Dim Texto As String = oControl.Text.Trim
        Dim EsFisica As Boolean = (Convert.ToString(cboTipoPersona.SelectedValue) = "F")

        Select Case oControl.Name
            ' These fields are required whatever the person type. The matching is done on the
            ' control's Name, so renaming a control in the designer moves it out of these cases.
            Case cboRegistroMercantil.Name, txtCifNif.Name, txtDomicilio.Name, cboMunicipio.Name, cboProvincia.Name, txtFechaSolicitud.Name, txtTipoRegistroPublico.Name
                If Texto = String.Empty Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.CampoObligatorio)
            Case txtDenominacion.Name
                ' The company name is required only for a legal person and the first name only for
                ' a natural person. The hidden box of the other type is never marked.
                If Texto = String.Empty AndAlso Not EsFisica Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.CampoObligatorio)
            Case txtNombre.Name
                If Texto = String.Empty AndAlso EsFisica Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.CampoObligatorio)
        End Select

        ' Format checks run only on a field that passed the required check and is not empty, so an
        ' empty optional field such as the email always passes.
        If TextoError = String.Empty AndAlso Texto <> String.Empty Then
            Select Case oControl.Name
                Case txtCifNif.Name, txtPresentanteNif.Name
                    If Not Util.Formato.ValidaCifNif(Texto) Then
                        ' When a company identifier fails, the message depends on the value: a
                        ' personal NIF gets the NIF message, anything else the CIF message. The
                        ' presenter's field always gets the NIF message.
                        If Util.Formato.EsNifDePersona(Texto) OrElse oControl Is txtPresentanteNif Then
                            TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FormatoNifIncorrecto)
                        Else
                            TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FormatoCifIncorrecto)
                        End If
                    End If
                Case txtCodigoPostal.Name, txtPresentanteCodigoPostal.Name
                    Dim cboProv As ComboBox = If(oControl Is txtCodigoPostal, cboProvincia, cboPresentanteProvincia)
                    ' The length test comes before the province test. For example, 2800 (four
                    ' digits) or 28A01 is an error, while a five-digit code that does not match
                    ' the province is only a warning.
                    If Texto.Length <> 5 OrElse Not Util.Formato.ValidaSoloNumeros(Texto) Then
                        TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CodigoPostalNoTiene5Digitos)
                    ElseIf Not Util.Formato.VerificaProvinciaYCodigoPostal(CType(oControl, TextBox), cboProv) Then
                        TextoAviso = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CodigoPostalNoConcuerdaConProvincia)
                    End If
                Case txtDatosRegistralesIRUS.Name
                    ' Only the length is tested here, and an empty IRUS never reaches this test.
                    ' The KeyPress handler set up in InicializarHandlers is what keeps the typed
                    ' characters numeric.
                    If Texto.Length <> 13 Then TextoError = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.IRUSNoTiene13Digitos)
                Case txtPresentanteEmail.Name
                    If Not Util.Formato.ValidaEmail(Texto) Then TextoError = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FormatoEmailIncorrecto)
                Case cboMunicipio.Name, cboPresentanteMunicipio.Name
                    Dim cboProv As ComboBox = If(oControl Is cboMunicipio, cboProvincia, cboPresentanteProvincia)
                    Dim CodigoProvincia As String = New MaestroCodigoDescripcion("Provincias").ObtenerCodigoDeDescripcion(cboProv.Text)
                    ' When the province does not resolve to a code, the municipality gets no
                    ' warning, because there is no list to compare it with.
                    If CodigoProvincia <> String.Empty AndAlso Not Idioma.ExisteMunicipioDeProvincia(CodigoProvincia, Texto) Then
                        TextoAviso = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.MunicipioNoEnLista)
                    End If
            End Select
        End If

        ErrorProvider1.SetError(oControl, TextoError)
        ' The registry's warning belongs to VerificarRegistroYProvincia
        If oControl IsNot cboRegistroMercantil Then ErrorProvider2.SetError(oControl, TextoAviso)
        ' True means no blocking error; a warning alone still counts as valid.
        Return TextoError = String.Empty
    End Function

    '---------------------------------------------------------------------------------------------------------------
    ' VerificarRegistroYProvincia
    ' INPUT         : - Si se muestra el mensaje ademas del aviso junto al registro
    ' Descripcion   : El registro mercantil debe ser el de la provincia del domicilio de la empresa
    '---------------------------------------------------------------------------------------------------------------
    Private Sub VerificarRegistroYProvincia(ByVal MostrarMensaje As Boolean)
        ' The registry and province master lists are compared code by code, so the check holds
        ' only while both lists use the same code for the same place.
        Dim CodigoRegistro As String = New MaestroCodigoDescripcion("Registros").ObtenerCodigoDeDescripcion(cboRegistroMercantil.Text)
        Dim CodigoProvincia As String = New MaestroCodigoDescripcion("Provincias").ObtenerCodigoDeDescripcion(cboProvincia.Text)

        ' The registry is marked only when both codes are known and different. For example,
        ' registry code 08 with province code 08 clears the mark, 08 with 28 sets it, and an empty
        ' combo clears it.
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
        ' Any exception from saving or from a dialog is caught at the end and shown, and the focus
        ' step is skipped.
        Try
            If mlform Is Nothing Then Exit Sub
            ' In Normal mode the form is saved first so that the rules check what is on screen.
            ' Guardar(False) asks nothing. The other modes cannot be saved and are checked as
            ' loaded.
            If mlform.Modo = Legalizacion.enumModo.Normal Then Guardar(False)

            ' Cleared before the dialog so that a name left from an earlier run cannot move the
            ' focus.
            campoponerfoco = String.Empty
            ' Both dialogs run mlform.Valida when they load
            If mlform.Modo = Legalizacion.enumModo.Recepcion Then
                ' A received request shows its state, and every other mode shows the rule list.
                ' Each dialog is modal and is disposed once it closes.
                Dim frm As New frmEstadoLegalizacion With {.StartPosition = FormStartPosition.CenterScreen, .WindowState = FormWindowState.Normal}
                frm.ShowDialog()
                frm.Dispose()
            Else
                Dim frm As New frmComprobarReglas With {.StartPosition = FormStartPosition.CenterScreen, .WindowState = FormWindowState.Normal}
                frm.ShowDialog()
                frm.Dispose()
            End If

            If campoponerfoco <> String.Empty Then
                ' The rules name the company-name box; a natural person writes the name elsewhere
                If campoponerfoco = txtDenominacion.Name AndAlso Not txtDenominacion.Visible Then campoponerfoco = txtNombre.Name
                ' The control is looked up by name anywhere on the form, so it is found even
                ' inside a group box. An unknown name leaves the focus where it was.
                Dim oControl As Control = Util.Utilidades.BuscaControlPorNombre(Me, campoponerfoco)
                If oControl IsNot Nothing Then oControl.Focus()
                ' Emptied after use so that the next Validar starts clean.
                campoponerfoco = String.Empty
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Frees the designer's components as well as the base form's resources.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


	''' <summary>
	''' Wires shared handlers to the data controls. TextChanged clears marks once there is text,
	''' KeyDown moves on with Enter or Tab and otherwise marks changes, and Validated checks the
	''' field. On the combos, SelectedValueChanged marks changes, Leave calls
	''' Utilidades.evVerificarContenidoCombo, and MouseWheel is blocked.
	''' </summary>
	Private Sub InicializarHandlers()
        AddHandler cboRegistroMercantil.TextChanged, AddressOf evValidarInput
        AddHandler cboRegistroMercantil.KeyDown, AddressOf evAvanceControles
        ' The registry's Validated event also reaches cboRegistroMercantil_Validated through its
        ' Handles clause, so leaving the registry both checks the field and shows the
        ' registry/province message.
        AddHandler cboRegistroMercantil.Validated, AddressOf evValidarAlValidar
        AddHandler cboRegistroMercantil.SelectedValueChanged, AddressOf evCambioDeValor
        AddHandler cboRegistroMercantil.Leave, AddressOf Utilidades.evVerificarContenidoCombo
        AddHandler cboRegistroMercantil.MouseWheel, AddressOf evValidarMouseWheel

        AddHandler cboTipoPersona.TextChanged, AddressOf evValidarInput
        AddHandler cboTipoPersona.KeyDown, AddressOf evAvanceControles
        AddHandler cboTipoPersona.Validated, AddressOf evValidarAlValidar
        AddHandler cboTipoPersona.SelectedValueChanged, AddressOf evCambioDeValor
        AddHandler cboTipoPersona.Leave, AddressOf Utilidades.evVerificarContenidoCombo
        AddHandler cboTipoPersona.MouseWheel, AddressOf evValidarMouseWheel

        AddHandler txtDenominacion.TextChanged, AddressOf evValidarInput
        AddHandler txtDenominacion.KeyDown, AddressOf evAvanceControles
        AddHandler txtDenominacion.Validated, AddressOf evValidarAlValidar

        AddHandler txtNombre.TextChanged, AddressOf evValidarInput
        AddHandler txtNombre.KeyDown, AddressOf evAvanceControles
        AddHandler txtNombre.Validated, AddressOf evValidarAlValidar

        AddHandler txtApellido1.TextChanged, AddressOf evValidarInput
        AddHandler txtApellido1.KeyDown, AddressOf evAvanceControles
        AddHandler txtApellido1.Validated, AddressOf evValidarAlValidar

        AddHandler txtApellido2.TextChanged, AddressOf evValidarInput
        AddHandler txtApellido2.KeyDown, AddressOf evAvanceControles
        AddHandler txtApellido2.Validated, AddressOf evValidarAlValidar

        AddHandler txtCifNif.TextChanged, AddressOf evValidarInput
        AddHandler txtCifNif.KeyDown, AddressOf evAvanceControles
        AddHandler txtCifNif.Validated, AddressOf evValidarAlValidar

        AddHandler txtDomicilio.TextChanged, AddressOf evValidarInput
        AddHandler txtDomicilio.KeyDown, AddressOf evAvanceControles
        AddHandler txtDomicilio.Validated, AddressOf evValidarAlValidar

        AddHandler txtCodigoPostal.TextChanged, AddressOf evValidarInput
        AddHandler txtCodigoPostal.KeyDown, AddressOf evAvanceControles
        AddHandler txtCodigoPostal.Validated, AddressOf evValidarAlValidar
        ' Fields with evSoloNumeros take only what that handler lets through at typing time. This
        ' applies to both postal codes, IRUS, the volume and folio numbers, and the request date.
        AddHandler txtCodigoPostal.KeyPress, AddressOf Utilidades.evSoloNumeros

        AddHandler cboProvincia.TextChanged, AddressOf evValidarInput
        AddHandler cboProvincia.Validated, AddressOf evValidarAlValidar
        AddHandler cboProvincia.SelectedValueChanged, AddressOf evCambioDeValor
        AddHandler cboProvincia.Leave, AddressOf Utilidades.evVerificarContenidoCombo
        AddHandler cboProvincia.MouseWheel, AddressOf evValidarMouseWheel
        AddHandler cboProvincia.KeyDown, AddressOf evAvanceControles

        AddHandler cboMunicipio.TextChanged, AddressOf evValidarInput
        AddHandler cboMunicipio.KeyDown, AddressOf evAvanceControles
        AddHandler cboMunicipio.Validated, AddressOf evValidarAlValidar
        AddHandler cboMunicipio.SelectedValueChanged, AddressOf evCambioDeValor
        AddHandler cboMunicipio.Leave, AddressOf Utilidades.evVerificarContenidoCombo
        AddHandler cboMunicipio.MouseWheel, AddressOf evValidarMouseWheel

        AddHandler txtTelefono.TextChanged, AddressOf evValidarInput
        AddHandler txtTelefono.KeyDown, AddressOf evAvanceControles
        AddHandler txtTelefono.Validated, AddressOf evValidarAlValidar

        AddHandler txtFax.TextChanged, AddressOf evValidarInput
        AddHandler txtFax.KeyDown, AddressOf evAvanceControles
        AddHandler txtFax.Validated, AddressOf evValidarAlValidar

        AddHandler txtDatosRegistralesIRUS.TextChanged, AddressOf evValidarInput
        AddHandler txtDatosRegistralesIRUS.KeyDown, AddressOf evAvanceControles
        AddHandler txtDatosRegistralesIRUS.Validated, AddressOf evValidarAlValidar
        AddHandler txtDatosRegistralesIRUS.KeyPress, AddressOf Utilidades.evSoloNumeros

        AddHandler txtDatosRegistralesTomo.TextChanged, AddressOf evValidarInput
        AddHandler txtDatosRegistralesTomo.KeyDown, AddressOf evAvanceControles
        AddHandler txtDatosRegistralesTomo.Validated, AddressOf evValidarAlValidar
        AddHandler txtDatosRegistralesTomo.KeyPress, AddressOf Utilidades.evSoloNumeros

        AddHandler txtDatosRegistralesFolio.TextChanged, AddressOf evValidarInput
        AddHandler txtDatosRegistralesFolio.KeyDown, AddressOf evAvanceControles
        AddHandler txtDatosRegistralesFolio.Validated, AddressOf evValidarAlValidar
        AddHandler txtDatosRegistralesFolio.KeyPress, AddressOf Utilidades.evSoloNumeros

        AddHandler txtDatosRegistralesHoja.TextChanged, AddressOf evValidarInput
        AddHandler txtDatosRegistralesHoja.KeyDown, AddressOf evAvanceControles
        AddHandler txtDatosRegistralesHoja.Validated, AddressOf evValidarAlValidar

        AddHandler txtDatosRegistralesOtros.TextChanged, AddressOf evValidarInput
        AddHandler txtDatosRegistralesOtros.KeyDown, AddressOf evAvanceControles
        AddHandler txtDatosRegistralesOtros.Validated, AddressOf evValidarAlValidar

        AddHandler txtTipoRegistroPublico.TextChanged, AddressOf evValidarInput
        AddHandler txtTipoRegistroPublico.KeyDown, AddressOf evAvanceControles
        AddHandler txtTipoRegistroPublico.Validated, AddressOf evValidarAlValidar
        ' Two handlers for TextChanged: the first clears the marks, the second puts the default
        ' text back as soon as the box is emptied.
        AddHandler txtTipoRegistroPublico.TextChanged, AddressOf evValidarRegistroPublico
        AddHandler txtTipoRegistroPublico.Leave, AddressOf evValidarRegistroPublico

        AddHandler txtFechaSolicitud.TextChanged, AddressOf evValidarInput
        AddHandler txtFechaSolicitud.KeyDown, AddressOf evAvanceControles
        AddHandler txtFechaSolicitud.Validated, AddressOf evValidarAlValidar
        AddHandler txtFechaSolicitud.KeyPress, AddressOf Utilidades.evSoloNumeros

        AddHandler txtPresentanteNombre.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteNombre.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteNombre.Validated, AddressOf evValidarAlValidar

        AddHandler txtPresentanteApellido1.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteApellido1.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteApellido1.Validated, AddressOf evValidarAlValidar

        AddHandler txtPresentanteApellido2.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteApellido2.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteApellido2.Validated, AddressOf evValidarAlValidar

        AddHandler txtPresentanteNif.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteNif.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteNif.Validated, AddressOf evValidarAlValidar

        AddHandler txtPresentanteDomicilio.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteDomicilio.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteDomicilio.Validated, AddressOf evValidarAlValidar

        AddHandler txtPresentanteCodigoPostal.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteCodigoPostal.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteCodigoPostal.Validated, AddressOf evValidarAlValidar
        AddHandler txtPresentanteCodigoPostal.KeyPress, AddressOf Utilidades.evSoloNumeros

        AddHandler cboPresentanteProvincia.TextChanged, AddressOf evValidarInput
        AddHandler cboPresentanteProvincia.KeyDown, AddressOf evAvanceControles
        AddHandler cboPresentanteProvincia.Validated, AddressOf evValidarAlValidar
        AddHandler cboPresentanteProvincia.SelectedValueChanged, AddressOf evCambioDeValor
        AddHandler cboPresentanteProvincia.Leave, AddressOf Utilidades.evVerificarContenidoCombo
        AddHandler cboPresentanteProvincia.MouseWheel, AddressOf evValidarMouseWheel

        AddHandler cboPresentanteMunicipio.TextChanged, AddressOf evValidarInput
        AddHandler cboPresentanteMunicipio.KeyDown, AddressOf evAvanceControles
        AddHandler cboPresentanteMunicipio.Validated, AddressOf evValidarAlValidar
        AddHandler cboPresentanteMunicipio.SelectedValueChanged, AddressOf evCambioDeValor
        AddHandler cboPresentanteMunicipio.Leave, AddressOf Utilidades.evVerificarContenidoCombo
        AddHandler cboPresentanteMunicipio.MouseWheel, AddressOf evValidarMouseWheel

        AddHandler txtPresentanteTelefono.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteTelefono.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteTelefono.Validated, AddressOf evValidarAlValidar

        AddHandler txtPresentanteFax.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteFax.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteFax.Validated, AddressOf evValidarAlValidar

        AddHandler txtPresentanteEmail.TextChanged, AddressOf evValidarInput
        AddHandler txtPresentanteEmail.KeyDown, AddressOf evAvanceControles
        AddHandler txtPresentanteEmail.Validated, AddressOf evValidarAlValidar

        AddHandler cboPresentanteSolicitaRetencion.TextChanged, AddressOf evValidarInput
        AddHandler cboPresentanteSolicitaRetencion.KeyDown, AddressOf evAvanceControles
        AddHandler cboPresentanteSolicitaRetencion.Validated, AddressOf evValidarAlValidar
        AddHandler cboPresentanteSolicitaRetencion.SelectedValueChanged, AddressOf evCambioDeValor
        AddHandler cboPresentanteSolicitaRetencion.Leave, AddressOf Utilidades.evVerificarContenidoCombo
        AddHandler cboPresentanteSolicitaRetencion.MouseWheel, AddressOf evValidarMouseWheel

    End Sub

    ''' <summary>
    ''' Binds the master lists and prepares the form. It must run before a request is shown, which
    ''' is why ReabrirLegalizacion calls Show before Abrir.
    ''' </summary>
    Private Sub frmEntradaDatos_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            WindowState = FormWindowState.Maximized
            Call _
                AjustaTamanio()
            ' The handlers are wired before the language texts and the master lists are loaded, so
            ' those steps already raise TextChanged and SelectedValueChanged through them.
            Call _
                InicializarHandlers()

            'Cargamos idiomas del formularios
            Call _
                Idioma.CargarIdiomaControles(Me)

            'Cargamos los maestros
            Call _
                CargarRegistros()
            Call _
                CargarTipoPersona()
            Call _
                CargarProvincias()
            Call _
                CargarPresentanteProvincia()
            Call _
                CargarPresentanteSolicitaRetencion()

            ' Clears any change flag raised while the controls were being filled. The field is
            ' written directly, not through the property.
            _PendienteGuardar = False

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every close, whether through Cerrar, CerrarForzando or the window itself, so the MDI
    ''' toolbar always returns to the no-request state and the save items are turned off.
    ''' </summary>
    Private Sub frmEntradaDatos_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Call _
            ActivacionIconosBarra(enumActivacionIconos.NoHayLegalizacionCargada) 'Sin legalizacion cargada
        Call _
            ActivacionIconosGuardado(False) 'Desactivamos guardado
        Call _
            Instancia.CerrarInstanciaForm()
    End Sub

    '-------------------------------------------------------------------------------
    '       Carga muestra o CatalogoC
    '       Carga los datos del Form
    '-------------------------------------------------------------------------------
    Private Sub CargarRegistros()
        ' Setting DataSource before DisplayMember and ValueMember binds the list first. Afterwards
        ' SelectedValue gives the Codigo of the chosen item and the combo shows its Descripcion.
        cboRegistroMercantil.DataSource = Idioma.ObtenerListaMaestro("Registros")
        cboRegistroMercantil.DisplayMember = "Descripcion"
        cboRegistroMercantil.ValueMember = "Codigo"
    End Sub

    Private Sub CargarTipoPersona()
        cboTipoPersona.DataSource = Idioma.ObtenerListaMaestro("TipoPersona")
        cboTipoPersona.DisplayMember = "Descripcion"
        cboTipoPersona.ValueMember = "Codigo"
    End Sub

    Private Sub CargarProvincias()
        cboProvincia.DataSource = Idioma.ObtenerListaMaestro("Provincias")
        cboProvincia.DisplayMember = "Descripcion"
        cboProvincia.ValueMember = "Codigo"
    End Sub

    Private Sub CargarPresentanteProvincia()
        ' The presenter's province combo is bound on its own call, with the same Provincias master
        ' list as the company's.
        cboPresentanteProvincia.DataSource = Idioma.ObtenerListaMaestro("Provincias")
        cboPresentanteProvincia.DisplayMember = "Descripcion"
        cboPresentanteProvincia.ValueMember = "Codigo"
    End Sub

    Private Sub CargarPresentanteSolicitaRetencion()
        cboPresentanteSolicitaRetencion.DataSource = Idioma.ObtenerListaMaestro("SolicitaRetencion")
        cboPresentanteSolicitaRetencion.DisplayMember = "Descripcion"
        cboPresentanteSolicitaRetencion.ValueMember = "Codigo"
    End Sub


    '--------------------------------------------------------------------------
    ' Se han pulsado tecla dentro de un control del formulario
    '--------------------------------------------------------------------------
    Private Sub evAvanceControles(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Enter and Tab go to AvanceControlesForm. Any other key, even one that does not change
        ' the text, marks the form as changed and enables saving.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            Utilidades.AvanceControlesForm(Me, sender, e)
        Else
            PendienteGuardar = True
        End If

    End Sub


    '--------------------------------------------------------------------------
    ' Controles de tipo TextBox
    ' Cada vez que hay un cambio en el control se limpia la tool tip asociada
    ' si no estaba limpia
    ' Si hubiera otro tipo de información validad en tiempo real se pondria
    ' en este procedimiento
    '--------------------------------------------------------------------------
    Private Sub evValidarInput(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Exceptions here are swallowed, so a sender that is not a Control simply does nothing.
        Try
            Dim oControl As New Control
            oControl = sender
            ' Marks are cleared only while there is text. Emptying a field leaves its marks, and
            ' Validated will set them again as needed.
            If oControl.Text <> String.Empty Then
                ErrorProvider1.SetError(oControl, String.Empty)
                ErrorProvider2.SetError(oControl, String.Empty)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub evValidarMouseWheel(sender As Object, e As MouseEventArgs)
        ' Marking the wheel event as handled keeps the wheel from scrolling through the combo's
        ' items, so scrolling over a combo cannot change its value.
        CType(e, HandledMouseEventArgs).Handled = True
    End Sub

    '-------------------------------------------------------------------------------
    '       Validaciones personalizadas de campos de la legalizacion
    '-------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    ' evValidarRegistroPublico  TextChanged y Leave
    ' Descripcion   : Si el tipo de registro publico queda vacío se vuelve a poner el
    '               literal de registro publico
    '---------------------------------------------------------------------------------------------------------------
    Private Sub evValidarRegistroPublico(ByVal sender As Object, ByVal e As EventArgs)

        ' A box that has been emptied, whether by typing or on leaving, gets its language-file
        ' text back. Because of this, the required check on txtTipoRegistroPublico can fail only
        ' if that text is itself empty.
        Dim oControl As New TextBox
        oControl = sender

        If oControl.Text = String.Empty Then
            oControl.Text = Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", oControl.Name, "")
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '       Eventos Validated
    '-------------------------------------------------------------------------------
    Private Sub cboRegistroMercantil_Validated(sender As Object, e As EventArgs) Handles cboRegistroMercantil.Validated
        ' The registry warning mark is refreshed and a message box is shown as well when the user
        ' leaves the registry and it does not match the province.
        Call _
            VerificarRegistroYProvincia(True)
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' evCambioDeValor ComboBox Tipo Documento, Provincia, Registro, Situación, Presentante Provincia, 
    '           Presentante Solicita retención
    ' Descripcion   : procedimiento controlado desde el procedimiento genérico mediante un hadle
    '---------------------------------------------------------------------------------------------------------------
    Private Sub evCambioDeValor(sender As Object, e As EventArgs)
        ' Only a String SelectedValue is compared. Nothing or any other type, as can occur while a
        ' data source is being bound, never marks changes.
        If TypeOf sender Is ComboBox Then
            Dim ocombo As ComboBox = CType(sender, ComboBox)
            If TypeOf ocombo.SelectedValue Is String Then
                ' The new code is compared with the text of CodigoSeleccionado, and any difference
                ' marks the form as changed.
                If CodigoSeleccionado.ToString <> ocombo.SelectedValue.ToString Then PendienteGuardar = True
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    '                       METODO PUBLICO QUE VALIDA EL FORMULARIO
    '---------------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    ' Guardar
    ' INPUT         : - Parametro que indica si el procedimiento debe presentar el dialog
    '                   de guardado para preguntar al usuario si quiere guardar
    ' Output        : TRUE: Se ha grabado el registro
    '                 FALSE: No se ha guardado el registro
    ' Descripcion   : Valida los datos y llama a GuardarDatosLegalizacion
    '---------------------------------------------------------------------------------------------------------------
    Public Function Guardar(ByVal preguntarguardado As Boolean) As Boolean
        ' The result is True on every path except the user's cancel. Because
        ' GuardarDatosLegalizacion catches its own errors, a failed save still returns True, and
        ' callers that need to know check PendienteGuardar.
        Dim bretorno As Boolean
        bretorno = True

        Try

            ' AndAlso means CancelarPendienteGuardar is asked only when preguntarguardado is True. Only the
            ' cancel path returns False.
            If preguntarguardado AndAlso CancelarPendienteGuardar() Then
                bretorno = False
            Else
                ' Trimming comes first so that the checks below and the stored data both see the
                ' trimmed text.
                AjustaValoresCampo(Me)
                'Validamos al guardar
                ValidarTodosLosControles(Me, False)
                ' The save runs even when fields have errors, since the check above only marks
                ' them and shows no message. Incomplete data is saved and then caught later by
                ' Validar and the rules.
                Call _
                    GuardarDatosLegalizacion()
            End If

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try

        Return bretorno
    End Function
    '---------------------------------------------------------------------------------------------------------------
    '                       METODOS UTILIZADOS EN EL FORMULARIO
    '---------------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    ' GuardarDatosLegalizacion
    ' INPUT         : 
    ' Output        :  
    ' Descripcion   : Guarda los datos de la legalización
    '---------------------------------------------------------------------------------------------------------------
    Private Sub GuardarDatosLegalizacion()
        ' Copies the controls into mlform.Presentacion and mlform.Datos, then saves. Errors are
        ' shown here and never reach the caller, and PendienteGuardar stays True when they occur.
        Try

            If mlform Is Nothing Then Exit Sub
            ' Si no hay cambios sale del procedimiento
            If Not PendienteGuardar Then Exit Sub

            Dim oPresentante As cPresentacion
            oPresentante = mlform.Presentacion

            ' Empresa
            If cboRegistroMercantil.Text = String.Empty Then
                oPresentante.RegistroMercantilDestinoCodigo = String.Empty
            Else
                Dim oDescripcion As New MaestroCodigoDescripcion("Registros")
                oPresentante.RegistroMercantilDestinoCodigo = oDescripcion.ObtenerCodigoDeDescripcion(cboRegistroMercantil.Text)
            End If
            ' The description is stored upper-cased and as typed, so a registry missing from the
            ' list keeps its text even when no code is found for it.
            oPresentante.RegistroMercantilDestinoDescripcion = cboRegistroMercantil.Text.ToUpper

            ' With no person type selected, SelectedValue is Nothing and this line throws. The
            ' Catch below shows the message and nothing is saved.
            mlform.Datos.TipoPersona = cboTipoPersona.SelectedValue.ToString.ToUpper
            'Nombre o apellidos
            '20160829 - Incluimos correctamente el nombre
            If mlform.Datos.TipoPersona = "F" Then
                oPresentante.NombreSociedadoEmpresario = txtNombre.Text
                oPresentante.Apellido1 = txtApellido1.Text
                oPresentante.Apellido2 = txtApellido2.Text
            End If
            ' A type other than F or J leaves the stored name and surnames unchanged.
            If mlform.Datos.TipoPersona = "J" Then
                oPresentante.NombreSociedadoEmpresario = txtDenominacion.Text
                '20160829 - En persona jurídica los apellidos deben ir vacíos
                oPresentante.Apellido1 = String.Empty
                oPresentante.Apellido2 = String.Empty
            End If
            oPresentante.NifCif = txtCifNif.Text
            oPresentante.Domicilio = txtDomicilio.Text
            ' The municipality is stored as free text, not as a code, so a city not in the list is
            ' saved as typed.
            oPresentante.Ciudad = cboMunicipio.Text

            oPresentante.CodigoPostal = txtCodigoPostal.Text

            If cboProvincia.Text = String.Empty Then
                oPresentante.ProvinciaCodigo = String.Empty
            Else
                Dim oDescripcion As New MaestroCodigoDescripcion("Provincias")
                oPresentante.ProvinciaCodigo = oDescripcion.ObtenerCodigoDeDescripcion(cboProvincia.Text)
            End If

            oPresentante.Fax = txtFax.Text
            oPresentante.Telefono = txtTelefono.Text


            oPresentante.FechaSolicitud = txtFechaSolicitud.Text
            'Alguna CCAA utiliza campo libro
            oPresentante.DatosRegistralesLibro = txtLibrosPresentados.Text
            '20180227 - Localizamos datos registrales IRUS
            mlform.Datos.IRUS = txtDatosRegistralesIRUS.Text
            oPresentante.DatosRegistralesTomo = txtDatosRegistralesTomo.Text
            oPresentante.DatosRegistralesFolio = txtDatosRegistralesFolio.Text
            oPresentante.DatosRegistralesHoja = txtDatosRegistralesHoja.Text
            oPresentante.DatosRegistralesOtros = txtDatosRegistralesOtros.Text

            ' Pestaña Interesado
            oPresentante.TipoRegistroPublico = txtTipoRegistroPublico.Text

            oPresentante.Presentante.Nombre = txtPresentanteNombre.Text
            oPresentante.Presentante.Apellido1 = txtPresentanteApellido1.Text
            oPresentante.Presentante.Apellido2 = txtPresentanteApellido2.Text
            oPresentante.Presentante.Nif = txtPresentanteNif.Text
            oPresentante.Presentante.Domicilio = txtPresentanteDomicilio.Text

            ' The presenter's city is also stored as free text, while the presenter's province and
            ' withholding choice are stored as codes.
            oPresentante.Presentante.Ciudad = cboPresentanteMunicipio.Text

            oPresentante.Presentante.CodigoPostal = txtPresentanteCodigoPostal.Text
            If cboPresentanteProvincia.Text = String.Empty Then
                oPresentante.Presentante.ProvinciaCodigo = String.Empty
            Else
                Dim oDescripcion As New MaestroCodigoDescripcion("Provincias")
                oPresentante.Presentante.ProvinciaCodigo = oDescripcion.ObtenerCodigoDeDescripcion(cboPresentanteProvincia.Text)
            End If

            oPresentante.Presentante.Fax = txtPresentanteFax.Text
            oPresentante.Presentante.Telefono = txtPresentanteTelefono.Text
            oPresentante.Presentante.Email = txtPresentanteEmail.Text
            If cboPresentanteSolicitaRetencion.Text = String.Empty Then
                oPresentante.Presentante.SolicitaRetencion = String.Empty
            Else
                Dim oDescripcion As New MaestroCodigoDescripcion("SolicitaRetencion")
                ' The withholding choice is stored as the code looked up from its shown
                ' description, not from SelectedValue.
                oPresentante.Presentante.SolicitaRetencion = oDescripcion.ObtenerCodigoDeDescripcion(cboPresentanteSolicitaRetencion.Text)
            End If


            oPresentante = Nothing

            ' If Guarda throws, the next line is skipped, so the changes stay pending and
            ' CancelarPendienteGuardar stops its caller.
            Call _
                mlform.Guarda()

            ' Through the property setter, this also disables the save items of frmMDIPrincipal.
            PendienteGuardar = False

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Trims every TextBox on the form, searching containers recursively. Combos are not trimmed,
    ''' and any exception is swallowed.
    ''' </summary>
    Private Sub AjustaValoresCampo(ByVal cContenedor As Control)
        Try
            Dim oControl As Control
            For Each oControl In cContenedor.Controls
                If TypeOf oControl Is TextBox Then
                    ' Text is assigned only when trimming changes it, which avoids raising
                    ' TextChanged on fields that were already clean.
                    If oControl.Text <> CType(oControl, TextBox).Text.Trim Then CType(oControl, TextBox).Text = CType(oControl, TextBox).Text.Trim
                End If
                ' Esto es recursivo pues recorre todos los controles contenidos
                If oControl.HasChildren Then
                    AjustaValoresCampo(oControl)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Every write, including writing False, also sets the Enabled state of the save toolbar button
    ''' and the save menu item.
    ''' </summary>
    Public Property PendienteGuardar() As Boolean
        Get
            Return _PendienteGuardar
        End Get
        Set(ByVal Value As Boolean)
            _PendienteGuardar = Value
            Call _
                ActivacionIconosGuardado(Value)
        End Set
    End Property


    ''' <summary>
    ''' The modes are handled one after another and do not overlap: Normal saves and then shows
    ''' books or rules, Recepcion shows the fingerprint form, and the read-only modes show books or
    ''' rules without saving. Dll mode does nothing here.
    ''' </summary>
    Public Sub CargaLibros()
        Try
            If mlform.Modo = enumModo.Normal Then

                ' Guardar(True) asks about pending changes, and only a cancel stops the method
                ' here.
                If Not Guardar(True) Then Exit Sub

                ' When the books cannot be loaded yet, the rules are shown instead, so the user
                ' can see what is missing.
                If Not mlform.ValidaCargaDeLibros Then
                    Me.Validar()
                Else
                    Dim fcarga As New frmEspecificarLibros
                    fcarga.WindowState = FormWindowState.Normal
                    fcarga.StartPosition = FormStartPosition.CenterScreen
                    fcarga.ShowDialog()
                    fcarga.Dispose()
                End If
            End If
            ' A received request opens frmEspecificarHuellas instead of the book form.
            If mlform.Modo = enumModo.Recepcion Then
                Dim fhuellas As New frmEspecificarHuellas
                fhuellas.StartPosition = FormStartPosition.CenterScreen
                fhuellas.WindowState = FormWindowState.Normal
                fhuellas.ShowDialog()
                fhuellas.Dispose()
            End If
            ' The read-only modes open the same book form as Normal mode, but without saving
            ' first, because they cannot be saved.
            If mlform.Modo = enumModo.SoloLectura Or mlform.Modo = enumModo.SoloReenviar Then
                If Not mlform.ValidaCargaDeLibros Then
                    Me.Validar()
                Else
                    Dim fcarga As New frmEspecificarLibros
                    fcarga.WindowState = FormWindowState.Normal
                    fcarga.StartPosition = FormStartPosition.CenterScreen
                    fcarga.ShowDialog()
                    fcarga.Dispose()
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
        ' Any exception from the saving step or from the chosen operation is caught here and shown
        ' as a message.
        Try
            If mlform Is Nothing Then Exit Sub
            If mlform.Modo = enumModo.Normal Then
                ' Outside Normal mode nothing is saved, and the chosen operation runs on the data
                ' as loaded.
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
        ' In Normal mode the fingerprints are generated again as a single process, so the whole
        ' bar is given to it.
        If mlform.Modo = enumModo.Normal Then
            IniciarProgreso(100)
            Dim generadas As Boolean = mlform.GenerarHuellas()
            FinalizarProgreso()
            ' If generation fails, an error is shown and the viewer does not open, so stale
            ' fingerprints are never presented as new ones.
            If Not generadas Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoGenerarLasHuellas, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If
        Dim fhuellas As New frmVerHuellas
        fhuellas.WindowState = FormWindowState.Normal
        fhuellas.StartPosition = FormStartPosition.CenterScreen
        fhuellas.ShowDialog()
        fhuellas.Dispose()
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
        ' A non-empty Enviado value takes priority. A ZIP counts as already generated only when a
        ' name is stored and the file still exists, so a deleted ZIP is replaced without asking.
        If Not Util.Formato.ValorNulo(mlform.Datos.Enviado) Then
            If Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroZipYaEnviado, MessageBoxIcon.Exclamation, MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub
        ElseIf Not Util.Formato.ValorNulo(mlform.Datos.NombreZip) AndAlso System.IO.File.Exists(mlform.PathFicheroZip) Then
            If Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroZipYaGenerado, MessageBoxIcon.Exclamation, MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub
        End If

        ' frmNombreZip proposes NombreZipPorDefecto and refuses a name holding ".ZIP".
        Dim fnombre As New frmNombreZip
        fnombre.StartPosition = FormStartPosition.CenterScreen
        fnombre.ShowDialog()
        ' The name is read before Dispose, because the text box belongs to the form that is about
        ' to be freed.
        Dim nombreZip As String = fnombre.txtNombreZip.Text
        fnombre.Dispose()
        ' The method stops here unless RetornoFormulario is True after the name dialog closes.
        If Not RetornoFormulario Then Exit Sub

        ' The model shows its own errors.
        ' Two processes: the fingerprints, then the packing.
        IniciarProgreso(50, 50)
        ' The extension is added here, so a name such as LIBROS entered in the dialog produces
        ' LIBROS.ZIP.
        Dim resultado As Legalizacion.enumResultadoZip = mlform.GenerarZip(nombreZip & ".ZIP")
        FinalizarProgreso()
        ' Any result other than Correcto stops the method, and the model has already shown its own
        ' message.
        If resultado <> Legalizacion.enumResultadoZip.Correcto Then Exit Sub

        ' A limit of 0 or less disables the warning.
        If Configuracion.BytesAvisoZip > 0 AndAlso New System.IO.FileInfo(mlform.PathFicheroZip).Length > Configuracion.BytesAvisoZip Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.BytesAvisoZip, MessageBoxIcon.Exclamation)
        End If
        Dim fzip As New frmZipGenerado
        fzip.StartPosition = FormStartPosition.CenterScreen
        fzip.ShowDialog()
        fzip.Dispose()
    End Sub

    ''' <summary>
    ''' Writes Instancia.Pdf and opens it. A request that does not validate shows its rules instead.
    ''' </summary>
    Private Sub OperacionImprimir()
        ' The validation is run again here, so a request changed since its last check cannot be
        ' printed when it no longer validates.
        If mlform.Valida() = kLegalizacion.enumResultadoValidacion.NoValida Then
            Validar()
            Exit Sub
        End If
        IniciarProgreso(100)
        Dim generada As Boolean = mlform.GeneraInstancia()
        FinalizarProgreso()
        If Not generada Then Exit Sub
        ' The instance is opened from its path in the model only after a successful generation.
        Util.Utilidades.AbrirDocumento(mlform.PathFicheroInstancia)
    End Sub

    ''' <summary>
    ''' frmPrevioEnvio collects the channel and the entry data. The direct channel hands the eDoc to
    ''' RalvaRia (a resend in SoloReenviar mode), the portal one opens the browser. When the send
    ''' state changes the request is opened again, so that its mode follows the new state.
    ''' </summary>
    Private Sub OperacionEnviar()
        ' Only Normal mode is validated before sending. A request loaded as SoloReenviar is resent
        ' exactly as it was stored.
        If mlform.Modo = enumModo.Normal AndAlso mlform.Valida() = kLegalizacion.enumResultadoValidacion.NoValida Then
            Validar()
            Exit Sub
        End If
        Dim fprevio As New frmPrevioEnvio
        fprevio.StartPosition = FormStartPosition.CenterScreen
        fprevio.ShowDialog()
        fprevio.Dispose()
        ' The method stops here unless RetornoFormulario is True after frmPrevioEnvio closes, and
        ' RetornoFormaDeEnvioDirecto then chooses between the two channels.
        If Not RetornoFormulario Then Exit Sub

        ' The state is recorded before sending, so a send that fails but still changes the state
        ' reopens the request anyway.
        Dim estadoAnterior As cDatos.eEstadoEnvio = mlform.Datos.EstadoeEnvio
        Dim enviado As Boolean
        If RetornoFormaDeEnvioDirecto Then
            Dim unEDoc As New ceDoc
            ' True asks the service for a resend. Only the direct channel shows a success message
            ' here.
            enviado = unEDoc.EnviarPorServicio(mlform.Modo = enumModo.SoloReenviar)
            If enviado Then Idioma.MostrarMensaje(IdiomaC.enumMensajes.EnvioServicioCorrecto, MessageBoxIcon.Information)
        Else
            enviado = mlform.EnviarZipPorPortal()
        End If
        ' Reopening runs Abrir again, which sets SoloLectura or SoloReenviar from the new state
        ' and refreshes the title and the toolbar.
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
        fencriptacion.Dispose()
        ' The method stops here unless RetornoFormulario is True after the encryption dialog
        ' closes.
        If Not RetornoFormulario Then Exit Sub

        Dim nombres As String = String.Empty
        IniciarProgreso(100)
        Dim encriptados As Boolean = mlform.EncriptarTodosLosLibros(nombres)
        FinalizarProgreso()
        ' On failure no result form is shown.
        If Not encriptados Then Exit Sub
        Dim fresultado As New frmEncriptacionResultado(frmEncriptacionResultado.eModoApertura.EncriptadosTodosLibros, Encriptacion.ObtenerResultadoEncriptacion, nombres)
        fresultado.WindowState = FormWindowState.Normal
        fresultado.StartPosition = FormStartPosition.CenterScreen
        fresultado.ShowDialog()
        fresultado.Dispose()
    End Sub

    ''' <summary>
    ''' The model's progress bar (none in batch) needs one share per process of the operation, set
    ''' before it runs.
    ''' </summary>
    Private Sub IniciarProgreso(ByVal PorcentajeProceso1 As Integer, Optional ByVal PorcentajeProceso2 As Integer = 0)
        ' The two values split the model's progress bar between the operation's processes:
        ' GenerarZip passes 50 and 50, and the single-process operations pass 100 and leave the
        ' second at 0. With no bar in the model, nothing happens.
        If mlform.vProgreso IsNot Nothing Then mlform.vProgreso.Inicializa(PorcentajeProceso1, PorcentajeProceso2)
    End Sub

    Private Sub FinalizarProgreso()
        ' Also checks mlform, so the bar can be finished even after the request has been closed.
        If mlform IsNot Nothing AndAlso mlform.vProgreso IsNot Nothing Then mlform.vProgreso.Finaliza()
    End Sub

    ''' <summary>
    ''' Closes this form and opens the same request in a new one, as a rename does.
    ''' </summary>
    Private Sub ReabrirLegalizacion()
        ' The path is read before CerrarForzando sets mlform to Nothing.
        Dim pathLegalizacion As String = mlform.PathDatos
        ' If closing fails, no second form is opened, so the same request is never open twice.
        If Not CerrarForzando() Then Exit Sub
        Dim f As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
        f.MdiParent = frmMDIPrincipal
        f.WindowState = FormWindowState.Maximized
        ' Show comes before Abrir so that the new form's Load binds the master lists before Abrir
        ' selects values in them.
        f.Show()
        f.Abrir(pathLegalizacion)
    End Sub

    Public Function Cerrar() As Boolean
        Dim ret As Boolean = True
        Try
            ' When the user cancels, the form stays open and False is returned. After a Yes or a
            ' No, the request is closed and True is returned.
            If CancelarPendienteGuardar() Then
                Return False
            Else

                ' mlform is cleared before Close, so the FormClosed handler and anything else
                ' reading it no longer see the request.
                mlform = Nothing
                Dim titulo As String = Idioma.ObtenerValor("Formularios", frmMDIPrincipal.Name, "Text", "", "")
                frmMDIPrincipal.Text = titulo
                ' Turns off the save items before the form closes, even when the changes were
                ' discarded with No.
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
    ''' Closes without asking about pending changes. It returns False only when an exception is
    ''' raised, which ReabrirLegalizacion uses to decide whether to open the new form.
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
            ' The model is built directly in Recepcion mode. In that mode ActivacionIconosBarra
            ' disables both data group boxes, ZIP, print and send.
            mlform = New Legalizacion(True, Legalizacion.enumModo.Recepcion)
            ' frmRecepcionAbrir accepts a folder that at least passes the structure check, so a
            ' failed load (its errors already shown) still opens for the diagnosis.
            mlform.Carga(Directorio)
            ' Carga starts from a new cDatos, so the identifier is kept after it.
            mlform.Datos.IdentificadorEntrada = Identificador
            ' The identifier is added to this form's own caption; the main window title is set
            ' later by EstablecerTitulo.
            Me.Text = Me.Text & " - " & Identificador

            ' MostrarDatosLegalizacion also clears PendienteGuardar, so a received request starts
            ' with no changes to save.
            MostrarDatosLegalizacion()
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the main window title from its language text. A received request gets the reception
    ''' word in front. The folder and description follow, then the exercise when it is not 0, then
    ''' the read-only or resend-only word.
    ''' </summary>
    Public Sub EstablecerTitulo()
        Try
            If mlform Is Nothing Then Exit Sub

            Dim titulo As String = Idioma.ObtenerValor("Formularios", frmMDIPrincipal.Name, "Text", "", "")
            Dim Modo As String
            If mlform.Modo = Legalizacion.enumModo.Recepcion Then
                Modo = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Recepcion)
                ' The fixed word is used only when the language file has no reception literal, so
                ' the title never loses the mode.
                If Modo = String.Empty Then
                    Modo = "Recepción"
                End If

                titulo = Modo + " " + titulo
            End If
            Dim Titulo2 As String
            Titulo2 = titulo + " - " + mlform.Datos.NombreDirectorio
            Titulo2 += " - " + mlform.Datos.Descripcion
            ' An exercise of 0 is treated as not set and left out of the title.
            If mlform.Datos.Ejercicio <> 0 Then
                Titulo2 += " - " + Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Ejercicio) + " " + CStr(mlform.Datos.Ejercicio)
            End If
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
    ''' Both save entry points, the toolbar button and the menu item, are kept in step;
    ''' PendienteGuardar and FormClosed call this method.
    ''' </summary>
    Private Sub ActivacionIconosGuardado(ByVal activacion As Boolean)
        frmMDIPrincipal.GuardarToolStrip.Enabled = activacion
        frmMDIPrincipal.SubItemGuardar.Enabled = activacion
    End Sub

    ''' <summary>
    ''' Enables the MDI items for the given state. The loaded-request branch reads mlform.Modo, so
    ''' mlform must be set before it is used.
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

                Select Case mlform.Modo
                    ' Dll mode leaves every mode-dependent item and both group boxes as they were;
                    ' only the common items above are set.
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
                        ' Only Normal mode enables both data group boxes and the registry combo,
                        ' so every other mode shows the data without allowing edits.
                        gbxEntidadEmpresario.Enabled = True
                        gbxPresentante.Enabled = True
                        cboRegistroMercantil.Enabled = True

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
                    ' Both read-only modes allow printing, books and fingerprints but not ZIP or
                    ' encryption. The nested Select below lets only SoloReenviar send.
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

            ' With no request open, every request-dependent item is disabled while New, Open,
            ' Import, encryption of other files and the configuration menu stay available. The
            ' group boxes are not changed.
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

            ' Everything is disabled, the main menu and the data group boxes included, so that no
            ' action can start while Abrir is loading.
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
