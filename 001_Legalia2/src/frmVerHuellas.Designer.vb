<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmVerHuellas
    Inherits Legalia2.frmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblHuellaDigital = New System.Windows.Forms.Label()
        Me.txtHuellaDigital = New System.Windows.Forms.TextBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.lsvLibros = New System.Windows.Forms.ListView()
        Me.colTipoLibro = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNumero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNombreFichero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colHuellaManual = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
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
        Me.txtHuellaDigital.ReadOnly = True
        Me.txtHuellaDigital.Size = New System.Drawing.Size(551, 20)
        Me.txtHuellaDigital.TabIndex = 1
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Location = New System.Drawing.Point(25, 45)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(39, 13)
        Me.lblTitulo.TabIndex = 2
        Me.lblTitulo.Text = "Label2"
        '
        'btnSalir
        '
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.Location = New System.Drawing.Point(587, 242)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(75, 34)
        Me.btnSalir.TabIndex = 7
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'lsvLibros
        '
        Me.lsvLibros.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lsvLibros.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTipoLibro, Me.colNumero, Me.colNombreFichero, Me.colHuellaManual})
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
        Me.colNombreFichero.Width = 140
        '
        'colHuellaManual
        '
        Me.colHuellaManual.Text = "Huella"
        Me.colHuellaManual.Width = 305
        '
        'frmVerHuellas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 280)
        Me.Controls.Add(Me.lsvLibros)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.txtHuellaDigital)
        Me.Controls.Add(Me.lblHuellaDigital)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVerHuellas"
        Me.ShowInTaskbar = False
        Me.Text = "frmVerHuellas"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblHuellaDigital As Label
    Friend WithEvents txtHuellaDigital As TextBox
    Friend WithEvents lblTitulo As Label
    Friend WithEvents btnSalir As Button
    Friend WithEvents lsvLibros As ListView
    Friend WithEvents colTipoLibro As ColumnHeader
    Friend WithEvents colNumero As ColumnHeader
    Friend WithEvents colNombreFichero As ColumnHeader
    Friend WithEvents colHuellaManual As ColumnHeader
End Class
