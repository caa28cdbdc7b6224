<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPoliticaPrivacidad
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPoliticaPrivacidad))
        Me.grpRespuesta = New System.Windows.Forms.GroupBox()
        Me.rbtRechazar = New System.Windows.Forms.RadioButton()
        Me.rbtAceptar = New System.Windows.Forms.RadioButton()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.lnklblPoliticaPrivacidad = New System.Windows.Forms.LinkLabel()
        Me.txtAviso = New System.Windows.Forms.TextBox()
        Me.grpRespuesta.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRespuesta
        '
        Me.grpRespuesta.Controls.Add(Me.rbtRechazar)
        Me.grpRespuesta.Controls.Add(Me.rbtAceptar)
        Me.grpRespuesta.Location = New System.Drawing.Point(15, 93)
        Me.grpRespuesta.Name = "grpRespuesta"
        Me.grpRespuesta.Size = New System.Drawing.Size(227, 69)
        Me.grpRespuesta.TabIndex = 7
        Me.grpRespuesta.TabStop = False
        '
        'rbtRechazar
        '
        Me.rbtRechazar.AutoSize = True
        Me.rbtRechazar.Location = New System.Drawing.Point(15, 42)
        Me.rbtRechazar.Name = "rbtRechazar"
        Me.rbtRechazar.Size = New System.Drawing.Size(51, 17)
        Me.rbtRechazar.TabIndex = 1
        Me.rbtRechazar.Text = "Rech"
        Me.rbtRechazar.UseVisualStyleBackColor = True
        '
        'rbtAceptar
        '
        Me.rbtAceptar.AutoSize = True
        Me.rbtAceptar.Location = New System.Drawing.Point(15, 19)
        Me.rbtAceptar.Name = "rbtAceptar"
        Me.rbtAceptar.Size = New System.Drawing.Size(50, 17)
        Me.rbtAceptar.TabIndex = 0
        Me.rbtAceptar.Text = "Acep"
        Me.rbtAceptar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Enabled = False
        Me.btnAceptar.Location = New System.Drawing.Point(305, 139)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 8
        Me.btnAceptar.Text = "Ace"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lnklblPoliticaPrivacidad
        '
        Me.lnklblPoliticaPrivacidad.AutoSize = True
        Me.lnklblPoliticaPrivacidad.Location = New System.Drawing.Point(12, 57)
        Me.lnklblPoliticaPrivacidad.Name = "lnklblPoliticaPrivacidad"
        Me.lnklblPoliticaPrivacidad.Size = New System.Drawing.Size(59, 13)
        Me.lnklblPoliticaPrivacidad.TabIndex = 9
        Me.lnklblPoliticaPrivacidad.TabStop = True
        Me.lnklblPoliticaPrivacidad.Text = "LinkLabel1"
        '
        'txtAviso
        '
        Me.txtAviso.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAviso.Location = New System.Drawing.Point(12, 12)
        Me.txtAviso.Multiline = True
        Me.txtAviso.Name = "txtAviso"
        Me.txtAviso.ReadOnly = True
        Me.txtAviso.Size = New System.Drawing.Size(368, 42)
        Me.txtAviso.TabIndex = 28
        Me.txtAviso.TabStop = False
        '
        'frmPoliticaPrivacidad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 169)
        Me.Controls.Add(Me.txtAviso)
        Me.Controls.Add(Me.lnklblPoliticaPrivacidad)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.grpRespuesta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPoliticaPrivacidad"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPoliticaPrivacidad"
        Me.grpRespuesta.ResumeLayout(False)
        Me.grpRespuesta.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpRespuesta As GroupBox
    Friend WithEvents rbtRechazar As RadioButton
    Friend WithEvents rbtAceptar As RadioButton
    Friend WithEvents btnAceptar As Button
    Friend WithEvents lnklblPoliticaPrivacidad As LinkLabel
    Friend WithEvents txtAviso As TextBox
End Class
