''' <summary>
''' Collects a key, an algorithm and a cipher mode, then acts according to the opening mode given to
''' the constructor: it encrypts or decrypts one file, stores the parameters for encrypting all
''' books, or shows the resulting vector. On load it fills both combos from master lists and runs a
''' mode-specific precheck; for decryption, that precheck reads the algorithm and mode from the
''' encrypted file's name and the combos are then locked. Accepting first runs Comprueba, then
''' disables the panel and dispatches to EncriptaFichero, DesEncriptaFichero or a plain parameter
''' assignment. The outcome goes back through the shared MGeneral.RetornoFormulario flag, which the
''' constructor resets to False; it becomes True only after a successful run in modes 2 to 4 or a
''' successful assignment in the all-books mode. The shared MGeneral.Encriptacion object is replaced
''' on each construction and carries state from the checks to the actual work.
''' </summary>
Public Class frmEncriptacion

    ''' <summary>
    ''' Modes 2 to 4 work on a file handed over through the three-argument constructor, mode 1 lets
    ''' the user browse for one, and modes 5 and 6 need no file at all.
    ''' </summary>
    Public Enum eModoApertura
        EncriptarManual = 1
        EncriptarFicheroEnLaLegalizacion = 2
        DesEncriptarFicheroEnLaLegalizacion = 3
        DesEncriptarFicheroEnDirectorioAuxiliar = 4
        EncriptarTodosLosLibros = 5
        ConsultarVector = 6
    End Enum

    Private _ModoApertura As eModoApertura
    Private _FicheroEntrada As String
    ''' <summary>
    ''' In mode 2 this is passed as the output file name to EncriptarFichero; in mode 3 it is the
    ''' prefix placed before the decrypted name, both in the overwrite check and in
    ''' DesencriptarFichero. Mode 4 ignores it and uses an empty name.
    ''' </summary>
    Private _NombreOPrefijoNombreFicheroSalida As String
    ''' <summary>
    ''' Drives the progress bar and status strip of the main MDI window rather than any control of
    ''' this dialog.
    ''' </summary>
    Private _vProgreso As Progreso

    ''' <summary>
    ''' The return flag is reset before anything else, so a dialog that is closed or cancelled
    ''' reports False. Creating a new cEncriptacion replaces the shared instance and drops any
    ''' parameters left from an earlier use.
    ''' </summary>
    Public Sub New(ByVal pModoApertura As eModoApertura)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        MGeneral.RetornoFormulario = False
        _ModoApertura = pModoApertura
        MGeneral.Encriptacion = New cEncriptacion
        _vProgreso = New Progreso(frmMDIPrincipal.StatusStrip, frmMDIPrincipal.ToolStripProgressBar1.ProgressBar, frmMDIPrincipal.ToolStrip, frmMDIPrincipal.ToolStripStatusLabel)
    End Sub

    Public Sub New(ByVal pModoApertura As eModoApertura, ByVal pFicheroEntrada As String, ByVal pNombreOPrefijoNombreFicheroSalida As String)
        ' Chaining to the one-argument constructor first ensures the flag reset and the new
        ' encryption object exist before the file fields are stored.
        Me.New(pModoApertura)
        _FicheroEntrada = pFicheroEntrada
        _NombreOPrefijoNombreFicheroSalida = pNombreOPrefijoNombreFicheroSalida
    End Sub

    Private Sub CargarHandlers()

        ' KeyDown on the key fields and on both combos is routed to AvanceControlesForm. Leave on
        ' the combos runs the shared combo-content check.
        AddHandler txtClave.KeyDown, New KeyEventHandler(AddressOf evAvanceControl)
        AddHandler txtClaveConfirmacion.KeyDown, New KeyEventHandler(AddressOf evAvanceControl)

        AddHandler cboAlgoritmoEncriptacion.Leave, New EventHandler(AddressOf Util.Utilidades.evVerificarContenidoCombo)
        AddHandler cboAlgoritmoEncriptacion.KeyDown, New KeyEventHandler(AddressOf evAvanceControl)

        AddHandler cboModoEncriptacion.Leave, New EventHandler(AddressOf Util.Utilidades.evVerificarContenidoCombo)
        AddHandler cboModoEncriptacion.KeyDown, New KeyEventHandler(AddressOf evAvanceControl)

    End Sub

    ''' <summary>
    ''' Combos must be loaded before CompruebaInicial, because in the decrypt modes it sets their
    ''' SelectedValue from the file name. If the precheck fails, the form closes before
    ''' ControlesVisibles runs or the form is shown.
    ''' </summary>
    Private Sub frmEncriptacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MGeneral.Idioma.CargarIdiomaControles(Me)
            CargarHandlers()
            CargaAlgoritmoEncriptacion()
            CargaModoEncriptacion()
            If Not CompruebaInicial() Then
                Me.Close()
                Exit Sub
            End If
            ControlesVisibles()
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    Private Sub evAvanceControl(sender As Object, e As KeyEventArgs)
        Util.Utilidades.AvanceControlesForm(Me, sender, e)
    End Sub

    Private Sub CargaAlgoritmoEncriptacion()
        Dim oMaestroAlgoritmoEncriptacion As New MaestroAlgoritmoEncriptacion
        cboAlgoritmoEncriptacion.DataSource = oMaestroAlgoritmoEncriptacion.ObtenerListaMaestro
        cboAlgoritmoEncriptacion.DisplayMember = "Descripcion"
        cboAlgoritmoEncriptacion.ValueMember = "Codigo"
        ' The default is chosen by Codigo, matching ValueMember, rather than by list position, so
        ' it still works if the master list order changes.
        cboAlgoritmoEncriptacion.SelectedValue = oMaestroAlgoritmoEncriptacion.AlgoritmoPorDefecto
    End Sub

    Private Sub CargaModoEncriptacion()
        Dim oMaestroModoEncriptacion As New MaestroModoEncriptacion
        cboModoEncriptacion.DataSource = oMaestroModoEncriptacion.ObtenerListaMaestro
        cboModoEncriptacion.DisplayMember = "Descripcion"
        cboModoEncriptacion.ValueMember = "Codigo"
        ' The same pattern as the algorithm combo applies: DataSource first, then the members,
        ' then the default selected by code.
        cboModoEncriptacion.SelectedValue = oMaestroModoEncriptacion.ModoPorDefecto
    End Sub


    Private Sub ControlesVisibles()

        ' Both file labels are hidden first and only the one matching the mode is shown again; in
        ' ConsultarVector neither is visible.
        lblFicheroEncriptar.Visible = False
        lblFicheroDesencriptar.Visible = False

        Select Case _ModoApertura
            Case eModoApertura.EncriptarManual
                Me.Text = lblEncriptacion.Text
                lblFicheroEncriptar.Visible = True
                btnBuscar.Visible = True

            Case eModoApertura.EncriptarFicheroEnLaLegalizacion
                Me.Text = lblEncriptacion.Text
                lblFicheroEncriptar.Visible = True
                txtFichero.Text = _FicheroEntrada
                btnBuscar.Visible = False

            Case eModoApertura.DesEncriptarFicheroEnLaLegalizacion
                Me.Text = lblDesencriptacion.Text
                lblFicheroDesencriptar.Visible = True
                txtFichero.Text = _FicheroEntrada
                btnBuscar.Visible = False
                ' The algorithm and mode combos are disabled in the decrypt modes because
                ' CompruebaInicial already filled them from the encrypted file's name.
                cboAlgoritmoEncriptacion.Enabled = False
                cboModoEncriptacion.Enabled = False

            Case eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar
                Me.Text = lblDesencriptacion.Text
                lblFicheroDesencriptar.Visible = True
                txtFichero.Text = _FicheroEntrada
                btnBuscar.Visible = False
                cboAlgoritmoEncriptacion.Enabled = False
                cboModoEncriptacion.Enabled = False

            Case eModoApertura.EncriptarTodosLosLibros
                Me.Text = lblEncriptacion.Text
                lblFicheroEncriptar.Visible = True
                ' In modes 5 and 6, txtFichero only shows a label text, because there is no file;
                ' Comprueba skips the file checks for these modes.
                txtFichero.Text = lblEncriptarTodosLosLibros.Text
                btnBuscar.Visible = False

            Case eModoApertura.ConsultarVector
                Me.Text = lblConsultaVector.Text
                txtFichero.Text = lblConsultaVector.Text
                btnBuscar.Visible = False

        End Select

    End Sub


    Private Sub ConfigurarTamaniosClave()

    End Sub

    ''' <summary>
    ''' Only reachable in EncriptarManual, the only mode that leaves the browse button visible.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click

        Try

            Using openFileDialog As New OpenFileDialog

                openFileDialog.Reset()
                ' Reset clears any state from a previous use of the dialog before the filter of
                ' allowed extensions is applied.
                openFileDialog.Filter = kLegalizacion.DameCadenaExtensionesPermitidas(False)
                If openFileDialog.ShowDialog() = DialogResult.OK Then
                    ' The chosen path is copied into txtFichero only after its extension passes
                    ' CompruebaFicheroAEncriptar. EsDirectorioDeLegalizacion only shows a warning
                    ' and its result is ignored, so a file inside a legalization folder can still
                    ' be selected.
                    If CompruebaFicheroAEncriptar(IO.Path.GetFullPath(openFileDialog.FileName)) Then
                        txtFichero.Text = IO.Path.GetFullPath(openFileDialog.FileName)
                        EsDirectorioDeLegalizacion(txtFichero.Text)
                        txtClave.Focus()
                    End If
                End If
            End Using

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Comprueba runs before Activar(False), so validation messages appear while the panel is still
    ''' enabled. Exit Sub sits inside the Try, so the Finally block also runs when validation fails.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        Try

            Dim MensError As String

            MensError = String.Empty

            If Not Comprueba() Then Exit Sub

            Activar(False)

            Select Case _ModoApertura

                ' Manual mode neither closes the form nor sets the return flag, so the user can
                ' encrypt several files in one session.
                Case eModoApertura.EncriptarManual ' Encriptacion normal
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    EncriptaFichero()


                Case eModoApertura.EncriptarFicheroEnLaLegalizacion
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    ' The form closes only on success. On failure EncriptaFichero has already
                    ' shown the error and the dialog stays open for another attempt.
                    If EncriptaFichero() Then
                        MGeneral.RetornoFormulario = True
                        Me.Close()
                    End If

                Case eModoApertura.DesEncriptarFicheroEnLaLegalizacion
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    If DesEncriptaFichero() Then
                        MGeneral.RetornoFormulario = True
                        Me.Close()
                    End If

                Case eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    If DesEncriptaFichero() Then
                        MGeneral.RetornoFormulario = True
                        Me.Close()
                    End If

                Case eModoApertura.EncriptarTodosLosLibros
                    ' This mode stores the key, algorithm and mode in the shared object without
                    ' encrypting anything here. The form closes whether or not the assignment
                    ' succeeds, and the flag tells the caller which case occurred.
                    If MGeneral.Encriptacion.AsignarParametrosEncriptacion(Me.txtClave.Text, Me.cboAlgoritmoEncriptacion.Text, Me.cboModoEncriptacion.Text, MensError) Then
                        MGeneral.RetornoFormulario = True
                    Else
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoRealizarLaOperacion, MessageBoxIcon.Error, MessageBoxButtons.OK, MensError)
                    End If
                    Me.Close()


                Case eModoApertura.ConsultarVector
                    ' After the result is shown, both key fields are cleared and the form stays
                    ' open for another query.
                    If MGeneral.Encriptacion.AsignarParametrosEncriptacion(Me.txtClave.Text, Me.cboAlgoritmoEncriptacion.Text, Me.cboModoEncriptacion.Text, MensError) Then
                        MostrarResultado()
                        Me.txtClave.Text = String.Empty
                        Me.txtClaveConfirmacion.Text = String.Empty
                    Else
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoRealizarLaOperacion, MessageBoxIcon.Error, MessageBoxButtons.OK, MensError)
                    End If

            End Select


        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        Finally

            ' This runs after every path, including failed validation and exceptions, so the main
            ' window's progress display is always reset and the panel is re-enabled.
            If _vProgreso IsNot Nothing Then _vProgreso.Finaliza()
            Activar(True)

        End Try

    End Sub

    ''' <summary>
    ''' Returns False to make the load handler close the form. Modes 1, 2, 5 and 6 have empty cases
    ''' and always pass.
    ''' </summary>
    Private Function CompruebaInicial() As Boolean

        Try

            Dim FicheroEntradaSinPathYEncriptacion As String

            Select Case _ModoApertura
                Case eModoApertura.DesEncriptarFicheroEnLaLegalizacion
                    ' compruebo que el fichero está encriptado con legalia
                    If Not MGeneral.mlform.FicheroEncriptadoConLegalia(_FicheroEntrada) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoEncriptadoConLegalia, MessageBoxIcon.Error, MessageBoxButtons.OK)
                        Return False
                    End If

                    ' cargo los parámetros
                    Dim nada As String = String.Empty
                    ' The call parses the encrypted file's name and fills Algoritmo and Modo on
                    ' the shared object, whose codes are then copied into the combos. The name
                    ' output is not needed in this mode.
                    MGeneral.Encriptacion.ObtenerDatosEncriptacionSegunNombreFichero(_FicheroEntrada, nada)
                    Me.cboAlgoritmoEncriptacion.SelectedValue = MGeneral.Encriptacion.Algoritmo.Codigo
                    Me.cboModoEncriptacion.SelectedValue = MGeneral.Encriptacion.Modo.Codigo
                Case eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar
                    ' compruebo que el fichero está encriptado con legalia
                    If Not MGeneral.mlform.FicheroEncriptadoConLegalia(_FicheroEntrada) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoEncriptadoConLegalia, MessageBoxIcon.Error, MessageBoxButtons.OK)
                        Return False
                    End If
                    ' borro el fichero de salida si existe
                    FicheroEntradaSinPathYEncriptacion = String.Empty
                    ' Here the output argument receives the file name without its path or
                    ' encryption extensions. The file with that name in PathAuxiliar is deleted
                    ' before the user has typed a key, and if the deletion fails the dialog does
                    ' not open.
                    MGeneral.Encriptacion.ObtenerDatosEncriptacionSegunNombreFichero(_FicheroEntrada, FicheroEntradaSinPathYEncriptacion)
                    Dim FicheroASobreescribir As String
                    FicheroASobreescribir = IO.Path.Combine(MGeneral.Configuracion.PathAuxiliar, FicheroEntradaSinPathYEncriptacion)
                    If Not Legalia2.Util.Ficheros.FicheroBorra(FicheroASobreescribir) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlBorrarFichero, MessageBoxIcon.Error, MessageBoxButtons.OK, FicheroASobreescribir)
                        Return False
                    End If
                    ' cargo los parámetros
                    Me.cboAlgoritmoEncriptacion.SelectedValue = MGeneral.Encriptacion.Algoritmo.Codigo
                    Me.cboModoEncriptacion.SelectedValue = MGeneral.Encriptacion.Modo.Codigo
                Case eModoApertura.EncriptarManual

                Case eModoApertura.EncriptarFicheroEnLaLegalizacion

                Case eModoApertura.EncriptarTodosLosLibros

                Case eModoApertura.ConsultarVector

            End Select

            Return True

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Every flag starts as True, and only modes 5 and 6 turn off the file and output-path checks.
    ''' The order is file, algorithm, mode, key, confirmation, output file. The first failure shows
    ''' its message, moves focus to the field and returns False, so the user sees only one problem
    ''' at a time.
    ''' </summary>
    Private Function Comprueba() As Boolean

        Try
            Dim ComprueboFichero As Boolean
            Dim ComprueboClave As Boolean
            Dim ComprueboConfirmacionClave As Boolean
            Dim ComprueboVector As Boolean
            Dim ComprueboAlgoritmoEncriptacion As Boolean
            Dim ComprueboModoEncriptacion As Boolean
            Dim MensError As String
            Dim FicheroOrigen As String
            Dim DirectorioSalida As String
            Dim NombreFicheroSalida As String
            Dim ExtensionEncriptacionActual As String

            ComprueboFichero = True
            ComprueboClave = True
            ComprueboConfirmacionClave = True
            ComprueboVector = True
            ComprueboAlgoritmoEncriptacion = True
            ComprueboModoEncriptacion = True
            MensError = String.Empty
            FicheroOrigen = String.Empty
            DirectorioSalida = String.Empty
            NombreFicheroSalida = String.Empty


            Select Case _ModoApertura

                Case eModoApertura.EncriptarTodosLosLibros
                    ComprueboFichero = False
                    ComprueboVector = False
                Case eModoApertura.ConsultarVector
                    ComprueboFichero = False
                    ComprueboVector = False
                Case eModoApertura.EncriptarManual
                Case eModoApertura.EncriptarFicheroEnLaLegalizacion

                Case eModoApertura.DesEncriptarFicheroEnLaLegalizacion

                Case eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar

            End Select

            If ComprueboFichero = True Then
                If Util.Formato.ValorNulo(txtFichero.Text) Then
                    ' The encryption label's name is used as the field name in the message, even
                    ' in the decrypt modes.
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Warning, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblFicheroEncriptar.Name))
                    btnBuscar.Focus()
                    Return False
                End If

                FicheroOrigen = txtFichero.Text
                If Util.Ficheros.FicheroExiste(FicheroOrigen) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroInexistente, MessageBoxIcon.Error, MessageBoxButtons.OK, FicheroOrigen)
                    Return False
                End If

                ' Only manual mode checks the extension again, because in the other file modes the
                ' caller supplies the file.
                If _ModoApertura = eModoApertura.EncriptarManual Then
                    If Not CompruebaFicheroAEncriptar(txtFichero.Text) Then
                        Return False
                    End If
                End If
            End If

            If ComprueboAlgoritmoEncriptacion Then
                If Util.Formato.ValorNulo(cboAlgoritmoEncriptacion.Text) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Warning, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblAlgoritmoEncriptacion.Name))
                    cboAlgoritmoEncriptacion.Focus()
                    Return False
                End If
            End If

            If ComprueboModoEncriptacion Then
                If Util.Formato.ValorNulo(cboModoEncriptacion.Text) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Warning, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblModoEncriptacion.Name))
                    cboModoEncriptacion.Focus()
                    Return False
                End If
            End If

            If ComprueboClave Then
                If Util.Formato.ValorNulo(txtClave.Text) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Warning, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblClave.Name))
                    txtClave.Focus()
                    Return False
                End If

                ' The size check receives the algorithm text, and the warning takes its
                ' description and its minimum and maximum key sizes from the shared Algoritmo
                ' object.
                If Not MGeneral.Encriptacion.TamanioClaveValido(txtClave.Text, cboAlgoritmoEncriptacion.Text) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorTamanioClaveEncriptacion, MessageBoxIcon.Warning, MessageBoxButtons.OK, MGeneral.Encriptacion.Algoritmo.Descripcion, MGeneral.Encriptacion.Algoritmo.TamanioMinimoKey, MGeneral.Encriptacion.Algoritmo.TamanioKey)
                    txtClave.Focus()
                    Return False
                End If

                If Not MGeneral.Encriptacion.ReglasClaveValidas(txtClave.Text) Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorReglasClaveEncriptacion, MessageBoxIcon.Warning, MessageBoxButtons.OK, MGeneral.Encriptacion.Algoritmo.Descripcion, MGeneral.Encriptacion.Algoritmo.TamanioMinimoKey, MGeneral.Encriptacion.Algoritmo.TamanioKey)
                    txtClave.Focus()
                    Return False
                End If

            End If

            If ComprueboConfirmacionClave Then
                ' When the key is shown in clear text, the confirmation box is hidden and this
                ' check is skipped.
                If Not chkMostrarClave.Checked Then
                    If Util.Formato.ValorNulo(txtClaveConfirmacion.Text) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Warning, MessageBoxButtons.OK, MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblClaveConfirmacion.Name))
                        txtClaveConfirmacion.Focus()
                        Return False
                    End If
                    If Me.txtClave.Text <> Me.txtClaveConfirmacion.Text Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ClaveEncriptacionyConfirmacionDistintas, MessageBoxIcon.Warning, MessageBoxButtons.OK)
                        txtClaveConfirmacion.Focus()
                        Return False
                    End If
                End If
            End If

            If ComprueboVector Then
                ' The output path is built with the same helper the work methods use, so the
                ' overwrite prompt checks the same directory and name that those methods pass on.
                CalcularFicherosEntradaSalida(FicheroOrigen, DirectorioSalida, NombreFicheroSalida)

                Dim FicheroSalida As String
                ExtensionEncriptacionActual = MGeneral.Encriptacion.ObtenerExtensionesEncriptacion(cboAlgoritmoEncriptacion.Text, cboModoEncriptacion.Text, MensError)
                ' An empty extension ends validation without a message from this method.
                If Util.Formato.ValorNulo(ExtensionEncriptacionActual) Then
                    Return False
                End If
                If _ModoApertura = eModoApertura.DesEncriptarFicheroEnLaLegalizacion OrElse _ModoApertura = eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar Then
                    ' Decryption writes the prefix followed by the name without its encryption extensions.
                    Dim NombreDescifrado As String = String.Empty
                    ' Example: in mode 4 NombreFicheroSalida is empty, so the target is
                    ' PathAuxiliar plus the name without its encryption extensions, which is the
                    ' same file CompruebaInicial already deleted. In mode 3 it is PathDatos plus
                    ' the prefix and that name.
                    MGeneral.Encriptacion.ObtenerDatosEncriptacionSegunNombreFichero(FicheroOrigen, NombreDescifrado)
                    FicheroSalida = IO.Path.Combine(DirectorioSalida, NombreFicheroSalida & NombreDescifrado)
                Else
                    ' Example: in manual mode, for C:\docs\libro.pdf the target is
                    ' C:\docs\libro.pdf followed by the extension string returned for the chosen
                    ' algorithm and mode.
                    FicheroSalida = IO.Path.Combine(DirectorioSalida, NombreFicheroSalida & ExtensionEncriptacionActual)
                End If
                If Util.Ficheros.FicheroExiste(FicheroSalida) = Util.Ficheros.ExistFicheroEnum.Existe Then
                    ' Yes deletes the existing file before any work starts, and a failed deletion
                    ' aborts the run. No returns focus to the browse button and cancels.
                    If MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroExistenteDeseaSobreescribir, MessageBoxIcon.Error, MessageBoxButtons.YesNo, FicheroSalida) = Windows.Forms.DialogResult.No Then
                        btnBuscar.Focus()
                        Return False
                    Else
                        If Not Legalia2.Util.Ficheros.FicheroBorra(FicheroSalida) Then
                            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlBorrarFichero, MessageBoxIcon.Error, MessageBoxButtons.OK, FicheroSalida)
                            Return False
                        End If
                    End If

                End If
            End If

            Return True

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The panel is disabled and the wait cursor shown, or the reverse. DoEvents lets the form
    ''' repaint before the long synchronous work starts, so the disabled state is actually visible.
    ''' </summary>
    Private Sub Activar(ByVal Activar As Boolean)
        pnlContenedor.Enabled = Activar
        Util.Utilidades.CursorEspera(Me, Not Activar)
        Application.DoEvents()
    End Sub

    Private Sub chkMostrarClave_CheckedChanged(sender As Object, e As EventArgs) Handles chkMostrarClave.CheckedChanged
        If chkMostrarClave.Checked Then
            lblClaveConfirmacion.Visible = False
            txtClaveConfirmacion.Visible = False
            ' NullChar removes the masking so the key shows as typed; the confirmation box is
            ' hidden because Comprueba skips it in this state.
            txtClave.PasswordChar = ControlChars.NullChar
        Else
            lblClaveConfirmacion.Visible = True
            txtClaveConfirmacion.Visible = True
            txtClave.PasswordChar = Chr(42) ' "*"
        End If
    End Sub

    Private Sub cboAlgoritmoEncriptacion_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboAlgoritmoEncriptacion.MouseWheel
        ' Marking the wheel event as handled stops scrolling from silently changing the selection.
        ' The cast holds because WinForms raises MouseWheel with HandledMouseEventArgs.
        DirectCast(e, System.Windows.Forms.HandledMouseEventArgs).Handled = True
    End Sub

    Private Sub cboModoEncriptacion_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboModoEncriptacion.MouseWheel
        DirectCast(e, System.Windows.Forms.HandledMouseEventArgs).Handled = True
    End Sub

    ''' <summary>
    ''' Shows its own error message and returns False on failure, so callers only decide whether to
    ''' close. Modes other than 1 and 2 do nothing and return True.
    ''' </summary>
    Private Function EncriptaFichero() As Boolean

        Try

            Dim MensError As String
            Dim FicheroEntrada As String
            Dim DirectorioSalida As String
            Dim NombreFicheroSalida As String

            MensError = String.Empty
            FicheroEntrada = String.Empty
            DirectorioSalida = String.Empty
            NombreFicheroSalida = String.Empty

            ' The ByRef arguments start empty and are filled according to the mode.
            CalcularFicherosEntradaSalida(FicheroEntrada, DirectorioSalida, NombreFicheroSalida)
            Select Case _ModoApertura
                Case eModoApertura.EncriptarManual ' Encriptacion normal
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    If Not MGeneral.Encriptacion.EncriptarFichero(FicheroEntrada, DirectorioSalida, NombreFicheroSalida, txtClave.Text, cboAlgoritmoEncriptacion.Text, cboModoEncriptacion.Text, MensError, _vProgreso, 0, 0) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlEncriptar, MessageBoxIcon.Error, MessageBoxButtons.OK, MensError)
                        Return False
                    End If
                    ' The result dialog shows the output file, and the file box is cleared so the
                    ' next run needs a new selection.
                    MostrarResultado()
                    txtFichero.Text = String.Empty
                Case eModoApertura.EncriptarFicheroEnLaLegalizacion
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    If Not MGeneral.Encriptacion.EncriptarFichero(FicheroEntrada, DirectorioSalida, NombreFicheroSalida, txtClave.Text, cboAlgoritmoEncriptacion.Text, cboModoEncriptacion.Text, MensError, _vProgreso, 0, 0) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlEncriptar, MessageBoxIcon.Error, MessageBoxButtons.OK, MensError)
                        Return False
                    End If

            End Select

            Return True

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the key is passed to DesencriptarFichero; unlike encryption, no algorithm or mode text
    ''' is sent. Modes other than 3 and 4 fall through and return True.
    ''' </summary>
    Private Function DesEncriptaFichero() As Boolean

        Try
            Dim MensError As String
            Dim FicheroEntrada As String
            Dim DirectorioSalida As String
            Dim NombreFicheroSalida As String

            MensError = String.Empty
            FicheroEntrada = String.Empty
            DirectorioSalida = String.Empty
            NombreFicheroSalida = String.Empty

            CalcularFicherosEntradaSalida(FicheroEntrada, DirectorioSalida, NombreFicheroSalida)
            Select Case _ModoApertura
                Case eModoApertura.DesEncriptarFicheroEnLaLegalizacion
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    If Not MGeneral.Encriptacion.DesencriptarFichero(FicheroEntrada, DirectorioSalida, NombreFicheroSalida, txtClave.Text, MensError, _vProgreso) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlDesencriptar, MessageBoxIcon.Error, MessageBoxButtons.OK, MensError)
                        Return False
                    End If
                Case eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar
                    _vProgreso.Inicializa(100, 0, 0, 0, 0)
                    If Not MGeneral.Encriptacion.DesencriptarFichero(FicheroEntrada, DirectorioSalida, NombreFicheroSalida, txtClave.Text, MensError, _vProgreso) Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ErrorAlDesencriptar, MessageBoxIcon.Error, MessageBoxButtons.OK, MensError)
                        Return False
                    End If
            End Select

            Return True

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Example: in manual mode, a txtFichero value of C:\docs\libro.pdf gives the input
    ''' C:\docs\libro.pdf, the directory C:\docs and the name libro.pdf. In modes 5 and 6 the ByRef
    ''' arguments keep the values the caller passed, which are empty strings in every call shown.
    ''' </summary>
    Private Sub CalcularFicherosEntradaSalida(ByRef ficheroentrada As String, ByRef directoriosalida As String, ByRef nombreficherosalida As String)

        Select Case _ModoApertura
            Case eModoApertura.EncriptarManual ' Encriptacion normal
                ficheroentrada = txtFichero.Text
                directoriosalida = IO.Path.GetDirectoryName(ficheroentrada)
                nombreficherosalida = IO.Path.GetFileName(ficheroentrada)
            Case eModoApertura.EncriptarFicheroEnLaLegalizacion
                ficheroentrada = _FicheroEntrada
                ' In both legalization modes the output goes to the PathDatos directory, under the
                ' name or prefix supplied by the caller.
                directoriosalida = MGeneral.mlform.PathDatos
                nombreficherosalida = _NombreOPrefijoNombreFicheroSalida
            Case eModoApertura.DesEncriptarFicheroEnLaLegalizacion
                ficheroentrada = _FicheroEntrada
                directoriosalida = MGeneral.mlform.PathDatos
                nombreficherosalida = _NombreOPrefijoNombreFicheroSalida
            Case eModoApertura.DesEncriptarFicheroEnDirectorioAuxiliar
                ficheroentrada = _FicheroEntrada
                directoriosalida = MGeneral.Configuracion.PathAuxiliar
                nombreficherosalida = String.Empty
            Case Else
                Exit Select

        End Select

    End Sub


    ''' <summary>
    ''' Reads the result text from the shared object after the operation. A result form is built
    ''' only for modes 1 and 6, which are the only modes that call this method; the form is shown
    ''' modally and then disposed.
    ''' </summary>
    Private Sub MostrarResultado()
        Try
            Dim r As String
            Dim MFE As frmEncriptacionResultado = Nothing

            r = MGeneral.Encriptacion.ObtenerResultadoEncriptacion

            Select Case _ModoApertura

                Case eModoApertura.EncriptarManual
                    MFE = New frmEncriptacionResultado(frmEncriptacionResultado.eModoApertura.EncriptadoManual, r, MGeneral.Encriptacion.FicheroSalida)

                Case eModoApertura.ConsultarVector
                    MFE = New frmEncriptacionResultado(frmEncriptacionResultado.eModoApertura.ConsultaVector, r, String.Empty)

            End Select

            MFE.WindowState = FormWindowState.Normal
            MFE.StartPosition = FormStartPosition.CenterScreen
            MFE.ShowDialog()
            MFE.Dispose()

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    Private Sub cboAlgoritmoEncriptacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAlgoritmoEncriptacion.SelectedIndexChanged
        ConfigurarTamaniosClave()
    End Sub


    ''' <summary>
    ''' Example: for libro.pdf, GetExtension returns .pdf, the dot is stripped, and pdf is looked up
    ''' in the allowed list. An index of -1 means the extension is not allowed, and extensions
    ''' flagged EsDeEncriptacion are also rejected, so a file with an encryption extension cannot be
    ''' encrypted again.
    ''' </summary>
    Private Function CompruebaFicheroAEncriptar(ByVal pathficheroorigen As String) As Boolean

        Try

            Dim ExtensionOrigen As String
            Dim resultadocomprobacion As Integer

            If Util.Formato.ValorNulo(pathficheroorigen) Then
                Return False
            End If

            ExtensionOrigen = IO.Path.GetExtension(pathficheroorigen)
            If ExtensionOrigen.StartsWith(".") Then
                ExtensionOrigen = ExtensionOrigen.Substring(1, ExtensionOrigen.Length - 1)
            End If
            resultadocomprobacion = kLegalizacion.DameIndiceDeExtensionFicheroSegunExtension(ExtensionOrigen)
            If resultadocomprobacion = -1 Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ExtensionFicheroNoAdmitida, MessageBoxIcon.Error, MessageBoxButtons.OK, ExtensionOrigen)
                Return False
            End If
            If kLegalizacion.ExtensionesFicheros(resultadocomprobacion).EsDeEncriptacion Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ExtensionFicheroNoAdmitida, MessageBoxIcon.Error, MessageBoxButtons.OK, ExtensionOrigen)
                Return False
            End If
            Return True

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Tries to load legalization data from the file's folder; success means the folder belongs to
    ''' a legalization, so the user is warned and True is returned. The method is public, and within
    ''' this form its result is not used.
    ''' </summary>
    Public Function EsDirectorioDeLegalizacion(ByVal PathFichero As String) As Boolean

        Dim oLegalizacion As Legalizacion
        Dim PathficheroSinNombreFichero As String

        Try

            oLegalizacion = New Legalizacion(False, Legalizacion.enumModo.Normal)
            PathficheroSinNombreFichero = IO.Path.GetDirectoryName(PathFichero)
            If oLegalizacion.CargaDatosLegalias(PathficheroSinNombreFichero) Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroAEncriptarPerteneceALegalizacion, MessageBoxIcon.Warning, MessageBoxButtons.OK)
                Return True

            End If

            Return False

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try

    End Function

End Class
