<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersiones
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersiones))
        Me.txtContenido = New System.Windows.Forms.TextBox()
        Me.btnActualizar = New System.Windows.Forms.Button()
        Me.btnNoActualizar = New System.Windows.Forms.Button()
        Me.lblNuevaVersion = New System.Windows.Forms.Label()
        Me.lblObligatoria = New System.Windows.Forms.Label()
        Me.lblContenido = New System.Windows.Forms.Label()
        Me.lblNoObligatoria = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtContenido
        '
        Me.txtContenido.Location = New System.Drawing.Point(12, 84)
        Me.txtContenido.Multiline = True
        Me.txtContenido.Name = "txtContenido"
        Me.txtContenido.ReadOnly = True
        Me.txtContenido.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtContenido.Size = New System.Drawing.Size(551, 161)
        Me.txtContenido.TabIndex = 0
        Me.txtContenido.TabStop = False
        '
        'btnActualizar
        '
        Me.btnActualizar.Location = New System.Drawing.Point(12, 251)
        Me.btnActualizar.Name = "btnActualizar"
        Me.btnActualizar.Size = New System.Drawing.Size(108, 42)
        Me.btnActualizar.TabIndex = 1
        Me.btnActualizar.Text = "Actua"
        Me.btnActualizar.UseVisualStyleBackColor = True
        '
        'btnNoActualizar
        '
        Me.btnNoActualizar.Location = New System.Drawing.Point(455, 251)
        Me.btnNoActualizar.Name = "btnNoActualizar"
        Me.btnNoActualizar.Size = New System.Drawing.Size(108, 42)
        Me.btnNoActualizar.TabIndex = 2
        Me.btnNoActualizar.Text = "No actualizar po el momento"
        Me.btnNoActualizar.UseVisualStyleBackColor = True
        '
        'lblNuevaVersion
        '
        Me.lblNuevaVersion.AutoSize = True
        Me.lblNuevaVersion.Location = New System.Drawing.Point(12, 9)
        Me.lblNuevaVersion.Name = "lblNuevaVersion"
        Me.lblNuevaVersion.Size = New System.Drawing.Size(39, 13)
        Me.lblNuevaVersion.TabIndex = 3
        Me.lblNuevaVersion.Text = "Label1"
        '
        'lblObligatoria
        '
        Me.lblObligatoria.AutoSize = True
        Me.lblObligatoria.Location = New System.Drawing.Point(12, 33)
        Me.lblObligatoria.Name = "lblObligatoria"
        Me.lblObligatoria.Size = New System.Drawing.Size(39, 13)
        Me.lblObligatoria.TabIndex = 4
        Me.lblObligatoria.Text = "Label1"
        '
        'lblContenido
        '
        Me.lblContenido.AutoSize = True
        Me.lblContenido.Location = New System.Drawing.Point(12, 57)
        Me.lblContenido.Name = "lblContenido"
        Me.lblContenido.Size = New System.Drawing.Size(39, 13)
        Me.lblContenido.TabIndex = 5
        Me.lblContenido.Text = "Label2"
        '
        'lblNoObligatoria
        '
        Me.lblNoObligatoria.AutoSize = True
        Me.lblNoObligatoria.Location = New System.Drawing.Point(12, 33)
        Me.lblNoObligatoria.Name = "lblNoObligatoria"
        Me.lblNoObligatoria.Size = New System.Drawing.Size(39, 13)
        Me.lblNoObligatoria.TabIndex = 6
        Me.lblNoObligatoria.Text = "Label1"
        '
        'frmVersiones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(575, 299)
        Me.Controls.Add(Me.lblNoObligatoria)
        Me.Controls.Add(Me.lblContenido)
        Me.Controls.Add(Me.lblObligatoria)
        Me.Controls.Add(Me.lblNuevaVersion)
        Me.Controls.Add(Me.btnNoActualizar)
        Me.Controls.Add(Me.btnActualizar)
        Me.Controls.Add(Me.txtContenido)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersiones"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmVersiones"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtContenido As TextBox
    Friend WithEvents btnActualizar As Button
    Friend WithEvents btnNoActualizar As Button
    Friend WithEvents lblNuevaVersion As Label
    Friend WithEvents lblObligatoria As Label
    Friend WithEvents lblContenido As Label
    Friend WithEvents lblNoObligatoria As Label
End Class
