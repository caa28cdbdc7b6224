Imports Legalia2.Util

Partial Public Class frmEntradaDatos
	Inherits frmBase

	''' <summary>
	''' Wires the shared handlers to every input control. AddHandler does not skip duplicates, so a
	''' second call would make every handler run twice per event.
	''' </summary>
	Private Sub InicializarHandlers()
        AddHandler cboRegistroMercantil.TextChanged, AddressOf evValidarInput
        AddHandler cboRegistroMercantil.KeyDown, AddressOf evAvanceControles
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
        ' Only digits are accepted in the postal code, and the same handler guards IRUS, tomo,
        ' folio, request date and the presenter's postal code. Hoja and Otros accept any
        ' character.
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
        ' A second TextChanged handler is added on top of evValidarInput, so both run on every
        ' change to this box.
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
    ''' InicializarHandlers runs before the master lists load, so the binding events pass through
    ''' evCambioDeValor. The reset at the end of the Try makes up for that.
    ''' </summary>
    Private Sub frmEntradaDatos_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            WindowState = FormWindowState.Maximized
            Call _
                AjustaTamanio()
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

            ' The field is written directly instead of through PendienteGuardar, so
            ' ActivacionIconosGuardado is not called here. It must come after the lists are
            ' loaded: binding each combo raises SelectedValueChanged, and evCambioDeValor may
            ' already have set the flag.
            _PendienteGuardar = False

        Catch ex As Exception
            ' A failure while loading is shown to the user. The form stays open with whatever
            ' lists were loaded before the error.
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try

    End Sub

    Private Sub frmEntradaDatos_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the form resets the toolbar to having no ledger loaded and turns off the save
        ' icon.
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
        ' Every master list binds Descripcion for display and Codigo as value. Saving relies on
        ' MaestroCodigoDescripcion mapping those same descriptions back to codes.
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
        ' This combo gets its own call for the province list. If two combos were bound to one list
        ' instance on the same form, they would share a binding position and their selections
        ' would move together.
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
        ' Enter and Tab move focus via AvanceControlesForm instead of counting as edits. Every
        ' other key, including arrows and modifiers, marks the form as pending.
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
        Try
            Dim oControl As New Control
            oControl = sender
            ' Error marks are cleared only when the control has text, so emptying a field keeps
            ' any error already shown. Exceptions, for example from a sender that is not a
            ' Control, are swallowed.
            If oControl.Text <> String.Empty Then
                ErrorProvider1.SetError(oControl, String.Empty)
                ErrorProvider2.SetError(oControl, String.Empty)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub evValidarMouseWheel(sender As Object, e As MouseEventArgs)
        ' Setting Handled on the wheel event stops a combo from changing its selected item while
        ' the user scrolls over it. Without this, scrolling the form could silently change a
        ' registry, province or retention value and mark the form as changed.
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

        Dim oControl As New TextBox
        oControl = sender

        ' This handler is wired to both TextChanged and Leave, so clearing the box refills it at
        ' once with the form's localized literal. The box is never left empty.
        If oControl.Text = String.Empty Then
            oControl.Text = Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", oControl.Name, "")
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '       Eventos Validated
    '-------------------------------------------------------------------------------
    Private Sub cboRegistroMercantil_Validated(sender As Object, e As EventArgs) Handles cboRegistroMercantil.Validated
        ' This Handles clause is attached when the control is created, before InicializarHandlers
        ' runs. On Validated it therefore runs before evValidarAlValidar, which was added to the
        ' same event.
        Call _
            VerificarRegistroYProvincia(True)
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' evCambioDeValor ComboBox Tipo Documento, Provincia, Registro, Situación, Presentante Provincia, 
    '           Presentante Solicita retención
    ' Descripcion   : procedimiento controlado desde el procedimiento genérico mediante un hadle
    '---------------------------------------------------------------------------------------------------------------
    Private Sub evCambioDeValor(sender As Object, e As EventArgs)
        If TypeOf sender Is ComboBox Then
            Dim ocombo As ComboBox = CType(sender, ComboBox)
            If TypeOf ocombo.SelectedValue Is String Then
                ' Only String values are compared. During data binding SelectedValue can hold
                ' other objects, and those are ignored rather than marking the form as changed.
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
        Dim bretorno As Boolean
        bretorno = True

        Try

            ' AndAlso means CancelaGuardar is asked only when preguntarguardado is True. Only the
            ' cancel path returns False.
            If preguntarguardado AndAlso CancelaGuardar() Then
                bretorno = False
            Else
                ' Trimming runs before validation and saving, so both see the trimmed text.
                ' ValidarTodosLosControles is called with False and its result is not checked, so
                ' GuardarDatosLegalizacion always runs after it.
                AjustaValoresCampo(Me)
                'Validamos al guardar
                ValidarTodosLosControles(Me, False)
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
        Try

            ' Without a loaded mlform there is nothing to write to, so the method returns without
            ' saving.
            If mlform Is Nothing Then Exit Sub
            ' Si no hay cambios sale del procedimiento
            If Not PendienteGuardar Then Exit Sub

            Dim oPresentante As cPresentacion
            oPresentante = mlform.Presentacion

            ' Empresa
            If cboRegistroMercantil.Text = String.Empty Then
                oPresentante.RegistroMercantilDestinoCodigo = String.Empty
            Else
                ' The stored code is looked up from the displayed text, not from SelectedValue, so
                ' text typed into the combo is mapped as well. The description is stored in upper
                ' case.
                Dim oDescripcion As New MaestroCodigoDescripcion("Registros")
                oPresentante.RegistroMercantilDestinoCodigo = oDescripcion.ObtenerCodigoDeDescripcion(cboRegistroMercantil.Text)
            End If
            oPresentante.RegistroMercantilDestinoDescripcion = cboRegistroMercantil.Text.ToUpper

            ' "F" fills the person's name and surnames, and "J" fills the company name and blanks
            ' the surnames. Any other value leaves the stored names as they were.
            mlform.Datos.TipoPersona = cboTipoPersona.SelectedValue.ToString.ToUpper
            'Nombre o apellidos
            '20160829 - Incluimos correctamente el nombre
            If mlform.Datos.TipoPersona = "F" Then
                oPresentante.NombreSociedadoEmpresario = txtNombre.Text
                oPresentante.Apellido1 = txtApellido1.Text
                oPresentante.Apellido2 = txtApellido2.Text
            End If
            If mlform.Datos.TipoPersona = "J" Then
                oPresentante.NombreSociedadoEmpresario = txtDenominacion.Text
                '20160829 - En persona jurídica los apellidos deben ir vacíos
                oPresentante.Apellido1 = String.Empty
                oPresentante.Apellido2 = String.Empty
            End If
            oPresentante.NifCif = txtCifNif.Text
            oPresentante.Domicilio = txtDomicilio.Text
            ' The municipality is stored as the combo's text, while the province below is mapped
            ' back to a code through the master list.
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


            ' The registration fields are copied as typed. IRUS goes to mlform.Datos rather than
            ' to the presentation object.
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
            ' An empty combo stores an empty code. Otherwise the description is turned back into
            ' its retention code.
            If cboPresentanteSolicitaRetencion.Text = String.Empty Then
                oPresentante.Presentante.SolicitaRetencion = String.Empty
            Else
                Dim oDescripcion As New MaestroCodigoDescripcion("SolicitaRetencion")
                oPresentante.Presentante.SolicitaRetencion = oDescripcion.ObtenerCodigoDeDescripcion(cboPresentanteSolicitaRetencion.Text)
            End If


            oPresentante = Nothing

            Call _
                mlform.Guarda()

            ' The flag is cleared only after mlform.Guarda returns. If anything above throws,
            ' control jumps to the Catch and the changes stay pending.
            PendienteGuardar = False

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub
    Private Sub AjustaValoresCampo(ByVal cContenedor As Control)
        Try
            Dim oControl As Control
            For Each oControl In cContenedor.Controls
                If TypeOf oControl Is TextBox Then
                    ' Text is reassigned only when trimming changes it, so untouched boxes raise
                    ' no extra TextChanged. The change goes through evValidarInput, which does not
                    ' mark the form as pending.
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
    Public Property PendienteGuardar() As Boolean
        Get
            Return _PendienteGuardar
        End Get
        Set(ByVal Value As Boolean)
            ' The setter keeps the save icon in step with the flag. Only direct writes to
            ' _PendienteGuardar bypass this.
            _PendienteGuardar = Value
            Call _
                ActivacionIconosGuardado(Value)
        End Set
    End Property

End Class
