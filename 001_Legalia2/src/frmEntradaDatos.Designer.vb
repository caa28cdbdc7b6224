Partial Class frmEntradaDatos
    Inherits Legalia2.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntradaDatos))
        Me.gbxPresentante = New System.Windows.Forms.GroupBox()
        Me.cboPresentanteMunicipio = New System.Windows.Forms.ComboBox()
        Me.lblPresentanteEmail = New System.Windows.Forms.Label()
        Me.txtPresentanteEmail = New System.Windows.Forms.TextBox()
        Me.txtPresentanteNombre = New System.Windows.Forms.TextBox()
        Me.txtPresentanteTelefono = New System.Windows.Forms.TextBox()
        Me.txtPresentanteNif = New System.Windows.Forms.TextBox()
        Me.cboPresentanteProvincia = New System.Windows.Forms.ComboBox()
        Me.txtPresentanteFax = New System.Windows.Forms.TextBox()
        Me.txtPresentanteCodigoPostal = New System.Windows.Forms.TextBox()
        Me.txtPresentanteDomicilio = New System.Windows.Forms.TextBox()
        Me.txtPresentanteApellido2 = New System.Windows.Forms.TextBox()
        Me.txtPresentanteApellido1 = New System.Windows.Forms.TextBox()
        Me.lblPresentanteSolicitaRetencion = New System.Windows.Forms.Label()
        Me.cboPresentanteSolicitaRetencion = New System.Windows.Forms.ComboBox()
        Me.lblPresentanteNombre = New System.Windows.Forms.Label()
        Me.lblPresentanteProvincia = New System.Windows.Forms.Label()
        Me.lblPresentanteDomicilio = New System.Windows.Forms.Label()
        Me.lblPresentanteApellido1 = New System.Windows.Forms.Label()
        Me.lblPresentanteApellido2 = New System.Windows.Forms.Label()
        Me.lblPresentanteCiudad = New System.Windows.Forms.Label()
        Me.lblPresentanteCodigoPostal = New System.Windows.Forms.Label()
        Me.lblPresentanteNif = New System.Windows.Forms.Label()
        Me.lblPresentanteTelefono = New System.Windows.Forms.Label()
        Me.lblPresentanteFax = New System.Windows.Forms.Label()
        Me.gbxEntidadEmpresario = New System.Windows.Forms.GroupBox()
        Me.cboMunicipio = New System.Windows.Forms.ComboBox()
        Me.txtApellido1 = New System.Windows.Forms.TextBox()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.cboTipoPersona = New System.Windows.Forms.ComboBox()
        Me.lblTipoPersona = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFechaSolicitud = New System.Windows.Forms.MaskedTextBox()
        Me.txtLibrosPresentados = New System.Windows.Forms.TextBox()
        Me.gbxDatosRegistrales = New System.Windows.Forms.GroupBox()
        Me.txtDatosRegistralesIRUS = New System.Windows.Forms.TextBox()
        Me.lblDatosRegistralesIRUS = New System.Windows.Forms.Label()
        Me.txtTipoRegistroPublico = New System.Windows.Forms.TextBox()
        Me.txtDatosRegistralesTomo = New System.Windows.Forms.TextBox()
        Me.txtDatosRegistralesOtros = New System.Windows.Forms.TextBox()
        Me.txtDatosRegistralesFolio = New System.Windows.Forms.TextBox()
        Me.txtDatosRegistralesHoja = New System.Windows.Forms.TextBox()
        Me.lblDatosRegistralesTomo = New System.Windows.Forms.Label()
        Me.lblDatosRegistralesOtros = New System.Windows.Forms.Label()
        Me.lblDatosRegistralesFolio = New System.Windows.Forms.Label()
        Me.lblDatosRegistralesHoja = New System.Windows.Forms.Label()
        Me.lblTipoRegistroPublico = New System.Windows.Forms.Label()
        Me.txtTelefono = New System.Windows.Forms.TextBox()
        Me.txtCifNif = New System.Windows.Forms.TextBox()
        Me.cboProvincia = New System.Windows.Forms.ComboBox()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.txtCodigoPostal = New System.Windows.Forms.TextBox()
        Me.txtDomicilio = New System.Windows.Forms.TextBox()
        Me.txtApellido2 = New System.Windows.Forms.TextBox()
        Me.txtDenominacion = New System.Windows.Forms.TextBox()
        Me.lblApellido2 = New System.Windows.Forms.Label()
        Me.lblApellido1 = New System.Windows.Forms.Label()
        Me.lblNombre = New System.Windows.Forms.Label()
        Me.lblDenominacion = New System.Windows.Forms.Label()
        Me.lblDomicilio = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblIndicadorObligatorio = New System.Windows.Forms.Label()
        Me.lblNif = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblCodigoPostal = New System.Windows.Forms.Label()
        Me.lblCif = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblCiudad = New System.Windows.Forms.Label()
        Me.lblTotalLibros = New System.Windows.Forms.Label()
        Me.lblTelefono = New System.Windows.Forms.Label()
        Me.lblFechaSolicitud = New System.Windows.Forms.Label()
        Me.lblProvincia = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cboRegistroMercantil = New System.Windows.Forms.ComboBox()
        Me.lblRegistroMercantil = New System.Windows.Forms.Label()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrorProvider2 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.gbxPresentante.SuspendLayout()
        Me.gbxEntidadEmpresario.SuspendLayout()
        Me.gbxDatosRegistrales.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbxPresentante
        '
        Me.gbxPresentante.Controls.Add(Me.cboPresentanteMunicipio)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteEmail)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteEmail)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteNombre)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteTelefono)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteNif)
        Me.gbxPresentante.Controls.Add(Me.cboPresentanteProvincia)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteFax)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteCodigoPostal)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteDomicilio)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteApellido2)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteApellido1)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteSolicitaRetencion)
        Me.gbxPresentante.Controls.Add(Me.cboPresentanteSolicitaRetencion)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteNombre)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteProvincia)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteDomicilio)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteApellido1)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteApellido2)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteCiudad)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteCodigoPostal)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteNif)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteTelefono)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteFax)
        Me.gbxPresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxPresentante.Location = New System.Drawing.Point(16, 598)
        Me.gbxPresentante.Margin = New System.Windows.Forms.Padding(4)
        Me.gbxPresentante.Name = "gbxPresentante"
        Me.gbxPresentante.Padding = New System.Windows.Forms.Padding(4)
        Me.gbxPresentante.Size = New System.Drawing.Size(1613, 207)
        Me.gbxPresentante.TabIndex = 5
        Me.gbxPresentante.TabStop = False
        Me.gbxPresentante.Text = "Presentante"
        '
        'cboPresentanteMunicipio
        '
        Me.cboPresentanteMunicipio.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboPresentanteMunicipio.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPresentanteMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPresentanteMunicipio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPresentanteMunicipio.FormattingEnabled = True
        Me.cboPresentanteMunicipio.Location = New System.Drawing.Point(199, 119)
        Me.cboPresentanteMunicipio.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPresentanteMunicipio.Name = "cboPresentanteMunicipio"
        Me.cboPresentanteMunicipio.Size = New System.Drawing.Size(598, 25)
        Me.cboPresentanteMunicipio.TabIndex = 39
        '
        'lblPresentanteEmail
        '
        Me.lblPresentanteEmail.AutoSize = True
        Me.lblPresentanteEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteEmail.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteEmail.Location = New System.Drawing.Point(29, 174)
        Me.lblPresentanteEmail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteEmail.Name = "lblPresentanteEmail"
        Me.lblPresentanteEmail.Size = New System.Drawing.Size(42, 17)
        Me.lblPresentanteEmail.TabIndex = 44
        Me.lblPresentanteEmail.Text = "Email"
        '
        'txtPresentanteEmail
        '
        Me.txtPresentanteEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteEmail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteEmail.Location = New System.Drawing.Point(256, 167)
        Me.txtPresentanteEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteEmail.MaxLength = 60
        Me.txtPresentanteEmail.Name = "txtPresentanteEmail"
        Me.txtPresentanteEmail.Size = New System.Drawing.Size(541, 23)
        Me.txtPresentanteEmail.TabIndex = 45
        '
        'txtPresentanteNombre
        '
        Me.txtPresentanteNombre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteNombre.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteNombre.Location = New System.Drawing.Point(200, 31)
        Me.txtPresentanteNombre.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteNombre.MaxLength = 35
        Me.txtPresentanteNombre.Name = "txtPresentanteNombre"
        Me.txtPresentanteNombre.Size = New System.Drawing.Size(186, 23)
        Me.txtPresentanteNombre.TabIndex = 25
        '
        'txtPresentanteTelefono
        '
        Me.txtPresentanteTelefono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteTelefono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteTelefono.Location = New System.Drawing.Point(1008, 120)
        Me.txtPresentanteTelefono.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteTelefono.MaxLength = 10
        Me.txtPresentanteTelefono.Name = "txtPresentanteTelefono"
        Me.txtPresentanteTelefono.Size = New System.Drawing.Size(186, 23)
        Me.txtPresentanteTelefono.TabIndex = 41
        '
        'txtPresentanteNif
        '
        Me.txtPresentanteNif.AcceptsTab = True
        Me.txtPresentanteNif.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteNif.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPresentanteNif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteNif.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteNif.Location = New System.Drawing.Point(1393, 30)
        Me.txtPresentanteNif.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteNif.MaxLength = 10
        Me.txtPresentanteNif.Name = "txtPresentanteNif"
        Me.txtPresentanteNif.Size = New System.Drawing.Size(186, 23)
        Me.txtPresentanteNif.TabIndex = 31
        '
        'cboPresentanteProvincia
        '
        Me.cboPresentanteProvincia.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboPresentanteProvincia.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPresentanteProvincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPresentanteProvincia.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPresentanteProvincia.FormattingEnabled = True
        Me.cboPresentanteProvincia.Location = New System.Drawing.Point(1393, 70)
        Me.cboPresentanteProvincia.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPresentanteProvincia.Name = "cboPresentanteProvincia"
        Me.cboPresentanteProvincia.Size = New System.Drawing.Size(186, 25)
        Me.cboPresentanteProvincia.TabIndex = 37
        '
        'txtPresentanteFax
        '
        Me.txtPresentanteFax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteFax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteFax.Location = New System.Drawing.Point(1393, 122)
        Me.txtPresentanteFax.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteFax.MaxLength = 10
        Me.txtPresentanteFax.Name = "txtPresentanteFax"
        Me.txtPresentanteFax.Size = New System.Drawing.Size(186, 23)
        Me.txtPresentanteFax.TabIndex = 43
        '
        'txtPresentanteCodigoPostal
        '
        Me.txtPresentanteCodigoPostal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteCodigoPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteCodigoPostal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteCodigoPostal.Location = New System.Drawing.Point(1008, 70)
        Me.txtPresentanteCodigoPostal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteCodigoPostal.MaxLength = 5
        Me.txtPresentanteCodigoPostal.Name = "txtPresentanteCodigoPostal"
        Me.txtPresentanteCodigoPostal.Size = New System.Drawing.Size(186, 23)
        Me.txtPresentanteCodigoPostal.TabIndex = 35
        '
        'txtPresentanteDomicilio
        '
        Me.txtPresentanteDomicilio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteDomicilio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteDomicilio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteDomicilio.Location = New System.Drawing.Point(200, 71)
        Me.txtPresentanteDomicilio.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteDomicilio.MaxLength = 35
        Me.txtPresentanteDomicilio.Name = "txtPresentanteDomicilio"
        Me.txtPresentanteDomicilio.Size = New System.Drawing.Size(597, 23)
        Me.txtPresentanteDomicilio.TabIndex = 33
        '
        'txtPresentanteApellido2
        '
        Me.txtPresentanteApellido2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteApellido2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteApellido2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteApellido2.Location = New System.Drawing.Point(1008, 30)
        Me.txtPresentanteApellido2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteApellido2.MaxLength = 35
        Me.txtPresentanteApellido2.Name = "txtPresentanteApellido2"
        Me.txtPresentanteApellido2.Size = New System.Drawing.Size(186, 23)
        Me.txtPresentanteApellido2.TabIndex = 29
        '
        'txtPresentanteApellido1
        '
        Me.txtPresentanteApellido1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteApellido1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPresentanteApellido1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPresentanteApellido1.Location = New System.Drawing.Point(611, 30)
        Me.txtPresentanteApellido1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPresentanteApellido1.MaxLength = 35
        Me.txtPresentanteApellido1.Name = "txtPresentanteApellido1"
        Me.txtPresentanteApellido1.Size = New System.Drawing.Size(186, 23)
        Me.txtPresentanteApellido1.TabIndex = 27
        '
        'lblPresentanteSolicitaRetencion
        '
        Me.lblPresentanteSolicitaRetencion.AutoSize = True
        Me.lblPresentanteSolicitaRetencion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteSolicitaRetencion.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteSolicitaRetencion.Location = New System.Drawing.Point(832, 174)
        Me.lblPresentanteSolicitaRetencion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteSolicitaRetencion.Name = "lblPresentanteSolicitaRetencion"
        Me.lblPresentanteSolicitaRetencion.Size = New System.Drawing.Size(116, 17)
        Me.lblPresentanteSolicitaRetencion.TabIndex = 46
        Me.lblPresentanteSolicitaRetencion.Text = "Solicita retención"
        '
        'cboPresentanteSolicitaRetencion
        '
        Me.cboPresentanteSolicitaRetencion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboPresentanteSolicitaRetencion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPresentanteSolicitaRetencion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPresentanteSolicitaRetencion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPresentanteSolicitaRetencion.FormattingEnabled = True
        Me.cboPresentanteSolicitaRetencion.Location = New System.Drawing.Point(1008, 167)
        Me.cboPresentanteSolicitaRetencion.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPresentanteSolicitaRetencion.Name = "cboPresentanteSolicitaRetencion"
        Me.cboPresentanteSolicitaRetencion.Size = New System.Drawing.Size(185, 25)
        Me.cboPresentanteSolicitaRetencion.TabIndex = 47
        '
        'lblPresentanteNombre
        '
        Me.lblPresentanteNombre.AutoSize = True
        Me.lblPresentanteNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteNombre.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteNombre.Location = New System.Drawing.Point(29, 32)
        Me.lblPresentanteNombre.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteNombre.Name = "lblPresentanteNombre"
        Me.lblPresentanteNombre.Size = New System.Drawing.Size(58, 17)
        Me.lblPresentanteNombre.TabIndex = 24
        Me.lblPresentanteNombre.Text = "Nombre"
        '
        'lblPresentanteProvincia
        '
        Me.lblPresentanteProvincia.AutoSize = True
        Me.lblPresentanteProvincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteProvincia.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteProvincia.Location = New System.Drawing.Point(1244, 77)
        Me.lblPresentanteProvincia.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteProvincia.Name = "lblPresentanteProvincia"
        Me.lblPresentanteProvincia.Size = New System.Drawing.Size(66, 17)
        Me.lblPresentanteProvincia.TabIndex = 36
        Me.lblPresentanteProvincia.Text = "Provincia"
        '
        'lblPresentanteDomicilio
        '
        Me.lblPresentanteDomicilio.AutoSize = True
        Me.lblPresentanteDomicilio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteDomicilio.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteDomicilio.Location = New System.Drawing.Point(29, 76)
        Me.lblPresentanteDomicilio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteDomicilio.Name = "lblPresentanteDomicilio"
        Me.lblPresentanteDomicilio.Size = New System.Drawing.Size(64, 17)
        Me.lblPresentanteDomicilio.TabIndex = 32
        Me.lblPresentanteDomicilio.Text = "Domicilio"
        '
        'lblPresentanteApellido1
        '
        Me.lblPresentanteApellido1.AutoSize = True
        Me.lblPresentanteApellido1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteApellido1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteApellido1.Location = New System.Drawing.Point(453, 31)
        Me.lblPresentanteApellido1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteApellido1.Name = "lblPresentanteApellido1"
        Me.lblPresentanteApellido1.Size = New System.Drawing.Size(66, 17)
        Me.lblPresentanteApellido1.TabIndex = 26
        Me.lblPresentanteApellido1.Text = "Apellido1"
        '
        'lblPresentanteApellido2
        '
        Me.lblPresentanteApellido2.AutoSize = True
        Me.lblPresentanteApellido2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteApellido2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteApellido2.Location = New System.Drawing.Point(832, 31)
        Me.lblPresentanteApellido2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteApellido2.Name = "lblPresentanteApellido2"
        Me.lblPresentanteApellido2.Size = New System.Drawing.Size(66, 17)
        Me.lblPresentanteApellido2.TabIndex = 28
        Me.lblPresentanteApellido2.Text = "Apellido2"
        '
        'lblPresentanteCiudad
        '
        Me.lblPresentanteCiudad.AutoSize = True
        Me.lblPresentanteCiudad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteCiudad.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteCiudad.Location = New System.Drawing.Point(29, 124)
        Me.lblPresentanteCiudad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteCiudad.Name = "lblPresentanteCiudad"
        Me.lblPresentanteCiudad.Size = New System.Drawing.Size(67, 17)
        Me.lblPresentanteCiudad.TabIndex = 38
        Me.lblPresentanteCiudad.Text = "Municipio"
        '
        'lblPresentanteCodigoPostal
        '
        Me.lblPresentanteCodigoPostal.AutoSize = True
        Me.lblPresentanteCodigoPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteCodigoPostal.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteCodigoPostal.Location = New System.Drawing.Point(832, 72)
        Me.lblPresentanteCodigoPostal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteCodigoPostal.Name = "lblPresentanteCodigoPostal"
        Me.lblPresentanteCodigoPostal.Size = New System.Drawing.Size(91, 17)
        Me.lblPresentanteCodigoPostal.TabIndex = 34
        Me.lblPresentanteCodigoPostal.Text = "CodigoPostal"
        '
        'lblPresentanteNif
        '
        Me.lblPresentanteNif.AutoSize = True
        Me.lblPresentanteNif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteNif.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteNif.Location = New System.Drawing.Point(1244, 32)
        Me.lblPresentanteNif.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteNif.Name = "lblPresentanteNif"
        Me.lblPresentanteNif.Size = New System.Drawing.Size(41, 17)
        Me.lblPresentanteNif.TabIndex = 30
        Me.lblPresentanteNif.Text = "CifNif"
        '
        'lblPresentanteTelefono
        '
        Me.lblPresentanteTelefono.AutoSize = True
        Me.lblPresentanteTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteTelefono.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteTelefono.Location = New System.Drawing.Point(832, 126)
        Me.lblPresentanteTelefono.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteTelefono.Name = "lblPresentanteTelefono"
        Me.lblPresentanteTelefono.Size = New System.Drawing.Size(64, 17)
        Me.lblPresentanteTelefono.TabIndex = 40
        Me.lblPresentanteTelefono.Text = "Telefono"
        '
        'lblPresentanteFax
        '
        Me.lblPresentanteFax.AutoSize = True
        Me.lblPresentanteFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentanteFax.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPresentanteFax.Location = New System.Drawing.Point(1244, 124)
        Me.lblPresentanteFax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPresentanteFax.Name = "lblPresentanteFax"
        Me.lblPresentanteFax.Size = New System.Drawing.Size(30, 17)
        Me.lblPresentanteFax.TabIndex = 42
        Me.lblPresentanteFax.Text = "Fax"
        '
        'gbxEntidadEmpresario
        '
        Me.gbxEntidadEmpresario.Controls.Add(Me.cboMunicipio)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtApellido1)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtNombre)
        Me.gbxEntidadEmpresario.Controls.Add(Me.cboTipoPersona)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblTipoPersona)
        Me.gbxEntidadEmpresario.Controls.Add(Me.Label5)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtFechaSolicitud)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtLibrosPresentados)
        Me.gbxEntidadEmpresario.Controls.Add(Me.gbxDatosRegistrales)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtTelefono)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtCifNif)
        Me.gbxEntidadEmpresario.Controls.Add(Me.cboProvincia)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtFax)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtCodigoPostal)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtDomicilio)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtApellido2)
        Me.gbxEntidadEmpresario.Controls.Add(Me.txtDenominacion)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblApellido2)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblApellido1)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblNombre)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblDenominacion)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblDomicilio)
        Me.gbxEntidadEmpresario.Controls.Add(Me.Label4)
        Me.gbxEntidadEmpresario.Controls.Add(Me.Label3)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblIndicadorObligatorio)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblNif)
        Me.gbxEntidadEmpresario.Controls.Add(Me.Label2)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblCodigoPostal)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblCif)
        Me.gbxEntidadEmpresario.Controls.Add(Me.Label13)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblFax)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblCiudad)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblTotalLibros)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblTelefono)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblFechaSolicitud)
        Me.gbxEntidadEmpresario.Controls.Add(Me.lblProvincia)
        Me.gbxEntidadEmpresario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxEntidadEmpresario.Location = New System.Drawing.Point(16, 170)
        Me.gbxEntidadEmpresario.Margin = New System.Windows.Forms.Padding(4)
        Me.gbxEntidadEmpresario.Name = "gbxEntidadEmpresario"
        Me.gbxEntidadEmpresario.Padding = New System.Windows.Forms.Padding(4)
        Me.gbxEntidadEmpresario.Size = New System.Drawing.Size(1613, 421)
        Me.gbxEntidadEmpresario.TabIndex = 4
        Me.gbxEntidadEmpresario.TabStop = False
        Me.gbxEntidadEmpresario.Text = "Sociedad o empresario"
        '
        'cboMunicipio
        '
        Me.cboMunicipio.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboMunicipio.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMunicipio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMunicipio.FormattingEnabled = True
        Me.cboMunicipio.Location = New System.Drawing.Point(199, 172)
        Me.cboMunicipio.Margin = New System.Windows.Forms.Padding(4)
        Me.cboMunicipio.Name = "cboMunicipio"
        Me.cboMunicipio.Size = New System.Drawing.Size(598, 25)
        Me.cboMunicipio.TabIndex = 24
        '
        'txtApellido1
        '
        Me.txtApellido1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtApellido1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtApellido1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtApellido1.Location = New System.Drawing.Point(611, 86)
        Me.txtApellido1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtApellido1.MaxLength = 35
        Me.txtApellido1.Name = "txtApellido1"
        Me.txtApellido1.Size = New System.Drawing.Size(186, 23)
        Me.txtApellido1.TabIndex = 8
        '
        'txtNombre
        '
        Me.txtNombre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombre.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNombre.Location = New System.Drawing.Point(200, 86)
        Me.txtNombre.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNombre.MaxLength = 60
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(186, 23)
        Me.txtNombre.TabIndex = 5
        '
        'cboTipoPersona
        '
        Me.cboTipoPersona.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboTipoPersona.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTipoPersona.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoPersona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoPersona.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTipoPersona.FormattingEnabled = True
        Me.cboTipoPersona.Location = New System.Drawing.Point(200, 43)
        Me.cboTipoPersona.Margin = New System.Windows.Forms.Padding(4)
        Me.cboTipoPersona.Name = "cboTipoPersona"
        Me.cboTipoPersona.Size = New System.Drawing.Size(136, 25)
        Me.cboTipoPersona.TabIndex = 1
        '
        'lblTipoPersona
        '
        Me.lblTipoPersona.AutoSize = True
        Me.lblTipoPersona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoPersona.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTipoPersona.Location = New System.Drawing.Point(29, 43)
        Me.lblTipoPersona.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTipoPersona.Name = "lblTipoPersona"
        Me.lblTipoPersona.Size = New System.Drawing.Size(92, 17)
        Me.lblTipoPersona.TabIndex = 0
        Me.lblTipoPersona.Text = "Tipo persona"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(239, 219)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 20)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "(*)"
        Me.Label5.Visible = False
        '
        'txtFechaSolicitud
        '
        Me.txtFechaSolicitud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaSolicitud.Location = New System.Drawing.Point(297, 215)
        Me.txtFechaSolicitud.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFechaSolicitud.Mask = "00/00/0000"
        Me.txtFechaSolicitud.Name = "txtFechaSolicitud"
        Me.txtFechaSolicitud.Size = New System.Drawing.Size(116, 23)
        Me.txtFechaSolicitud.TabIndex = 31
        Me.txtFechaSolicitud.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtFechaSolicitud.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txtFechaSolicitud.ValidatingType = GetType(Date)
        '
        'txtLibrosPresentados
        '
        Me.txtLibrosPresentados.BackColor = System.Drawing.Color.White
        Me.txtLibrosPresentados.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLibrosPresentados.Enabled = False
        Me.txtLibrosPresentados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLibrosPresentados.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLibrosPresentados.Location = New System.Drawing.Point(748, 215)
        Me.txtLibrosPresentados.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLibrosPresentados.Name = "txtLibrosPresentados"
        Me.txtLibrosPresentados.Size = New System.Drawing.Size(46, 23)
        Me.txtLibrosPresentados.TabIndex = 33
        Me.txtLibrosPresentados.Text = "0"
        Me.txtLibrosPresentados.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gbxDatosRegistrales
        '
        Me.gbxDatosRegistrales.Controls.Add(Me.txtDatosRegistralesIRUS)
        Me.gbxDatosRegistrales.Controls.Add(Me.lblDatosRegistralesIRUS)
        Me.gbxDatosRegistrales.Controls.Add(Me.txtTipoRegistroPublico)
        Me.gbxDatosRegistrales.Controls.Add(Me.txtDatosRegistralesTomo)
        Me.gbxDatosRegistrales.Controls.Add(Me.txtDatosRegistralesOtros)
        Me.gbxDatosRegistrales.Controls.Add(Me.txtDatosRegistralesFolio)
        Me.gbxDatosRegistrales.Controls.Add(Me.txtDatosRegistralesHoja)
        Me.gbxDatosRegistrales.Controls.Add(Me.lblDatosRegistralesTomo)
        Me.gbxDatosRegistrales.Controls.Add(Me.lblDatosRegistralesOtros)
        Me.gbxDatosRegistrales.Controls.Add(Me.lblDatosRegistralesFolio)
        Me.gbxDatosRegistrales.Controls.Add(Me.lblDatosRegistralesHoja)
        Me.gbxDatosRegistrales.Controls.Add(Me.lblTipoRegistroPublico)
        Me.gbxDatosRegistrales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxDatosRegistrales.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.gbxDatosRegistrales.Location = New System.Drawing.Point(23, 290)
        Me.gbxDatosRegistrales.Margin = New System.Windows.Forms.Padding(4)
        Me.gbxDatosRegistrales.Name = "gbxDatosRegistrales"
        Me.gbxDatosRegistrales.Padding = New System.Windows.Forms.Padding(4)
        Me.gbxDatosRegistrales.Size = New System.Drawing.Size(1564, 114)
        Me.gbxDatosRegistrales.TabIndex = 34
        Me.gbxDatosRegistrales.TabStop = False
        Me.gbxDatosRegistrales.Text = "GroupBox1"
        '
        'txtDatosRegistralesIRUS
        '
        Me.txtDatosRegistralesIRUS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDatosRegistralesIRUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatosRegistralesIRUS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatosRegistralesIRUS.Location = New System.Drawing.Point(180, 35)
        Me.txtDatosRegistralesIRUS.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDatosRegistralesIRUS.MaxLength = 13
        Me.txtDatosRegistralesIRUS.Name = "txtDatosRegistralesIRUS"
        Me.txtDatosRegistralesIRUS.Size = New System.Drawing.Size(164, 23)
        Me.txtDatosRegistralesIRUS.TabIndex = 1
        '
        'lblDatosRegistralesIRUS
        '
        Me.lblDatosRegistralesIRUS.AutoSize = True
        Me.lblDatosRegistralesIRUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosRegistralesIRUS.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDatosRegistralesIRUS.Location = New System.Drawing.Point(21, 37)
        Me.lblDatosRegistralesIRUS.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatosRegistralesIRUS.Name = "lblDatosRegistralesIRUS"
        Me.lblDatosRegistralesIRUS.Size = New System.Drawing.Size(40, 17)
        Me.lblDatosRegistralesIRUS.TabIndex = 0
        Me.lblDatosRegistralesIRUS.Text = "IRUS"
        '
        'txtTipoRegistroPublico
        '
        Me.txtTipoRegistroPublico.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTipoRegistroPublico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoRegistroPublico.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTipoRegistroPublico.Location = New System.Drawing.Point(1073, 80)
        Me.txtTipoRegistroPublico.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTipoRegistroPublico.MaxLength = 32
        Me.txtTipoRegistroPublico.Name = "txtTipoRegistroPublico"
        Me.txtTipoRegistroPublico.Size = New System.Drawing.Size(483, 23)
        Me.txtTipoRegistroPublico.TabIndex = 11
        '
        'txtDatosRegistralesTomo
        '
        Me.txtDatosRegistralesTomo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDatosRegistralesTomo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatosRegistralesTomo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatosRegistralesTomo.Location = New System.Drawing.Point(450, 34)
        Me.txtDatosRegistralesTomo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDatosRegistralesTomo.MaxLength = 6
        Me.txtDatosRegistralesTomo.Name = "txtDatosRegistralesTomo"
        Me.txtDatosRegistralesTomo.Size = New System.Drawing.Size(115, 23)
        Me.txtDatosRegistralesTomo.TabIndex = 3
        '
        'txtDatosRegistralesOtros
        '
        Me.txtDatosRegistralesOtros.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDatosRegistralesOtros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatosRegistralesOtros.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatosRegistralesOtros.Location = New System.Drawing.Point(180, 74)
        Me.txtDatosRegistralesOtros.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDatosRegistralesOtros.MaxLength = 32
        Me.txtDatosRegistralesOtros.Name = "txtDatosRegistralesOtros"
        Me.txtDatosRegistralesOtros.Size = New System.Drawing.Size(591, 23)
        Me.txtDatosRegistralesOtros.TabIndex = 9
        '
        'txtDatosRegistralesFolio
        '
        Me.txtDatosRegistralesFolio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDatosRegistralesFolio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatosRegistralesFolio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatosRegistralesFolio.Location = New System.Drawing.Point(646, 34)
        Me.txtDatosRegistralesFolio.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDatosRegistralesFolio.MaxLength = 6
        Me.txtDatosRegistralesFolio.Name = "txtDatosRegistralesFolio"
        Me.txtDatosRegistralesFolio.Size = New System.Drawing.Size(128, 23)
        Me.txtDatosRegistralesFolio.TabIndex = 5
        '
        'txtDatosRegistralesHoja
        '
        Me.txtDatosRegistralesHoja.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDatosRegistralesHoja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatosRegistralesHoja.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatosRegistralesHoja.Location = New System.Drawing.Point(1073, 34)
        Me.txtDatosRegistralesHoja.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDatosRegistralesHoja.MaxLength = 10
        Me.txtDatosRegistralesHoja.Name = "txtDatosRegistralesHoja"
        Me.txtDatosRegistralesHoja.Size = New System.Drawing.Size(189, 23)
        Me.txtDatosRegistralesHoja.TabIndex = 7
        '
        'lblDatosRegistralesTomo
        '
        Me.lblDatosRegistralesTomo.AutoSize = True
        Me.lblDatosRegistralesTomo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosRegistralesTomo.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDatosRegistralesTomo.Location = New System.Drawing.Point(398, 37)
        Me.lblDatosRegistralesTomo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatosRegistralesTomo.Name = "lblDatosRegistralesTomo"
        Me.lblDatosRegistralesTomo.Size = New System.Drawing.Size(44, 17)
        Me.lblDatosRegistralesTomo.TabIndex = 2
        Me.lblDatosRegistralesTomo.Text = "Tomo"
        '
        'lblDatosRegistralesOtros
        '
        Me.lblDatosRegistralesOtros.AutoSize = True
        Me.lblDatosRegistralesOtros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosRegistralesOtros.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDatosRegistralesOtros.Location = New System.Drawing.Point(21, 74)
        Me.lblDatosRegistralesOtros.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatosRegistralesOtros.Name = "lblDatosRegistralesOtros"
        Me.lblDatosRegistralesOtros.Size = New System.Drawing.Size(43, 17)
        Me.lblDatosRegistralesOtros.TabIndex = 8
        Me.lblDatosRegistralesOtros.Text = "Otros"
        '
        'lblDatosRegistralesFolio
        '
        Me.lblDatosRegistralesFolio.AutoSize = True
        Me.lblDatosRegistralesFolio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosRegistralesFolio.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDatosRegistralesFolio.Location = New System.Drawing.Point(585, 37)
        Me.lblDatosRegistralesFolio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatosRegistralesFolio.Name = "lblDatosRegistralesFolio"
        Me.lblDatosRegistralesFolio.Size = New System.Drawing.Size(38, 17)
        Me.lblDatosRegistralesFolio.TabIndex = 4
        Me.lblDatosRegistralesFolio.Text = "Folio"
        '
        'lblDatosRegistralesHoja
        '
        Me.lblDatosRegistralesHoja.AutoSize = True
        Me.lblDatosRegistralesHoja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosRegistralesHoja.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDatosRegistralesHoja.Location = New System.Drawing.Point(809, 37)
        Me.lblDatosRegistralesHoja.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatosRegistralesHoja.Name = "lblDatosRegistralesHoja"
        Me.lblDatosRegistralesHoja.Size = New System.Drawing.Size(93, 17)
        Me.lblDatosRegistralesHoja.TabIndex = 6
        Me.lblDatosRegistralesHoja.Text = "HojaRegistral"
        '
        'lblTipoRegistroPublico
        '
        Me.lblTipoRegistroPublico.AutoSize = True
        Me.lblTipoRegistroPublico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoRegistroPublico.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTipoRegistroPublico.Location = New System.Drawing.Point(809, 82)
        Me.lblTipoRegistroPublico.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTipoRegistroPublico.Name = "lblTipoRegistroPublico"
        Me.lblTipoRegistroPublico.Size = New System.Drawing.Size(135, 17)
        Me.lblTipoRegistroPublico.TabIndex = 10
        Me.lblTipoRegistroPublico.Text = "TipoRegistroPublico"
        '
        'txtTelefono
        '
        Me.txtTelefono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTelefono.Location = New System.Drawing.Point(1008, 170)
        Me.txtTelefono.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTelefono.MaxLength = 10
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(186, 23)
        Me.txtTelefono.TabIndex = 26
        '
        'txtCifNif
        '
        Me.txtCifNif.AcceptsTab = True
        Me.txtCifNif.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCifNif.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCifNif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCifNif.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCifNif.Location = New System.Drawing.Point(1391, 86)
        Me.txtCifNif.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCifNif.MaxLength = 10
        Me.txtCifNif.Name = "txtCifNif"
        Me.txtCifNif.Size = New System.Drawing.Size(183, 23)
        Me.txtCifNif.TabIndex = 13
        '
        'cboProvincia
        '
        Me.cboProvincia.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboProvincia.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProvincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProvincia.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProvincia.FormattingEnabled = True
        Me.cboProvincia.Location = New System.Drawing.Point(1391, 129)
        Me.cboProvincia.Margin = New System.Windows.Forms.Padding(4)
        Me.cboProvincia.Name = "cboProvincia"
        Me.cboProvincia.Size = New System.Drawing.Size(183, 25)
        Me.cboProvincia.TabIndex = 21
        '
        'txtFax
        '
        Me.txtFax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFax.Location = New System.Drawing.Point(1388, 172)
        Me.txtFax.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFax.MaxLength = 10
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(186, 23)
        Me.txtFax.TabIndex = 28
        '
        'txtCodigoPostal
        '
        Me.txtCodigoPostal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCodigoPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoPostal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCodigoPostal.Location = New System.Drawing.Point(1007, 129)
        Me.txtCodigoPostal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCodigoPostal.MaxLength = 5
        Me.txtCodigoPostal.Name = "txtCodigoPostal"
        Me.txtCodigoPostal.Size = New System.Drawing.Size(186, 23)
        Me.txtCodigoPostal.TabIndex = 18
        '
        'txtDomicilio
        '
        Me.txtDomicilio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDomicilio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDomicilio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDomicilio.Location = New System.Drawing.Point(199, 129)
        Me.txtDomicilio.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDomicilio.MaxLength = 35
        Me.txtDomicilio.Name = "txtDomicilio"
        Me.txtDomicilio.Size = New System.Drawing.Size(598, 23)
        Me.txtDomicilio.TabIndex = 16
        '
        'txtApellido2
        '
        Me.txtApellido2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtApellido2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtApellido2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtApellido2.Location = New System.Drawing.Point(1008, 86)
        Me.txtApellido2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtApellido2.MaxLength = 35
        Me.txtApellido2.Name = "txtApellido2"
        Me.txtApellido2.Size = New System.Drawing.Size(186, 23)
        Me.txtApellido2.TabIndex = 10
        '
        'txtDenominacion
        '
        Me.txtDenominacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDenominacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDenominacion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDenominacion.Location = New System.Drawing.Point(199, 86)
        Me.txtDenominacion.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDenominacion.MaxLength = 60
        Me.txtDenominacion.Name = "txtDenominacion"
        Me.txtDenominacion.Size = New System.Drawing.Size(995, 23)
        Me.txtDenominacion.TabIndex = 4
        '
        'lblApellido2
        '
        Me.lblApellido2.AutoSize = True
        Me.lblApellido2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApellido2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblApellido2.Location = New System.Drawing.Point(832, 86)
        Me.lblApellido2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblApellido2.Name = "lblApellido2"
        Me.lblApellido2.Size = New System.Drawing.Size(66, 17)
        Me.lblApellido2.TabIndex = 9
        Me.lblApellido2.Text = "Apellido2"
        '
        'lblApellido1
        '
        Me.lblApellido1.AutoSize = True
        Me.lblApellido1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApellido1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblApellido1.Location = New System.Drawing.Point(453, 86)
        Me.lblApellido1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblApellido1.Name = "lblApellido1"
        Me.lblApellido1.Size = New System.Drawing.Size(66, 17)
        Me.lblApellido1.TabIndex = 7
        Me.lblApellido1.Text = "Apellido1"
        '
        'lblNombre
        '
        Me.lblNombre.AutoSize = True
        Me.lblNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombre.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblNombre.Location = New System.Drawing.Point(29, 86)
        Me.lblNombre.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(58, 17)
        Me.lblNombre.TabIndex = 3
        Me.lblNombre.Text = "Nombre"
        '
        'lblDenominacion
        '
        Me.lblDenominacion.AutoSize = True
        Me.lblDenominacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenominacion.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDenominacion.Location = New System.Drawing.Point(29, 86)
        Me.lblDenominacion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDenominacion.Name = "lblDenominacion"
        Me.lblDenominacion.Size = New System.Drawing.Size(98, 17)
        Me.lblDenominacion.TabIndex = 0
        Me.lblDenominacion.Text = "Denominacion"
        '
        'lblDomicilio
        '
        Me.lblDomicilio.AutoSize = True
        Me.lblDomicilio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDomicilio.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDomicilio.Location = New System.Drawing.Point(29, 129)
        Me.lblDomicilio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDomicilio.Name = "lblDomicilio"
        Me.lblDomicilio.Size = New System.Drawing.Size(64, 17)
        Me.lblDomicilio.TabIndex = 14
        Me.lblDomicilio.Text = "Domicilio"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1355, 129)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 20)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "(*)"
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(167, 129)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 20)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "(*)"
        Me.Label3.Visible = False
        '
        'lblIndicadorObligatorio
        '
        Me.lblIndicadorObligatorio.AutoSize = True
        Me.lblIndicadorObligatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndicadorObligatorio.Location = New System.Drawing.Point(167, 86)
        Me.lblIndicadorObligatorio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblIndicadorObligatorio.Name = "lblIndicadorObligatorio"
        Me.lblIndicadorObligatorio.Size = New System.Drawing.Size(27, 20)
        Me.lblIndicadorObligatorio.TabIndex = 6
        Me.lblIndicadorObligatorio.Text = "(*)"
        Me.lblIndicadorObligatorio.Visible = False
        '
        'lblNif
        '
        Me.lblNif.AutoSize = True
        Me.lblNif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNif.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblNif.Location = New System.Drawing.Point(1244, 86)
        Me.lblNif.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNif.Name = "lblNif"
        Me.lblNif.Size = New System.Drawing.Size(41, 17)
        Me.lblNif.TabIndex = 35
        Me.lblNif.Text = "CifNif"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(1355, 87)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "(*)"
        Me.Label2.Visible = False
        '
        'lblCodigoPostal
        '
        Me.lblCodigoPostal.AutoSize = True
        Me.lblCodigoPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoPostal.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblCodigoPostal.Location = New System.Drawing.Point(834, 129)
        Me.lblCodigoPostal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCodigoPostal.Name = "lblCodigoPostal"
        Me.lblCodigoPostal.Size = New System.Drawing.Size(91, 17)
        Me.lblCodigoPostal.TabIndex = 17
        Me.lblCodigoPostal.Text = "CodigoPostal"
        '
        'lblCif
        '
        Me.lblCif.AutoSize = True
        Me.lblCif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCif.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblCif.Location = New System.Drawing.Point(1244, 86)
        Me.lblCif.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCif.Name = "lblCif"
        Me.lblCif.Size = New System.Drawing.Size(41, 17)
        Me.lblCif.TabIndex = 11
        Me.lblCif.Text = "CifNif"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(167, 172)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(27, 20)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "(*)"
        Me.Label13.Visible = False
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFax.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFax.Location = New System.Drawing.Point(1244, 172)
        Me.lblFax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(30, 17)
        Me.lblFax.TabIndex = 27
        Me.lblFax.Text = "Fax"
        '
        'lblCiudad
        '
        Me.lblCiudad.AutoSize = True
        Me.lblCiudad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCiudad.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblCiudad.Location = New System.Drawing.Point(29, 172)
        Me.lblCiudad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCiudad.Name = "lblCiudad"
        Me.lblCiudad.Size = New System.Drawing.Size(67, 17)
        Me.lblCiudad.TabIndex = 22
        Me.lblCiudad.Text = "Municipio"
        '
        'lblTotalLibros
        '
        Me.lblTotalLibros.AutoSize = True
        Me.lblTotalLibros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalLibros.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTotalLibros.Location = New System.Drawing.Point(453, 215)
        Me.lblTotalLibros.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTotalLibros.Name = "lblTotalLibros"
        Me.lblTotalLibros.Size = New System.Drawing.Size(79, 17)
        Me.lblTotalLibros.TabIndex = 32
        Me.lblTotalLibros.Text = "TotalLibros"
        '
        'lblTelefono
        '
        Me.lblTelefono.AutoSize = True
        Me.lblTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefono.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTelefono.Location = New System.Drawing.Point(832, 174)
        Me.lblTelefono.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTelefono.Name = "lblTelefono"
        Me.lblTelefono.Size = New System.Drawing.Size(64, 17)
        Me.lblTelefono.TabIndex = 25
        Me.lblTelefono.Text = "Telefono"
        '
        'lblFechaSolicitud
        '
        Me.lblFechaSolicitud.AutoSize = True
        Me.lblFechaSolicitud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaSolicitud.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFechaSolicitud.Location = New System.Drawing.Point(29, 215)
        Me.lblFechaSolicitud.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFechaSolicitud.Name = "lblFechaSolicitud"
        Me.lblFechaSolicitud.Size = New System.Drawing.Size(100, 17)
        Me.lblFechaSolicitud.TabIndex = 29
        Me.lblFechaSolicitud.Text = "FechaSolicitud"
        '
        'lblProvincia
        '
        Me.lblProvincia.AutoSize = True
        Me.lblProvincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProvincia.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblProvincia.Location = New System.Drawing.Point(1244, 129)
        Me.lblProvincia.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProvincia.Name = "lblProvincia"
        Me.lblProvincia.Size = New System.Drawing.Size(66, 17)
        Me.lblProvincia.TabIndex = 19
        Me.lblProvincia.Text = "Provincia"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(803, 86)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "(*)"
        Me.Label1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Logo_REG
        Me.PictureBox1.Location = New System.Drawing.Point(35, 16)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(319, 146)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 172
        Me.PictureBox1.TabStop = False
        '
        'cboRegistroMercantil
        '
        Me.cboRegistroMercantil.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboRegistroMercantil.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboRegistroMercantil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRegistroMercantil.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRegistroMercantil.FormattingEnabled = True
        Me.cboRegistroMercantil.Location = New System.Drawing.Point(839, 86)
        Me.cboRegistroMercantil.Margin = New System.Windows.Forms.Padding(4)
        Me.cboRegistroMercantil.Name = "cboRegistroMercantil"
        Me.cboRegistroMercantil.Size = New System.Drawing.Size(461, 25)
        Me.cboRegistroMercantil.TabIndex = 3
        '
        'lblRegistroMercantil
        '
        Me.lblRegistroMercantil.AutoSize = True
        Me.lblRegistroMercantil.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistroMercantil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegistroMercantil.Location = New System.Drawing.Point(392, 86)
        Me.lblRegistroMercantil.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRegistroMercantil.Name = "lblRegistroMercantil"
        Me.lblRegistroMercantil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRegistroMercantil.Size = New System.Drawing.Size(318, 20)
        Me.lblRegistroMercantil.TabIndex = 1
        Me.lblRegistroMercantil.Text = "EN EL REGISTRO MERCANTIL DE :"
        Me.lblRegistroMercantil.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(392, 46)
        Me.lblTitulo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitulo.Size = New System.Drawing.Size(74, 20)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "TITULO"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ErrorProvider2
        '
        Me.ErrorProvider2.ContainerControl = Me
        Me.ErrorProvider2.Icon = CType(resources.GetObject("ErrorProvider2.Icon"), System.Drawing.Icon)
        '
        'frmEntradaDatos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1639, 793)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbxPresentante)
        Me.Controls.Add(Me.gbxEntidadEmpresario)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cboRegistroMercantil)
        Me.Controls.Add(Me.lblRegistroMercantil)
        Me.Controls.Add(Me.lblTitulo)
        Me.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimizeBox = False
        Me.Name = "frmEntradaDatos"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gbxPresentante.ResumeLayout(False)
        Me.gbxPresentante.PerformLayout()
        Me.gbxEntidadEmpresario.ResumeLayout(False)
        Me.gbxEntidadEmpresario.PerformLayout()
        Me.gbxDatosRegistrales.ResumeLayout(False)
        Me.gbxDatosRegistrales.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents lblRegistroMercantil As System.Windows.Forms.Label
    Friend WithEvents cboRegistroMercantil As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbxEntidadEmpresario As System.Windows.Forms.GroupBox
    Friend WithEvents gbxDatosRegistrales As System.Windows.Forms.GroupBox
    Friend WithEvents txtTipoRegistroPublico As System.Windows.Forms.TextBox
    Friend WithEvents lblDatosRegistralesTomo As System.Windows.Forms.Label
    Friend WithEvents txtDatosRegistralesTomo As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoRegistroPublico As System.Windows.Forms.Label
    Friend WithEvents lblDatosRegistralesFolio As System.Windows.Forms.Label
    Friend WithEvents txtDatosRegistralesOtros As System.Windows.Forms.TextBox
    Friend WithEvents txtDatosRegistralesFolio As System.Windows.Forms.TextBox
    Friend WithEvents lblDatosRegistralesHoja As System.Windows.Forms.Label
    Friend WithEvents lblDatosRegistralesOtros As System.Windows.Forms.Label
    Friend WithEvents txtDatosRegistralesHoja As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblIndicadorObligatorio As System.Windows.Forms.Label
    Friend WithEvents txtTelefono As System.Windows.Forms.TextBox
    Friend WithEvents txtCifNif As System.Windows.Forms.TextBox
    Friend WithEvents cboProvincia As System.Windows.Forms.ComboBox
    Friend WithEvents lblApellido2 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtCodigoPostal As System.Windows.Forms.TextBox
    Friend WithEvents txtDomicilio As System.Windows.Forms.TextBox
    Friend WithEvents txtApellido2 As System.Windows.Forms.TextBox
    Friend WithEvents txtApellido1 As System.Windows.Forms.TextBox
    Friend WithEvents lblCodigoPostal As System.Windows.Forms.Label
    Friend WithEvents lblTelefono As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblProvincia As System.Windows.Forms.Label
    Friend WithEvents lblCiudad As System.Windows.Forms.Label
    Friend WithEvents lblDomicilio As System.Windows.Forms.Label
    Friend WithEvents lblCif As System.Windows.Forms.Label
    Friend WithEvents lblApellido1 As System.Windows.Forms.Label
    Friend WithEvents lblDenominacion As System.Windows.Forms.Label
    Friend WithEvents txtDenominacion As System.Windows.Forms.TextBox
    Friend WithEvents gbxPresentante As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFechaSolicitud As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblTotalLibros As System.Windows.Forms.Label
    Friend WithEvents txtLibrosPresentados As System.Windows.Forms.TextBox
    Friend WithEvents lblFechaSolicitud As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboTipoPersona As System.Windows.Forms.ComboBox
    Friend WithEvents lblPresentanteEmail As System.Windows.Forms.Label
    Friend WithEvents txtPresentanteEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtPresentanteNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblPresentanteNombre As System.Windows.Forms.Label
    Friend WithEvents txtPresentanteTelefono As System.Windows.Forms.TextBox
    Friend WithEvents txtPresentanteNif As System.Windows.Forms.TextBox
    Friend WithEvents cboPresentanteProvincia As System.Windows.Forms.ComboBox
    Friend WithEvents lblPresentanteApellido2 As System.Windows.Forms.Label
    Friend WithEvents txtPresentanteFax As System.Windows.Forms.TextBox
    Friend WithEvents txtPresentanteCodigoPostal As System.Windows.Forms.TextBox
    Friend WithEvents txtPresentanteDomicilio As System.Windows.Forms.TextBox
    Friend WithEvents txtPresentanteApellido2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPresentanteApellido1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPresentanteCodigoPostal As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteTelefono As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteFax As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteProvincia As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteCiudad As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteDomicilio As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteNif As System.Windows.Forms.Label
End Class
