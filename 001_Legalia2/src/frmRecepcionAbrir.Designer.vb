<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecepcionAbrir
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
        Me.lblSituacion = New System.Windows.Forms.Label()
        Me.txtFichero = New System.Windows.Forms.TextBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.lblIdentificador = New System.Windows.Forms.Label()
        Me.txtIdentificador = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.pnlContenedor = New System.Windows.Forms.Panel()
        Me.pnlContenedor.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSituacion
        '
        Me.lblSituacion.AutoSize = True
        Me.lblSituacion.Location = New System.Drawing.Point(8, 26)
        Me.lblSituacion.Name = "lblSituacion"
        Me.lblSituacion.Size = New System.Drawing.Size(39, 13)
        Me.lblSituacion.TabIndex = 0
        Me.lblSituacion.Text = "Label1"
        '
        'txtFichero
        '
        Me.txtFichero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFichero.Enabled = False
        Me.txtFichero.Location = New System.Drawing.Point(241, 24)
        Me.txtFichero.Name = "txtFichero"
        Me.txtFichero.Size = New System.Drawing.Size(326, 20)
        Me.txtFichero.TabIndex = 0
        '
        'btnAceptar
        '
        Me.btnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAceptar.Location = New System.Drawing.Point(11, 105)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(90, 32)
        Me.btnAceptar.TabIndex = 3
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lblIdentificador
        '
        Me.lblIdentificador.AutoSize = True
        Me.lblIdentificador.Location = New System.Drawing.Point(8, 59)
        Me.lblIdentificador.Name = "lblIdentificador"
        Me.lblIdentificador.Size = New System.Drawing.Size(39, 13)
        Me.lblIdentificador.TabIndex = 4
        Me.lblIdentificador.Text = "Label3"
        '
        'txtIdentificador
        '
        Me.txtIdentificador.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIdentificador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIdentificador.Location = New System.Drawing.Point(241, 59)
        Me.txtIdentificador.Name = "txtIdentificador"
        Me.txtIdentificador.Size = New System.Drawing.Size(326, 20)
        Me.txtIdentificador.TabIndex = 2
        '
        'btnBuscar
        '
        Me.btnBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBuscar.Location = New System.Drawing.Point(582, 20)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(62, 24)
        Me.btnBuscar.TabIndex = 1
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.UseMnemonic = False
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'btnSalir
        '
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.Location = New System.Drawing.Point(552, 105)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(90, 32)
        Me.btnSalir.TabIndex = 4
        Me.btnSalir.Text = "Cancelar"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'pnlContenedor
        '
        Me.pnlContenedor.Controls.Add(Me.txtFichero)
        Me.pnlContenedor.Controls.Add(Me.btnSalir)
        Me.pnlContenedor.Controls.Add(Me.lblSituacion)
        Me.pnlContenedor.Controls.Add(Me.btnAceptar)
        Me.pnlContenedor.Controls.Add(Me.txtIdentificador)
        Me.pnlContenedor.Controls.Add(Me.lblIdentificador)
        Me.pnlContenedor.Controls.Add(Me.btnBuscar)
        Me.pnlContenedor.Location = New System.Drawing.Point(12, 12)
        Me.pnlContenedor.Name = "pnlContenedor"
        Me.pnlContenedor.Size = New System.Drawing.Size(657, 140)
        Me.pnlContenedor.TabIndex = 5
        '
        'frmRecepcionAbrir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 157)
        Me.Controls.Add(Me.pnlContenedor)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecepcionAbrir"
        Me.ShowInTaskbar = False
        Me.Text = "frmRecepcionAbrir"
        Me.pnlContenedor.ResumeLayout(False)
        Me.pnlContenedor.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSituacion As Label
    Friend WithEvents txtFichero As TextBox
    Friend WithEvents btnAceptar As Button
    Friend WithEvents lblIdentificador As Label
    Friend WithEvents txtIdentificador As TextBox
    Friend WithEvents btnBuscar As Button
    Friend WithEvents btnSalir As Button
    Friend WithEvents pnlContenedor As Panel
End Class
