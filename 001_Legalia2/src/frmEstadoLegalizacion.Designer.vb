<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstadoLegalizacion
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
        Me.lblIdentificador = New System.Windows.Forms.Label()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.txtIdentificador = New System.Windows.Forms.Label()
        Me.btnImprimir = New System.Windows.Forms.Button()
        Me.lsvLibros = New System.Windows.Forms.ListView()
        Me.colTipoLibro = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNumero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNombreFichero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colHuellaManual = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colVisualizacion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblTitulo2 = New System.Windows.Forms.Label()
        Me.lblTitulo1 = New System.Windows.Forms.Label()
        Me.lstAvisos = New System.Windows.Forms.ListBox()
        Me.lstErrores = New System.Windows.Forms.ListBox()
        Me.txtDetalleLegalizacion = New System.Windows.Forms.Label()
        Me.lblDetalleLegalizacion = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblIdentificador
        '
        Me.lblIdentificador.AutoSize = True
        Me.lblIdentificador.Location = New System.Drawing.Point(8, 56)
        Me.lblIdentificador.Name = "lblIdentificador"
        Me.lblIdentificador.Size = New System.Drawing.Size(39, 13)
        Me.lblIdentificador.TabIndex = 0
        Me.lblIdentificador.Text = "Label1"
        '
        'btnSalir
        '
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.Location = New System.Drawing.Point(568, 479)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(88, 30)
        Me.btnSalir.TabIndex = 5
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'txtIdentificador
        '
        Me.txtIdentificador.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtIdentificador.Location = New System.Drawing.Point(105, 51)
        Me.txtIdentificador.Name = "txtIdentificador"
        Me.txtIdentificador.Size = New System.Drawing.Size(551, 18)
        Me.txtIdentificador.TabIndex = 6
        Me.txtIdentificador.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnImprimir
        '
        Me.btnImprimir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnImprimir.Location = New System.Drawing.Point(12, 479)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.Size = New System.Drawing.Size(88, 30)
        Me.btnImprimir.TabIndex = 12
        Me.btnImprimir.Text = "Imprimir"
        Me.btnImprimir.UseVisualStyleBackColor = True
        '
        'lsvLibros
        '
        Me.lsvLibros.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lsvLibros.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTipoLibro, Me.colNumero, Me.colNombreFichero, Me.colHuellaManual, Me.colVisualizacion})
        Me.lsvLibros.FullRowSelect = True
        Me.lsvLibros.GridLines = True
        Me.lsvLibros.HideSelection = False
        Me.lsvLibros.Location = New System.Drawing.Point(11, 76)
        Me.lsvLibros.MultiSelect = False
        Me.lsvLibros.Name = "lsvLibros"
        Me.lsvLibros.Size = New System.Drawing.Size(644, 136)
        Me.lsvLibros.TabIndex = 22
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
        'lblTitulo2
        '
        Me.lblTitulo2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitulo2.Location = New System.Drawing.Point(11, 367)
        Me.lblTitulo2.Name = "lblTitulo2"
        Me.lblTitulo2.Size = New System.Drawing.Size(644, 23)
        Me.lblTitulo2.TabIndex = 26
        Me.lblTitulo2.Text = "Label2"
        Me.lblTitulo2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitulo1
        '
        Me.lblTitulo1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitulo1.Location = New System.Drawing.Point(12, 215)
        Me.lblTitulo1.Name = "lblTitulo1"
        Me.lblTitulo1.Size = New System.Drawing.Size(644, 23)
        Me.lblTitulo1.TabIndex = 25
        Me.lblTitulo1.Text = "Label1"
        Me.lblTitulo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstAvisos
        '
        Me.lstAvisos.FormattingEnabled = True
        Me.lstAvisos.Location = New System.Drawing.Point(11, 393)
        Me.lstAvisos.Name = "lstAvisos"
        Me.lstAvisos.Size = New System.Drawing.Size(644, 82)
        Me.lstAvisos.TabIndex = 24
        '
        'lstErrores
        '
        Me.lstErrores.FormattingEnabled = True
        Me.lstErrores.Location = New System.Drawing.Point(12, 243)
        Me.lstErrores.Name = "lstErrores"
        Me.lstErrores.Size = New System.Drawing.Size(644, 121)
        Me.lstErrores.TabIndex = 23
        '
        'txtDetalleLegalizacion
        '
        Me.txtDetalleLegalizacion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDetalleLegalizacion.Location = New System.Drawing.Point(105, 9)
        Me.txtDetalleLegalizacion.Name = "txtDetalleLegalizacion"
        Me.txtDetalleLegalizacion.Size = New System.Drawing.Size(550, 32)
        Me.txtDetalleLegalizacion.TabIndex = 27
        Me.txtDetalleLegalizacion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDetalleLegalizacion
        '
        Me.lblDetalleLegalizacion.AutoSize = True
        Me.lblDetalleLegalizacion.Location = New System.Drawing.Point(8, 9)
        Me.lblDetalleLegalizacion.Name = "lblDetalleLegalizacion"
        Me.lblDetalleLegalizacion.Size = New System.Drawing.Size(39, 13)
        Me.lblDetalleLegalizacion.TabIndex = 28
        Me.lblDetalleLegalizacion.Text = "Label1"
        '
        'frmEstadoLegalizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 515)
        Me.Controls.Add(Me.lblDetalleLegalizacion)
        Me.Controls.Add(Me.txtDetalleLegalizacion)
        Me.Controls.Add(Me.lblTitulo2)
        Me.Controls.Add(Me.lblTitulo1)
        Me.Controls.Add(Me.lstAvisos)
        Me.Controls.Add(Me.lstErrores)
        Me.Controls.Add(Me.lsvLibros)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.txtIdentificador)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.lblIdentificador)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEstadoLegalizacion"
        Me.ShowInTaskbar = False
        Me.Text = "frmEstadoLegalizacion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIdentificador As System.Windows.Forms.Label
    Friend WithEvents btnSalir As System.Windows.Forms.Button
    Friend WithEvents txtIdentificador As System.Windows.Forms.Label
    Friend WithEvents btnImprimir As System.Windows.Forms.Button
    Friend WithEvents lsvLibros As System.Windows.Forms.ListView
    Friend WithEvents colTipoLibro As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNumero As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNombreFichero As System.Windows.Forms.ColumnHeader
    Friend WithEvents colHuellaManual As System.Windows.Forms.ColumnHeader
    Friend WithEvents colVisualizacion As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTitulo2 As System.Windows.Forms.Label
    Friend WithEvents lblTitulo1 As System.Windows.Forms.Label
    Protected Friend WithEvents lstAvisos As System.Windows.Forms.ListBox
    Friend WithEvents lstErrores As System.Windows.Forms.ListBox
    Friend WithEvents txtDetalleLegalizacion As System.Windows.Forms.Label
    Friend WithEvents lblDetalleLegalizacion As System.Windows.Forms.Label
End Class
