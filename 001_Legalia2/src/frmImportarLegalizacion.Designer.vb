<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportarLegalizacion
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
    Me.txtNombreLega = New System.Windows.Forms.TextBox()
    Me.btnSelecRuta = New System.Windows.Forms.Button()
    Me.lblNombreLega = New System.Windows.Forms.Label()
    Me.lblSelecRuta = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.btnCancelar = New System.Windows.Forms.Button()
    Me.btnImportar = New System.Windows.Forms.Button()
    Me.txtDescripcionLega = New System.Windows.Forms.TextBox()
    Me.lblDescripcionLega = New System.Windows.Forms.Label()
    Me.lblSelecRutaZip = New System.Windows.Forms.Label()
    Me.btnSelecRutaZip = New System.Windows.Forms.Button()
    Me.lblSeleccion = New System.Windows.Forms.Label()
    Me.pnlContenedor = New System.Windows.Forms.Panel()
    Me.lblPresentantePorDefecto = New System.Windows.Forms.Label()
    Me.chkPresentantePorDefecto = New System.Windows.Forms.CheckBox()
    Me.lblIncluirLibros = New System.Windows.Forms.Label()
    Me.chkIncluirLibros = New System.Windows.Forms.CheckBox()
    Me.txtRuta = New System.Windows.Forms.TextBox()
    Me.txtRutaZip = New System.Windows.Forms.TextBox()
    Me.GroupBox1.SuspendLayout()
    Me.pnlContenedor.SuspendLayout()
    Me.SuspendLayout()
    '
    'txtNombreLega
    '
    Me.txtNombreLega.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtNombreLega.Location = New System.Drawing.Point(242, 116)
    Me.txtNombreLega.Name = "txtNombreLega"
    Me.txtNombreLega.Size = New System.Drawing.Size(321, 20)
    Me.txtNombreLega.TabIndex = 8
    '
    'btnSelecRuta
    '
    Me.btnSelecRuta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnSelecRuta.Location = New System.Drawing.Point(569, 41)
    Me.btnSelecRuta.Name = "btnSelecRuta"
    Me.btnSelecRuta.Size = New System.Drawing.Size(61, 23)
    Me.btnSelecRuta.TabIndex = 3
    Me.btnSelecRuta.TabStop = False
    Me.btnSelecRuta.Text = "Buscar"
    Me.btnSelecRuta.UseVisualStyleBackColor = True
    '
    'lblNombreLega
    '
    Me.lblNombreLega.AutoSize = True
    Me.lblNombreLega.Location = New System.Drawing.Point(14, 118)
    Me.lblNombreLega.Name = "lblNombreLega"
    Me.lblNombreLega.Size = New System.Drawing.Size(168, 13)
    Me.lblNombreLega.TabIndex = 7
    Me.lblNombreLega.Text = "Nombre de la legalización destino:"
    '
    'lblSelecRuta
    '
    Me.lblSelecRuta.AutoSize = True
    Me.lblSelecRuta.Location = New System.Drawing.Point(13, 45)
    Me.lblSelecRuta.Name = "lblSelecRuta"
    Me.lblSelecRuta.Size = New System.Drawing.Size(149, 13)
    Me.lblSelecRuta.TabIndex = 1
    Me.lblSelecRuta.Text = "Ruta de la legalización origen:"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.btnCancelar)
    Me.GroupBox1.Controls.Add(Me.btnImportar)
    Me.GroupBox1.Location = New System.Drawing.Point(17, 233)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(631, 55)
    Me.GroupBox1.TabIndex = 15
    Me.GroupBox1.TabStop = False
    '
    'btnCancelar
    '
    Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnCancelar.Location = New System.Drawing.Point(536, 19)
    Me.btnCancelar.Name = "btnCancelar"
    Me.btnCancelar.Size = New System.Drawing.Size(80, 30)
    Me.btnCancelar.TabIndex = 1
    Me.btnCancelar.Text = "Cancelar"
    Me.btnCancelar.UseVisualStyleBackColor = True
    '
    'btnImportar
    '
    Me.btnImportar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnImportar.Location = New System.Drawing.Point(17, 19)
    Me.btnImportar.Name = "btnImportar"
    Me.btnImportar.Size = New System.Drawing.Size(80, 30)
    Me.btnImportar.TabIndex = 0
    Me.btnImportar.Text = "Importar"
    Me.btnImportar.UseVisualStyleBackColor = True
    '
    'txtDescripcionLega
    '
    Me.txtDescripcionLega.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtDescripcionLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtDescripcionLega.Location = New System.Drawing.Point(242, 145)
    Me.txtDescripcionLega.Name = "txtDescripcionLega"
    Me.txtDescripcionLega.Size = New System.Drawing.Size(321, 20)
    Me.txtDescripcionLega.TabIndex = 10
    '
    'lblDescripcionLega
    '
    Me.lblDescripcionLega.AutoSize = True
    Me.lblDescripcionLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDescripcionLega.Location = New System.Drawing.Point(14, 147)
    Me.lblDescripcionLega.Name = "lblDescripcionLega"
    Me.lblDescripcionLega.Size = New System.Drawing.Size(187, 13)
    Me.lblDescripcionLega.TabIndex = 9
    Me.lblDescripcionLega.Text = "Descripción de la legalización destino:"
    '
    'lblSelecRutaZip
    '
    Me.lblSelecRutaZip.AutoSize = True
    Me.lblSelecRutaZip.Location = New System.Drawing.Point(13, 80)
    Me.lblSelecRutaZip.Name = "lblSelecRutaZip"
    Me.lblSelecRutaZip.Size = New System.Drawing.Size(54, 13)
    Me.lblSelecRutaZip.TabIndex = 4
    Me.lblSelecRutaZip.Text = "Zip origen"
    '
    'btnSelecRutaZip
    '
    Me.btnSelecRutaZip.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnSelecRutaZip.Location = New System.Drawing.Point(569, 70)
    Me.btnSelecRutaZip.Name = "btnSelecRutaZip"
    Me.btnSelecRutaZip.Size = New System.Drawing.Size(62, 24)
    Me.btnSelecRutaZip.TabIndex = 6
    Me.btnSelecRutaZip.TabStop = False
    Me.btnSelecRutaZip.Text = "Buscar"
    Me.btnSelecRutaZip.UseMnemonic = False
    Me.btnSelecRutaZip.UseVisualStyleBackColor = True
    '
    'lblSeleccion
    '
    Me.lblSeleccion.AutoSize = True
    Me.lblSeleccion.Location = New System.Drawing.Point(14, 13)
    Me.lblSeleccion.Name = "lblSeleccion"
    Me.lblSeleccion.Size = New System.Drawing.Size(390, 13)
    Me.lblSeleccion.TabIndex = 0
    Me.lblSeleccion.Text = "Seleccione la legalización a importar,  seleccionando su directorio o su fichero " & _
    "zip"
    '
    'pnlContenedor
    '
    Me.pnlContenedor.Controls.Add(Me.lblPresentantePorDefecto)
    Me.pnlContenedor.Controls.Add(Me.chkPresentantePorDefecto)
    Me.pnlContenedor.Controls.Add(Me.lblIncluirLibros)
    Me.pnlContenedor.Controls.Add(Me.chkIncluirLibros)
    Me.pnlContenedor.Controls.Add(Me.txtRuta)
    Me.pnlContenedor.Controls.Add(Me.txtRutaZip)
    Me.pnlContenedor.Controls.Add(Me.GroupBox1)
    Me.pnlContenedor.Controls.Add(Me.lblSeleccion)
    Me.pnlContenedor.Controls.Add(Me.txtDescripcionLega)
    Me.pnlContenedor.Controls.Add(Me.txtNombreLega)
    Me.pnlContenedor.Controls.Add(Me.lblSelecRutaZip)
    Me.pnlContenedor.Controls.Add(Me.lblNombreLega)
    Me.pnlContenedor.Controls.Add(Me.btnSelecRutaZip)
    Me.pnlContenedor.Controls.Add(Me.lblDescripcionLega)
    Me.pnlContenedor.Controls.Add(Me.lblSelecRuta)
    Me.pnlContenedor.Controls.Add(Me.btnSelecRuta)
    Me.pnlContenedor.Location = New System.Drawing.Point(12, 12)
    Me.pnlContenedor.Name = "pnlContenedor"
    Me.pnlContenedor.Size = New System.Drawing.Size(649, 291)
    Me.pnlContenedor.TabIndex = 0
    '
    'lblPresentantePorDefecto
    '
    Me.lblPresentantePorDefecto.AutoSize = True
    Me.lblPresentantePorDefecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPresentantePorDefecto.Location = New System.Drawing.Point(14, 208)
    Me.lblPresentantePorDefecto.Name = "lblPresentantePorDefecto"
    Me.lblPresentantePorDefecto.Size = New System.Drawing.Size(296, 13)
    Me.lblPresentantePorDefecto.TabIndex = 13
    Me.lblPresentantePorDefecto.Text = "Nueva legalización con los datos del presentante por defecto"
    '
    'chkPresentantePorDefecto
    '
    Me.chkPresentantePorDefecto.AutoSize = True
    Me.chkPresentantePorDefecto.Checked = True
    Me.chkPresentantePorDefecto.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkPresentantePorDefecto.Location = New System.Drawing.Point(325, 208)
    Me.chkPresentantePorDefecto.Name = "chkPresentantePorDefecto"
    Me.chkPresentantePorDefecto.Size = New System.Drawing.Size(15, 14)
    Me.chkPresentantePorDefecto.TabIndex = 14
    Me.chkPresentantePorDefecto.UseVisualStyleBackColor = True
    '
    'lblIncluirLibros
    '
    Me.lblIncluirLibros.AutoSize = True
    Me.lblIncluirLibros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblIncluirLibros.Location = New System.Drawing.Point(14, 182)
    Me.lblIncluirLibros.Name = "lblIncluirLibros"
    Me.lblIncluirLibros.Size = New System.Drawing.Size(129, 13)
    Me.lblIncluirLibros.TabIndex = 11
    Me.lblIncluirLibros.Text = "Incluir al importar los libros"
    '
    'chkIncluirLibros
    '
    Me.chkIncluirLibros.AutoSize = True
    Me.chkIncluirLibros.Checked = True
    Me.chkIncluirLibros.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkIncluirLibros.Location = New System.Drawing.Point(242, 181)
    Me.chkIncluirLibros.Name = "chkIncluirLibros"
    Me.chkIncluirLibros.Size = New System.Drawing.Size(15, 14)
    Me.chkIncluirLibros.TabIndex = 12
    Me.chkIncluirLibros.UseVisualStyleBackColor = True
    '
    'txtRuta
    '
    Me.txtRuta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtRuta.Location = New System.Drawing.Point(242, 43)
    Me.txtRuta.Name = "txtRuta"
    Me.txtRuta.ReadOnly = True
    Me.txtRuta.Size = New System.Drawing.Size(321, 20)
    Me.txtRuta.TabIndex = 2
    Me.txtRuta.TabStop = False
    '
    'txtRutaZip
    '
    Me.txtRutaZip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtRutaZip.Location = New System.Drawing.Point(242, 73)
    Me.txtRutaZip.Name = "txtRutaZip"
    Me.txtRutaZip.ReadOnly = True
    Me.txtRutaZip.Size = New System.Drawing.Size(321, 20)
    Me.txtRutaZip.TabIndex = 5
    Me.txtRutaZip.TabStop = False
    '
    'frmImportarLegalizacion
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(662, 307)
    Me.Controls.Add(Me.pnlContenedor)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmImportarLegalizacion"
    Me.ShowInTaskbar = False
    Me.Text = "frmImportarLegalizacion"
    Me.GroupBox1.ResumeLayout(False)
    Me.pnlContenedor.ResumeLayout(False)
    Me.pnlContenedor.PerformLayout()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents txtNombreLega As System.Windows.Forms.TextBox
  Friend WithEvents btnSelecRuta As System.Windows.Forms.Button
  Friend WithEvents lblNombreLega As System.Windows.Forms.Label
  Friend WithEvents lblSelecRuta As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents btnCancelar As System.Windows.Forms.Button
  Friend WithEvents btnImportar As System.Windows.Forms.Button
  Friend WithEvents txtDescripcionLega As System.Windows.Forms.TextBox
  Friend WithEvents lblDescripcionLega As System.Windows.Forms.Label
  Friend WithEvents lblSelecRutaZip As System.Windows.Forms.Label
  Friend WithEvents btnSelecRutaZip As System.Windows.Forms.Button
  Friend WithEvents lblSeleccion As System.Windows.Forms.Label
  Friend WithEvents pnlContenedor As System.Windows.Forms.Panel
  Friend WithEvents txtRutaZip As System.Windows.Forms.TextBox
  Friend WithEvents txtRuta As System.Windows.Forms.TextBox
  Friend WithEvents lblPresentantePorDefecto As System.Windows.Forms.Label
  Friend WithEvents chkPresentantePorDefecto As System.Windows.Forms.CheckBox
  Friend WithEvents lblIncluirLibros As System.Windows.Forms.Label
  Friend WithEvents chkIncluirLibros As System.Windows.Forms.CheckBox
End Class
