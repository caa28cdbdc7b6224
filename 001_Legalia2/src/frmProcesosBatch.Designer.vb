<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProcesosBatch
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcesosBatch))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnSeleccionarDirectorio = New System.Windows.Forms.Button()
        Me.txtDirectorio = New System.Windows.Forms.TextBox()
        Me.btnAbrirDirectorio = New System.Windows.Forms.Button()
        Me.lblDirectorio = New System.Windows.Forms.Label()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.lblLog = New System.Windows.Forms.Label()
        Me.lblComando = New System.Windows.Forms.Label()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.btnSeleccionarFichero = New System.Windows.Forms.Button()
        Me.btnEjecutar = New System.Windows.Forms.Button()
        Me.btnAbrirLog = New System.Windows.Forms.Button()
        Me.CheckedOpcion = New System.Windows.Forms.CheckedListBox()
        Me.lblOpcion = New System.Windows.Forms.Label()
        Me.lblEjercicio = New System.Windows.Forms.Label()
        Me.txtEjercicio = New System.Windows.Forms.TextBox()
        Me.gbxRaiz = New System.Windows.Forms.GroupBox()
        Me.rdbraizsi = New System.Windows.Forms.RadioButton()
        Me.rdbraizno = New System.Windows.Forms.RadioButton()
        Me.gbxRaiz.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSeleccionarDirectorio
        '
        Me.btnSeleccionarDirectorio.Location = New System.Drawing.Point(578, 15)
        Me.btnSeleccionarDirectorio.Name = "btnSeleccionarDirectorio"
        Me.btnSeleccionarDirectorio.Size = New System.Drawing.Size(49, 20)
        Me.btnSeleccionarDirectorio.TabIndex = 18
        Me.btnSeleccionarDirectorio.Text = "..."
        Me.btnSeleccionarDirectorio.UseVisualStyleBackColor = True
        '
        'txtDirectorio
        '
        Me.txtDirectorio.Enabled = False
        Me.txtDirectorio.Location = New System.Drawing.Point(121, 16)
        Me.txtDirectorio.Name = "txtDirectorio"
        Me.txtDirectorio.Size = New System.Drawing.Size(447, 20)
        Me.txtDirectorio.TabIndex = 19
        '
        'btnAbrirDirectorio
        '
        Me.btnAbrirDirectorio.Location = New System.Drawing.Point(633, 15)
        Me.btnAbrirDirectorio.Name = "btnAbrirDirectorio"
        Me.btnAbrirDirectorio.Size = New System.Drawing.Size(69, 20)
        Me.btnAbrirDirectorio.TabIndex = 21
        Me.btnAbrirDirectorio.Text = "Abrir"
        Me.btnAbrirDirectorio.UseVisualStyleBackColor = True
        '
        'lblDirectorio
        '
        Me.lblDirectorio.AutoSize = True
        Me.lblDirectorio.BackColor = System.Drawing.SystemColors.Control
        Me.lblDirectorio.Location = New System.Drawing.Point(49, 16)
        Me.lblDirectorio.Name = "lblDirectorio"
        Me.lblDirectorio.Size = New System.Drawing.Size(66, 13)
        Me.lblDirectorio.TabIndex = 26
        Me.lblDirectorio.Text = "Camino: (c=)"
        '
        'txtLog
        '
        Me.txtLog.Enabled = False
        Me.txtLog.Location = New System.Drawing.Point(121, 45)
        Me.txtLog.Name = "txtLog"
        Me.txtLog.Size = New System.Drawing.Size(447, 20)
        Me.txtLog.TabIndex = 43
        '
        'lblLog
        '
        Me.lblLog.AutoSize = True
        Me.lblLog.BackColor = System.Drawing.SystemColors.Control
        Me.lblLog.Location = New System.Drawing.Point(32, 48)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(83, 13)
        Me.lblLog.TabIndex = 44
        Me.lblLog.Text = "Fichero Log: (l=)"
        '
        'lblComando
        '
        Me.lblComando.AutoSize = True
        Me.lblComando.BackColor = System.Drawing.SystemColors.Control
        Me.lblComando.Location = New System.Drawing.Point(32, 202)
        Me.lblComando.Name = "lblComando"
        Me.lblComando.Size = New System.Drawing.Size(86, 13)
        Me.lblComando.TabIndex = 46
        Me.lblComando.Text = "Comando Batch:"
        '
        'txtCommand
        '
        Me.txtCommand.Location = New System.Drawing.Point(121, 199)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.ReadOnly = True
        Me.txtCommand.Size = New System.Drawing.Size(591, 20)
        Me.txtCommand.TabIndex = 45
        '
        'btnSeleccionarFichero
        '
        Me.btnSeleccionarFichero.Location = New System.Drawing.Point(578, 44)
        Me.btnSeleccionarFichero.Name = "btnSeleccionarFichero"
        Me.btnSeleccionarFichero.Size = New System.Drawing.Size(49, 20)
        Me.btnSeleccionarFichero.TabIndex = 47
        Me.btnSeleccionarFichero.Text = "..."
        Me.btnSeleccionarFichero.UseVisualStyleBackColor = True
        '
        'btnEjecutar
        '
        Me.btnEjecutar.Location = New System.Drawing.Point(121, 231)
        Me.btnEjecutar.Name = "btnEjecutar"
        Me.btnEjecutar.Size = New System.Drawing.Size(160, 34)
        Me.btnEjecutar.TabIndex = 48
        Me.btnEjecutar.Text = "Ejecutar Proceso Batch"
        Me.btnEjecutar.UseVisualStyleBackColor = True
        '
        'btnAbrirLog
        '
        Me.btnAbrirLog.Location = New System.Drawing.Point(633, 44)
        Me.btnAbrirLog.Name = "btnAbrirLog"
        Me.btnAbrirLog.Size = New System.Drawing.Size(69, 20)
        Me.btnAbrirLog.TabIndex = 49
        Me.btnAbrirLog.Text = "Abrir"
        Me.btnAbrirLog.UseVisualStyleBackColor = True
        '
        'CheckedOpcion
        '
        Me.CheckedOpcion.CheckOnClick = True
        Me.CheckedOpcion.FormattingEnabled = True
        Me.CheckedOpcion.HorizontalScrollbar = True
        Me.CheckedOpcion.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CheckedOpcion.Items.AddRange(New Object() {"oa  Abrir", "ov  Validar", "oh  Generar Huellas", "oz  Generar Zip", "oe  Eliminar"})
        Me.CheckedOpcion.Location = New System.Drawing.Point(121, 78)
        Me.CheckedOpcion.Name = "CheckedOpcion"
        Me.CheckedOpcion.Size = New System.Drawing.Size(153, 79)
        Me.CheckedOpcion.TabIndex = 50
        '
        'lblOpcion
        '
        Me.lblOpcion.AutoSize = True
        Me.lblOpcion.BackColor = System.Drawing.SystemColors.Control
        Me.lblOpcion.Location = New System.Drawing.Point(9, 78)
        Me.lblOpcion.Name = "lblOpcion"
        Me.lblOpcion.Size = New System.Drawing.Size(107, 13)
        Me.lblOpcion.TabIndex = 51
        Me.lblOpcion.Text = "Opciones Batch: (o=)"
        '
        'lblEjercicio
        '
        Me.lblEjercicio.AutoSize = True
        Me.lblEjercicio.BackColor = System.Drawing.SystemColors.Control
        Me.lblEjercicio.Location = New System.Drawing.Point(16, 169)
        Me.lblEjercicio.Name = "lblEjercicio"
        Me.lblEjercicio.Size = New System.Drawing.Size(99, 13)
        Me.lblEjercicio.TabIndex = 54
        Me.lblEjercicio.Text = "Filtrar Ejercicio: (e=)"
        '
        'txtEjercicio
        '
        Me.txtEjercicio.Location = New System.Drawing.Point(121, 166)
        Me.txtEjercicio.MaxLength = 4
        Me.txtEjercicio.Name = "txtEjercicio"
        Me.txtEjercicio.Size = New System.Drawing.Size(54, 20)
        Me.txtEjercicio.TabIndex = 53
        '
        'gbxRaiz
        '
        Me.gbxRaiz.Controls.Add(Me.rdbraizsi)
        Me.gbxRaiz.Controls.Add(Me.rdbraizno)
        Me.gbxRaiz.Location = New System.Drawing.Point(280, 78)
        Me.gbxRaiz.Name = "gbxRaiz"
        Me.gbxRaiz.Size = New System.Drawing.Size(246, 75)
        Me.gbxRaiz.TabIndex = 55
        Me.gbxRaiz.TabStop = False
        '
        'rdbraizsi
        '
        Me.rdbraizsi.AutoSize = True
        Me.rdbraizsi.Checked = True
        Me.rdbraizsi.Location = New System.Drawing.Point(16, 44)
        Me.rdbraizsi.Name = "rdbraizsi"
        Me.rdbraizsi.Size = New System.Drawing.Size(186, 17)
        Me.rdbraizsi.TabIndex = 1
        Me.rdbraizsi.TabStop = True
        Me.rdbraizsi.Text = "r=1  Camino raíz de legalizaciones"
        Me.rdbraizsi.UseVisualStyleBackColor = True
        '
        'rdbraizno
        '
        Me.rdbraizno.AutoSize = True
        Me.rdbraizno.Location = New System.Drawing.Point(16, 19)
        Me.rdbraizno.Name = "rdbraizno"
        Me.rdbraizno.Size = New System.Drawing.Size(175, 17)
        Me.rdbraizno.TabIndex = 0
        Me.rdbraizno.Text = "r=0  Camino de una legalización"
        Me.rdbraizno.UseVisualStyleBackColor = True
        '
        'frmProcesosBatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(726, 277)
        Me.Controls.Add(Me.gbxRaiz)
        Me.Controls.Add(Me.lblEjercicio)
        Me.Controls.Add(Me.txtEjercicio)
        Me.Controls.Add(Me.lblOpcion)
        Me.Controls.Add(Me.CheckedOpcion)
        Me.Controls.Add(Me.btnAbrirLog)
        Me.Controls.Add(Me.btnEjecutar)
        Me.Controls.Add(Me.btnSeleccionarFichero)
        Me.Controls.Add(Me.lblComando)
        Me.Controls.Add(Me.txtCommand)
        Me.Controls.Add(Me.lblLog)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.lblDirectorio)
        Me.Controls.Add(Me.btnAbrirDirectorio)
        Me.Controls.Add(Me.txtDirectorio)
        Me.Controls.Add(Me.btnSeleccionarDirectorio)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProcesosBatch"
        Me.Text = "Procesos Batch"
        Me.gbxRaiz.ResumeLayout(False)
        Me.gbxRaiz.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents btnSeleccionarDirectorio As Button
    Friend WithEvents txtDirectorio As TextBox
    Friend WithEvents btnAbrirDirectorio As Button
    Friend WithEvents lblDirectorio As Label
    Friend WithEvents txtLog As TextBox
    Friend WithEvents lblLog As Label
    Friend WithEvents lblComando As Label
    Friend WithEvents txtCommand As TextBox
    Friend WithEvents btnSeleccionarFichero As Button
    Friend WithEvents btnEjecutar As Button
    Friend WithEvents btnAbrirLog As Button
    Friend WithEvents CheckedOpcion As CheckedListBox
    Friend WithEvents lblOpcion As Label
    Friend WithEvents lblEjercicio As Label
    Friend WithEvents txtEjercicio As TextBox
    Friend WithEvents gbxRaiz As GroupBox
    Friend WithEvents rdbraizsi As RadioButton
    Friend WithEvents rdbraizno As RadioButton
End Class
