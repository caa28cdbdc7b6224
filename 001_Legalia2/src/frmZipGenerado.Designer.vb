<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZipGenerado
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZipGenerado))
        Me.lblPathZIP = New System.Windows.Forms.Label()
        Me.txtPathZip = New System.Windows.Forms.TextBox()
        Me.btnCerrar = New System.Windows.Forms.Button()
        Me.btnCopiarPortapaleles = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblResultadoOK = New System.Windows.Forms.Label()
        Me.txtAviso = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPathZIP
        '
        Me.lblPathZIP.AutoSize = True
        Me.lblPathZIP.Location = New System.Drawing.Point(22, 84)
        Me.lblPathZIP.Name = "lblPathZIP"
        Me.lblPathZIP.Size = New System.Drawing.Size(73, 13)
        Me.lblPathZIP.TabIndex = 18
        Me.lblPathZIP.Text = "Zip generado:"
        '
        'txtPathZip
        '
        Me.txtPathZip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPathZip.Location = New System.Drawing.Point(125, 82)
        Me.txtPathZip.Name = "txtPathZip"
        Me.txtPathZip.ReadOnly = True
        Me.txtPathZip.Size = New System.Drawing.Size(458, 20)
        Me.txtPathZip.TabIndex = 17
        Me.txtPathZip.TabStop = False
        '
        'btnCerrar
        '
        Me.btnCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCerrar.Location = New System.Drawing.Point(518, 216)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(80, 40)
        Me.btnCerrar.TabIndex = 19
        Me.btnCerrar.Text = "Cerrrar"
        Me.btnCerrar.UseVisualStyleBackColor = True
        '
        'btnCopiarPortapaleles
        '
        Me.btnCopiarPortapaleles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCopiarPortapaleles.Location = New System.Drawing.Point(12, 216)
        Me.btnCopiarPortapaleles.Name = "btnCopiarPortapaleles"
        Me.btnCopiarPortapaleles.Size = New System.Drawing.Size(123, 40)
        Me.btnCopiarPortapaleles.TabIndex = 20
        Me.btnCopiarPortapaleles.Text = "Copiar camino en el portapapeles y cerrar"
        Me.btnCopiarPortapaleles.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.IconoOk
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(25, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 47)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'lblResultadoOK
        '
        Me.lblResultadoOK.AutoSize = True
        Me.lblResultadoOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultadoOK.Location = New System.Drawing.Point(122, 28)
        Me.lblResultadoOK.Name = "lblResultadoOK"
        Me.lblResultadoOK.Size = New System.Drawing.Size(432, 18)
        Me.lblResultadoOK.TabIndex = 22
        Me.lblResultadoOK.Text = "El ZIP se ha generado correctamente en la siguiente localización"
        '
        'txtAviso
        '
        Me.txtAviso.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAviso.Location = New System.Drawing.Point(25, 119)
        Me.txtAviso.Multiline = True
        Me.txtAviso.Name = "txtAviso"
        Me.txtAviso.ReadOnly = True
        Me.txtAviso.Size = New System.Drawing.Size(558, 91)
        Me.txtAviso.TabIndex = 27
        Me.txtAviso.TabStop = False
        '
        'frmZipGenerado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 259)
        Me.Controls.Add(Me.txtAviso)
        Me.Controls.Add(Me.lblResultadoOK)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnCopiarPortapaleles)
        Me.Controls.Add(Me.btnCerrar)
        Me.Controls.Add(Me.lblPathZIP)
        Me.Controls.Add(Me.txtPathZip)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZipGenerado"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "ZIP generado"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblPathZIP As Label
    Friend WithEvents txtPathZip As TextBox
    Friend WithEvents btnCerrar As Button
    Friend WithEvents btnCopiarPortapaleles As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblResultadoOK As Label
    Friend WithEvents txtAviso As TextBox
End Class
