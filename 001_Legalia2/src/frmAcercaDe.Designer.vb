<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAcercaDe
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAcercaDe))
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pbxgalroRo = New System.Windows.Forms.PictureBox()
        Me.pbxSip = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pbxColegio = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.pbxgalroRo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.pbxColegio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(28, 105)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(125, 13)
        Me.lblCopyright.TabIndex = 64
        Me.lblCopyright.Text = "Ejemplo Sistemas ©"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(28, 134)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(78, 16)
        Me.lblVersion.TabIndex = 62
        Me.lblVersion.Text = "lblVersion"
        '
        'txtDescripcion
        '
        Me.txtDescripcion.BackColor = System.Drawing.Color.White
        Me.txtDescripcion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcion.Location = New System.Drawing.Point(209, 3)
        Me.txtDescripcion.Multiline = True
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.ReadOnly = True
        Me.txtDescripcion.Size = New System.Drawing.Size(287, 155)
        Me.txtDescripcion.TabIndex = 65
        Me.txtDescripcion.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel1.Controls.Add(Me.pbxgalroRo)
        Me.Panel1.Controls.Add(Me.pbxSip)
        Me.Panel1.Controls.Add(Me.lblCopyright)
        Me.Panel1.Controls.Add(Me.lblVersion)
        Me.Panel1.Location = New System.Drawing.Point(1, 164)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 165)
        Me.Panel1.TabIndex = 67
        '
        'pbxgalroRo
        '
        Me.pbxgalroRo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxgalroRo.Image = Global.Legalia2.My.Resources.Resources.Logotipo3
        Me.pbxgalroRo.Location = New System.Drawing.Point(217, 11)
        Me.pbxgalroRo.Name = "pbxgalroRo"
        Me.pbxgalroRo.Size = New System.Drawing.Size(263, 77)
        Me.pbxgalroRo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxgalroRo.TabIndex = 70
        Me.pbxgalroRo.TabStop = False
        '
        'pbxSip
        '
        Me.pbxSip.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxSip.Image = Global.Legalia2.My.Resources.Resources.LogotipoGarnoFen
        Me.pbxSip.Location = New System.Drawing.Point(31, 11)
        Me.pbxSip.Name = "pbxSip"
        Me.pbxSip.Size = New System.Drawing.Size(151, 77)
        Me.pbxSip.TabIndex = 69
        Me.pbxSip.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.pbxColegio)
        Me.Panel2.Controls.Add(Me.txtDescripcion)
        Me.Panel2.Location = New System.Drawing.Point(1, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(512, 165)
        Me.Panel2.TabIndex = 68
        '
        'pbxColegio
        '
        Me.pbxColegio.BackColor = System.Drawing.SystemColors.Control
        Me.pbxColegio.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColegio.Image = Global.Legalia2.My.Resources.Resources.Logo_REG
        Me.pbxColegio.Location = New System.Drawing.Point(3, 3)
        Me.pbxColegio.Name = "pbxColegio"
        Me.pbxColegio.Size = New System.Drawing.Size(207, 81)
        Me.pbxColegio.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxColegio.TabIndex = 67
        Me.pbxColegio.TabStop = False
        '
        'frmAcercaDe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(510, 327)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAcercaDe"
        Me.ShowInTaskbar = False
        Me.Text = "Acerca de"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbxgalroRo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.pbxColegio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblCopyright As Label
    Friend WithEvents lblVersion As Label
    Friend WithEvents txtDescripcion As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents pbxColegio As PictureBox
    Friend WithEvents pbxSip As PictureBox
    Friend WithEvents pbxgalroRo As PictureBox
End Class
