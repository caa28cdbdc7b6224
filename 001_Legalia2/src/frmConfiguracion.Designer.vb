<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracion
    Inherits Legalia2.frmBase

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
        Me.lblIdioma = New System.Windows.Forms.Label()
        Me.cboIdioma = New System.Windows.Forms.ComboBox()
        Me.lblPathDatos = New System.Windows.Forms.Label()
        Me.txtPathDatos = New System.Windows.Forms.TextBox()
        Me.btnPathDatos = New System.Windows.Forms.Button()
        Me.lblRegistro = New System.Windows.Forms.Label()
        Me.cboRegistro = New System.Windows.Forms.ComboBox()
        Me.lblProvincia = New System.Windows.Forms.Label()
        Me.cboProvincia = New System.Windows.Forms.ComboBox()
        Me.gbxPresentante = New System.Windows.Forms.GroupBox()
        Me.lblPresentanteNombre = New System.Windows.Forms.Label()
        Me.txtPresentanteNombre = New System.Windows.Forms.TextBox()
        Me.lblPresentanteApellido1 = New System.Windows.Forms.Label()
        Me.txtPresentanteApellido1 = New System.Windows.Forms.TextBox()
        Me.lblPresentanteApellido2 = New System.Windows.Forms.Label()
        Me.txtPresentanteApellido2 = New System.Windows.Forms.TextBox()
        Me.lblPresentanteNif = New System.Windows.Forms.Label()
        Me.txtPresentanteNif = New System.Windows.Forms.TextBox()
        Me.lblPresentanteDomicilio = New System.Windows.Forms.Label()
        Me.txtPresentanteDomicilio = New System.Windows.Forms.TextBox()
        Me.lblPresentanteProvincia = New System.Windows.Forms.Label()
        Me.cboPresentanteProvincia = New System.Windows.Forms.ComboBox()
        Me.lblPresentanteCiudad = New System.Windows.Forms.Label()
        Me.cboPresentanteCiudad = New System.Windows.Forms.ComboBox()
        Me.lblPresentanteCodigoPostal = New System.Windows.Forms.Label()
        Me.txtPresentanteCodigoPostal = New System.Windows.Forms.TextBox()
        Me.lblPresentanteTelefono = New System.Windows.Forms.Label()
        Me.txtPresentanteTelefono = New System.Windows.Forms.TextBox()
        Me.lblPresentanteFax = New System.Windows.Forms.Label()
        Me.txtPresentanteFax = New System.Windows.Forms.TextBox()
        Me.lblPresentanteEmail = New System.Windows.Forms.Label()
        Me.txtPresentanteEmail = New System.Windows.Forms.TextBox()
        Me.lblPresentanteSolicitaRetencion = New System.Windows.Forms.Label()
        Me.cboPresentanteSolicitaRetencion = New System.Windows.Forms.ComboBox()
        Me.gbxImpresion = New System.Windows.Forms.GroupBox()
        Me.lblFactorResolucionX = New System.Windows.Forms.Label()
        Me.txtFactorResolucionX = New System.Windows.Forms.TextBox()
        Me.lblFactorResolucionY = New System.Windows.Forms.Label()
        Me.txtFactorResolucionY = New System.Windows.Forms.TextBox()
        Me.chkMostrarMensajeAlEncriptarEnLegalizacion = New System.Windows.Forms.CheckBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.gbxPresentante.SuspendLayout()
        Me.gbxImpresion.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblIdioma
        '
        Me.lblIdioma.AutoSize = True
        Me.lblIdioma.Location = New System.Drawing.Point(15, 18)
        Me.lblIdioma.Name = "lblIdioma"
        Me.lblIdioma.TabIndex = 0
        Me.lblIdioma.Text = "Idioma"
        '
        'cboIdioma
        '
        Me.cboIdioma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdioma.FormattingEnabled = True
        Me.cboIdioma.Location = New System.Drawing.Point(200, 15)
        Me.cboIdioma.Name = "cboIdioma"
        Me.cboIdioma.Size = New System.Drawing.Size(120, 21)
        Me.cboIdioma.TabIndex = 1
        '
        'lblPathDatos
        '
        Me.lblPathDatos.AutoSize = True
        Me.lblPathDatos.Location = New System.Drawing.Point(15, 48)
        Me.lblPathDatos.Name = "lblPathDatos"
        Me.lblPathDatos.TabIndex = 2
        Me.lblPathDatos.Text = "PathDatos"
        '
        'txtPathDatos
        '
        Me.txtPathDatos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPathDatos.Location = New System.Drawing.Point(200, 45)
        Me.txtPathDatos.Name = "txtPathDatos"
        Me.txtPathDatos.Size = New System.Drawing.Size(335, 20)
        Me.txtPathDatos.TabIndex = 3
        '
        'btnPathDatos
        '
        Me.btnPathDatos.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPathDatos.Location = New System.Drawing.Point(540, 44)
        Me.btnPathDatos.Name = "btnPathDatos"
        Me.btnPathDatos.Size = New System.Drawing.Size(30, 22)
        Me.btnPathDatos.TabIndex = 4
        Me.btnPathDatos.Text = "..."
        Me.btnPathDatos.UseVisualStyleBackColor = True
        '
        'lblRegistro
        '
        Me.lblRegistro.AutoSize = True
        Me.lblRegistro.Location = New System.Drawing.Point(15, 78)
        Me.lblRegistro.Name = "lblRegistro"
        Me.lblRegistro.TabIndex = 5
        Me.lblRegistro.Text = "Registro"
        '
        'cboRegistro
        '
        Me.cboRegistro.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboRegistro.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboRegistro.FormattingEnabled = True
        Me.cboRegistro.Location = New System.Drawing.Point(200, 75)
        Me.cboRegistro.Name = "cboRegistro"
        Me.cboRegistro.Size = New System.Drawing.Size(370, 21)
        Me.cboRegistro.TabIndex = 6
        '
        'lblProvincia
        '
        Me.lblProvincia.AutoSize = True
        Me.lblProvincia.Location = New System.Drawing.Point(15, 108)
        Me.lblProvincia.Name = "lblProvincia"
        Me.lblProvincia.TabIndex = 7
        Me.lblProvincia.Text = "Provincia"
        '
        'cboProvincia
        '
        Me.cboProvincia.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboProvincia.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProvincia.FormattingEnabled = True
        Me.cboProvincia.Location = New System.Drawing.Point(200, 105)
        Me.cboProvincia.Name = "cboProvincia"
        Me.cboProvincia.Size = New System.Drawing.Size(370, 21)
        Me.cboProvincia.TabIndex = 8
        '
        'gbxPresentante
        '
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteNombre)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteNombre)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteApellido1)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteApellido1)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteApellido2)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteApellido2)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteNif)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteNif)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteDomicilio)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteDomicilio)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteProvincia)
        Me.gbxPresentante.Controls.Add(Me.cboPresentanteProvincia)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteCiudad)
        Me.gbxPresentante.Controls.Add(Me.cboPresentanteCiudad)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteCodigoPostal)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteCodigoPostal)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteTelefono)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteTelefono)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteFax)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteFax)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteEmail)
        Me.gbxPresentante.Controls.Add(Me.txtPresentanteEmail)
        Me.gbxPresentante.Controls.Add(Me.lblPresentanteSolicitaRetencion)
        Me.gbxPresentante.Controls.Add(Me.cboPresentanteSolicitaRetencion)
        Me.gbxPresentante.Location = New System.Drawing.Point(15, 140)
        Me.gbxPresentante.Name = "gbxPresentante"
        Me.gbxPresentante.Size = New System.Drawing.Size(570, 345)
        Me.gbxPresentante.TabIndex = 9
        Me.gbxPresentante.TabStop = False
        Me.gbxPresentante.Text = "Presentante"
        '
        'lblPresentanteNombre
        '
        Me.lblPresentanteNombre.AutoSize = True
        Me.lblPresentanteNombre.Location = New System.Drawing.Point(12, 25)
        Me.lblPresentanteNombre.Name = "lblPresentanteNombre"
        Me.lblPresentanteNombre.TabIndex = 0
        Me.lblPresentanteNombre.Text = "PresentanteNombre"
        '
        'txtPresentanteNombre
        '
        Me.txtPresentanteNombre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteNombre.Location = New System.Drawing.Point(185, 22)
        Me.txtPresentanteNombre.Name = "txtPresentanteNombre"
        Me.txtPresentanteNombre.Size = New System.Drawing.Size(370, 20)
        Me.txtPresentanteNombre.TabIndex = 1
        '
        'lblPresentanteApellido1
        '
        Me.lblPresentanteApellido1.AutoSize = True
        Me.lblPresentanteApellido1.Location = New System.Drawing.Point(12, 51)
        Me.lblPresentanteApellido1.Name = "lblPresentanteApellido1"
        Me.lblPresentanteApellido1.TabIndex = 2
        Me.lblPresentanteApellido1.Text = "PresentanteApellido1"
        '
        'txtPresentanteApellido1
        '
        Me.txtPresentanteApellido1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteApellido1.Location = New System.Drawing.Point(185, 48)
        Me.txtPresentanteApellido1.Name = "txtPresentanteApellido1"
        Me.txtPresentanteApellido1.Size = New System.Drawing.Size(370, 20)
        Me.txtPresentanteApellido1.TabIndex = 3
        '
        'lblPresentanteApellido2
        '
        Me.lblPresentanteApellido2.AutoSize = True
        Me.lblPresentanteApellido2.Location = New System.Drawing.Point(12, 77)
        Me.lblPresentanteApellido2.Name = "lblPresentanteApellido2"
        Me.lblPresentanteApellido2.TabIndex = 4
        Me.lblPresentanteApellido2.Text = "PresentanteApellido2"
        '
        'txtPresentanteApellido2
        '
        Me.txtPresentanteApellido2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteApellido2.Location = New System.Drawing.Point(185, 74)
        Me.txtPresentanteApellido2.Name = "txtPresentanteApellido2"
        Me.txtPresentanteApellido2.Size = New System.Drawing.Size(370, 20)
        Me.txtPresentanteApellido2.TabIndex = 5
        '
        'lblPresentanteNif
        '
        Me.lblPresentanteNif.AutoSize = True
        Me.lblPresentanteNif.Location = New System.Drawing.Point(12, 103)
        Me.lblPresentanteNif.Name = "lblPresentanteNif"
        Me.lblPresentanteNif.TabIndex = 6
        Me.lblPresentanteNif.Text = "PresentanteNif"
        '
        'txtPresentanteNif
        '
        Me.txtPresentanteNif.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteNif.Location = New System.Drawing.Point(185, 100)
        Me.txtPresentanteNif.MaxLength = 9
        Me.txtPresentanteNif.Name = "txtPresentanteNif"
        Me.txtPresentanteNif.Size = New System.Drawing.Size(120, 20)
        Me.txtPresentanteNif.TabIndex = 7
        '
        'lblPresentanteDomicilio
        '
        Me.lblPresentanteDomicilio.AutoSize = True
        Me.lblPresentanteDomicilio.Location = New System.Drawing.Point(12, 129)
        Me.lblPresentanteDomicilio.Name = "lblPresentanteDomicilio"
        Me.lblPresentanteDomicilio.TabIndex = 8
        Me.lblPresentanteDomicilio.Text = "PresentanteDomicilio"
        '
        'txtPresentanteDomicilio
        '
        Me.txtPresentanteDomicilio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteDomicilio.Location = New System.Drawing.Point(185, 126)
        Me.txtPresentanteDomicilio.Name = "txtPresentanteDomicilio"
        Me.txtPresentanteDomicilio.Size = New System.Drawing.Size(370, 20)
        Me.txtPresentanteDomicilio.TabIndex = 9
        '
        'lblPresentanteProvincia
        '
        Me.lblPresentanteProvincia.AutoSize = True
        Me.lblPresentanteProvincia.Location = New System.Drawing.Point(12, 155)
        Me.lblPresentanteProvincia.Name = "lblPresentanteProvincia"
        Me.lblPresentanteProvincia.TabIndex = 10
        Me.lblPresentanteProvincia.Text = "PresentanteProvincia"
        '
        'cboPresentanteProvincia
        '
        Me.cboPresentanteProvincia.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboPresentanteProvincia.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPresentanteProvincia.FormattingEnabled = True
        Me.cboPresentanteProvincia.Location = New System.Drawing.Point(185, 152)
        Me.cboPresentanteProvincia.Name = "cboPresentanteProvincia"
        Me.cboPresentanteProvincia.Size = New System.Drawing.Size(370, 21)
        Me.cboPresentanteProvincia.TabIndex = 11
        '
        'lblPresentanteCiudad
        '
        Me.lblPresentanteCiudad.AutoSize = True
        Me.lblPresentanteCiudad.Location = New System.Drawing.Point(12, 181)
        Me.lblPresentanteCiudad.Name = "lblPresentanteCiudad"
        Me.lblPresentanteCiudad.TabIndex = 12
        Me.lblPresentanteCiudad.Text = "PresentanteCiudad"
        '
        'cboPresentanteCiudad
        '
        Me.cboPresentanteCiudad.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboPresentanteCiudad.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPresentanteCiudad.FormattingEnabled = True
        Me.cboPresentanteCiudad.Location = New System.Drawing.Point(185, 178)
        Me.cboPresentanteCiudad.Name = "cboPresentanteCiudad"
        Me.cboPresentanteCiudad.Size = New System.Drawing.Size(370, 21)
        Me.cboPresentanteCiudad.TabIndex = 13
        '
        'lblPresentanteCodigoPostal
        '
        Me.lblPresentanteCodigoPostal.AutoSize = True
        Me.lblPresentanteCodigoPostal.Location = New System.Drawing.Point(12, 207)
        Me.lblPresentanteCodigoPostal.Name = "lblPresentanteCodigoPostal"
        Me.lblPresentanteCodigoPostal.TabIndex = 14
        Me.lblPresentanteCodigoPostal.Text = "PresentanteCodigoPostal"
        '
        'txtPresentanteCodigoPostal
        '
        Me.txtPresentanteCodigoPostal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteCodigoPostal.Location = New System.Drawing.Point(185, 204)
        Me.txtPresentanteCodigoPostal.MaxLength = 5
        Me.txtPresentanteCodigoPostal.Name = "txtPresentanteCodigoPostal"
        Me.txtPresentanteCodigoPostal.Size = New System.Drawing.Size(80, 20)
        Me.txtPresentanteCodigoPostal.TabIndex = 15
        '
        'lblPresentanteTelefono
        '
        Me.lblPresentanteTelefono.AutoSize = True
        Me.lblPresentanteTelefono.Location = New System.Drawing.Point(12, 233)
        Me.lblPresentanteTelefono.Name = "lblPresentanteTelefono"
        Me.lblPresentanteTelefono.TabIndex = 16
        Me.lblPresentanteTelefono.Text = "PresentanteTelefono"
        '
        'txtPresentanteTelefono
        '
        Me.txtPresentanteTelefono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteTelefono.Location = New System.Drawing.Point(185, 230)
        Me.txtPresentanteTelefono.Name = "txtPresentanteTelefono"
        Me.txtPresentanteTelefono.Size = New System.Drawing.Size(120, 20)
        Me.txtPresentanteTelefono.TabIndex = 17
        '
        'lblPresentanteFax
        '
        Me.lblPresentanteFax.AutoSize = True
        Me.lblPresentanteFax.Location = New System.Drawing.Point(12, 259)
        Me.lblPresentanteFax.Name = "lblPresentanteFax"
        Me.lblPresentanteFax.TabIndex = 18
        Me.lblPresentanteFax.Text = "PresentanteFax"
        '
        'txtPresentanteFax
        '
        Me.txtPresentanteFax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteFax.Location = New System.Drawing.Point(185, 256)
        Me.txtPresentanteFax.Name = "txtPresentanteFax"
        Me.txtPresentanteFax.Size = New System.Drawing.Size(120, 20)
        Me.txtPresentanteFax.TabIndex = 19
        '
        'lblPresentanteEmail
        '
        Me.lblPresentanteEmail.AutoSize = True
        Me.lblPresentanteEmail.Location = New System.Drawing.Point(12, 285)
        Me.lblPresentanteEmail.Name = "lblPresentanteEmail"
        Me.lblPresentanteEmail.TabIndex = 20
        Me.lblPresentanteEmail.Text = "PresentanteEmail"
        '
        'txtPresentanteEmail
        '
        Me.txtPresentanteEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPresentanteEmail.Location = New System.Drawing.Point(185, 282)
        Me.txtPresentanteEmail.Name = "txtPresentanteEmail"
        Me.txtPresentanteEmail.Size = New System.Drawing.Size(370, 20)
        Me.txtPresentanteEmail.TabIndex = 21
        '
        'lblPresentanteSolicitaRetencion
        '
        Me.lblPresentanteSolicitaRetencion.AutoSize = True
        Me.lblPresentanteSolicitaRetencion.Location = New System.Drawing.Point(12, 311)
        Me.lblPresentanteSolicitaRetencion.Name = "lblPresentanteSolicitaRetencion"
        Me.lblPresentanteSolicitaRetencion.TabIndex = 22
        Me.lblPresentanteSolicitaRetencion.Text = "PresentanteSolicitaRetencion"
        '
        'cboPresentanteSolicitaRetencion
        '
        Me.cboPresentanteSolicitaRetencion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboPresentanteSolicitaRetencion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPresentanteSolicitaRetencion.FormattingEnabled = True
        Me.cboPresentanteSolicitaRetencion.Location = New System.Drawing.Point(185, 308)
        Me.cboPresentanteSolicitaRetencion.Name = "cboPresentanteSolicitaRetencion"
        Me.cboPresentanteSolicitaRetencion.Size = New System.Drawing.Size(120, 21)
        Me.cboPresentanteSolicitaRetencion.TabIndex = 23
        '
        'gbxImpresion
        '
        Me.gbxImpresion.Controls.Add(Me.lblFactorResolucionX)
        Me.gbxImpresion.Controls.Add(Me.txtFactorResolucionX)
        Me.gbxImpresion.Controls.Add(Me.lblFactorResolucionY)
        Me.gbxImpresion.Controls.Add(Me.txtFactorResolucionY)
        Me.gbxImpresion.Controls.Add(Me.chkMostrarMensajeAlEncriptarEnLegalizacion)
        Me.gbxImpresion.Location = New System.Drawing.Point(15, 495)
        Me.gbxImpresion.Name = "gbxImpresion"
        Me.gbxImpresion.Size = New System.Drawing.Size(570, 80)
        Me.gbxImpresion.TabIndex = 10
        Me.gbxImpresion.TabStop = False
        Me.gbxImpresion.Text = "Impresión y encriptación"
        '
        'lblFactorResolucionX
        '
        Me.lblFactorResolucionX.AutoSize = True
        Me.lblFactorResolucionX.Location = New System.Drawing.Point(12, 25)
        Me.lblFactorResolucionX.Name = "lblFactorResolucionX"
        Me.lblFactorResolucionX.TabIndex = 0
        Me.lblFactorResolucionX.Text = "FactorResolucionX"
        '
        'txtFactorResolucionX
        '
        Me.txtFactorResolucionX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFactorResolucionX.Location = New System.Drawing.Point(185, 22)
        Me.txtFactorResolucionX.Name = "txtFactorResolucionX"
        Me.txtFactorResolucionX.Size = New System.Drawing.Size(60, 20)
        Me.txtFactorResolucionX.TabIndex = 1
        '
        'lblFactorResolucionY
        '
        Me.lblFactorResolucionY.AutoSize = True
        Me.lblFactorResolucionY.Location = New System.Drawing.Point(290, 25)
        Me.lblFactorResolucionY.Name = "lblFactorResolucionY"
        Me.lblFactorResolucionY.TabIndex = 2
        Me.lblFactorResolucionY.Text = "FactorResolucionY"
        '
        'txtFactorResolucionY
        '
        Me.txtFactorResolucionY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFactorResolucionY.Location = New System.Drawing.Point(460, 22)
        Me.txtFactorResolucionY.Name = "txtFactorResolucionY"
        Me.txtFactorResolucionY.Size = New System.Drawing.Size(60, 20)
        Me.txtFactorResolucionY.TabIndex = 3
        '
        'chkMostrarMensajeAlEncriptarEnLegalizacion
        '
        Me.chkMostrarMensajeAlEncriptarEnLegalizacion.AutoSize = True
        Me.chkMostrarMensajeAlEncriptarEnLegalizacion.Location = New System.Drawing.Point(15, 52)
        Me.chkMostrarMensajeAlEncriptarEnLegalizacion.Name = "chkMostrarMensajeAlEncriptarEnLegalizacion"
        Me.chkMostrarMensajeAlEncriptarEnLegalizacion.TabIndex = 4
        Me.chkMostrarMensajeAlEncriptarEnLegalizacion.Text = "MostrarMensajeAlEncriptarEnLegalizacion"
        Me.chkMostrarMensajeAlEncriptarEnLegalizacion.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAceptar.Location = New System.Drawing.Point(15, 590)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 31)
        Me.btnAceptar.TabIndex = 11
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelar.Location = New System.Drawing.Point(510, 590)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 31)
        Me.btnCancelar.TabIndex = 12
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'frmConfiguracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New System.Drawing.Size(600, 635)
        Me.Controls.Add(Me.lblIdioma)
        Me.Controls.Add(Me.cboIdioma)
        Me.Controls.Add(Me.lblPathDatos)
        Me.Controls.Add(Me.txtPathDatos)
        Me.Controls.Add(Me.btnPathDatos)
        Me.Controls.Add(Me.lblRegistro)
        Me.Controls.Add(Me.cboRegistro)
        Me.Controls.Add(Me.lblProvincia)
        Me.Controls.Add(Me.cboProvincia)
        Me.Controls.Add(Me.gbxPresentante)
        Me.Controls.Add(Me.gbxImpresion)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguracion"
        Me.ShowInTaskbar = False
        Me.Text = "frmConfiguracion"
        Me.gbxPresentante.ResumeLayout(False)
        Me.gbxPresentante.PerformLayout()
        Me.gbxImpresion.ResumeLayout(False)
        Me.gbxImpresion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblIdioma As Label
    Friend WithEvents cboIdioma As ComboBox
    Friend WithEvents lblPathDatos As Label
    Friend WithEvents txtPathDatos As TextBox
    Friend WithEvents btnPathDatos As Button
    Friend WithEvents lblRegistro As Label
    Friend WithEvents cboRegistro As ComboBox
    Friend WithEvents lblProvincia As Label
    Friend WithEvents cboProvincia As ComboBox
    Friend WithEvents gbxPresentante As GroupBox
    Friend WithEvents lblPresentanteNombre As Label
    Friend WithEvents txtPresentanteNombre As TextBox
    Friend WithEvents lblPresentanteApellido1 As Label
    Friend WithEvents txtPresentanteApellido1 As TextBox
    Friend WithEvents lblPresentanteApellido2 As Label
    Friend WithEvents txtPresentanteApellido2 As TextBox
    Friend WithEvents lblPresentanteNif As Label
    Friend WithEvents txtPresentanteNif As TextBox
    Friend WithEvents lblPresentanteDomicilio As Label
    Friend WithEvents txtPresentanteDomicilio As TextBox
    Friend WithEvents lblPresentanteProvincia As Label
    Friend WithEvents cboPresentanteProvincia As ComboBox
    Friend WithEvents lblPresentanteCiudad As Label
    Friend WithEvents cboPresentanteCiudad As ComboBox
    Friend WithEvents lblPresentanteCodigoPostal As Label
    Friend WithEvents txtPresentanteCodigoPostal As TextBox
    Friend WithEvents lblPresentanteTelefono As Label
    Friend WithEvents txtPresentanteTelefono As TextBox
    Friend WithEvents lblPresentanteFax As Label
    Friend WithEvents txtPresentanteFax As TextBox
    Friend WithEvents lblPresentanteEmail As Label
    Friend WithEvents txtPresentanteEmail As TextBox
    Friend WithEvents lblPresentanteSolicitaRetencion As Label
    Friend WithEvents cboPresentanteSolicitaRetencion As ComboBox
    Friend WithEvents gbxImpresion As GroupBox
    Friend WithEvents lblFactorResolucionX As Label
    Friend WithEvents txtFactorResolucionX As TextBox
    Friend WithEvents lblFactorResolucionY As Label
    Friend WithEvents txtFactorResolucionY As TextBox
    Friend WithEvents chkMostrarMensajeAlEncriptarEnLegalizacion As CheckBox
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button
End Class
