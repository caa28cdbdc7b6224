<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNuevaLegalizacion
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
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnCrear = New System.Windows.Forms.Button()
        Me.txtDescripcionLega = New System.Windows.Forms.TextBox()
        Me.txtNombreLega = New System.Windows.Forms.TextBox()
        Me.lblDescripcionLega = New System.Windows.Forms.Label()
        Me.lblNombreLega = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancelar
        '
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Location = New System.Drawing.Point(583, 100)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 31)
        Me.btnCancelar.TabIndex = 3
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnCrear
        '
        Me.btnCrear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCrear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCrear.Location = New System.Drawing.Point(29, 100)
        Me.btnCrear.Name = "btnCrear"
        Me.btnCrear.Size = New System.Drawing.Size(75, 31)
        Me.btnCrear.TabIndex = 2
        Me.btnCrear.Text = "Crear"
        Me.btnCrear.UseVisualStyleBackColor = True
        '
        'txtDescripcionLega
        '
        Me.txtDescripcionLega.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescripcionLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcionLega.Location = New System.Drawing.Point(255, 55)
        Me.txtDescripcionLega.Name = "txtDescripcionLega"
        Me.txtDescripcionLega.Size = New System.Drawing.Size(403, 20)
        Me.txtDescripcionLega.TabIndex = 1
        '
        'txtNombreLega
        '
        Me.txtNombreLega.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNombreLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombreLega.Location = New System.Drawing.Point(255, 16)
        Me.txtNombreLega.Name = "txtNombreLega"
        Me.txtNombreLega.Size = New System.Drawing.Size(292, 20)
        Me.txtNombreLega.TabIndex = 0
        '
        'lblDescripcionLega
        '
        Me.lblDescripcionLega.AutoSize = True
        Me.lblDescripcionLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescripcionLega.Location = New System.Drawing.Point(26, 62)
        Me.lblDescripcionLega.Name = "lblDescripcionLega"
        Me.lblDescripcionLega.Size = New System.Drawing.Size(39, 13)
        Me.lblDescripcionLega.TabIndex = 1
        Me.lblDescripcionLega.Text = "Label2"
        '
        'lblNombreLega
        '
        Me.lblNombreLega.AutoSize = True
        Me.lblNombreLega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreLega.Location = New System.Drawing.Point(26, 27)
        Me.lblNombreLega.Name = "lblNombreLega"
        Me.lblNombreLega.Size = New System.Drawing.Size(39, 13)
        Me.lblNombreLega.TabIndex = 0
        Me.lblNombreLega.Text = "Label1"
        '
        'frmNuevaLegalizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 141)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnCrear)
        Me.Controls.Add(Me.txtDescripcionLega)
        Me.Controls.Add(Me.txtNombreLega)
        Me.Controls.Add(Me.lblDescripcionLega)
        Me.Controls.Add(Me.lblNombreLega)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNuevaLegalizacion"
        Me.ShowInTaskbar = False
        Me.Text = "frmNuevaLegalizacion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblNombreLega As Label
    Friend WithEvents lblDescripcionLega As Label
    Friend WithEvents txtNombreLega As TextBox
    Friend WithEvents txtDescripcionLega As TextBox
    Friend WithEvents btnCrear As Button
    Friend WithEvents btnCancelar As Button
End Class
