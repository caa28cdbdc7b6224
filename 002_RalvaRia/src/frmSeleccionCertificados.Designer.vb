<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeleccionCertificados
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeleccionCertificados))
        Me.cboCertificadoFicheros = New System.Windows.Forms.ComboBox()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.lblCertificadoFicheros = New System.Windows.Forms.Label()
        Me.lblCertificadoMensaje = New System.Windows.Forms.Label()
        Me.cboCertificadoMensaje = New System.Windows.Forms.ComboBox()
        Me.lblSoloUnCertificado = New System.Windows.Forms.Label()
        Me.lblTituloSoloUnCertificado = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboCertificadoFicheros
        '
        Me.cboCertificadoFicheros.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCertificadoFicheros.FormattingEnabled = True
        Me.cboCertificadoFicheros.Location = New System.Drawing.Point(35, 25)
        Me.cboCertificadoFicheros.Name = "cboCertificadoFicheros"
        Me.cboCertificadoFicheros.Size = New System.Drawing.Size(545, 21)
        Me.cboCertificadoFicheros.TabIndex = 1
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(505, 102)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 33)
        Me.btnCancelar.TabIndex = 5
        Me.btnCancelar.Text = "Cancel"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(35, 102)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 33)
        Me.btnAceptar.TabIndex = 4
        Me.btnAceptar.Text = "Acept"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lblCertificadoFicheros
        '
        Me.lblCertificadoFicheros.AutoSize = True
        Me.lblCertificadoFicheros.Location = New System.Drawing.Point(32, 9)
        Me.lblCertificadoFicheros.Name = "lblCertificadoFicheros"
        Me.lblCertificadoFicheros.Size = New System.Drawing.Size(39, 13)
        Me.lblCertificadoFicheros.TabIndex = 0
        Me.lblCertificadoFicheros.Text = "Label1"
        '
        'lblCertificadoMensaje
        '
        Me.lblCertificadoMensaje.AutoSize = True
        Me.lblCertificadoMensaje.Location = New System.Drawing.Point(32, 58)
        Me.lblCertificadoMensaje.Name = "lblCertificadoMensaje"
        Me.lblCertificadoMensaje.Size = New System.Drawing.Size(39, 13)
        Me.lblCertificadoMensaje.TabIndex = 2
        Me.lblCertificadoMensaje.Text = "Label1"
        '
        'cboCertificadoMensaje
        '
        Me.cboCertificadoMensaje.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCertificadoMensaje.FormattingEnabled = True
        Me.cboCertificadoMensaje.Location = New System.Drawing.Point(35, 74)
        Me.cboCertificadoMensaje.Name = "cboCertificadoMensaje"
        Me.cboCertificadoMensaje.Size = New System.Drawing.Size(545, 21)
        Me.cboCertificadoMensaje.TabIndex = 3
        '
        'lblSoloUnCertificado
        '
        Me.lblSoloUnCertificado.AutoSize = True
        Me.lblSoloUnCertificado.Location = New System.Drawing.Point(206, 102)
        Me.lblSoloUnCertificado.Name = "lblSoloUnCertificado"
        Me.lblSoloUnCertificado.Size = New System.Drawing.Size(39, 13)
        Me.lblSoloUnCertificado.TabIndex = 6
        Me.lblSoloUnCertificado.Text = "Label1"
        Me.lblSoloUnCertificado.Visible = False
        '
        'lblTituloSoloUnCertificado
        '
        Me.lblTituloSoloUnCertificado.AutoSize = True
        Me.lblTituloSoloUnCertificado.Location = New System.Drawing.Point(270, 102)
        Me.lblTituloSoloUnCertificado.Name = "lblTituloSoloUnCertificado"
        Me.lblTituloSoloUnCertificado.Size = New System.Drawing.Size(39, 13)
        Me.lblTituloSoloUnCertificado.TabIndex = 7
        Me.lblTituloSoloUnCertificado.Text = "Label1"
        Me.lblTituloSoloUnCertificado.Visible = False
        '
        'frmSeleccionCertificados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 140)
        Me.Controls.Add(Me.lblTituloSoloUnCertificado)
        Me.Controls.Add(Me.lblSoloUnCertificado)
        Me.Controls.Add(Me.lblCertificadoMensaje)
        Me.Controls.Add(Me.cboCertificadoMensaje)
        Me.Controls.Add(Me.lblCertificadoFicheros)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.cboCertificadoFicheros)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeleccionCertificados"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSeleccionCertificados"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboCertificadoFicheros As ComboBox
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnAceptar As Button
    Friend WithEvents lblCertificadoFicheros As Label
    Friend WithEvents lblCertificadoMensaje As Label
    Friend WithEvents cboCertificadoMensaje As ComboBox
    Friend WithEvents lblSoloUnCertificado As Label
    Friend WithEvents lblTituloSoloUnCertificado As Label
End Class
