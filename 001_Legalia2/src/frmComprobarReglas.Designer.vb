<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComprobarReglas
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
        Me.lstErrores = New System.Windows.Forms.ListBox()
        Me.lstAvisos = New System.Windows.Forms.ListBox()
        Me.btnCorregirError = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.lblTitulo1 = New System.Windows.Forms.Label()
        Me.lblTitulo2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstErrores
        '
        Me.lstErrores.FormattingEnabled = True
        Me.lstErrores.Location = New System.Drawing.Point(13, 37)
        Me.lstErrores.Name = "lstErrores"
        Me.lstErrores.Size = New System.Drawing.Size(631, 147)
        Me.lstErrores.TabIndex = 1
        '
        'lstAvisos
        '
        Me.lstAvisos.FormattingEnabled = True
        Me.lstAvisos.Location = New System.Drawing.Point(13, 226)
        Me.lstAvisos.Name = "lstAvisos"
        Me.lstAvisos.Size = New System.Drawing.Size(631, 82)
        Me.lstAvisos.TabIndex = 3
        '
        'btnCorregirError
        '
        Me.btnCorregirError.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCorregirError.Location = New System.Drawing.Point(12, 314)
        Me.btnCorregirError.Name = "btnCorregirError"
        Me.btnCorregirError.Size = New System.Drawing.Size(97, 33)
        Me.btnCorregirError.TabIndex = 4
        Me.btnCorregirError.Text = "Corregir error"
        Me.btnCorregirError.UseVisualStyleBackColor = True
        '
        'btnSalir
        '
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.Location = New System.Drawing.Point(547, 314)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(97, 33)
        Me.btnSalir.TabIndex = 7
        Me.btnSalir.Text = "Cancelar"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'lblTitulo1
        '
        Me.lblTitulo1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitulo1.Location = New System.Drawing.Point(13, 9)
        Me.lblTitulo1.Name = "lblTitulo1"
        Me.lblTitulo1.Size = New System.Drawing.Size(631, 23)
        Me.lblTitulo1.TabIndex = 9
        Me.lblTitulo1.Text = "Label1"
        Me.lblTitulo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitulo2
        '
        Me.lblTitulo2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitulo2.Location = New System.Drawing.Point(13, 197)
        Me.lblTitulo2.Name = "lblTitulo2"
        Me.lblTitulo2.Size = New System.Drawing.Size(631, 23)
        Me.lblTitulo2.TabIndex = 10
        Me.lblTitulo2.Text = "Label2"
        Me.lblTitulo2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmComprobarReglas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 353)
        Me.Controls.Add(Me.lblTitulo2)
        Me.Controls.Add(Me.lblTitulo1)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.btnCorregirError)
        Me.Controls.Add(Me.lstAvisos)
        Me.Controls.Add(Me.lstErrores)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmComprobarReglas"
        Me.ShowInTaskbar = False
        Me.Text = "frmComprobarReglas"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstErrores As ListBox
    Friend WithEvents btnCorregirError As Button
    Friend WithEvents btnSalir As Button
    Friend WithEvents lblTitulo1 As Label
    Friend WithEvents lblTitulo2 As Label
    Protected Friend WithEvents lstAvisos As ListBox
End Class
