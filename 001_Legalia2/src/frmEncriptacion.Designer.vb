<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEncriptacion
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
        Me.lblFicheroEncriptar = New System.Windows.Forms.Label()
        Me.txtFichero = New System.Windows.Forms.TextBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.lblClave = New System.Windows.Forms.Label()
        Me.txtClave = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.pnlContenedor = New System.Windows.Forms.Panel()
        Me.lblEncriptarTodosLosLibros = New System.Windows.Forms.Label()
        Me.lblConsultaVector = New System.Windows.Forms.Label()
        Me.lblDesencriptacion = New System.Windows.Forms.Label()
        Me.lblEncriptacion = New System.Windows.Forms.Label()
        Me.lblFicheroDesencriptar = New System.Windows.Forms.Label()
        Me.lblMostrarClave = New System.Windows.Forms.Label()
        Me.chkMostrarClave = New System.Windows.Forms.CheckBox()
        Me.lblClaveConfirmacion = New System.Windows.Forms.Label()
        Me.txtClaveConfirmacion = New System.Windows.Forms.TextBox()
        Me.lblAlgoritmoEncriptacion = New System.Windows.Forms.Label()
        Me.lblModoEncriptacion = New System.Windows.Forms.Label()
        Me.cboAlgoritmoEncriptacion = New System.Windows.Forms.ComboBox()
        Me.cboModoEncriptacion = New System.Windows.Forms.ComboBox()
        Me.pnlContenedor.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFicheroEncriptar
        '
        Me.lblFicheroEncriptar.AutoSize = True
        Me.lblFicheroEncriptar.Location = New System.Drawing.Point(8, 15)
        Me.lblFicheroEncriptar.Name = "lblFicheroEncriptar"
        Me.lblFicheroEncriptar.Size = New System.Drawing.Size(83, 13)
        Me.lblFicheroEncriptar.TabIndex = 0
        Me.lblFicheroEncriptar.Text = "Fichero a encrip"
        '
        'txtFichero
        '
        Me.txtFichero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFichero.Location = New System.Drawing.Point(154, 13)
        Me.txtFichero.Name = "txtFichero"
        Me.txtFichero.ReadOnly = True
        Me.txtFichero.Size = New System.Drawing.Size(355, 20)
        Me.txtFichero.TabIndex = 0
        Me.txtFichero.TabStop = False
        '
        'btnAceptar
        '
        Me.btnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAceptar.Location = New System.Drawing.Point(3, 137)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(90, 32)
        Me.btnAceptar.TabIndex = 7
        Me.btnAceptar.Text = "Acept"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lblClave
        '
        Me.lblClave.AutoSize = True
        Me.lblClave.Location = New System.Drawing.Point(8, 80)
        Me.lblClave.Name = "lblClave"
        Me.lblClave.Size = New System.Drawing.Size(49, 13)
        Me.lblClave.TabIndex = 4
        Me.lblClave.Text = "Contrase"
        '
        'txtClave
        '
        Me.txtClave.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtClave.Location = New System.Drawing.Point(154, 76)
        Me.txtClave.Name = "txtClave"
        Me.txtClave.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtClave.Size = New System.Drawing.Size(145, 20)
        Me.txtClave.TabIndex = 4
        '
        'btnBuscar
        '
        Me.btnBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBuscar.Location = New System.Drawing.Point(515, 9)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(62, 24)
        Me.btnBuscar.TabIndex = 1
        Me.btnBuscar.Text = "Busc"
        Me.btnBuscar.UseMnemonic = False
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'btnSalir
        '
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.Location = New System.Drawing.Point(487, 137)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(90, 32)
        Me.btnSalir.TabIndex = 8
        Me.btnSalir.Text = "Cancelar"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'pnlContenedor
        '
        Me.pnlContenedor.Controls.Add(Me.lblEncriptarTodosLosLibros)
        Me.pnlContenedor.Controls.Add(Me.lblConsultaVector)
        Me.pnlContenedor.Controls.Add(Me.lblDesencriptacion)
        Me.pnlContenedor.Controls.Add(Me.lblEncriptacion)
        Me.pnlContenedor.Controls.Add(Me.lblFicheroDesencriptar)
        Me.pnlContenedor.Controls.Add(Me.lblMostrarClave)
        Me.pnlContenedor.Controls.Add(Me.chkMostrarClave)
        Me.pnlContenedor.Controls.Add(Me.lblClaveConfirmacion)
        Me.pnlContenedor.Controls.Add(Me.txtClaveConfirmacion)
        Me.pnlContenedor.Controls.Add(Me.lblAlgoritmoEncriptacion)
        Me.pnlContenedor.Controls.Add(Me.lblModoEncriptacion)
        Me.pnlContenedor.Controls.Add(Me.cboAlgoritmoEncriptacion)
        Me.pnlContenedor.Controls.Add(Me.cboModoEncriptacion)
        Me.pnlContenedor.Controls.Add(Me.txtFichero)
        Me.pnlContenedor.Controls.Add(Me.btnSalir)
        Me.pnlContenedor.Controls.Add(Me.lblFicheroEncriptar)
        Me.pnlContenedor.Controls.Add(Me.btnAceptar)
        Me.pnlContenedor.Controls.Add(Me.txtClave)
        Me.pnlContenedor.Controls.Add(Me.lblClave)
        Me.pnlContenedor.Controls.Add(Me.btnBuscar)
        Me.pnlContenedor.Location = New System.Drawing.Point(12, 4)
        Me.pnlContenedor.Name = "pnlContenedor"
        Me.pnlContenedor.Size = New System.Drawing.Size(582, 175)
        Me.pnlContenedor.TabIndex = 5
        '
        'lblEncriptarTodosLosLibros
        '
        Me.lblEncriptarTodosLosLibros.AutoSize = True
        Me.lblEncriptarTodosLosLibros.Location = New System.Drawing.Point(494, 83)
        Me.lblEncriptarTodosLosLibros.Name = "lblEncriptarTodosLosLibros"
        Me.lblEncriptarTodosLosLibros.Size = New System.Drawing.Size(78, 13)
        Me.lblEncriptarTodosLosLibros.TabIndex = 16
        Me.lblEncriptarTodosLosLibros.Text = "Encriptar todos"
        Me.lblEncriptarTodosLosLibros.Visible = False
        '
        'lblConsultaVector
        '
        Me.lblConsultaVector.AutoSize = True
        Me.lblConsultaVector.Location = New System.Drawing.Point(494, 104)
        Me.lblConsultaVector.Name = "lblConsultaVector"
        Me.lblConsultaVector.Size = New System.Drawing.Size(48, 13)
        Me.lblConsultaVector.TabIndex = 15
        Me.lblConsultaVector.Text = "Consulta"
        Me.lblConsultaVector.Visible = False
        '
        'lblDesencriptacion
        '
        Me.lblDesencriptacion.AutoSize = True
        Me.lblDesencriptacion.Location = New System.Drawing.Point(494, 65)
        Me.lblDesencriptacion.Name = "lblDesencriptacion"
        Me.lblDesencriptacion.Size = New System.Drawing.Size(72, 13)
        Me.lblDesencriptacion.TabIndex = 14
        Me.lblDesencriptacion.Text = "Desencriptaci"
        Me.lblDesencriptacion.Visible = False
        '
        'lblEncriptacion
        '
        Me.lblEncriptacion.AutoSize = True
        Me.lblEncriptacion.Location = New System.Drawing.Point(494, 44)
        Me.lblEncriptacion.Name = "lblEncriptacion"
        Me.lblEncriptacion.Size = New System.Drawing.Size(54, 13)
        Me.lblEncriptacion.TabIndex = 13
        Me.lblEncriptacion.Text = "Encriptaci"
        Me.lblEncriptacion.Visible = False
        '
        'lblFicheroDesencriptar
        '
        Me.lblFicheroDesencriptar.AutoSize = True
        Me.lblFicheroDesencriptar.Location = New System.Drawing.Point(8, 15)
        Me.lblFicheroDesencriptar.Name = "lblFicheroDesencriptar"
        Me.lblFicheroDesencriptar.Size = New System.Drawing.Size(83, 13)
        Me.lblFicheroDesencriptar.TabIndex = 12
        Me.lblFicheroDesencriptar.Text = "Fichero a encrip"
        '
        'lblMostrarClave
        '
        Me.lblMostrarClave.AutoSize = True
        Me.lblMostrarClave.Location = New System.Drawing.Point(335, 76)
        Me.lblMostrarClave.Name = "lblMostrarClave"
        Me.lblMostrarClave.Size = New System.Drawing.Size(59, 13)
        Me.lblMostrarClave.TabIndex = 11
        Me.lblMostrarClave.Text = "Mostrar cla"
        '
        'chkMostrarClave
        '
        Me.chkMostrarClave.AutoSize = True
        Me.chkMostrarClave.Location = New System.Drawing.Point(314, 76)
        Me.chkMostrarClave.Name = "chkMostrarClave"
        Me.chkMostrarClave.Size = New System.Drawing.Size(15, 14)
        Me.chkMostrarClave.TabIndex = 5
        Me.chkMostrarClave.TabStop = False
        Me.chkMostrarClave.UseVisualStyleBackColor = True
        '
        'lblClaveConfirmacion
        '
        Me.lblClaveConfirmacion.AutoSize = True
        Me.lblClaveConfirmacion.Location = New System.Drawing.Point(8, 109)
        Me.lblClaveConfirmacion.Name = "lblClaveConfirmacion"
        Me.lblClaveConfirmacion.Size = New System.Drawing.Size(103, 13)
        Me.lblClaveConfirmacion.TabIndex = 10
        Me.lblClaveConfirmacion.Text = "Confirme la contrase"
        '
        'txtClaveConfirmacion
        '
        Me.txtClaveConfirmacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtClaveConfirmacion.Location = New System.Drawing.Point(154, 102)
        Me.txtClaveConfirmacion.Name = "txtClaveConfirmacion"
        Me.txtClaveConfirmacion.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtClaveConfirmacion.Size = New System.Drawing.Size(145, 20)
        Me.txtClaveConfirmacion.TabIndex = 6
        '
        'lblAlgoritmoEncriptacion
        '
        Me.lblAlgoritmoEncriptacion.AutoSize = True
        Me.lblAlgoritmoEncriptacion.Location = New System.Drawing.Point(8, 52)
        Me.lblAlgoritmoEncriptacion.Name = "lblAlgoritmoEncriptacion"
        Me.lblAlgoritmoEncriptacion.Size = New System.Drawing.Size(126, 13)
        Me.lblAlgoritmoEncriptacion.TabIndex = 8
        Me.lblAlgoritmoEncriptacion.Text = "Algoritmo de encriptación"
        '
        'lblModoEncriptacion
        '
        Me.lblModoEncriptacion.AutoSize = True
        Me.lblModoEncriptacion.Location = New System.Drawing.Point(240, 47)
        Me.lblModoEncriptacion.Name = "lblModoEncriptacion"
        Me.lblModoEncriptacion.Size = New System.Drawing.Size(128, 13)
        Me.lblModoEncriptacion.TabIndex = 7
        Me.lblModoEncriptacion.Text = "Modo de cifrado de bloqu"
        Me.lblModoEncriptacion.Visible = False
        '
        'cboAlgoritmoEncriptacion
        '
        Me.cboAlgoritmoEncriptacion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboAlgoritmoEncriptacion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAlgoritmoEncriptacion.FormattingEnabled = True
        Me.cboAlgoritmoEncriptacion.Location = New System.Drawing.Point(154, 44)
        Me.cboAlgoritmoEncriptacion.Name = "cboAlgoritmoEncriptacion"
        Me.cboAlgoritmoEncriptacion.Size = New System.Drawing.Size(63, 21)
        Me.cboAlgoritmoEncriptacion.TabIndex = 2
        '
        'cboModoEncriptacion
        '
        Me.cboModoEncriptacion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboModoEncriptacion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboModoEncriptacion.FormattingEnabled = True
        Me.cboModoEncriptacion.Location = New System.Drawing.Point(386, 44)
        Me.cboModoEncriptacion.Name = "cboModoEncriptacion"
        Me.cboModoEncriptacion.Size = New System.Drawing.Size(63, 21)
        Me.cboModoEncriptacion.TabIndex = 3
        Me.cboModoEncriptacion.Visible = False
        '
        'frmEncriptacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 180)
        Me.Controls.Add(Me.pnlContenedor)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEncriptacion"
        Me.ShowInTaskbar = False
        Me.Text = "frmEncriptacion"
        Me.pnlContenedor.ResumeLayout(False)
        Me.pnlContenedor.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFicheroEncriptar As System.Windows.Forms.Label
    Friend WithEvents txtFichero As System.Windows.Forms.TextBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents lblClave As System.Windows.Forms.Label
    Friend WithEvents txtClave As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
    Friend WithEvents pnlContenedor As System.Windows.Forms.Panel
    Friend WithEvents lblAlgoritmoEncriptacion As System.Windows.Forms.Label
    Friend WithEvents lblModoEncriptacion As System.Windows.Forms.Label
    Friend WithEvents cboAlgoritmoEncriptacion As System.Windows.Forms.ComboBox
    Friend WithEvents cboModoEncriptacion As System.Windows.Forms.ComboBox
    Friend WithEvents chkMostrarClave As System.Windows.Forms.CheckBox
    Friend WithEvents lblClaveConfirmacion As System.Windows.Forms.Label
    Friend WithEvents txtClaveConfirmacion As System.Windows.Forms.TextBox
    Friend WithEvents lblMostrarClave As System.Windows.Forms.Label
    Friend WithEvents lblFicheroDesencriptar As System.Windows.Forms.Label
    Friend WithEvents lblDesencriptacion As System.Windows.Forms.Label
    Friend WithEvents lblEncriptacion As System.Windows.Forms.Label
    Friend WithEvents lblConsultaVector As System.Windows.Forms.Label
    Friend WithEvents lblEncriptarTodosLosLibros As System.Windows.Forms.Label
End Class
