Imports System.ComponentModel

''' <summary>
''' Diálogo de progreso que ejecuta su evento DoWork en un BackgroundWorker.
''' </summary>
Friend Class cProgreso

    Public Event DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)

    Public Sub New(ByVal mostrarProgresoGeneral As Boolean, ByVal mostrarProgresoProceso As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub Iniciar(ByVal titulo As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub FinalizarProgreso()
        Throw New NotImplementedException()
    End Sub

    Public Sub IniciarProcesoConValorMaximo(ByVal valorMaximo As Integer, ByVal cancelable As Boolean, ByVal segundosCancelable As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub IniciarProcesoSinValorMaximo(ByVal cancelable As Boolean, ByVal segundosCancelable As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function ActualizarProgreso(ByVal texto As String, ByVal valor As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub ActualizarProgresoGeneral(ByVal texto As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub FinalizarProceso()
        Throw New NotImplementedException()
    End Sub

End Class
