<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEspecificarLibros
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
        Me.lsvLibros = New System.Windows.Forms.ListView()
        Me.colTipoLibro = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNumero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDescripcion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFechaApertura = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFechaCierre = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNombreFichero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.gbxFichero = New System.Windows.Forms.GroupBox()
        Me.lblTipoLibro = New System.Windows.Forms.Label()
        Me.cboTipoLibro = New System.Windows.Forms.ComboBox()
        Me.lblNumero = New System.Windows.Forms.Label()
        Me.txtNumero = New System.Windows.Forms.TextBox()
        Me.lblDescripcion = New System.Windows.Forms.Label()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.lblFechaApertura = New System.Windows.Forms.Label()
        Me.txtFechaApertura = New System.Windows.Forms.MaskedTextBox()
        Me.lblFechaCierre = New System.Windows.Forms.Label()
        Me.txtFechaCierre = New System.Windows.Forms.MaskedTextBox()
        Me.lblFechaCierreUltimoLegalizado = New System.Windows.Forms.Label()
        Me.txtFechaCierreUltimoLegalizado = New System.Windows.Forms.MaskedTextBox()
        Me.chkEncriptar = New System.Windows.Forms.CheckBox()
        Me.lblFichero = New System.Windows.Forms.Label()
        Me.txtFichero = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.btnAniadir = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnQuitar = New System.Windows.Forms.Button()
        Me.btnVer = New System.Windows.Forms.Button()
        Me.btnCerrar = New System.Windows.Forms.Button()
        Me.dlgFichero = New System.Windows.Forms.OpenFileDialog()
        Me.gbxFichero.SuspendLayout()
        Me.SuspendLayout()
        '
        'lsvLibros
        '
        Me.lsvLibros.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lsvLibros.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTipoLibro, Me.colNumero, Me.colDescripcion, Me.colFechaApertura, Me.colFechaCierre, Me.colNombreFichero})
        Me.lsvLibros.FullRowSelect = True
        Me.lsvLibros.GridLines = True
        Me.lsvLibros.HideSelection = False
        Me.lsvLibros.Location = New System.Drawing.Point(12, 12)
        Me.lsvLibros.MultiSelect = False
        Me.lsvLibros.Name = "lsvLibros"
        Me.lsvLibros.Size = New System.Drawing.Size(736, 200)
        Me.lsvLibros.TabIndex = 0
        Me.lsvLibros.UseCompatibleStateImageBehavior = False
        Me.lsvLibros.View = System.Windows.Forms.View.Details
        '
        'colTipoLibro
        '
        Me.colTipoLibro.Text = "Tipo"
        Me.colTipoLibro.Width = 160
        '
        'colNumero
        '
        Me.colNumero.Text = "Nº"
        Me.colNumero.Width = 40
        '
        'colDescripcion
        '
        Me.colDescripcion.Text = "Descripción"
        Me.colDescripcion.Width = 170
        '
        'colFechaApertura
        '
        Me.colFechaApertura.Text = "Apertura"
        Me.colFechaApertura.Width = 80
        '
        'colFechaCierre
        '
        Me.colFechaCierre.Text = "Cierre"
        Me.colFechaCierre.Width = 80
        '
        'colNombreFichero
        '
        Me.colNombreFichero.Text = "Fichero"
        Me.colNombreFichero.Width = 180
        '
        'gbxFichero
        '
        Me.gbxFichero.Controls.Add(Me.lblTipoLibro)
        Me.gbxFichero.Controls.Add(Me.cboTipoLibro)
        Me.gbxFichero.Controls.Add(Me.lblNumero)
        Me.gbxFichero.Controls.Add(Me.txtNumero)
        Me.gbxFichero.Controls.Add(Me.lblDescripcion)
        Me.gbxFichero.Controls.Add(Me.txtDescripcion)
        Me.gbxFichero.Controls.Add(Me.lblFechaApertura)
        Me.gbxFichero.Controls.Add(Me.txtFechaApertura)
        Me.gbxFichero.Controls.Add(Me.lblFechaCierre)
        Me.gbxFichero.Controls.Add(Me.txtFechaCierre)
        Me.gbxFichero.Controls.Add(Me.lblFechaCierreUltimoLegalizado)
        Me.gbxFichero.Controls.Add(Me.txtFechaCierreUltimoLegalizado)
        Me.gbxFichero.Controls.Add(Me.chkEncriptar)
        Me.gbxFichero.Controls.Add(Me.lblFichero)
        Me.gbxFichero.Controls.Add(Me.txtFichero)
        Me.gbxFichero.Controls.Add(Me.btnBuscar)
        Me.gbxFichero.Location = New System.Drawing.Point(12, 220)
        Me.gbxFichero.Name = "gbxFichero"
        Me.gbxFichero.Size = New System.Drawing.Size(736, 180)
        Me.gbxFichero.TabIndex = 1
        Me.gbxFichero.TabStop = False
        Me.gbxFichero.Text = "Fichero"
        '
        'lblTipoLibro
        '
        Me.lblTipoLibro.AutoSize = True
        Me.lblTipoLibro.Location = New System.Drawing.Point(12, 25)
        Me.lblTipoLibro.Name = "lblTipoLibro"
        Me.lblTipoLibro.Size = New System.Drawing.Size(39, 13)
        Me.lblTipoLibro.TabIndex = 0
        Me.lblTipoLibro.Text = "Tipo"
        '
        'cboTipoLibro
        '
        Me.cboTipoLibro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoLibro.Location = New System.Drawing.Point(230, 22)
        Me.cboTipoLibro.Name = "cboTipoLibro"
        Me.cboTipoLibro.Size = New System.Drawing.Size(180, 21)
        Me.cboTipoLibro.TabIndex = 1
        '
        'lblNumero
        '
        Me.lblNumero.AutoSize = True
        Me.lblNumero.Location = New System.Drawing.Point(440, 25)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(39, 13)
        Me.lblNumero.TabIndex = 2
        Me.lblNumero.Text = "Número"
        '
        'txtNumero
        '
        Me.txtNumero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNumero.Location = New System.Drawing.Point(640, 22)
        Me.txtNumero.MaxLength = 4
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(80, 20)
        Me.txtNumero.TabIndex = 3
        Me.txtNumero.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDescripcion
        '
        Me.lblDescripcion.AutoSize = True
        Me.lblDescripcion.Location = New System.Drawing.Point(12, 55)
        Me.lblDescripcion.Name = "lblDescripcion"
        Me.lblDescripcion.Size = New System.Drawing.Size(39, 13)
        Me.lblDescripcion.TabIndex = 4
        Me.lblDescripcion.Text = "Descripción"
        '
        'txtDescripcion
        '
        Me.txtDescripcion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescripcion.Location = New System.Drawing.Point(230, 52)
        Me.txtDescripcion.MaxLength = 100
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(490, 20)
        Me.txtDescripcion.TabIndex = 5
        '
        'lblFechaApertura
        '
        Me.lblFechaApertura.AutoSize = True
        Me.lblFechaApertura.Location = New System.Drawing.Point(12, 85)
        Me.lblFechaApertura.Name = "lblFechaApertura"
        Me.lblFechaApertura.Size = New System.Drawing.Size(39, 13)
        Me.lblFechaApertura.TabIndex = 6
        Me.lblFechaApertura.Text = "Apertura"
        '
        'txtFechaApertura
        '
        Me.txtFechaApertura.Location = New System.Drawing.Point(230, 82)
        Me.txtFechaApertura.Mask = "00/00/0000"
        Me.txtFechaApertura.Name = "txtFechaApertura"
        Me.txtFechaApertura.Size = New System.Drawing.Size(80, 20)
        Me.txtFechaApertura.TabIndex = 7
        Me.txtFechaApertura.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtFechaApertura.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'lblFechaCierre
        '
        Me.lblFechaCierre.AutoSize = True
        Me.lblFechaCierre.Location = New System.Drawing.Point(440, 85)
        Me.lblFechaCierre.Name = "lblFechaCierre"
        Me.lblFechaCierre.Size = New System.Drawing.Size(39, 13)
        Me.lblFechaCierre.TabIndex = 8
        Me.lblFechaCierre.Text = "Cierre"
        '
        'txtFechaCierre
        '
        Me.txtFechaCierre.Location = New System.Drawing.Point(640, 82)
        Me.txtFechaCierre.Mask = "00/00/0000"
        Me.txtFechaCierre.Name = "txtFechaCierre"
        Me.txtFechaCierre.Size = New System.Drawing.Size(80, 20)
        Me.txtFechaCierre.TabIndex = 9
        Me.txtFechaCierre.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtFechaCierre.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'lblFechaCierreUltimoLegalizado
        '
        Me.lblFechaCierreUltimoLegalizado.AutoSize = True
        Me.lblFechaCierreUltimoLegalizado.Location = New System.Drawing.Point(12, 115)
        Me.lblFechaCierreUltimoLegalizado.Name = "lblFechaCierreUltimoLegalizado"
        Me.lblFechaCierreUltimoLegalizado.Size = New System.Drawing.Size(39, 13)
        Me.lblFechaCierreUltimoLegalizado.TabIndex = 10
        Me.lblFechaCierreUltimoLegalizado.Text = "Cierre último legalizado"
        '
        'txtFechaCierreUltimoLegalizado
        '
        Me.txtFechaCierreUltimoLegalizado.Location = New System.Drawing.Point(230, 112)
        Me.txtFechaCierreUltimoLegalizado.Mask = "00/00/0000"
        Me.txtFechaCierreUltimoLegalizado.Name = "txtFechaCierreUltimoLegalizado"
        Me.txtFechaCierreUltimoLegalizado.Size = New System.Drawing.Size(80, 20)
        Me.txtFechaCierreUltimoLegalizado.TabIndex = 11
        Me.txtFechaCierreUltimoLegalizado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtFechaCierreUltimoLegalizado.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'chkEncriptar
        '
        Me.chkEncriptar.AutoSize = True
        Me.chkEncriptar.Location = New System.Drawing.Point(443, 114)
        Me.chkEncriptar.Name = "chkEncriptar"
        Me.chkEncriptar.Size = New System.Drawing.Size(80, 17)
        Me.chkEncriptar.TabIndex = 12
        Me.chkEncriptar.Text = "Encriptar"
        Me.chkEncriptar.UseVisualStyleBackColor = True
        '
        'lblFichero
        '
        Me.lblFichero.AutoSize = True
        Me.lblFichero.Location = New System.Drawing.Point(12, 145)
        Me.lblFichero.Name = "lblFichero"
        Me.lblFichero.Size = New System.Drawing.Size(39, 13)
        Me.lblFichero.TabIndex = 13
        Me.lblFichero.Text = "Fichero"
        '
        'txtFichero
        '
        Me.txtFichero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFichero.Location = New System.Drawing.Point(230, 142)
        Me.txtFichero.Name = "txtFichero"
        Me.txtFichero.Size = New System.Drawing.Size(455, 20)
        Me.txtFichero.TabIndex = 14
        '
        'btnBuscar
        '
        Me.btnBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBuscar.Location = New System.Drawing.Point(690, 140)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(30, 23)
        Me.btnBuscar.TabIndex = 15
        Me.btnBuscar.Text = "..."
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'btnAniadir
        '
        Me.btnAniadir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAniadir.Location = New System.Drawing.Point(12, 410)
        Me.btnAniadir.Name = "btnAniadir"
        Me.btnAniadir.Size = New System.Drawing.Size(90, 34)
        Me.btnAniadir.TabIndex = 2
        Me.btnAniadir.Text = "Añadir"
        Me.btnAniadir.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnModificar.Location = New System.Drawing.Point(112, 410)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(90, 34)
        Me.btnModificar.TabIndex = 3
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnQuitar
        '
        Me.btnQuitar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnQuitar.Location = New System.Drawing.Point(212, 410)
        Me.btnQuitar.Name = "btnQuitar"
        Me.btnQuitar.Size = New System.Drawing.Size(90, 34)
        Me.btnQuitar.TabIndex = 4
        Me.btnQuitar.Text = "Quitar"
        Me.btnQuitar.UseVisualStyleBackColor = True
        '
        'btnVer
        '
        Me.btnVer.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnVer.Location = New System.Drawing.Point(312, 410)
        Me.btnVer.Name = "btnVer"
        Me.btnVer.Size = New System.Drawing.Size(90, 34)
        Me.btnVer.TabIndex = 5
        Me.btnVer.Text = "Ver"
        Me.btnVer.UseVisualStyleBackColor = True
        '
        'btnCerrar
        '
        Me.btnCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCerrar.Location = New System.Drawing.Point(658, 410)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(90, 34)
        Me.btnCerrar.TabIndex = 6
        Me.btnCerrar.Text = "Cerrar"
        Me.btnCerrar.UseVisualStyleBackColor = True
        '
        'frmEspecificarLibros
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 456)
        Me.Controls.Add(Me.lsvLibros)
        Me.Controls.Add(Me.gbxFichero)
        Me.Controls.Add(Me.btnAniadir)
        Me.Controls.Add(Me.btnModificar)
        Me.Controls.Add(Me.btnQuitar)
        Me.Controls.Add(Me.btnVer)
        Me.Controls.Add(Me.btnCerrar)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEspecificarLibros"
        Me.ShowInTaskbar = False
        Me.Text = "frmEspecificarLibros"
        Me.gbxFichero.ResumeLayout(False)
        Me.gbxFichero.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lsvLibros As ListView
    Friend WithEvents colTipoLibro As ColumnHeader
    Friend WithEvents colNumero As ColumnHeader
    Friend WithEvents colDescripcion As ColumnHeader
    Friend WithEvents colFechaApertura As ColumnHeader
    Friend WithEvents colFechaCierre As ColumnHeader
    Friend WithEvents colNombreFichero As ColumnHeader
    Friend WithEvents gbxFichero As GroupBox
    Friend WithEvents lblTipoLibro As Label
    Friend WithEvents cboTipoLibro As ComboBox
    Friend WithEvents lblNumero As Label
    Friend WithEvents txtNumero As TextBox
    Friend WithEvents lblDescripcion As Label
    Friend WithEvents txtDescripcion As TextBox
    Friend WithEvents lblFechaApertura As Label
    Friend WithEvents txtFechaApertura As MaskedTextBox
    Friend WithEvents lblFechaCierre As Label
    Friend WithEvents txtFechaCierre As MaskedTextBox
    Friend WithEvents lblFechaCierreUltimoLegalizado As Label
    Friend WithEvents txtFechaCierreUltimoLegalizado As MaskedTextBox
    Friend WithEvents chkEncriptar As CheckBox
    Friend WithEvents lblFichero As Label
    Friend WithEvents txtFichero As TextBox
    Friend WithEvents btnBuscar As Button
    Friend WithEvents btnAniadir As Button
    Friend WithEvents btnModificar As Button
    Friend WithEvents btnQuitar As Button
    Friend WithEvents btnVer As Button
    Friend WithEvents btnCerrar As Button
    Friend WithEvents dlgFichero As OpenFileDialog
End Class
