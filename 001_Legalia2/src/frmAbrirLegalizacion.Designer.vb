<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbrirLegalizacion
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbrirLegalizacion))
        Me.btnSeleccionar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.btnNuevo = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.lsvLegalizaciones = New System.Windows.Forms.ListView()
        Me.colNombre = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDescripcion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colEjercicio = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colEnviado = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblEjercicio = New System.Windows.Forms.Label()
        Me.txtEjercicio = New System.Windows.Forms.TextBox()
        Me.btnFiltrar = New System.Windows.Forms.Button()
        Me.grpFiltroEnvio = New System.Windows.Forms.GroupBox()
        Me.chkEnvioPortal = New System.Windows.Forms.CheckBox()
        Me.chkEnvioDirecto = New System.Windows.Forms.CheckBox()
        Me.chkNoEnviados = New System.Windows.Forms.CheckBox()
        Me.txtNumeroLegalizaciones = New System.Windows.Forms.TextBox()
        Me.lblNumeroLegalizaciones = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpFiltroEnvio.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSeleccionar
        '
        Me.btnSeleccionar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSeleccionar.Location = New System.Drawing.Point(20, 18)
        Me.btnSeleccionar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSeleccionar.Name = "btnSeleccionar"
        Me.btnSeleccionar.Size = New System.Drawing.Size(113, 38)
        Me.btnSeleccionar.TabIndex = 3
        Me.btnSeleccionar.Text = "Abrir"
        Me.btnSeleccionar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSalir)
        Me.GroupBox1.Controls.Add(Me.btnNuevo)
        Me.GroupBox1.Controls.Add(Me.btnEliminar)
        Me.GroupBox1.Controls.Add(Me.btnSeleccionar)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 363)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(851, 65)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'btnSalir
        '
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.Location = New System.Drawing.Point(727, 18)
        Me.btnSalir.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(113, 38)
        Me.btnSalir.TabIndex = 7
        Me.btnSalir.Text = "Cancelar"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'btnNuevo
        '
        Me.btnNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNuevo.Location = New System.Drawing.Point(489, 18)
        Me.btnNuevo.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNuevo.Name = "btnNuevo"
        Me.btnNuevo.Size = New System.Drawing.Size(113, 38)
        Me.btnNuevo.TabIndex = 5
        Me.btnNuevo.Text = "Nueva"
        Me.btnNuevo.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEliminar.Location = New System.Drawing.Point(251, 18)
        Me.btnEliminar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(113, 38)
        Me.btnEliminar.TabIndex = 4
        Me.btnEliminar.TabStop = False
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'lsvLegalizaciones
        '
        Me.lsvLegalizaciones.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lsvLegalizaciones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colNombre, Me.colDescripcion, Me.colEjercicio, Me.colEnviado})
        Me.lsvLegalizaciones.FullRowSelect = True
        Me.lsvLegalizaciones.GridLines = True
        Me.lsvLegalizaciones.HideSelection = False
        Me.lsvLegalizaciones.Location = New System.Drawing.Point(16, 64)
        Me.lsvLegalizaciones.Margin = New System.Windows.Forms.Padding(4)
        Me.lsvLegalizaciones.MultiSelect = False
        Me.lsvLegalizaciones.Name = "lsvLegalizaciones"
        Me.lsvLegalizaciones.Size = New System.Drawing.Size(849, 269)
        Me.lsvLegalizaciones.TabIndex = 4
        Me.lsvLegalizaciones.UseCompatibleStateImageBehavior = False
        Me.lsvLegalizaciones.View = System.Windows.Forms.View.Details
        '
        'colNombre
        '
        Me.colNombre.Text = "Nombre"
        Me.colNombre.Width = 150
        '
        'colDescripcion
        '
        Me.colDescripcion.Text = "Descripción"
        Me.colDescripcion.Width = 328
        '
        'colEjercicio
        '
        Me.colEjercicio.Text = "Ejercicio"
        Me.colEjercicio.Width = 70
        '
        'colEnviado
        '
        Me.colEnviado.Text = "Env"
        Me.colEnviado.Width = 63
        '
        'lblEjercicio
        '
        Me.lblEjercicio.AutoSize = True
        Me.lblEjercicio.Location = New System.Drawing.Point(12, 25)
        Me.lblEjercicio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEjercicio.Name = "lblEjercicio"
        Me.lblEjercicio.Size = New System.Drawing.Size(220, 17)
        Me.lblEjercicio.TabIndex = 0
        Me.lblEjercicio.Text = "Filtrar legalizaciones del ejercicio:"
        '
        'txtEjercicio
        '
        Me.txtEjercicio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEjercicio.Location = New System.Drawing.Point(237, 22)
        Me.txtEjercicio.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEjercicio.MaxLength = 4
        Me.txtEjercicio.Name = "txtEjercicio"
        Me.txtEjercicio.Size = New System.Drawing.Size(61, 22)
        Me.txtEjercicio.TabIndex = 1
        '
        'btnFiltrar
        '
        Me.btnFiltrar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFiltrar.Location = New System.Drawing.Point(743, 15)
        Me.btnFiltrar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.Size = New System.Drawing.Size(113, 34)
        Me.btnFiltrar.TabIndex = 3
        Me.btnFiltrar.Text = "Filtrar"
        Me.btnFiltrar.UseVisualStyleBackColor = True
        '
        'grpFiltroEnvio
        '
        Me.grpFiltroEnvio.Controls.Add(Me.chkEnvioPortal)
        Me.grpFiltroEnvio.Controls.Add(Me.chkEnvioDirecto)
        Me.grpFiltroEnvio.Controls.Add(Me.chkNoEnviados)
        Me.grpFiltroEnvio.Location = New System.Drawing.Point(323, 7)
        Me.grpFiltroEnvio.Margin = New System.Windows.Forms.Padding(4)
        Me.grpFiltroEnvio.Name = "grpFiltroEnvio"
        Me.grpFiltroEnvio.Padding = New System.Windows.Forms.Padding(4)
        Me.grpFiltroEnvio.Size = New System.Drawing.Size(340, 49)
        Me.grpFiltroEnvio.TabIndex = 2
        Me.grpFiltroEnvio.TabStop = False
        Me.grpFiltroEnvio.Text = "Tipo env"
        '
        'chkEnvioPortal
        '
        Me.chkEnvioPortal.AutoSize = True
        Me.chkEnvioPortal.Checked = True
        Me.chkEnvioPortal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnvioPortal.Location = New System.Drawing.Point(228, 21)
        Me.chkEnvioPortal.Margin = New System.Windows.Forms.Padding(4)
        Me.chkEnvioPortal.Name = "chkEnvioPortal"
        Me.chkEnvioPortal.Size = New System.Drawing.Size(100, 21)
        Me.chkEnvioPortal.TabIndex = 2
        Me.chkEnvioPortal.Text = "CheckBox1"
        Me.chkEnvioPortal.UseVisualStyleBackColor = True
        '
        'chkEnvioDirecto
        '
        Me.chkEnvioDirecto.AutoSize = True
        Me.chkEnvioDirecto.Checked = True
        Me.chkEnvioDirecto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnvioDirecto.Location = New System.Drawing.Point(124, 21)
        Me.chkEnvioDirecto.Margin = New System.Windows.Forms.Padding(4)
        Me.chkEnvioDirecto.Name = "chkEnvioDirecto"
        Me.chkEnvioDirecto.Size = New System.Drawing.Size(100, 21)
        Me.chkEnvioDirecto.TabIndex = 1
        Me.chkEnvioDirecto.Text = "CheckBox1"
        Me.chkEnvioDirecto.UseVisualStyleBackColor = True
        '
        'chkNoEnviados
        '
        Me.chkNoEnviados.AutoSize = True
        Me.chkNoEnviados.Checked = True
        Me.chkNoEnviados.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoEnviados.Location = New System.Drawing.Point(20, 21)
        Me.chkNoEnviados.Margin = New System.Windows.Forms.Padding(4)
        Me.chkNoEnviados.Name = "chkNoEnviados"
        Me.chkNoEnviados.Size = New System.Drawing.Size(100, 21)
        Me.chkNoEnviados.TabIndex = 0
        Me.chkNoEnviados.Text = "CheckBox1"
        Me.chkNoEnviados.UseVisualStyleBackColor = True
        '
        'txtNumeroLegalizaciones
        '
        Me.txtNumeroLegalizaciones.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNumeroLegalizaciones.Enabled = False
        Me.txtNumeroLegalizaciones.Location = New System.Drawing.Point(795, 341)
        Me.txtNumeroLegalizaciones.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNumeroLegalizaciones.MaxLength = 4
        Me.txtNumeroLegalizaciones.Name = "txtNumeroLegalizaciones"
        Me.txtNumeroLegalizaciones.ReadOnly = True
        Me.txtNumeroLegalizaciones.Size = New System.Drawing.Size(61, 22)
        Me.txtNumeroLegalizaciones.TabIndex = 7
        Me.txtNumeroLegalizaciones.TabStop = False
        Me.txtNumeroLegalizaciones.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNumeroLegalizaciones
        '
        Me.lblNumeroLegalizaciones.AutoSize = True
        Me.lblNumeroLegalizaciones.Location = New System.Drawing.Point(636, 343)
        Me.lblNumeroLegalizaciones.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNumeroLegalizaciones.Name = "lblNumeroLegalizaciones"
        Me.lblNumeroLegalizaciones.Size = New System.Drawing.Size(151, 17)
        Me.lblNumeroLegalizaciones.TabIndex = 6
        Me.lblNumeroLegalizaciones.Text = "Número legalizaciones"
        Me.lblNumeroLegalizaciones.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAbrirLegalizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(872, 431)
        Me.Controls.Add(Me.txtNumeroLegalizaciones)
        Me.Controls.Add(Me.lblNumeroLegalizaciones)
        Me.Controls.Add(Me.grpFiltroEnvio)
        Me.Controls.Add(Me.btnFiltrar)
        Me.Controls.Add(Me.txtEjercicio)
        Me.Controls.Add(Me.lblEjercicio)
        Me.Controls.Add(Me.lsvLegalizaciones)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbrirLegalizacion"
        Me.ShowInTaskbar = False
        Me.Text = "frmAbrirLegalizacion"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpFiltroEnvio.ResumeLayout(False)
        Me.grpFiltroEnvio.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSeleccionar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSalir As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents lsvLegalizaciones As System.Windows.Forms.ListView
    Friend WithEvents lblEjercicio As System.Windows.Forms.Label
    Friend WithEvents txtEjercicio As System.Windows.Forms.TextBox
    Friend WithEvents colNombre As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDescripcion As System.Windows.Forms.ColumnHeader
    Friend WithEvents colEjercicio As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnNuevo As System.Windows.Forms.Button
    Friend WithEvents btnFiltrar As System.Windows.Forms.Button
    Friend WithEvents colEnviado As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpFiltroEnvio As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnvioPortal As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnvioDirecto As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoEnviados As System.Windows.Forms.CheckBox
    Friend WithEvents txtNumeroLegalizaciones As System.Windows.Forms.TextBox
    Friend WithEvents lblNumeroLegalizaciones As System.Windows.Forms.Label
End Class
