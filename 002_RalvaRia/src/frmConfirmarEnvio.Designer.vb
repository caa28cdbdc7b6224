<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfirmarEnvio
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfirmarEnvio))
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.lblDatosFacturacion = New System.Windows.Forms.Label()
        Me.grpDatosSolicitud = New System.Windows.Forms.GroupBox()
        Me.txtCifSociedad = New System.Windows.Forms.TextBox()
        Me.lblCifSociedad = New System.Windows.Forms.Label()
        Me.txtDenominacionSocial = New System.Windows.Forms.TextBox()
        Me.lblDenominacionSocial = New System.Windows.Forms.Label()
        Me.txtCodigoRegistro = New System.Windows.Forms.TextBox()
        Me.lblCodigoRegistro = New System.Windows.Forms.Label()
        Me.txtTipoSolicitud = New System.Windows.Forms.TextBox()
        Me.lblTipoSolicitud = New System.Windows.Forms.Label()
        Me.txtIdTramite = New System.Windows.Forms.TextBox()
        Me.lblIdTramite = New System.Windows.Forms.Label()
        Me.grpSeleccionarDatos = New System.Windows.Forms.GroupBox()
        Me.txtDatosFacturacion = New System.Windows.Forms.TextBox()
        Me.lblSolicitaRetencion = New System.Windows.Forms.Label()
        Me.cboPresentante = New System.Windows.Forms.ComboBox()
        Me.cboSolicitaRetencion = New System.Windows.Forms.ComboBox()
        Me.lblPresentante = New System.Windows.Forms.Label()
        Me.grpPresentantePendiente = New System.Windows.Forms.GroupBox()
        Me.lblPresentanteJuridicaDenominacion = New System.Windows.Forms.Label()
        Me.lblPresentanteCorreoElectronico = New System.Windows.Forms.Label()
        Me.txtPresentanteJuridicaDenominacion = New System.Windows.Forms.TextBox()
        Me.txtPresentanteCorreoElectronico = New System.Windows.Forms.TextBox()
        Me.lblPresentanteFisicaApellidos = New System.Windows.Forms.Label()
        Me.txtPresentanteFisicaApellidos = New System.Windows.Forms.TextBox()
        Me.lblPresentanteFisicaNombre = New System.Windows.Forms.Label()
        Me.txtPresentanteFisicaNombre = New System.Windows.Forms.TextBox()
        Me.grpFirma = New System.Windows.Forms.GroupBox()
        Me.txtFirmaMensaje = New System.Windows.Forms.TextBox()
        Me.lblFirmaMensaje = New System.Windows.Forms.Label()
        Me.txtFirmaFicheros = New System.Windows.Forms.TextBox()
        Me.lblFirmaFicheros = New System.Windows.Forms.Label()
        Me.lblSoloUnCertificado = New System.Windows.Forms.Label()
        Me.lblgrpFimaSoloUnCertificado = New System.Windows.Forms.Label()
        Me.pnlBotones = New System.Windows.Forms.Panel()
        Me.grpDatosSolicitud.SuspendLayout()
        Me.grpSeleccionarDatos.SuspendLayout()
        Me.grpPresentantePendiente.SuspendLayout()
        Me.grpFirma.SuspendLayout()
        Me.pnlBotones.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(13, 0)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 33)
        Me.btnAceptar.TabIndex = 3
        Me.btnAceptar.Text = "Acept"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(561, 0)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 33)
        Me.btnCancelar.TabIndex = 4
        Me.btnCancelar.Text = "Cancel"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'lblDatosFacturacion
        '
        Me.lblDatosFacturacion.AutoSize = True
        Me.lblDatosFacturacion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatosFacturacion.Location = New System.Drawing.Point(11, 49)
        Me.lblDatosFacturacion.Name = "lblDatosFacturacion"
        Me.lblDatosFacturacion.Size = New System.Drawing.Size(39, 13)
        Me.lblDatosFacturacion.TabIndex = 3
        Me.lblDatosFacturacion.Text = "Label1"
        '
        'grpDatosSolicitud
        '
        Me.grpDatosSolicitud.Controls.Add(Me.txtCifSociedad)
        Me.grpDatosSolicitud.Controls.Add(Me.lblCifSociedad)
        Me.grpDatosSolicitud.Controls.Add(Me.txtDenominacionSocial)
        Me.grpDatosSolicitud.Controls.Add(Me.lblDenominacionSocial)
        Me.grpDatosSolicitud.Controls.Add(Me.txtCodigoRegistro)
        Me.grpDatosSolicitud.Controls.Add(Me.lblCodigoRegistro)
        Me.grpDatosSolicitud.Controls.Add(Me.txtTipoSolicitud)
        Me.grpDatosSolicitud.Controls.Add(Me.lblTipoSolicitud)
        Me.grpDatosSolicitud.Controls.Add(Me.txtIdTramite)
        Me.grpDatosSolicitud.Controls.Add(Me.lblIdTramite)
        Me.grpDatosSolicitud.ForeColor = System.Drawing.Color.Maroon
        Me.grpDatosSolicitud.Location = New System.Drawing.Point(12, 12)
        Me.grpDatosSolicitud.Name = "grpDatosSolicitud"
        Me.grpDatosSolicitud.Size = New System.Drawing.Size(647, 78)
        Me.grpDatosSolicitud.TabIndex = 0
        Me.grpDatosSolicitud.TabStop = False
        Me.grpDatosSolicitud.Text = "Soli"
        '
        'txtCifSociedad
        '
        Me.txtCifSociedad.Location = New System.Drawing.Point(551, 49)
        Me.txtCifSociedad.Name = "txtCifSociedad"
        Me.txtCifSociedad.ReadOnly = True
        Me.txtCifSociedad.Size = New System.Drawing.Size(84, 20)
        Me.txtCifSociedad.TabIndex = 24
        Me.txtCifSociedad.TabStop = False
        '
        'lblCifSociedad
        '
        Me.lblCifSociedad.AutoSize = True
        Me.lblCifSociedad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCifSociedad.Location = New System.Drawing.Point(522, 52)
        Me.lblCifSociedad.Name = "lblCifSociedad"
        Me.lblCifSociedad.Size = New System.Drawing.Size(23, 13)
        Me.lblCifSociedad.TabIndex = 25
        Me.lblCifSociedad.Text = "CIF"
        Me.lblCifSociedad.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDenominacionSocial
        '
        Me.txtDenominacionSocial.Location = New System.Drawing.Point(108, 49)
        Me.txtDenominacionSocial.Name = "txtDenominacionSocial"
        Me.txtDenominacionSocial.ReadOnly = True
        Me.txtDenominacionSocial.Size = New System.Drawing.Size(408, 20)
        Me.txtDenominacionSocial.TabIndex = 22
        Me.txtDenominacionSocial.TabStop = False
        '
        'lblDenominacionSocial
        '
        Me.lblDenominacionSocial.AutoSize = True
        Me.lblDenominacionSocial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDenominacionSocial.Location = New System.Drawing.Point(11, 52)
        Me.lblDenominacionSocial.Name = "lblDenominacionSocial"
        Me.lblDenominacionSocial.Size = New System.Drawing.Size(39, 13)
        Me.lblDenominacionSocial.TabIndex = 23
        Me.lblDenominacionSocial.Text = "Label1"
        '
        'txtCodigoRegistro
        '
        Me.txtCodigoRegistro.Location = New System.Drawing.Point(421, 23)
        Me.txtCodigoRegistro.Name = "txtCodigoRegistro"
        Me.txtCodigoRegistro.ReadOnly = True
        Me.txtCodigoRegistro.Size = New System.Drawing.Size(54, 20)
        Me.txtCodigoRegistro.TabIndex = 20
        Me.txtCodigoRegistro.TabStop = False
        '
        'lblCodigoRegistro
        '
        Me.lblCodigoRegistro.AutoSize = True
        Me.lblCodigoRegistro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoRegistro.Location = New System.Drawing.Point(333, 26)
        Me.lblCodigoRegistro.Name = "lblCodigoRegistro"
        Me.lblCodigoRegistro.Size = New System.Drawing.Size(82, 13)
        Me.lblCodigoRegistro.TabIndex = 21
        Me.lblCodigoRegistro.Text = "Código Registro"
        Me.lblCodigoRegistro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTipoSolicitud
        '
        Me.txtTipoSolicitud.Location = New System.Drawing.Point(108, 23)
        Me.txtTipoSolicitud.Name = "txtTipoSolicitud"
        Me.txtTipoSolicitud.ReadOnly = True
        Me.txtTipoSolicitud.Size = New System.Drawing.Size(147, 20)
        Me.txtTipoSolicitud.TabIndex = 18
        Me.txtTipoSolicitud.TabStop = False
        '
        'lblTipoSolicitud
        '
        Me.lblTipoSolicitud.AutoSize = True
        Me.lblTipoSolicitud.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoSolicitud.Location = New System.Drawing.Point(11, 26)
        Me.lblTipoSolicitud.Name = "lblTipoSolicitud"
        Me.lblTipoSolicitud.Size = New System.Drawing.Size(38, 13)
        Me.lblTipoSolicitud.TabIndex = 19
        Me.lblTipoSolicitud.Text = "Tip sol"
        '
        'txtIdTramite
        '
        Me.txtIdTramite.Location = New System.Drawing.Point(552, 23)
        Me.txtIdTramite.Name = "txtIdTramite"
        Me.txtIdTramite.ReadOnly = True
        Me.txtIdTramite.Size = New System.Drawing.Size(84, 20)
        Me.txtIdTramite.TabIndex = 16
        Me.txtIdTramite.TabStop = False
        '
        'lblIdTramite
        '
        Me.lblIdTramite.AutoSize = True
        Me.lblIdTramite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdTramite.Location = New System.Drawing.Point(481, 26)
        Me.lblIdTramite.Name = "lblIdTramite"
        Me.lblIdTramite.Size = New System.Drawing.Size(65, 13)
        Me.lblIdTramite.TabIndex = 17
        Me.lblIdTramite.Text = "Identificador"
        Me.lblIdTramite.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpSeleccionarDatos
        '
        Me.grpSeleccionarDatos.Controls.Add(Me.txtDatosFacturacion)
        Me.grpSeleccionarDatos.Controls.Add(Me.lblSolicitaRetencion)
        Me.grpSeleccionarDatos.Controls.Add(Me.cboPresentante)
        Me.grpSeleccionarDatos.Controls.Add(Me.cboSolicitaRetencion)
        Me.grpSeleccionarDatos.Controls.Add(Me.lblPresentante)
        Me.grpSeleccionarDatos.Controls.Add(Me.lblDatosFacturacion)
        Me.grpSeleccionarDatos.ForeColor = System.Drawing.Color.Maroon
        Me.grpSeleccionarDatos.Location = New System.Drawing.Point(12, 177)
        Me.grpSeleccionarDatos.Name = "grpSeleccionarDatos"
        Me.grpSeleccionarDatos.Size = New System.Drawing.Size(647, 102)
        Me.grpSeleccionarDatos.TabIndex = 2
        Me.grpSeleccionarDatos.TabStop = False
        Me.grpSeleccionarDatos.Text = "Presen y Factu"
        '
        'txtDatosFacturacion
        '
        Me.txtDatosFacturacion.Location = New System.Drawing.Point(107, 46)
        Me.txtDatosFacturacion.Name = "txtDatosFacturacion"
        Me.txtDatosFacturacion.ReadOnly = True
        Me.txtDatosFacturacion.Size = New System.Drawing.Size(529, 20)
        Me.txtDatosFacturacion.TabIndex = 7
        Me.txtDatosFacturacion.TabStop = False
        '
        'lblSolicitaRetencion
        '
        Me.lblSolicitaRetencion.AutoSize = True
        Me.lblSolicitaRetencion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSolicitaRetencion.Location = New System.Drawing.Point(10, 76)
        Me.lblSolicitaRetencion.Name = "lblSolicitaRetencion"
        Me.lblSolicitaRetencion.Size = New System.Drawing.Size(88, 13)
        Me.lblSolicitaRetencion.TabIndex = 5
        Me.lblSolicitaRetencion.Text = "Solicita retención"
        '
        'cboPresentante
        '
        Me.cboPresentante.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPresentante.FormattingEnabled = True
        Me.cboPresentante.Location = New System.Drawing.Point(108, 19)
        Me.cboPresentante.Name = "cboPresentante"
        Me.cboPresentante.Size = New System.Drawing.Size(528, 21)
        Me.cboPresentante.TabIndex = 1
        '
        'cboSolicitaRetencion
        '
        Me.cboSolicitaRetencion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboSolicitaRetencion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSolicitaRetencion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSolicitaRetencion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSolicitaRetencion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSolicitaRetencion.FormattingEnabled = True
        Me.cboSolicitaRetencion.Location = New System.Drawing.Point(108, 73)
        Me.cboSolicitaRetencion.Name = "cboSolicitaRetencion"
        Me.cboSolicitaRetencion.Size = New System.Drawing.Size(44, 21)
        Me.cboSolicitaRetencion.TabIndex = 6
        '
        'lblPresentante
        '
        Me.lblPresentante.AutoSize = True
        Me.lblPresentante.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPresentante.Location = New System.Drawing.Point(11, 27)
        Me.lblPresentante.Name = "lblPresentante"
        Me.lblPresentante.Size = New System.Drawing.Size(39, 13)
        Me.lblPresentante.TabIndex = 0
        Me.lblPresentante.Text = "Label1"
        '
        'grpPresentantePendiente
        '
        Me.grpPresentantePendiente.Controls.Add(Me.lblPresentanteJuridicaDenominacion)
        Me.grpPresentantePendiente.Controls.Add(Me.lblPresentanteCorreoElectronico)
        Me.grpPresentantePendiente.Controls.Add(Me.txtPresentanteJuridicaDenominacion)
        Me.grpPresentantePendiente.Controls.Add(Me.txtPresentanteCorreoElectronico)
        Me.grpPresentantePendiente.Controls.Add(Me.lblPresentanteFisicaApellidos)
        Me.grpPresentantePendiente.Controls.Add(Me.txtPresentanteFisicaApellidos)
        Me.grpPresentantePendiente.Controls.Add(Me.lblPresentanteFisicaNombre)
        Me.grpPresentantePendiente.Controls.Add(Me.txtPresentanteFisicaNombre)
        Me.grpPresentantePendiente.ForeColor = System.Drawing.Color.Maroon
        Me.grpPresentantePendiente.Location = New System.Drawing.Point(12, 285)
        Me.grpPresentantePendiente.Name = "grpPresentantePendiente"
        Me.grpPresentantePendiente.Size = New System.Drawing.Size(647, 74)
        Me.grpPresentantePendiente.TabIndex = 3
        Me.grpPresentantePendiente.TabStop = False
        Me.grpPresentantePendiente.Text = "Pre pendiente"
        '
        'lblPresentanteJuridicaDenominacion
        '
        Me.lblPresentanteJuridicaDenominacion.AutoSize = True
        Me.lblPresentanteJuridicaDenominacion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPresentanteJuridicaDenominacion.Location = New System.Drawing.Point(12, 19)
        Me.lblPresentanteJuridicaDenominacion.Name = "lblPresentanteJuridicaDenominacion"
        Me.lblPresentanteJuridicaDenominacion.Size = New System.Drawing.Size(29, 13)
        Me.lblPresentanteJuridicaDenominacion.TabIndex = 6
        Me.lblPresentanteJuridicaDenominacion.Text = "Nom"
        '
        'lblPresentanteCorreoElectronico
        '
        Me.lblPresentanteCorreoElectronico.AutoSize = True
        Me.lblPresentanteCorreoElectronico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPresentanteCorreoElectronico.Location = New System.Drawing.Point(12, 45)
        Me.lblPresentanteCorreoElectronico.Name = "lblPresentanteCorreoElectronico"
        Me.lblPresentanteCorreoElectronico.Size = New System.Drawing.Size(93, 13)
        Me.lblPresentanteCorreoElectronico.TabIndex = 5
        Me.lblPresentanteCorreoElectronico.Text = "Correo electrónico"
        '
        'txtPresentanteJuridicaDenominacion
        '
        Me.txtPresentanteJuridicaDenominacion.Location = New System.Drawing.Point(107, 16)
        Me.txtPresentanteJuridicaDenominacion.Name = "txtPresentanteJuridicaDenominacion"
        Me.txtPresentanteJuridicaDenominacion.Size = New System.Drawing.Size(528, 20)
        Me.txtPresentanteJuridicaDenominacion.TabIndex = 0
        '
        'txtPresentanteCorreoElectronico
        '
        Me.txtPresentanteCorreoElectronico.Location = New System.Drawing.Point(108, 42)
        Me.txtPresentanteCorreoElectronico.Name = "txtPresentanteCorreoElectronico"
        Me.txtPresentanteCorreoElectronico.Size = New System.Drawing.Size(408, 20)
        Me.txtPresentanteCorreoElectronico.TabIndex = 4
        '
        'lblPresentanteFisicaApellidos
        '
        Me.lblPresentanteFisicaApellidos.AutoSize = True
        Me.lblPresentanteFisicaApellidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPresentanteFisicaApellidos.Location = New System.Drawing.Point(287, 19)
        Me.lblPresentanteFisicaApellidos.Name = "lblPresentanteFisicaApellidos"
        Me.lblPresentanteFisicaApellidos.Size = New System.Drawing.Size(26, 13)
        Me.lblPresentanteFisicaApellidos.TabIndex = 3
        Me.lblPresentanteFisicaApellidos.Text = "Ape"
        '
        'txtPresentanteFisicaApellidos
        '
        Me.txtPresentanteFisicaApellidos.Location = New System.Drawing.Point(349, 16)
        Me.txtPresentanteFisicaApellidos.Name = "txtPresentanteFisicaApellidos"
        Me.txtPresentanteFisicaApellidos.Size = New System.Drawing.Size(286, 20)
        Me.txtPresentanteFisicaApellidos.TabIndex = 2
        '
        'lblPresentanteFisicaNombre
        '
        Me.lblPresentanteFisicaNombre.AutoSize = True
        Me.lblPresentanteFisicaNombre.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPresentanteFisicaNombre.Location = New System.Drawing.Point(12, 19)
        Me.lblPresentanteFisicaNombre.Name = "lblPresentanteFisicaNombre"
        Me.lblPresentanteFisicaNombre.Size = New System.Drawing.Size(29, 13)
        Me.lblPresentanteFisicaNombre.TabIndex = 1
        Me.lblPresentanteFisicaNombre.Text = "Nom"
        '
        'txtPresentanteFisicaNombre
        '
        Me.txtPresentanteFisicaNombre.Location = New System.Drawing.Point(108, 16)
        Me.txtPresentanteFisicaNombre.Name = "txtPresentanteFisicaNombre"
        Me.txtPresentanteFisicaNombre.Size = New System.Drawing.Size(130, 20)
        Me.txtPresentanteFisicaNombre.TabIndex = 0
        '
        'grpFirma
        '
        Me.grpFirma.Controls.Add(Me.txtFirmaMensaje)
        Me.grpFirma.Controls.Add(Me.lblFirmaMensaje)
        Me.grpFirma.Controls.Add(Me.txtFirmaFicheros)
        Me.grpFirma.Controls.Add(Me.lblFirmaFicheros)
        Me.grpFirma.ForeColor = System.Drawing.Color.Maroon
        Me.grpFirma.Location = New System.Drawing.Point(12, 96)
        Me.grpFirma.Name = "grpFirma"
        Me.grpFirma.Size = New System.Drawing.Size(647, 75)
        Me.grpFirma.TabIndex = 1
        Me.grpFirma.TabStop = False
        Me.grpFirma.Text = "Fir"
        '
        'txtFirmaMensaje
        '
        Me.txtFirmaMensaje.Location = New System.Drawing.Point(108, 45)
        Me.txtFirmaMensaje.Name = "txtFirmaMensaje"
        Me.txtFirmaMensaje.ReadOnly = True
        Me.txtFirmaMensaje.Size = New System.Drawing.Size(527, 20)
        Me.txtFirmaMensaje.TabIndex = 19
        Me.txtFirmaMensaje.TabStop = False
        '
        'lblFirmaMensaje
        '
        Me.lblFirmaMensaje.AutoSize = True
        Me.lblFirmaMensaje.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirmaMensaje.Location = New System.Drawing.Point(11, 48)
        Me.lblFirmaMensaje.Name = "lblFirmaMensaje"
        Me.lblFirmaMensaje.Size = New System.Drawing.Size(39, 13)
        Me.lblFirmaMensaje.TabIndex = 18
        Me.lblFirmaMensaje.Text = "Label2"
        '
        'txtFirmaFicheros
        '
        Me.txtFirmaFicheros.Location = New System.Drawing.Point(108, 19)
        Me.txtFirmaFicheros.Name = "txtFirmaFicheros"
        Me.txtFirmaFicheros.ReadOnly = True
        Me.txtFirmaFicheros.Size = New System.Drawing.Size(527, 20)
        Me.txtFirmaFicheros.TabIndex = 17
        Me.txtFirmaFicheros.TabStop = False
        '
        'lblFirmaFicheros
        '
        Me.lblFirmaFicheros.AutoSize = True
        Me.lblFirmaFicheros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirmaFicheros.Location = New System.Drawing.Point(11, 22)
        Me.lblFirmaFicheros.Name = "lblFirmaFicheros"
        Me.lblFirmaFicheros.Size = New System.Drawing.Size(39, 13)
        Me.lblFirmaFicheros.TabIndex = 16
        Me.lblFirmaFicheros.Text = "Label2"
        '
        'lblSoloUnCertificado
        '
        Me.lblSoloUnCertificado.AutoSize = True
        Me.lblSoloUnCertificado.Location = New System.Drawing.Point(295, 385)
        Me.lblSoloUnCertificado.Name = "lblSoloUnCertificado"
        Me.lblSoloUnCertificado.Size = New System.Drawing.Size(39, 13)
        Me.lblSoloUnCertificado.TabIndex = 19
        Me.lblSoloUnCertificado.Text = "Label1"
        Me.lblSoloUnCertificado.Visible = False
        '
        'lblgrpFimaSoloUnCertificado
        '
        Me.lblgrpFimaSoloUnCertificado.AutoSize = True
        Me.lblgrpFimaSoloUnCertificado.Location = New System.Drawing.Point(358, 385)
        Me.lblgrpFimaSoloUnCertificado.Name = "lblgrpFimaSoloUnCertificado"
        Me.lblgrpFimaSoloUnCertificado.Size = New System.Drawing.Size(39, 13)
        Me.lblgrpFimaSoloUnCertificado.TabIndex = 20
        Me.lblgrpFimaSoloUnCertificado.Text = "Label1"
        Me.lblgrpFimaSoloUnCertificado.Visible = False
        '
        'pnlBotones
        '
        Me.pnlBotones.Controls.Add(Me.btnAceptar)
        Me.pnlBotones.Controls.Add(Me.btnCancelar)
        Me.pnlBotones.Location = New System.Drawing.Point(12, 365)
        Me.pnlBotones.Name = "pnlBotones"
        Me.pnlBotones.Size = New System.Drawing.Size(647, 33)
        Me.pnlBotones.TabIndex = 4
        '
        'frmConfirmarEnvio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(670, 401)
        Me.Controls.Add(Me.pnlBotones)
        Me.Controls.Add(Me.grpPresentantePendiente)
        Me.Controls.Add(Me.lblgrpFimaSoloUnCertificado)
        Me.Controls.Add(Me.lblSoloUnCertificado)
        Me.Controls.Add(Me.grpFirma)
        Me.Controls.Add(Me.grpSeleccionarDatos)
        Me.Controls.Add(Me.grpDatosSolicitud)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfirmarEnvio"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConfirmarEnvío"
        Me.grpDatosSolicitud.ResumeLayout(False)
        Me.grpDatosSolicitud.PerformLayout()
        Me.grpSeleccionarDatos.ResumeLayout(False)
        Me.grpSeleccionarDatos.PerformLayout()
        Me.grpPresentantePendiente.ResumeLayout(False)
        Me.grpPresentantePendiente.PerformLayout()
        Me.grpFirma.ResumeLayout(False)
        Me.grpFirma.PerformLayout()
        Me.pnlBotones.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button
    Friend WithEvents lblDatosFacturacion As Label
    Friend WithEvents grpDatosSolicitud As GroupBox
    Friend WithEvents txtCodigoRegistro As TextBox
    Friend WithEvents lblCodigoRegistro As Label
    Friend WithEvents txtTipoSolicitud As TextBox
    Friend WithEvents lblTipoSolicitud As Label
    Friend WithEvents txtIdTramite As TextBox
    Friend WithEvents lblIdTramite As Label
    Friend WithEvents grpSeleccionarDatos As GroupBox
    Friend WithEvents txtCifSociedad As TextBox
    Friend WithEvents lblCifSociedad As Label
    Friend WithEvents txtDenominacionSocial As TextBox
    Friend WithEvents lblDenominacionSocial As Label
    Friend WithEvents grpFirma As GroupBox
    Friend WithEvents txtFirmaFicheros As TextBox
    Friend WithEvents lblFirmaFicheros As Label
    Friend WithEvents cboPresentante As ComboBox
    Friend WithEvents lblPresentante As Label
    Friend WithEvents txtFirmaMensaje As TextBox
    Friend WithEvents lblFirmaMensaje As Label
    Friend WithEvents lblSoloUnCertificado As Label
    Friend WithEvents lblgrpFimaSoloUnCertificado As Label
    Friend WithEvents cboSolicitaRetencion As ComboBox
    Friend WithEvents lblSolicitaRetencion As Label
    Friend WithEvents txtPresentanteJuridicaDenominacion As TextBox
    Friend WithEvents grpPresentantePendiente As GroupBox
    Friend WithEvents lblPresentanteFisicaApellidos As Label
    Friend WithEvents txtPresentanteFisicaApellidos As TextBox
    Friend WithEvents lblPresentanteFisicaNombre As Label
    Friend WithEvents txtPresentanteFisicaNombre As TextBox
    Friend WithEvents lblPresentanteCorreoElectronico As Label
    Friend WithEvents txtPresentanteCorreoElectronico As TextBox
    Friend WithEvents lblPresentanteJuridicaDenominacion As Label
    Friend WithEvents pnlBotones As Panel
    Friend WithEvents txtDatosFacturacion As TextBox
End Class
