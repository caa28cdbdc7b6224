<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEspecificarHuellas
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
        Me.lblHuellaDigital = New System.Windows.Forms.Label()
        Me.txtHuellaDigital = New System.Windows.Forms.TextBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.gbxVisualizacion = New System.Windows.Forms.GroupBox()
        Me.rdbCorrecta = New System.Windows.Forms.RadioButton()
        Me.rdbErronea = New System.Windows.Forms.RadioButton()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnAbrirLibro = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.lsvLibros = New System.Windows.Forms.ListView()
        Me.colTipoLibro = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNumero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNombreFichero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colHuellaManual = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colVisualizacion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.gbxVisualizacion.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHuellaDigital
        '
        Me.lblHuellaDigital.AutoSize = True
        Me.lblHuellaDigital.Location = New System.Drawing.Point(25, 15)
        Me.lblHuellaDigital.Name = "lblHuellaDigital"
        Me.lblHuellaDigital.Size = New System.Drawing.Size(39, 13)
        Me.lblHuellaDigital.TabIndex = 0
        Me.lblHuellaDigital.Text = "Label1"
        '
        'txtHuellaDigital
        '
        Me.txtHuellaDigital.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHuellaDigital.Location = New System.Drawing.Point(111, 12)
        Me.txtHuellaDigital.MaxLength = 0
        Me.txtHuellaDigital.Name = "txtHuellaDigital"
        Me.txtHuellaDigital.Size = New System.Drawing.Size(551, 20)
        Me.txtHuellaDigital.TabIndex = 1
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Location = New System.Drawing.Point(323, 35)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(39, 13)
        Me.lblTitulo.TabIndex = 2
        Me.lblTitulo.Text = "Label2"
        '
        'gbxVisualizacion
        '
        Me.gbxVisualizacion.Controls.Add(Me.rdbCorrecta)
        Me.gbxVisualizacion.Controls.Add(Me.rdbErronea)
        Me.gbxVisualizacion.Location = New System.Drawing.Point(13, 242)
        Me.gbxVisualizacion.Name = "gbxVisualizacion"
        Me.gbxVisualizacion.Size = New System.Drawing.Size(143, 73)
        Me.gbxVisualizacion.TabIndex = 4
        Me.gbxVisualizacion.TabStop = False
        '
        'rdbCorrecta
        '
        Me.rdbCorrecta.AutoSize = True
        Me.rdbCorrecta.Checked = True
        Me.rdbCorrecta.Location = New System.Drawing.Point(16, 44)
        Me.rdbCorrecta.Name = "rdbCorrecta"
        Me.rdbCorrecta.Size = New System.Drawing.Size(14, 13)
        Me.rdbCorrecta.TabIndex = 1
        Me.rdbCorrecta.TabStop = True
        Me.rdbCorrecta.UseVisualStyleBackColor = True
        '
        'rdbErronea
        '
        Me.rdbErronea.AutoSize = True
        Me.rdbErronea.Location = New System.Drawing.Point(16, 19)
        Me.rdbErronea.Name = "rdbErronea"
        Me.rdbErronea.Size = New System.Drawing.Size(14, 13)
        Me.rdbErronea.TabIndex = 0
        Me.rdbErronea.TabStop = True
        Me.rdbErronea.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnModificar.Location = New System.Drawing.Point(215, 261)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(75, 34)
        Me.btnModificar.TabIndex = 5
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnAbrirLibro
        '
        Me.btnAbrirLibro.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAbrirLibro.Location = New System.Drawing.Point(404, 261)
        Me.btnAbrirLibro.Name = "btnAbrirLibro"
        Me.btnAbrirLibro.Size = New System.Drawing.Size(75, 34)
        Me.btnAbrirLibro.TabIndex = 6
        Me.btnAbrirLibro.Text = "Abrir libro"
        Me.btnAbrirLibro.UseVisualStyleBackColor = True
        '
        'btnSalir
        '
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.Location = New System.Drawing.Point(587, 261)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(75, 34)
        Me.btnSalir.TabIndex = 7
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'lsvLibros
        '
        Me.lsvLibros.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lsvLibros.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTipoLibro, Me.colNumero, Me.colNombreFichero, Me.colHuellaManual, Me.colVisualizacion})
        Me.lsvLibros.FullRowSelect = True
        Me.lsvLibros.GridLines = True
        Me.lsvLibros.HideSelection = False
        Me.lsvLibros.Location = New System.Drawing.Point(18, 61)
        Me.lsvLibros.MultiSelect = False
        Me.lsvLibros.Name = "lsvLibros"
        Me.lsvLibros.Size = New System.Drawing.Size(644, 175)
        Me.lsvLibros.TabIndex = 21
        Me.lsvLibros.UseCompatibleStateImageBehavior = False
        Me.lsvLibros.View = System.Windows.Forms.View.Details
        '
        'colTipoLibro
        '
        Me.colTipoLibro.Text = "Tipo"
        Me.colTipoLibro.Width = 155
        '
        'colNumero
        '
        Me.colNumero.Text = "Nº"
        Me.colNumero.Width = 38
        '
        'colNombreFichero
        '
        Me.colNombreFichero.Text = "Fichero"
        Me.colNombreFichero.Width = 130
        '
        'colHuellaManual
        '
        Me.colHuellaManual.Text = "Huella"
        Me.colHuellaManual.Width = 200
        '
        'colVisualizacion
        '
        Me.colVisualizacion.Text = "Visualización"
        Me.colVisualizacion.Width = 100
        '
        'frmEspecificarHuellas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 321)
        Me.Controls.Add(Me.lsvLibros)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.btnAbrirLibro)
        Me.Controls.Add(Me.btnModificar)
        Me.Controls.Add(Me.gbxVisualizacion)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.txtHuellaDigital)
        Me.Controls.Add(Me.lblHuellaDigital)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEspecificarHuellas"
        Me.ShowInTaskbar = False
        Me.Text = "frmEspecificarHuellas"
        Me.gbxVisualizacion.ResumeLayout(False)
        Me.gbxVisualizacion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHuellaDigital As Label
    Friend WithEvents txtHuellaDigital As TextBox
    Friend WithEvents lblTitulo As Label
    Friend WithEvents gbxVisualizacion As GroupBox
    Friend WithEvents rdbErronea As RadioButton
    Friend WithEvents rdbCorrecta As RadioButton
    Friend WithEvents btnModificar As Button
    Friend WithEvents btnAbrirLibro As Button
    Friend WithEvents btnSalir As Button
    Friend WithEvents lsvLibros As ListView
    Friend WithEvents colTipoLibro As ColumnHeader
    Friend WithEvents colNumero As ColumnHeader
    Friend WithEvents colNombreFichero As ColumnHeader
    Friend WithEvents colHuellaManual As ColumnHeader
    Friend WithEvents colVisualizacion As ColumnHeader
End Class
