' Builds a command line that runs this same executable in batch mode, and launches it. The inputs
' are an option list where at most one item is checked, a data directory, a log file, a yes/no
' root choice and a year. Every edit to them calls CalculaCommand, which rebuilds txtCommand from
' scratch. btnEjecutar then passes that text as the arguments of a new process. Choosing the "oe"
' option is confirmed when it is picked and again before it runs.
Imports Legalia2.Util
Public Class frmProcesosBatch

#Region "Declaraciones a nivel de formulario"

    Private miLegalizacion As Legalizacion
    Private miBatch As Batch

#End Region

#Region "Inicialización"

    ''' <summary>
    ''' Inicializaciones varias. Establecer los handler a los controles
    ''' </summary>
    Private Sub InicializarHandlers()
        AddHandler txtEjercicio.KeyPress, AddressOf Utilidades.evSoloNumeros
    End Sub

#End Region

#Region "Eventos del Formulario"

    Private Sub frmProcesosBatch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each Text assignment below already fires its TextChanged handler and so CalculaCommand.
        ' No option is checked at load, so those calls and the final one leave the command empty.
        Try
            ' Carga los literales en los controles
            MGeneral.Idioma.CargarIdiomaControles(Me)
            ' Inicializaciones varias
            Me.InicializarHandlers()
            ' Crea la legalización
            miLegalizacion = New Legalizacion(True, Legalizacion.enumModo.Normal)
            ' Asigna la ruta de datos al textbox del directorio
            Me.txtDirectorio.Text = MGeneral.Configuracion.PathDatos
            ' Asigna la ruta de log por defecto
            Me.txtLog.Text = MGeneral.Configuracion.PathDatos + "\Legalialog.xml"
            ' Calcula el comando
            Me.CalculaCommand()
        Catch ex As Exception
            ' The error is shown instead of thrown, so the form still opens with whatever was set
            ' before the failure.
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    Private Sub btnSeleccionarDirectorio_Click(sender As Object, e As EventArgs) Handles btnSeleccionarDirectorio.Click
        ' The dialog opens at the current directory if there is one. Cancelling leaves the text as
        ' it was. Accepting changes the text, which fires TextChanged and rebuilds the command.
        If txtDirectorio.Text <> String.Empty Then
            Me.FolderBrowserDialog1.SelectedPath = txtDirectorio.Text
        End If
        If Me.FolderBrowserDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            Me.txtDirectorio.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnAbrirDirectorio_Click(sender As Object, e As EventArgs) Handles btnAbrirDirectorio.Click
        ' Unlike the log button, the directory is not checked for existence before it is opened.
        If txtDirectorio.Text <> String.Empty Then
            Util.Utilidades.AbrirDocumento(Me.txtDirectorio.Text)
        End If

    End Sub

#End Region

#Region "Eventos de Controles"

    ''' <summary>
    ''' Carga en el campo comando la totalidad de la instrucción a invocar
    ''' </summary>
    Private Sub CalculaCommand()
        Try
            ' The first two characters of the checked item are the option code. For example, an
            ' "oe" item with directory C:\Datos, log C:\Datos\Legalialog.xml, root "yes" and year
            ' 2023 gives: o=oe c="C:\Datos" l="C:\Datos\Legalialog.xml" r=1 e=2023.
            If CheckedOpcion.CheckedItems.Count > 0 Then
                ' The checked item is the chosen option; the highlight may be elsewhere after the
                ' arrow keys.
                If CheckedOpcion.CheckedItems(0).ToString().Substring(0, 2) = "oe" AndAlso Not txtCommand.Text.StartsWith("o=oe") Then
                    ' Asked once, when deletion is chosen; a command already built for it keeps that
                    ' answer. If deletion is declined, every check and the command are cleared, so
                    ' "oe" never stays ready without a confirmation.
                    If MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.BatchSeleccionandoEliminar, MessageBoxIcon.Question, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No Then
                        For i = 0 To CheckedOpcion.Items.Count - 1
                            CheckedOpcion.SetItemChecked(i, False)
                        Next
                        txtCommand.Text = String.Empty
                        Exit Sub
                    End If
                End If

                txtCommand.Text = "o=" + Me.CheckedOpcion.CheckedItems(0).ToString().Substring(0, 2)
                ' The directory and log are wrapped in quotes so that paths with spaces stay a
                ' single argument.
                txtCommand.Text = txtCommand.Text + " c=" + """" + Me.txtDirectorio.Text + """"
                ' The "oa" option carries no log argument. btnEjecutar likewise skips the log
                ' message for it.
                If CheckedOpcion.CheckedItems(0).ToString().Substring(0, 2) <> "oa" Then
                    txtCommand.Text = txtCommand.Text + " l=" + """" + Me.txtLog.Text + """"
                End If
                ' If neither radio button is checked, the command has no r= argument at all.
                If rdbraizno.Checked = True Then
                    txtCommand.Text = txtCommand.Text + " r=0"
                End If
                If rdbraizsi.Checked Then
                    txtCommand.Text = txtCommand.Text + " r=1"
                End If
                ' The year is added only when Formato.ValorNulo returns False for the text.
                If Not Formato.ValorNulo(txtEjercicio.Text) Then
                    txtCommand.Text = txtCommand.Text + " e=" + Me.txtEjercicio.Text
                End If
            Else
                ' With nothing checked the command is empty. btnEjecutar treats that as "select an
                ' option".
                txtCommand.Text = String.Empty
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    Private Sub txtDirectorio_TextChanged(sender As Object, e As EventArgs) Handles txtDirectorio.TextChanged
        Me.CalculaCommand()
    End Sub

    Private Sub txtLog_TextChanged(sender As Object, e As EventArgs) Handles txtLog.TextChanged
        Me.CalculaCommand()
    End Sub

    Private Sub btnEjecutar_Click(sender As Object, e As EventArgs) Handles btnEjecutar.Click
        Try
            ' An empty command means no option is checked, so nothing is launched.
            If txtCommand.Text <> String.Empty Then
                If CheckedOpcion.CheckedItems.Count > 0 Then
                    ' This second confirmation is separate from the one in CalculaCommand.
                    ' Answering No cancels only this run and keeps the command and the checked
                    ' option.
                    If CheckedOpcion.CheckedItems(0).ToString().Substring(0, 2) = "oe" Then
                        If MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.BatchSeleccionandoEliminar, MessageBoxIcon.Question, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                End If
                ' For "oa" with root "yes", an information message is shown before launch. It does
                ' not stop the run.
                If CheckedOpcion.CheckedItems(0).ToString().Substring(0, 2) = "oa" Then
                    If rdbraizsi.Checked Then
                        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.BatchAbrirRaizLegalizaciones, MessageBoxIcon.Information, MessageBoxButtons.OK)
                    End If
                End If

                ' The first module of the executing assembly is the program's own file, so the
                ' batch run is a second instance of this program. Process.Start returns without
                ' waiting for it to finish.
                Process.Start(System.Reflection.Assembly.GetExecutingAssembly().GetModules()(0).FullyQualifiedName, Me.txtCommand.Text)

                ' For options that write a log, the user is told the log is being generated. The
                ' log can then be opened with btnAbrirLog.
                If CheckedOpcion.CheckedItems(0).ToString().Substring(0, 2) <> "oa" Then
                    MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.BatchGenerandoLog, MessageBoxIcon.Information, MessageBoxButtons.OK)
                End If
                ' Pending window messages are processed right after the message box closes.
                My.Application.DoEvents()
            Else
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.BatchSeleccioneUnaOpcion, MessageBoxIcon.Information, MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    Private Sub btnAbrirLog_Click(sender As Object, e As EventArgs) Handles btnAbrirLog.Click
        If txtLog.Text <> String.Empty Then
            ' The log only exists once a batch run has written it. AbrirDocumento then opens it
            ' with its associated program.
            If Not System.IO.File.Exists(txtLog.Text) Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.FicheroInexistente, MessageBoxIcon.Error, MessageBoxButtons.OK, txtLog.Text)
                Exit Sub
            End If
            Util.Utilidades.AbrirDocumento(txtLog.Text)
        End If
    End Sub

    Private Sub txtEjercicio_Enter(sender As Object, e As EventArgs) Handles txtEjercicio.Enter
        ' Entering an empty year field fills in the previous year, for example 2023 during 2024.
        ' That assignment fires TextChanged, so e=2023 appears in the command at once.
        If txtEjercicio.Text = String.Empty Then
            txtEjercicio.Text = (Now.Year - 1).ToString()
        End If
    End Sub

    Private Sub txtEjercicio_TextChanged_1(sender As Object, e As EventArgs) Handles txtEjercicio.TextChanged
        Me.CalculaCommand()
    End Sub

    ''' <summary>
    ''' Carga el SaveFileDialog y devuelve el resultado
    ''' </summary>
    Private Function CargarFolderDialog(ByVal CaminoPorDefecto As String, ByVal CadenaExtensionesPermitidas As String) As String
        ' A SaveFileDialog is used to pick the log file. This lets a file that does not exist yet
        ' be named. Reset clears any earlier settings before the filter and start folder are
        ' applied. The result is the full path, or an empty string on cancel.
        Using sfd As New SaveFileDialog
            sfd.Reset()
            sfd.Filter = CadenaExtensionesPermitidas
            sfd.CheckPathExists = True
            sfd.InitialDirectory = CaminoPorDefecto
            If sfd.ShowDialog(Me) = DialogResult.OK Then
                Return IO.Path.GetFullPath(sfd.FileName)
            Else
                Return String.Empty
            End If
        End Using
    End Function

    Private Sub btnSeleccionarFichero_Click(sender As Object, e As EventArgs) Handles btnSeleccionarFichero.Click
        Dim Path As String
        Dim conclave As String
        conclave = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Ficheros)
        ' The filter joins the localized literal with the xml pattern, for example "Ficheros xml
        ' (*.xml)|*.xml".
        Path = CargarFolderDialog(MGeneral.Configuracion.PathDatos, conclave & " xml (*.xml)|*.xml")
        ' An empty result means the dialog was cancelled, so the current log path is kept. A new
        ' path fires TextChanged and rebuilds the command.
        If Path.Length > 0 Then
            txtLog.Text = Path
        End If
    End Sub

    Private Sub rdbraizno_CheckedChanged(sender As Object, e As EventArgs) Handles rdbraizno.CheckedChanged
        Me.CalculaCommand()
    End Sub

    Private Sub CheckedOpcion_SelectedValueChanged(sender As Object, e As EventArgs) Handles CheckedOpcion.SelectedValueChanged
        ' Mouse selection reaches CalculaCommand through this event. A space-bar toggle reaches it
        ' through KeyUp.
        Me.CalculaCommand()
    End Sub

    ''' <summary>
    ''' The space bar checks or unchecks the highlighted option without a selection change, so the
    ''' command is rebuilt once the key is released and the new state is stored.
    ''' </summary>
    Private Sub CheckedOpcion_KeyUp(sender As Object, e As KeyEventArgs) Handles CheckedOpcion.KeyUp
        If e.KeyCode = Keys.Space Then Me.CalculaCommand()
    End Sub

    Private Sub CheckedOpcion_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedOpcion.ItemCheck
        ' This keeps at most one item checked, so CheckedItems(0) is always the single chosen
        ' option. Each SetItemChecked(i, False) raises ItemCheck again with Unchecked, which this
        ' If ignores, so the loop does not recurse. Unchecking the only checked item is allowed
        ' and leaves none checked.
        If e.NewValue = CheckState.Checked Then
            For i = 0 To Me.CheckedOpcion.Items.Count - 1
                If e.Index <> i Then
                    CheckedOpcion.SetItemChecked(i, False)
                End If
            Next
        End If
    End Sub

#End Region

End Class
