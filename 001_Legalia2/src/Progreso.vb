Friend Class Progreso
    Private _NumeroProcesos As Integer = 0 'Informado en el Inicializa()
    Private _Procesos As Proceso()
    Private _NumeroProcesoActual As Integer = -1
    Private _ss As StatusStrip
    Private _pb As ProgressBar
    Private _ts As ToolStrip
    Private _tssl As ToolStripStatusLabel
    ''' <summary>
    ''' The bar's range, finer than whole percentages.
    ''' </summary>
    Private Const _kMaximo As Integer = 1000
    Private _HaSidoIniciado As Boolean = False
    Private _StatusStripVisibleAlIniciar As Boolean
    Public ReadOnly Property HaSidoIniciado() As Boolean
        Get
            Return _HaSidoIniciado
        End Get
    End Property
    ''' <summary>
    ''' Pasa al siguiente proceso
    ''' </summary>
    Public Sub SiguienteProceso(ByVal Maximo As Integer, ByVal TextoStatusLabel As String)
        ' Calls past the last process stay on the last one and overwrite its Maximo.
        ' Inicializa must have run with a positive first share, or the index is invalid.
        _NumeroProcesoActual += 1
        If _NumeroProcesoActual >= _NumeroProcesos Then
            _NumeroProcesoActual = _NumeroProcesos - 1
        End If
        _Procesos(_NumeroProcesoActual).Maximo = Maximo
        _tssl.Text = TextoStatusLabel
        'Cada vez que cambiamos el texto del Status Label, hay que comprobar si el ancho de la barra
        'de progreso es correcta
        AjustaAnchoBarraProgreso()
        ' Processes pending window messages so the new text and width are painted before the
        ' caller continues.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Muestra el progreso del proceso actual
    ''' </summary>
    ''' <param name="Valor">Valor actual del proceso actual. Debe ser comprendido entre 1 y el Maximo indicado en SiguienteProceso()</param>
    ''' <remarks>Ojo: valorremos la utilidad de que este método solo permita actualizar el progreso del proceso actual</remarks>
    Public Sub MostrarProgreso(ByVal Valor As Integer)
        ' Errors are swallowed and leave the bar unchanged. A Maximo of 0 overflows the
        ' conversion, and a total above 1000 is rejected by the bar.
        Try
            Dim i As Integer
            ' VB "/" divides in floating point and each assignment rounds to Integer. With
            ' shares 30 and 70, current process 1, and Valor 35 of Maximo 70: VA1000 = 300, VA
            ' = 35, VA1000_2 = 350, so the bar shows 650 of 1000. VA is rounded to a whole
            ' percent first, so the current process moves in steps of 10.
            Dim ValorAcumulado As Integer = 0
            For i = 0 To _NumeroProcesoActual - 1
                ValorAcumulado += _Procesos(i).PorcentajeSobreElTotal
            Next
            If ValorAcumulado > 100 Then
                ValorAcumulado = 100
            End If
            Dim VA1000 As Integer = ValorAcumulado / 100 * _kMaximo
            'Mostramos el progreso acumulado de los procesos ya realizados
            Dim VA As Integer = _Procesos(_NumeroProcesoActual).PorcentajeSobreElTotal / 100 * Valor / _Procesos(_NumeroProcesoActual).Maximo * 100
            Dim VA1000_2 As Integer = VA / 100 * _kMaximo
            _pb.Value = VA1000 + VA1000_2
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Muestra el progreso como terminado
    ''' </summary>
    Public Sub ProcesoTerminado()
        Try
            Dim i As Integer
            ' About half a second showing the current process at its full share.
            For i = 1 To 5
                System.Threading.Thread.Sleep(100)
                MostrarProgreso(_Procesos(_NumeroProcesoActual).Maximo)
            Next
        Catch ex As Exception

        End Try
    End Sub
    Public Sub New(ByRef ss As StatusStrip, ByRef pb As ProgressBar, ByRef ts As ToolStrip, ByRef tssl As ToolStripStatusLabel)
        MyBase.new()
        _ss = ss
        _pb = pb
        _ts = ts
        _tssl = tssl
    End Sub
    Private Sub AjustaAnchoBarraProgreso()
        ' Example: a 600-pixel tool strip and a 200-pixel label leave 380 pixels for the bar.
        _pb.Width = _ts.Width - _tssl.Width - 20
    End Sub
    Public Sub Finaliza()
        If _HaSidoIniciado Then
            If Not _StatusStripVisibleAlIniciar Then
                _ss.Visible = False    'Sólo ocultamos el statusStrip si estaba oculto al comenzar algún progreso
            End If
            _HaSidoIniciado = False
        End If
        _pb.Visible = False
        _tssl.Text = String.Empty   'Ponemos a vacío el statusStripLabel
        _pb.Value = 0
        _NumeroProcesos = 0
        _Procesos = Nothing
        _NumeroProcesoActual = -1
        System.Threading.Thread.Sleep(100)  'Hacemos una pausa para visualizar el progressbar
    End Sub
    Public Sub Inicializa(ByVal PorcentajeProceso1 As Integer, Optional ByVal PorcentajeProceso2 As Integer = 0, Optional ByVal PorcentajeProceso3 As Integer = 0, Optional ByVal PorcentajeProceso4 As Integer = 0, Optional ByVal PorcentajeProceso5 As Integer = 0)
        Dim PorcentajeProcesoAuxiliar As Integer

        _NumeroProcesos = 0
        _Procesos = Nothing
        _NumeroProcesoActual = -1
        For i As Integer = 1 To 5
            If i = 1 Then PorcentajeProcesoAuxiliar = PorcentajeProceso1
            If i = 2 Then PorcentajeProcesoAuxiliar = PorcentajeProceso2
            If i = 3 Then PorcentajeProcesoAuxiliar = PorcentajeProceso3
            If i = 4 Then PorcentajeProcesoAuxiliar = PorcentajeProceso4
            If i = 5 Then PorcentajeProcesoAuxiliar = PorcentajeProceso5
            ' Stops at the first share that is zero or negative, so (40, 0, 60) gives a single
            ' process. Nothing checks that the shares total 100, and the bar only reaches 1000
            ' when they do.
            If PorcentajeProcesoAuxiliar <= 0 Then Exit For
            _NumeroProcesos += 1
            ReDim Preserve _Procesos(0 To _NumeroProcesos - 1)
            _Procesos(_NumeroProcesos - 1).PorcentajeSobreElTotal = PorcentajeProcesoAuxiliar
        Next
        _HaSidoIniciado = True
        ' Remembered for Finaliza. Calling Inicializa again before Finaliza would record the
        ' visibility set just below instead.
        _StatusStripVisibleAlIniciar = _ss.Visible
        If _StatusStripVisibleAlIniciar = False Then
            _ss.Visible = True    'Sólo hacemos visible el Statusstrip si estaba oculto
        End If
        _pb.Visible = True
        _pb.Step = 1
        _pb.Maximum = _kMaximo  'Establecemos un rango de 0 a _kMaximo (para distinguir los distintos porcentajes de los procesos)
        Application.DoEvents()
    End Sub
    Public Structure Proceso
        Public PorcentajeSobreElTotal As Integer
        Public Maximo As Integer    'Valor máximo del proceso en cuestión (ya que los diferentes procesos pueden tener diferente "duración"
    End Structure
End Class
