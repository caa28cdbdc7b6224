Imports System.ComponentModel

''' <summary>
''' Diálogo de progreso: Iniciar lo muestra y ejecuta el evento DoWork en un BackgroundWorker; el
''' diálogo se cierra cuando el trabajo termina. Desde el trabajo, cada proceso se anuncia con
''' IniciarProceso*, avanza con ActualizarProgreso (False si el usuario ha cancelado) y termina con
''' FinalizarProceso. ActualizarProgresoGeneral muestra la fase del trabajo.
''' </summary>
Friend Class cProgreso

    Public Event DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)

    Private WithEvents _trabajo As New BackgroundWorker
    Private WithEvents _formulario As New Form
    Private WithEvents _btnCancelar As New Button
    Private ReadOnly _lblGeneral As New Label
    Private ReadOnly _lblProceso As New Label
    Private ReadOnly _barra As New ProgressBar

    Private _cancelado As Boolean
    Private _cancelableHasta As Date
    Private _valor As Long

    Public Sub New(ByVal mostrarProgresoGeneral As Boolean, ByVal mostrarProgresoProceso As Boolean)
        _formulario.Name = "frmProgreso"
        _formulario.FormBorderStyle = FormBorderStyle.FixedDialog
        _formulario.ControlBox = False
        _formulario.ShowInTaskbar = False
        _formulario.StartPosition = FormStartPosition.CenterScreen
        _formulario.ClientSize = New Size(420, 120)
        _lblGeneral.SetBounds(12, 10, 396, 18)
        _lblGeneral.Visible = mostrarProgresoGeneral
        _lblProceso.SetBounds(12, 32, 396, 18)
        _barra.SetBounds(12, 54, 396, 20)
        _barra.Visible = mostrarProgresoProceso
        _btnCancelar.Name = "btnCancelar"
        _btnCancelar.Text = "Cancelar"
        _btnCancelar.SetBounds(333, 84, 75, 26)
        _btnCancelar.Enabled = False
        _formulario.Controls.AddRange(New Control() {_lblGeneral, _lblProceso, _barra, _btnCancelar})
        Idioma.CargarIdiomaControles(_formulario)
    End Sub

    ''' <summary>
    ''' Muestra el diálogo y no vuelve hasta que DoWork ha terminado.
    ''' </summary>
    Public Sub Iniciar(ByVal titulo As String)
        _formulario.Text = titulo
        _formulario.ShowDialog()
    End Sub

    Public Sub FinalizarProgreso()
        If Not _formulario.IsDisposed Then
            _formulario.Close()
            _formulario.Dispose()
        End If
    End Sub

    Public Sub IniciarProcesoConValorMaximo(ByVal valorMaximo As Integer, ByVal cancelable As Boolean, ByVal segundosCancelable As Integer)
        IniciarProceso(cancelable, segundosCancelable)
        EnFormulario(Sub()
                         _barra.Style = ProgressBarStyle.Blocks
                         _barra.Maximum = Math.Max(valorMaximo, 1)
                         _barra.Value = 0
                     End Sub)
    End Sub

    Public Sub IniciarProcesoSinValorMaximo(ByVal cancelable As Boolean, ByVal segundosCancelable As Integer)
        IniciarProceso(cancelable, segundosCancelable)
        EnFormulario(Sub() _barra.Style = ProgressBarStyle.Marquee)
    End Sub

    ''' <summary>
    ''' Se puede cancelar durante segundosCancelable segundos (0: sin límite).
    ''' </summary>
    Private Sub IniciarProceso(ByVal cancelable As Boolean, ByVal segundosCancelable As Integer)
        _cancelado = False
        _valor = 0
        _cancelableHasta = If(segundosCancelable > 0, Date.Now.AddSeconds(segundosCancelable), Date.MaxValue)
        EnFormulario(Sub() _btnCancelar.Enabled = cancelable)
    End Sub

    ''' <summary>
    ''' Suma valor al avance del proceso y muestra el texto. False si el usuario ha cancelado.
    ''' </summary>
    Public Function ActualizarProgreso(ByVal texto As String, ByVal valor As Integer) As Boolean
        _valor += valor
        Dim avance As Long = _valor
        Dim fueraDePlazo As Boolean = Date.Now > _cancelableHasta
        EnFormulario(Sub()
                         _lblProceso.Text = texto
                         If _barra.Style = ProgressBarStyle.Blocks Then _barra.Value = CInt(Math.Min(avance, _barra.Maximum))
                         If fueraDePlazo Then _btnCancelar.Enabled = False
                     End Sub)
        Return Not _cancelado
    End Function

    Public Sub ActualizarProgresoGeneral(ByVal texto As String)
        EnFormulario(Sub() _lblGeneral.Text = texto)
    End Sub

    Public Sub FinalizarProceso()
        EnFormulario(Sub()
                         _barra.Style = ProgressBarStyle.Blocks
                         _barra.Value = 0
                         _lblProceso.Text = String.Empty
                         _btnCancelar.Enabled = False
                     End Sub)
    End Sub

    ''' <summary>
    ''' Los cambios del diálogo se hacen en su hilo; desde el trabajo, sin esperar.
    ''' </summary>
    Private Sub EnFormulario(ByVal accion As Action)
        If _formulario.IsDisposed Then Return
        If _formulario.IsHandleCreated AndAlso _formulario.InvokeRequired Then
            _formulario.BeginInvoke(accion)
        Else
            accion()
        End If
    End Sub

    Private Sub _formulario_Shown(sender As Object, e As EventArgs) Handles _formulario.Shown
        _trabajo.RunWorkerAsync()
    End Sub

    Private Sub _trabajo_DoWork(sender As Object, e As DoWorkEventArgs) Handles _trabajo.DoWork
        RaiseEvent DoWork(Me, e)
    End Sub

    Private Sub _trabajo_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _trabajo.RunWorkerCompleted
        _formulario.Close()
    End Sub

    Private Sub _btnCancelar_Click(sender As Object, e As EventArgs) Handles _btnCancelar.Click
        If Date.Now <= _cancelableHasta Then _cancelado = True
        _btnCancelar.Enabled = False
    End Sub

End Class
