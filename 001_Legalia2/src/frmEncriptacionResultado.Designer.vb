<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEncriptacionResultado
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEncriptacionResultado))
        Me.lblFicheroSalida = New System.Windows.Forms.Label()
        Me.txtFicheroSalida = New System.Windows.Forms.TextBox()
        Me.btnCerrar = New System.Windows.Forms.Button()
        Me.btnCopiarPortapaleles = New System.Windows.Forms.Button()
        Me.picbox1 = New System.Windows.Forms.PictureBox()
        Me.lblResultado = New System.Windows.Forms.Label()
        Me.txtResultado = New System.Windows.Forms.TextBox()
        Me.txtExplicativo = New System.Windows.Forms.TextBox()
        Me.chkMensajeEncriptadoLegalizacion = New System.Windows.Forms.CheckBox()
        Me.lblMensajeEncriptadoLegalizacion = New System.Windows.Forms.Label()
        Me.lblTextoExplicativoEncriptadoEnLegalizacion = New System.Windows.Forms.Label()
        Me.lblTextoExplicativoConsultaVector = New System.Windows.Forms.Label()
        Me.lblTextoExplicativoEncriptadoManual = New System.Windows.Forms.Label()
        Me.lblResultadoOk = New System.Windows.Forms.Label()
        Me.lblResultadoOkConFichero = New System.Windows.Forms.Label()
        Me.lblResultadoOKTodosLosLibros = New System.Windows.Forms.Label()
        Me.lblTituloEncriptadoEnLegalizacion = New System.Windows.Forms.Label()
        Me.lblTituloConsultaVector = New System.Windows.Forms.Label()
        Me.lblTituloEncriptadoManual = New System.Windows.Forms.Label()
        Me.lblFicherosSalida = New System.Windows.Forms.Label()
        CType(Me.picbox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFicheroSalida
        '
        Me.lblFicheroSalida.AutoSize = True
        Me.lblFicheroSalida.Location = New System.Drawing.Point(12, 50)
        Me.lblFicheroSalida.Name = "lblFicheroSalida"
        Me.lblFicheroSalida.Size = New System.Drawing.Size(33, 13)
        Me.lblFicheroSalida.TabIndex = 18
        Me.lblFicheroSalida.Text = "Fiche"
        '
        'txtFicheroSalida
        '
        Me.txtFicheroSalida.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFicheroSalida.Location = New System.Drawing.Point(74, 48)
        Me.txtFicheroSalida.Name = "txtFicheroSalida"
        Me.txtFicheroSalida.ReadOnly = True
        Me.txtFicheroSalida.Size = New System.Drawing.Size(524, 20)
        Me.txtFicheroSalida.TabIndex = 17
        Me.txtFicheroSalida.TabStop = False
        '
        'btnCerrar
        '
        Me.btnCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCerrar.Location = New System.Drawing.Point(518, 213)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(80, 40)
        Me.btnCerrar.TabIndex = 19
        Me.btnCerrar.Text = "Cerr"
        Me.btnCerrar.UseVisualStyleBackColor = True
        '
        'btnCopiarPortapaleles
        '
        Me.btnCopiarPortapaleles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCopiarPortapaleles.Location = New System.Drawing.Point(12, 213)
        Me.btnCopiarPortapaleles.Name = "btnCopiarPortapaleles"
        Me.btnCopiarPortapaleles.Size = New System.Drawing.Size(123, 40)
        Me.btnCopiarPortapaleles.TabIndex = 20
        Me.btnCopiarPortapaleles.Text = "Copiar información al portapapeles y cer"
        Me.btnCopiarPortapaleles.UseVisualStyleBackColor = True
        '
        'picbox1
        '
        Me.picbox1.Image = Global.Legalia2.My.Resources.Resources.IconoOk
        Me.picbox1.InitialImage = CType(resources.GetObject("picbox1.InitialImage"), System.Drawing.Image)
        Me.picbox1.Location = New System.Drawing.Point(15, 12)
        Me.picbox1.Name = "picbox1"
        Me.picbox1.Size = New System.Drawing.Size(24, 27)
        Me.picbox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picbox1.TabIndex = 21
        Me.picbox1.TabStop = False
        '
        'lblResultado
        '
        Me.lblResultado.AutoSize = True
        Me.lblResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultado.Location = New System.Drawing.Point(71, 23)
        Me.lblResultado.Name = "lblResultado"
        Me.lblResultado.Size = New System.Drawing.Size(455, 16)
        Me.lblResultado.TabIndex = 22
        Me.lblResultado.Text = "El fichero encriptado se ha generado correctamente en la siguiente localiza"
        '
        'txtResultado
        '
        Me.txtResultado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultado.Location = New System.Drawing.Point(12, 116)
        Me.txtResultado.Multiline = True
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.ReadOnly = True
        Me.txtResultado.Size = New System.Drawing.Size(586, 71)
        Me.txtResultado.TabIndex = 27
        Me.txtResultado.TabStop = False
        '
        'txtExplicativo
        '
        Me.txtExplicativo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtExplicativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExplicativo.Location = New System.Drawing.Point(12, 74)
        Me.txtExplicativo.Multiline = True
        Me.txtExplicativo.Name = "txtExplicativo"
        Me.txtExplicativo.ReadOnly = True
        Me.txtExplicativo.Size = New System.Drawing.Size(586, 36)
        Me.txtExplicativo.TabIndex = 30
        Me.txtExplicativo.TabStop = False
        '
        'chkMensajeEncriptadoLegalizacion
        '
        Me.chkMensajeEncriptadoLegalizacion.AutoSize = True
        Me.chkMensajeEncriptadoLegalizacion.Location = New System.Drawing.Point(583, 193)
        Me.chkMensajeEncriptadoLegalizacion.Name = "chkMensajeEncriptadoLegalizacion"
        Me.chkMensajeEncriptadoLegalizacion.Size = New System.Drawing.Size(15, 14)
        Me.chkMensajeEncriptadoLegalizacion.TabIndex = 31
        Me.chkMensajeEncriptadoLegalizacion.UseVisualStyleBackColor = True
        Me.chkMensajeEncriptadoLegalizacion.Visible = False
        '
        'lblMensajeEncriptadoLegalizacion
        '
        Me.lblMensajeEncriptadoLegalizacion.Location = New System.Drawing.Point(314, 194)
        Me.lblMensajeEncriptadoLegalizacion.Name = "lblMensajeEncriptadoLegalizacion"
        Me.lblMensajeEncriptadoLegalizacion.Size = New System.Drawing.Size(263, 13)
        Me.lblMensajeEncriptadoLegalizacion.TabIndex = 32
        Me.lblMensajeEncriptadoLegalizacion.Text = "No volver a mostrar este mens"
        Me.lblMensajeEncriptadoLegalizacion.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblMensajeEncriptadoLegalizacion.Visible = False
        '
        'lblTextoExplicativoEncriptadoEnLegalizacion
        '
        Me.lblTextoExplicativoEncriptadoEnLegalizacion.AutoSize = True
        Me.lblTextoExplicativoEncriptadoEnLegalizacion.Location = New System.Drawing.Point(177, 194)
        Me.lblTextoExplicativoEncriptadoEnLegalizacion.Name = "lblTextoExplicativoEncriptadoEnLegalizacion"
        Me.lblTextoExplicativoEncriptadoEnLegalizacion.Size = New System.Drawing.Size(39, 13)
        Me.lblTextoExplicativoEncriptadoEnLegalizacion.TabIndex = 33
        Me.lblTextoExplicativoEncriptadoEnLegalizacion.Text = "Label1"
        Me.lblTextoExplicativoEncriptadoEnLegalizacion.Visible = False
        '
        'lblTextoExplicativoConsultaVector
        '
        Me.lblTextoExplicativoConsultaVector.AutoSize = True
        Me.lblTextoExplicativoConsultaVector.Location = New System.Drawing.Point(177, 220)
        Me.lblTextoExplicativoConsultaVector.Name = "lblTextoExplicativoConsultaVector"
        Me.lblTextoExplicativoConsultaVector.Size = New System.Drawing.Size(39, 13)
        Me.lblTextoExplicativoConsultaVector.TabIndex = 34
        Me.lblTextoExplicativoConsultaVector.Text = "Label1"
        Me.lblTextoExplicativoConsultaVector.Visible = False
        '
        'lblTextoExplicativoEncriptadoManual
        '
        Me.lblTextoExplicativoEncriptadoManual.AutoSize = True
        Me.lblTextoExplicativoEncriptadoManual.Location = New System.Drawing.Point(177, 207)
        Me.lblTextoExplicativoEncriptadoManual.Name = "lblTextoExplicativoEncriptadoManual"
        Me.lblTextoExplicativoEncriptadoManual.Size = New System.Drawing.Size(39, 13)
        Me.lblTextoExplicativoEncriptadoManual.TabIndex = 35
        Me.lblTextoExplicativoEncriptadoManual.Text = "Label1"
        Me.lblTextoExplicativoEncriptadoManual.Visible = False
        '
        'lblResultadoOk
        '
        Me.lblResultadoOk.AutoSize = True
        Me.lblResultadoOk.Location = New System.Drawing.Point(222, 194)
        Me.lblResultadoOk.Name = "lblResultadoOk"
        Me.lblResultadoOk.Size = New System.Drawing.Size(39, 13)
        Me.lblResultadoOk.TabIndex = 36
        Me.lblResultadoOk.Text = "Label1"
        Me.lblResultadoOk.Visible = False
        '
        'lblResultadoOkConFichero
        '
        Me.lblResultadoOkConFichero.AutoSize = True
        Me.lblResultadoOkConFichero.Location = New System.Drawing.Point(222, 207)
        Me.lblResultadoOkConFichero.Name = "lblResultadoOkConFichero"
        Me.lblResultadoOkConFichero.Size = New System.Drawing.Size(39, 13)
        Me.lblResultadoOkConFichero.TabIndex = 37
        Me.lblResultadoOkConFichero.Text = "Label1"
        Me.lblResultadoOkConFichero.Visible = False
        '
        'lblResultadoOKTodosLosLibros
        '
        Me.lblResultadoOKTodosLosLibros.AutoSize = True
        Me.lblResultadoOKTodosLosLibros.Location = New System.Drawing.Point(222, 220)
        Me.lblResultadoOKTodosLosLibros.Name = "lblResultadoOKTodosLosLibros"
        Me.lblResultadoOKTodosLosLibros.Size = New System.Drawing.Size(39, 13)
        Me.lblResultadoOKTodosLosLibros.TabIndex = 38
        Me.lblResultadoOKTodosLosLibros.Text = "Label1"
        Me.lblResultadoOKTodosLosLibros.Visible = False
        '
        'lblTituloEncriptadoEnLegalizacion
        '
        Me.lblTituloEncriptadoEnLegalizacion.AutoSize = True
        Me.lblTituloEncriptadoEnLegalizacion.Location = New System.Drawing.Point(269, 194)
        Me.lblTituloEncriptadoEnLegalizacion.Name = "lblTituloEncriptadoEnLegalizacion"
        Me.lblTituloEncriptadoEnLegalizacion.Size = New System.Drawing.Size(39, 13)
        Me.lblTituloEncriptadoEnLegalizacion.TabIndex = 39
        Me.lblTituloEncriptadoEnLegalizacion.Text = "Label1"
        Me.lblTituloEncriptadoEnLegalizacion.Visible = False
        '
        'lblTituloConsultaVector
        '
        Me.lblTituloConsultaVector.AutoSize = True
        Me.lblTituloConsultaVector.Location = New System.Drawing.Point(269, 220)
        Me.lblTituloConsultaVector.Name = "lblTituloConsultaVector"
        Me.lblTituloConsultaVector.Size = New System.Drawing.Size(39, 13)
        Me.lblTituloConsultaVector.TabIndex = 40
        Me.lblTituloConsultaVector.Text = "Label1"
        Me.lblTituloConsultaVector.Visible = False
        '
        'lblTituloEncriptadoManual
        '
        Me.lblTituloEncriptadoManual.AutoSize = True
        Me.lblTituloEncriptadoManual.Location = New System.Drawing.Point(269, 207)
        Me.lblTituloEncriptadoManual.Name = "lblTituloEncriptadoManual"
        Me.lblTituloEncriptadoManual.Size = New System.Drawing.Size(39, 13)
        Me.lblTituloEncriptadoManual.TabIndex = 41
        Me.lblTituloEncriptadoManual.Text = "Label1"
        Me.lblTituloEncriptadoManual.Visible = False
        '
        'lblFicherosSalida
        '
        Me.lblFicherosSalida.AutoSize = True
        Me.lblFicherosSalida.Location = New System.Drawing.Point(314, 193)
        Me.lblFicherosSalida.Name = "lblFicherosSalida"
        Me.lblFicherosSalida.Size = New System.Drawing.Size(39, 13)
        Me.lblFicherosSalida.TabIndex = 42
        Me.lblFicherosSalida.Text = "Label1"
        Me.lblFicherosSalida.Visible = False
        '
        'frmEncriptacionResultado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 257)
        Me.Controls.Add(Me.lblFicherosSalida)
        Me.Controls.Add(Me.lblTituloEncriptadoManual)
        Me.Controls.Add(Me.lblTituloConsultaVector)
        Me.Controls.Add(Me.lblTituloEncriptadoEnLegalizacion)
        Me.Controls.Add(Me.lblResultadoOKTodosLosLibros)
        Me.Controls.Add(Me.lblResultadoOkConFichero)
        Me.Controls.Add(Me.lblResultadoOk)
        Me.Controls.Add(Me.lblTextoExplicativoEncriptadoManual)
        Me.Controls.Add(Me.lblTextoExplicativoConsultaVector)
        Me.Controls.Add(Me.lblTextoExplicativoEncriptadoEnLegalizacion)
        Me.Controls.Add(Me.lblMensajeEncriptadoLegalizacion)
        Me.Controls.Add(Me.chkMensajeEncriptadoLegalizacion)
        Me.Controls.Add(Me.txtExplicativo)
        Me.Controls.Add(Me.txtResultado)
        Me.Controls.Add(Me.lblResultado)
        Me.Controls.Add(Me.picbox1)
        Me.Controls.Add(Me.btnCopiarPortapaleles)
        Me.Controls.Add(Me.btnCerrar)
        Me.Controls.Add(Me.lblFicheroSalida)
        Me.Controls.Add(Me.txtFicheroSalida)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEncriptacionResultado"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Resultado cifrado"
        CType(Me.picbox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblFicheroSalida As Label
    Friend WithEvents txtFicheroSalida As TextBox
    Friend WithEvents btnCerrar As Button
    Friend WithEvents btnCopiarPortapaleles As Button
    Friend WithEvents picbox1 As PictureBox
    Friend WithEvents lblResultado As Label
    Friend WithEvents txtResultado As TextBox
    Friend WithEvents txtExplicativo As TextBox
    Friend WithEvents chkMensajeEncriptadoLegalizacion As CheckBox
    Friend WithEvents lblMensajeEncriptadoLegalizacion As Label
    Friend WithEvents lblTextoExplicativoEncriptadoEnLegalizacion As Label
    Friend WithEvents lblTextoExplicativoConsultaVector As Label
    Friend WithEvents lblTextoExplicativoEncriptadoManual As Label
    Friend WithEvents lblResultadoOk As Label
    Friend WithEvents lblResultadoOkConFichero As Label
    Friend WithEvents lblResultadoOKTodosLosLibros As Label
    Friend WithEvents lblTituloEncriptadoEnLegalizacion As Label
    Friend WithEvents lblTituloConsultaVector As Label
    Friend WithEvents lblTituloEncriptadoManual As Label
    Friend WithEvents lblFicherosSalida As Label
End Class
