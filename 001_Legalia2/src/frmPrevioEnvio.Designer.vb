<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrevioEnvio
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
        Me.lblGridFicherosPdf = New System.Windows.Forms.Label()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.lsvFicheros = New System.Windows.Forms.ListView()
        Me.colFichero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnEnviar = New System.Windows.Forms.Button()
        Me.btnAgregarPdf = New System.Windows.Forms.Button()
        Me.btnQuitarPdf = New System.Windows.Forms.Button()
        Me.btnAbrirPdf = New System.Windows.Forms.Button()
        Me.txtAviso = New System.Windows.Forms.TextBox()
        Me.grpEnvio = New System.Windows.Forms.GroupBox()
        Me.rbtEnvioPortal = New System.Windows.Forms.RadioButton()
        Me.rbtEnvioDirecto = New System.Windows.Forms.RadioButton()
        Me.grpEntradaTipo = New System.Windows.Forms.GroupBox()
        Me.rbtEntradaTipoSubsanacion = New System.Windows.Forms.RadioButton()
        Me.rbtEntradaTipoPrimera = New System.Windows.Forms.RadioButton()
        Me.grpEntradaSubsanada = New System.Windows.Forms.GroupBox()
        Me.txtEntradaSubsanadaAnyo = New System.Windows.Forms.TextBox()
        Me.lblEntradaSubsanadaAnyo = New System.Windows.Forms.Label()
        Me.txtEntradaSubsanadaNumero = New System.Windows.Forms.TextBox()
        Me.lblEntradaSubsanadaNumero = New System.Windows.Forms.Label()
        Me.txtEntradaSubsanadaLibro = New System.Windows.Forms.TextBox()
        Me.lblEntradaSubsanadaLibro = New System.Windows.Forms.Label()
        Me.grpNumeroDocumento = New System.Windows.Forms.GroupBox()
        Me.txtNumeroDocumento = New System.Windows.Forms.TextBox()
        Me.grpEnvio.SuspendLayout()
        Me.grpEntradaTipo.SuspendLayout()
        Me.grpEntradaSubsanada.SuspendLayout()
        Me.grpNumeroDocumento.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblGridFicherosPdf
        '
        Me.lblGridFicherosPdf.AutoSize = True
        Me.lblGridFicherosPdf.Location = New System.Drawing.Point(12, 155)
        Me.lblGridFicherosPdf.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGridFicherosPdf.Name = "lblGridFicherosPdf"
        Me.lblGridFicherosPdf.Size = New System.Drawing.Size(51, 17)
        Me.lblGridFicherosPdf.TabIndex = 1
        Me.lblGridFicherosPdf.Text = "Label2"
        '
        'btnCancelar
        '
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelar.Location = New System.Drawing.Point(972, 335)
        Me.btnCancelar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(100, 42)
        Me.btnCancelar.TabIndex = 11
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'lsvFicheros
        '
        Me.lsvFicheros.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lsvFicheros.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFichero})
        Me.lsvFicheros.FullRowSelect = True
        Me.lsvFicheros.GridLines = True
        Me.lsvFicheros.HideSelection = False
        Me.lsvFicheros.Location = New System.Drawing.Point(16, 175)
        Me.lsvFicheros.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lsvFicheros.MultiSelect = False
        Me.lsvFicheros.Name = "lsvFicheros"
        Me.lsvFicheros.Size = New System.Drawing.Size(341, 152)
        Me.lsvFicheros.TabIndex = 2
        Me.lsvFicheros.UseCompatibleStateImageBehavior = False
        Me.lsvFicheros.View = System.Windows.Forms.View.Details
        '
        'colFichero
        '
        Me.colFichero.Text = "Fichero"
        Me.colFichero.Width = 269
        '
        'btnEnviar
        '
        Me.btnEnviar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEnviar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnviar.Location = New System.Drawing.Point(16, 338)
        Me.btnEnviar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnEnviar.Name = "btnEnviar"
        Me.btnEnviar.Size = New System.Drawing.Size(100, 38)
        Me.btnEnviar.TabIndex = 10
        Me.btnEnviar.Text = "Enviar"
        Me.btnEnviar.UseVisualStyleBackColor = True
        '
        'btnAgregarPdf
        '
        Me.btnAgregarPdf.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAgregarPdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgregarPdf.Location = New System.Drawing.Point(367, 176)
        Me.btnAgregarPdf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAgregarPdf.Name = "btnAgregarPdf"
        Me.btnAgregarPdf.Size = New System.Drawing.Size(127, 43)
        Me.btnAgregarPdf.TabIndex = 3
        Me.btnAgregarPdf.Text = "AgregarPdf"
        Me.btnAgregarPdf.UseVisualStyleBackColor = True
        '
        'btnQuitarPdf
        '
        Me.btnQuitarPdf.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnQuitarPdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuitarPdf.Location = New System.Drawing.Point(367, 230)
        Me.btnQuitarPdf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnQuitarPdf.Name = "btnQuitarPdf"
        Me.btnQuitarPdf.Size = New System.Drawing.Size(127, 43)
        Me.btnQuitarPdf.TabIndex = 4
        Me.btnQuitarPdf.Text = "QuitarPdf"
        Me.btnQuitarPdf.UseVisualStyleBackColor = True
        '
        'btnAbrirPdf
        '
        Me.btnAbrirPdf.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAbrirPdf.Location = New System.Drawing.Point(367, 284)
        Me.btnAbrirPdf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAbrirPdf.Name = "btnAbrirPdf"
        Me.btnAbrirPdf.Size = New System.Drawing.Size(127, 43)
        Me.btnAbrirPdf.TabIndex = 5
        Me.btnAbrirPdf.TabStop = False
        Me.btnAbrirPdf.Text = "AbrirPdf"
        Me.btnAbrirPdf.UseVisualStyleBackColor = True
        '
        'txtAviso
        '
        Me.txtAviso.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAviso.Location = New System.Drawing.Point(16, 9)
        Me.txtAviso.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtAviso.Multiline = True
        Me.txtAviso.Name = "txtAviso"
        Me.txtAviso.ReadOnly = True
        Me.txtAviso.Size = New System.Drawing.Size(1056, 112)
        Me.txtAviso.TabIndex = 0
        Me.txtAviso.TabStop = False
        '
        'grpEnvio
        '
        Me.grpEnvio.Controls.Add(Me.rbtEnvioPortal)
        Me.grpEnvio.Controls.Add(Me.rbtEnvioDirecto)
        Me.grpEnvio.Location = New System.Drawing.Point(513, 155)
        Me.grpEnvio.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEnvio.Name = "grpEnvio"
        Me.grpEnvio.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEnvio.Size = New System.Drawing.Size(200, 85)
        Me.grpEnvio.TabIndex = 6
        Me.grpEnvio.TabStop = False
        Me.grpEnvio.Text = "For env"
        '
        'rbtEnvioPortal
        '
        Me.rbtEnvioPortal.AutoSize = True
        Me.rbtEnvioPortal.Location = New System.Drawing.Point(20, 52)
        Me.rbtEnvioPortal.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rbtEnvioPortal.Name = "rbtEnvioPortal"
        Me.rbtEnvioPortal.Size = New System.Drawing.Size(66, 21)
        Me.rbtEnvioPortal.TabIndex = 1
        Me.rbtEnvioPortal.Text = "Portal"
        Me.rbtEnvioPortal.UseVisualStyleBackColor = True
        Me.rbtEnvioPortal.Visible = False
        '
        'rbtEnvioDirecto
        '
        Me.rbtEnvioDirecto.AutoSize = True
        Me.rbtEnvioDirecto.Location = New System.Drawing.Point(20, 23)
        Me.rbtEnvioDirecto.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rbtEnvioDirecto.Name = "rbtEnvioDirecto"
        Me.rbtEnvioDirecto.Size = New System.Drawing.Size(62, 21)
        Me.rbtEnvioDirecto.TabIndex = 0
        Me.rbtEnvioDirecto.Text = "Direc"
        Me.rbtEnvioDirecto.UseVisualStyleBackColor = True
        '
        'grpEntradaTipo
        '
        Me.grpEntradaTipo.Controls.Add(Me.rbtEntradaTipoSubsanacion)
        Me.grpEntradaTipo.Controls.Add(Me.rbtEntradaTipoPrimera)
        Me.grpEntradaTipo.Location = New System.Drawing.Point(721, 155)
        Me.grpEntradaTipo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaTipo.Name = "grpEntradaTipo"
        Me.grpEntradaTipo.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaTipo.Size = New System.Drawing.Size(351, 85)
        Me.grpEntradaTipo.TabIndex = 8
        Me.grpEntradaTipo.TabStop = False
        Me.grpEntradaTipo.Text = "Tipo ent"
        '
        'rbtEntradaTipoSubsanacion
        '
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
        Me.rbtEntradaTipoPrimera.AutoSize = True
        Me.rbtEntradaTipoPrimera.Checked = True
        Me.rbtEntradaTipoPrimera.Location = New System.Drawing.Point(19, 23)
        Me.rbtEntradaTipoPrimera.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rbtEntradaTipoPrimera.Name = "rbtEntradaTipoPrimera"
        Me.rbtEntradaTipoPrimera.Size = New System.Drawing.Size(78, 21)
        Me.rbtEntradaTipoPrimera.TabIndex = 0
        Me.rbtEntradaTipoPrimera.TabStop = True
        Me.rbtEntradaTipoPrimera.Text = "Primera"
        Me.rbtEntradaTipoPrimera.UseVisualStyleBackColor = True
        '
        'grpEntradaSubsanada
        '
        Me.grpEntradaSubsanada.Controls.Add(Me.txtEntradaSubsanadaAnyo)
        Me.grpEntradaSubsanada.Controls.Add(Me.lblEntradaSubsanadaAnyo)
        Me.grpEntradaSubsanada.Controls.Add(Me.txtEntradaSubsanadaNumero)
        Me.grpEntradaSubsanada.Controls.Add(Me.lblEntradaSubsanadaNumero)
        Me.grpEntradaSubsanada.Controls.Add(Me.txtEntradaSubsanadaLibro)
        Me.grpEntradaSubsanada.Controls.Add(Me.lblEntradaSubsanadaLibro)
        Me.grpEntradaSubsanada.Location = New System.Drawing.Point(721, 247)
        Me.grpEntradaSubsanada.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaSubsanada.Name = "grpEntradaSubsanada"
        Me.grpEntradaSubsanada.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpEntradaSubsanada.Size = New System.Drawing.Size(351, 55)
        Me.grpEntradaSubsanada.TabIndex = 9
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
        Me.txtEntradaSubsanadaAnyo.Size = New System.Drawing.Size(50, 23)
        Me.txtEntradaSubsanadaAnyo.TabIndex = 3
        '
        'lblEntradaSubsanadaAnyo
        '
        Me.lblEntradaSubsanadaAnyo.AutoSize = True
        Me.lblEntradaSubsanadaAnyo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntradaSubsanadaAnyo.Location = New System.Drawing.Point(92, 28)
        Me.lblEntradaSubsanadaAnyo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEntradaSubsanadaAnyo.Name = "lblEntradaSubsanadaAnyo"
        Me.lblEntradaSubsanadaAnyo.Size = New System.Drawing.Size(25, 17)
        Me.lblEntradaSubsanadaAnyo.TabIndex = 2
        Me.lblEntradaSubsanadaAnyo.Text = "Añ"
        '
        'txtEntradaSubsanadaNumero
        '
        Me.txtEntradaSubsanadaNumero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEntradaSubsanadaNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntradaSubsanadaNumero.Location = New System.Drawing.Point(255, 23)
        Me.txtEntradaSubsanadaNumero.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEntradaSubsanadaNumero.Name = "txtEntradaSubsanadaNumero"
        Me.txtEntradaSubsanadaNumero.Size = New System.Drawing.Size(71, 23)
        Me.txtEntradaSubsanadaNumero.TabIndex = 5
        '
        'lblEntradaSubsanadaNumero
        '
        Me.lblEntradaSubsanadaNumero.AutoSize = True
        Me.lblEntradaSubsanadaNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntradaSubsanadaNumero.Location = New System.Drawing.Point(185, 28)
        Me.lblEntradaSubsanadaNumero.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEntradaSubsanadaNumero.Name = "lblEntradaSubsanadaNumero"
        Me.lblEntradaSubsanadaNumero.Size = New System.Drawing.Size(37, 17)
        Me.lblEntradaSubsanadaNumero.TabIndex = 4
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
        Me.txtEntradaSubsanadaLibro.TabIndex = 1
        Me.txtEntradaSubsanadaLibro.TabStop = False
        '
        'lblEntradaSubsanadaLibro
        '
        Me.lblEntradaSubsanadaLibro.AutoSize = True
        Me.lblEntradaSubsanadaLibro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntradaSubsanadaLibro.Location = New System.Drawing.Point(15, 28)
        Me.lblEntradaSubsanadaLibro.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEntradaSubsanadaLibro.Name = "lblEntradaSubsanadaLibro"
        Me.lblEntradaSubsanadaLibro.Size = New System.Drawing.Size(27, 17)
        Me.lblEntradaSubsanadaLibro.TabIndex = 0
        Me.lblEntradaSubsanadaLibro.Text = "Lib"
        '
        'grpNumeroDocumento
        '
        Me.grpNumeroDocumento.Controls.Add(Me.txtNumeroDocumento)
        Me.grpNumeroDocumento.Location = New System.Drawing.Point(513, 247)
        Me.grpNumeroDocumento.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpNumeroDocumento.Name = "grpNumeroDocumento"
        Me.grpNumeroDocumento.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpNumeroDocumento.Size = New System.Drawing.Size(200, 55)
        Me.grpNumeroDocumento.TabIndex = 7
        Me.grpNumeroDocumento.TabStop = False
        Me.grpNumeroDocumento.Text = "Ref doc"
        '
        'txtNumeroDocumento
        '
        Me.txtNumeroDocumento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNumeroDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroDocumento.Location = New System.Drawing.Point(20, 23)
        Me.txtNumeroDocumento.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtNumeroDocumento.Name = "txtNumeroDocumento"
        Me.txtNumeroDocumento.Size = New System.Drawing.Size(171, 23)
        Me.txtNumeroDocumento.TabIndex = 0
        '
        'frmPrevioEnvio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1079, 384)
        Me.Controls.Add(Me.grpNumeroDocumento)
        Me.Controls.Add(Me.grpEntradaSubsanada)
        Me.Controls.Add(Me.grpEntradaTipo)
        Me.Controls.Add(Me.grpEnvio)
        Me.Controls.Add(Me.txtAviso)
        Me.Controls.Add(Me.btnAbrirPdf)
        Me.Controls.Add(Me.btnQuitarPdf)
        Me.Controls.Add(Me.btnAgregarPdf)
        Me.Controls.Add(Me.btnEnviar)
        Me.Controls.Add(Me.lsvFicheros)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.lblGridFicherosPdf)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrevioEnvio"
        Me.ShowInTaskbar = False
        Me.Text = "frmPrevioEnvio"
        Me.grpEnvio.ResumeLayout(False)
        Me.grpEnvio.PerformLayout()
        Me.grpEntradaTipo.ResumeLayout(False)
        Me.grpEntradaTipo.PerformLayout()
        Me.grpEntradaSubsanada.ResumeLayout(False)
        Me.grpEntradaSubsanada.PerformLayout()
        Me.grpNumeroDocumento.ResumeLayout(False)
        Me.grpNumeroDocumento.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblGridFicherosPdf As Label
    Friend WithEvents btnCancelar As Button
    Friend WithEvents lsvFicheros As ListView
    Friend WithEvents colFichero As ColumnHeader
    Friend WithEvents btnEnviar As Button
    Friend WithEvents btnAgregarPdf As Button
    Friend WithEvents btnQuitarPdf As Button
    Friend WithEvents btnAbrirPdf As Button
    Friend WithEvents txtAviso As TextBox
    Friend WithEvents grpEnvio As GroupBox
    Friend WithEvents rbtEnvioPortal As RadioButton
    Friend WithEvents rbtEnvioDirecto As RadioButton
    Friend WithEvents grpEntradaTipo As GroupBox
    Friend WithEvents rbtEntradaTipoSubsanacion As RadioButton
    Friend WithEvents rbtEntradaTipoPrimera As RadioButton
    Friend WithEvents grpEntradaSubsanada As GroupBox
    Friend WithEvents txtEntradaSubsanadaAnyo As TextBox
    Friend WithEvents lblEntradaSubsanadaAnyo As Label
    Friend WithEvents txtEntradaSubsanadaNumero As TextBox
    Friend WithEvents lblEntradaSubsanadaNumero As Label
    Friend WithEvents txtEntradaSubsanadaLibro As TextBox
    Friend WithEvents lblEntradaSubsanadaLibro As Label
    Friend WithEvents grpNumeroDocumento As GroupBox
    Friend WithEvents txtNumeroDocumento As TextBox
End Class
