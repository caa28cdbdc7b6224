<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatosLegalizacion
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
        Me.txtDescripcionLega = New System.Windows.Forms.TextBox()
        Me.lblDescripcionLega = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.lblNombreLega = New System.Windows.Forms.Label()
        Me.txtNombreLega = New System.Windows.Forms.TextBox()
        Me.lblPathDatos = New System.Windows.Forms.Label()
        Me.txtPathDatos = New System.Windows.Forms.TextBox()
        Me.lblEjercicio = New System.Windows.Forms.Label()
        Me.txtEjercicio = New System.Windows.Forms.TextBox()
        Me.lblEnviado = New System.Windows.Forms.Label()
        Me.txtEnviado = New System.Windows.Forms.TextBox()
        Me.txtNumeroDocumento = New System.Windows.Forms.TextBox()
        Me.lblNumeroDocumento = New System.Windows.Forms.Label()
        Me.lblAcuseEntrada = New System.Windows.Forms.Label()
        Me.btnVerAcuse = New System.Windows.Forms.Button()
        Me.txtIdTramite = New System.Windows.Forms.TextBox()
        Me.lblIdTramite = New System.Windows.Forms.Label()
        Me.grpEntradaSubsanada = New System.Windows.Forms.GroupBox()
        Me.txtEntradaSubsanadaAnyo = New System.Windows.Forms.TextBox()
        Me.lblEntradaSubsanadaAnyo = New System.Windows.Forms.Label()
        Me.txtEntradaSubsanadaNumero = New System.Windows.Forms.TextBox()
        Me.lblEntradaSubsanadaNumero = New System.Windows.Forms.Label()
        Me.txtEntradaSubsanadaLibro = New System.Windows.Forms.TextBox()
        Me.lblEntradaSubsanadaLibro = New System.Windows.Forms.Label()
        Me.grpEntradaTipo = New System.Windows.Forms.GroupBox()
        Me.rbtEntradaTipoSubsanacion = New System.Windows.Forms.RadioButton()
        Me.rbtEntradaTipoPrimera = New System.Windows.Forms.RadioButton()
        Me.grpEnvioDirecto = New System.Windows.Forms.GroupBox()
        Me.lblPendeReenvio = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpEntradaSubsanada.SuspendLayout()
        Me.grpEntradaTipo.SuspendLayout()
        Me.grpEnvioDirecto.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDescripcionLega
        '
        Me.txtDescripcionLega.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescripcionLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcionLega.Location = New System.Drawing.Point(263, 47)
        Me.txtDescripcionLega.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDescripcionLega.Name = "txtDescripcionLega"
        Me.txtDescripcionLega.Size = New System.Drawing.Size(351, 23)
        Me.txtDescripcionLega.TabIndex = 1
        '
        'lblDescripcionLega
        '
        Me.lblDescripcionLega.AutoSize = True
        Me.lblDescripcionLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescripcionLega.Location = New System.Drawing.Point(25, 55)
        Me.lblDescripcionLega.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDescripcionLega.Name = "lblDescripcionLega"
        Me.lblDescripcionLega.Size = New System.Drawing.Size(191, 17)
        Me.lblDescripcionLega.TabIndex = 14
        Me.lblDescripcionLega.Text = "Descripción de la legalizació:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnCancelar)
        Me.GroupBox1.Controls.Add(Me.btnAceptar)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 289)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(999, 65)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'btnCancelar
        '
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelar.Location = New System.Drawing.Point(880, 20)
        Me.btnCancelar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(107, 37)
        Me.btnCancelar.TabIndex = 3
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAceptar.Location = New System.Drawing.Point(13, 20)
        Me.btnAceptar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(107, 37)
        Me.btnAceptar.TabIndex = 2
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lblNombreLega
        '
        Me.lblNombreLega.AutoSize = True
        Me.lblNombreLega.Location = New System.Drawing.Point(25, 17)
        Me.lblNombreLega.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNombreLega.Name = "lblNombreLega"
        Me.lblNombreLega.Size = New System.Drawing.Size(167, 17)
        Me.lblNombreLega.TabIndex = 12
        Me.lblNombreLega.Text = "Nombre de la legalizació:"
        '
        'txtNombreLega
        '
        Me.txtNombreLega.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNombreLega.Location = New System.Drawing.Point(263, 15)
        Me.txtNombreLega.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtNombreLega.Name = "txtNombreLega"
        Me.txtNombreLega.Size = New System.Drawing.Size(351, 22)
        Me.txtNombreLega.TabIndex = 0
        '
        'lblPathDatos
        '
        Me.lblPathDatos.AutoSize = True
        Me.lblPathDatos.Location = New System.Drawing.Point(25, 82)
        Me.lblPathDatos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPathDatos.Name = "lblPathDatos"
        Me.lblPathDatos.Size = New System.Drawing.Size(61, 17)
        Me.lblPathDatos.TabIndex = 16
        Me.lblPathDatos.Text = "Path dat"
        '
        'txtPathDatos
        '
        Me.txtPathDatos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPathDatos.Location = New System.Drawing.Point(263, 80)
        Me.txtPathDatos.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtPathDatos.Name = "txtPathDatos"
        Me.txtPathDatos.ReadOnly = True
        Me.txtPathDatos.Size = New System.Drawing.Size(351, 22)
        Me.txtPathDatos.TabIndex = 15
        Me.txtPathDatos.TabStop = False
        '
        'lblEjercicio
        '
        Me.lblEjercicio.AutoSize = True
        Me.lblEjercicio.Location = New System.Drawing.Point(25, 114)
        Me.lblEjercicio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEjercicio.Name = "lblEjercicio"
        Me.lblEjercicio.Size = New System.Drawing.Size(33, 17)
        Me.lblEjercicio.TabIndex = 18
        Me.lblEjercicio.Text = "Ejer"
        '
        'txtEjercicio
        '
        Me.txtEjercicio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEjercicio.Location = New System.Drawing.Point(263, 112)
        Me.txtEjercicio.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEjercicio.Name = "txtEjercicio"
        Me.txtEjercicio.ReadOnly = True
        Me.txtEjercicio.Size = New System.Drawing.Size(67, 22)
        Me.txtEjercicio.TabIndex = 17
        Me.txtEjercicio.TabStop = False
        '
        'lblEnviado
        '
        Me.lblEnviado.AutoSize = True
        Me.lblEnviado.Location = New System.Drawing.Point(25, 144)
        Me.lblEnviado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEnviado.Name = "lblEnviado"
        Me.lblEnviado.Size = New System.Drawing.Size(43, 17)
        Me.lblEnviado.TabIndex = 19
        Me.lblEnviado.Text = "Envia"
        '
        'txtEnviado
        '
        Me.txtEnviado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEnviado.Location = New System.Drawing.Point(263, 142)
        Me.txtEnviado.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEnviado.Name = "txtEnviado"
        Me.txtEnviado.ReadOnly = True
        Me.txtEnviado.Size = New System.Drawing.Size(171, 22)
        Me.txtEnviado.TabIndex = 20
        Me.txtEnviado.TabStop = False
        '
        'txtNumeroDocumento
        '
        Me.txtNumeroDocumento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNumeroDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroDocumento.Location = New System.Drawing.Point(205, 23)
        Me.txtNumeroDocumento.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtNumeroDocumento.Name = "txtNumeroDocumento"
        Me.txtNumeroDocumento.ReadOnly = True
        Me.txtNumeroDocumento.Size = New System.Drawing.Size(161, 23)
        Me.txtNumeroDocumento.TabIndex = 23
        '
        'lblNumeroDocumento
        '
        Me.lblNumeroDocumento.AutoSize = True
        Me.lblNumeroDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroDocumento.Location = New System.Drawing.Point(20, 28)
        Me.lblNumeroDocumento.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNumeroDocumento.Name = "lblNumeroDocumento"
        Me.lblNumeroDocumento.Size = New System.Drawing.Size(127, 17)
        Me.lblNumeroDocumento.TabIndex = 22
        Me.lblNumeroDocumento.Text = "Referencia del doc"
        '
        'lblAcuseEntrada
        '
        Me.lblAcuseEntrada.AutoSize = True
        Me.lblAcuseEntrada.Location = New System.Drawing.Point(17, 254)
        Me.lblAcuseEntrada.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAcuseEntrada.Name = "lblAcuseEntrada"
        Me.lblAcuseEntrada.Size = New System.Drawing.Size(47, 17)
        Me.lblAcuseEntrada.TabIndex = 26
        Me.lblAcuseEntrada.Text = "Acuse"
        '
        'btnVerAcuse
        '
        Me.btnVerAcuse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnVerAcuse.Location = New System.Drawing.Point(316, 249)
        Me.btnVerAcuse.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnVerAcuse.Name = "btnVerAcuse"
        Me.btnVerAcuse.Size = New System.Drawing.Size(51, 25)
        Me.btnVerAcuse.TabIndex = 27
        Me.btnVerAcuse.Text = "Ve"
        Me.btnVerAcuse.UseVisualStyleBackColor = True
        '
        'txtIdTramite
        '
        Me.txtIdTramite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIdTramite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdTramite.Location = New System.Drawing.Point(229, 213)
        Me.txtIdTramite.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtIdTramite.Name = "txtIdTramite"
        Me.txtIdTramite.ReadOnly = True
        Me.txtIdTramite.Size = New System.Drawing.Size(137, 23)
        Me.txtIdTramite.TabIndex = 29
        '
        'lblIdTramite
        '
        Me.lblIdTramite.AutoSize = True
        Me.lblIdTramite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdTramite.Location = New System.Drawing.Point(20, 215)
        Me.lblIdTramite.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblIdTramite.Name = "lblIdTramite"
        Me.lblIdTramite.Size = New System.Drawing.Size(51, 17)
        Me.lblIdTramite.TabIndex = 28
        Me.lblIdTramite.Text = "Id tram"
        '
        'grpEntradaSubsanada
        '
        Me.grpEntradaSubsanada.Controls.Add(Me.txtEntradaSubsanadaAnyo)
        Me.grpEntradaSubsanada.Controls.Add(Me.lblEntradaSubsanadaAnyo)
        Me.grpEntradaSubsanada.Controls.Add(Me.txtEntradaSubsanadaNumero)
        Me.grpEntradaSubsanada.Controls.Add(Me.lblEntradaSubsanadaNumero)
        Me.grpEntradaSubsanada.Controls.Add(Me.txtEntradaSubsanadaLibro)
        Me.grpEntradaSubsanada.Controls.Add(Me.lblEntradaSubsanadaLibro)
        Me.grpEntradaSubsanada.Location = New System.Drawing.Point(24, 150)
        Me.grpEntradaSubsanada.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaSubsanada.Name = "grpEntradaSubsanada"
        Me.grpEntradaSubsanada.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaSubsanada.Size = New System.Drawing.Size(351, 55)
        Me.grpEntradaSubsanada.TabIndex = 31
        Me.grpEntradaSubsanada.TabStop = False
        Me.grpEntradaSubsanada.Text = "Ent sub"
        '
        'txtEntradaSubsanadaAnyo
        '
        Me.txtEntradaSubsanadaAnyo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEntradaSubsanadaAnyo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntradaSubsanadaAnyo.Location = New System.Drawing.Point(127, 23)
        Me.txtEntradaSubsanadaAnyo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEntradaSubsanadaAnyo.Name = "txtEntradaSubsanadaAnyo"
        Me.txtEntradaSubsanadaAnyo.ReadOnly = True
        Me.txtEntradaSubsanadaAnyo.Size = New System.Drawing.Size(50, 23)
        Me.txtEntradaSubsanadaAnyo.TabIndex = 22
        '
        'lblEntradaSubsanadaAnyo
        '
        Me.lblEntradaSubsanadaAnyo.AutoSize = True
        Me.lblEntradaSubsanadaAnyo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntradaSubsanadaAnyo.Location = New System.Drawing.Point(92, 28)
        Me.lblEntradaSubsanadaAnyo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEntradaSubsanadaAnyo.Name = "lblEntradaSubsanadaAnyo"
        Me.lblEntradaSubsanadaAnyo.Size = New System.Drawing.Size(25, 17)
        Me.lblEntradaSubsanadaAnyo.TabIndex = 21
        Me.lblEntradaSubsanadaAnyo.Text = "Añ"
        '
        'txtEntradaSubsanadaNumero
        '
        Me.txtEntradaSubsanadaNumero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEntradaSubsanadaNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntradaSubsanadaNumero.Location = New System.Drawing.Point(271, 23)
        Me.txtEntradaSubsanadaNumero.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEntradaSubsanadaNumero.Name = "txtEntradaSubsanadaNumero"
        Me.txtEntradaSubsanadaNumero.ReadOnly = True
        Me.txtEntradaSubsanadaNumero.Size = New System.Drawing.Size(71, 23)
        Me.txtEntradaSubsanadaNumero.TabIndex = 20
        '
        'lblEntradaSubsanadaNumero
        '
        Me.lblEntradaSubsanadaNumero.AutoSize = True
        Me.lblEntradaSubsanadaNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntradaSubsanadaNumero.Location = New System.Drawing.Point(199, 28)
        Me.lblEntradaSubsanadaNumero.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEntradaSubsanadaNumero.Name = "lblEntradaSubsanadaNumero"
        Me.lblEntradaSubsanadaNumero.Size = New System.Drawing.Size(37, 17)
        Me.lblEntradaSubsanadaNumero.TabIndex = 19
        Me.lblEntradaSubsanadaNumero.Text = "Núm"
        '
        'txtEntradaSubsanadaLibro
        '
        Me.txtEntradaSubsanadaLibro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEntradaSubsanadaLibro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntradaSubsanadaLibro.Location = New System.Drawing.Point(61, 23)
        Me.txtEntradaSubsanadaLibro.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEntradaSubsanadaLibro.Name = "txtEntradaSubsanadaLibro"
        Me.txtEntradaSubsanadaLibro.ReadOnly = True
        Me.txtEntradaSubsanadaLibro.Size = New System.Drawing.Size(22, 23)
        Me.txtEntradaSubsanadaLibro.TabIndex = 18
        '
        'lblEntradaSubsanadaLibro
        '
        Me.lblEntradaSubsanadaLibro.AutoSize = True
        Me.lblEntradaSubsanadaLibro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntradaSubsanadaLibro.Location = New System.Drawing.Point(15, 28)
        Me.lblEntradaSubsanadaLibro.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEntradaSubsanadaLibro.Name = "lblEntradaSubsanadaLibro"
        Me.lblEntradaSubsanadaLibro.Size = New System.Drawing.Size(27, 17)
        Me.lblEntradaSubsanadaLibro.TabIndex = 17
        Me.lblEntradaSubsanadaLibro.Text = "Lib"
        '
        'grpEntradaTipo
        '
        Me.grpEntradaTipo.Controls.Add(Me.rbtEntradaTipoSubsanacion)
        Me.grpEntradaTipo.Controls.Add(Me.rbtEntradaTipoPrimera)
        Me.grpEntradaTipo.Location = New System.Drawing.Point(24, 58)
        Me.grpEntradaTipo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaTipo.Name = "grpEntradaTipo"
        Me.grpEntradaTipo.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaTipo.Size = New System.Drawing.Size(351, 85)
        Me.grpEntradaTipo.TabIndex = 30
        Me.grpEntradaTipo.TabStop = False
        Me.grpEntradaTipo.Text = "Tipo ent"
        '
        'rbtEntradaTipoSubsanacion
        '
        Me.rbtEntradaTipoSubsanacion.AutoCheck = False
        Me.rbtEntradaTipoSubsanacion.AutoSize = True
        Me.rbtEntradaTipoSubsanacion.Location = New System.Drawing.Point(19, 52)
        Me.rbtEntradaTipoSubsanacion.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rbtEntradaTipoSubsanacion.Name = "rbtEntradaTipoSubsanacion"
        Me.rbtEntradaTipoSubsanacion.Size = New System.Drawing.Size(111, 21)
        Me.rbtEntradaTipoSubsanacion.TabIndex = 1
        Me.rbtEntradaTipoSubsanacion.Text = "Subsanación"
        Me.rbtEntradaTipoSubsanacion.UseVisualStyleBackColor = True
        '
        'rbtEntradaTipoPrimera
        '
        Me.rbtEntradaTipoPrimera.AutoCheck = False
        Me.rbtEntradaTipoPrimera.AutoSize = True
        Me.rbtEntradaTipoPrimera.Location = New System.Drawing.Point(19, 23)
        Me.rbtEntradaTipoPrimera.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rbtEntradaTipoPrimera.Name = "rbtEntradaTipoPrimera"
        Me.rbtEntradaTipoPrimera.Size = New System.Drawing.Size(78, 21)
        Me.rbtEntradaTipoPrimera.TabIndex = 0
        Me.rbtEntradaTipoPrimera.TabStop = True
        Me.rbtEntradaTipoPrimera.Text = "Primera"
        Me.rbtEntradaTipoPrimera.UseVisualStyleBackColor = True
        '
        'grpEnvioDirecto
        '
        Me.grpEnvioDirecto.Controls.Add(Me.grpEntradaTipo)
        Me.grpEnvioDirecto.Controls.Add(Me.btnVerAcuse)
        Me.grpEnvioDirecto.Controls.Add(Me.txtIdTramite)
        Me.grpEnvioDirecto.Controls.Add(Me.lblAcuseEntrada)
        Me.grpEnvioDirecto.Controls.Add(Me.lblIdTramite)
        Me.grpEnvioDirecto.Controls.Add(Me.grpEntradaSubsanada)
        Me.grpEnvioDirecto.Controls.Add(Me.lblNumeroDocumento)
        Me.grpEnvioDirecto.Controls.Add(Me.txtNumeroDocumento)
        Me.grpEnvioDirecto.Controls.Add(Me.lblPendeReenvio)
        Me.grpEnvioDirecto.Location = New System.Drawing.Point(636, 0)
        Me.grpEnvioDirecto.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEnvioDirecto.Name = "grpEnvioDirecto"
        Me.grpEnvioDirecto.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEnvioDirecto.Size = New System.Drawing.Size(384, 282)
        Me.grpEnvioDirecto.TabIndex = 32
        Me.grpEnvioDirecto.TabStop = False
        Me.grpEnvioDirecto.Text = "Dat env dir"
        '
        'lblPendeReenvio
        '
        Me.lblPendeReenvio.Location = New System.Drawing.Point(20, 240)
        Me.lblPendeReenvio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPendeReenvio.Name = "lblPendeReenvio"
        Me.lblPendeReenvio.Size = New System.Drawing.Size(346, 34)
        Me.lblPendeReenvio.TabIndex = 33
        Me.lblPendeReenvio.Text = "Pendiente Reenvío"
        '
        'frmDatosLegalizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1027, 359)
        Me.Controls.Add(Me.grpEnvioDirecto)
        Me.Controls.Add(Me.txtEnviado)
        Me.Controls.Add(Me.lblEnviado)
        Me.Controls.Add(Me.lblEjercicio)
        Me.Controls.Add(Me.txtEjercicio)
        Me.Controls.Add(Me.lblPathDatos)
        Me.Controls.Add(Me.txtPathDatos)
        Me.Controls.Add(Me.txtDescripcionLega)
        Me.Controls.Add(Me.lblDescripcionLega)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblNombreLega)
        Me.Controls.Add(Me.txtNombreLega)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDatosLegalizacion"
        Me.ShowInTaskbar = False
        Me.Text = "frmDatosLegalizacion"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpEntradaSubsanada.ResumeLayout(False)
        Me.grpEntradaSubsanada.PerformLayout()
        Me.grpEntradaTipo.ResumeLayout(False)
        Me.grpEntradaTipo.PerformLayout()
        Me.grpEnvioDirecto.ResumeLayout(False)
        Me.grpEnvioDirecto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDescripcionLega As System.Windows.Forms.TextBox
    Friend WithEvents lblDescripcionLega As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents lblNombreLega As System.Windows.Forms.Label
    Friend WithEvents txtNombreLega As System.Windows.Forms.TextBox
    Friend WithEvents lblPathDatos As System.Windows.Forms.Label
    Friend WithEvents txtPathDatos As System.Windows.Forms.TextBox
    Friend WithEvents lblEjercicio As System.Windows.Forms.Label
    Friend WithEvents txtEjercicio As System.Windows.Forms.TextBox
    Friend WithEvents lblEnviado As System.Windows.Forms.Label
    Friend WithEvents txtEnviado As System.Windows.Forms.TextBox
    Friend WithEvents txtNumeroDocumento As System.Windows.Forms.TextBox
    Friend WithEvents lblNumeroDocumento As System.Windows.Forms.Label
    Friend WithEvents lblAcuseEntrada As System.Windows.Forms.Label
    Friend WithEvents btnVerAcuse As System.Windows.Forms.Button
    Friend WithEvents txtIdTramite As System.Windows.Forms.TextBox
    Friend WithEvents lblIdTramite As System.Windows.Forms.Label
    Friend WithEvents grpEntradaSubsanada As System.Windows.Forms.GroupBox
    Friend WithEvents txtEntradaSubsanadaAnyo As System.Windows.Forms.TextBox
    Friend WithEvents lblEntradaSubsanadaAnyo As System.Windows.Forms.Label
    Friend WithEvents txtEntradaSubsanadaNumero As System.Windows.Forms.TextBox
    Friend WithEvents lblEntradaSubsanadaNumero As System.Windows.Forms.Label
    Friend WithEvents txtEntradaSubsanadaLibro As System.Windows.Forms.TextBox
    Friend WithEvents lblEntradaSubsanadaLibro As System.Windows.Forms.Label
    Friend WithEvents grpEntradaTipo As System.Windows.Forms.GroupBox
    Friend WithEvents rbtEntradaTipoSubsanacion As System.Windows.Forms.RadioButton
    Friend WithEvents rbtEntradaTipoPrimera As System.Windows.Forms.RadioButton
    Friend WithEvents grpEnvioDirecto As System.Windows.Forms.GroupBox
    Friend WithEvents lblPendeReenvio As System.Windows.Forms.Label
End Class
