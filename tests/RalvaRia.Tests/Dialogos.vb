''' <summary>
''' Contesta desde la prueba los diálogos modales de RalvaRia: un temporizador del hilo de la prueba,
''' que avanza dentro del bucle de cada diálogo, busca los formularios abiertos por su nombre (los
''' mensajes, por su título) y aplica a cada uno su acción una sola vez. Un mensaje sin acción se
''' anota en Vistos y se cierra.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    Private ReadOnly _acciones As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly _atendidos As New HashSet(Of Form)
    Private WithEvents _temporizador As New Timer With {.Interval = 150}
    Public ReadOnly Vistos As New List(Of String)

    Public Sub New()
        _temporizador.Start()
    End Sub

    Public Function Al(nombre As String, accion As Action(Of Form)) As Dialogos
        _acciones(nombre) = accion
        Return Me
    End Function

    Public Shared Sub Pulsar(f As Form, boton As String)
        CType(f.Controls.Find(boton, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Pulsa en un mensaje el botón de ese texto.
    ''' </summary>
    Public Shared Sub Contestar(f As Form, texto As String)
        f.Controls.OfType(Of Button).First(Function(b) b.Text = texto).PerformClick()
    End Sub

    Public Shared Function Control(Of T As Control)(f As Form, nombre As String) As T
        Return CType(f.Controls.Find(nombre, True)(0), T)
    End Function

    Private Sub _temporizador_Tick(sender As Object, e As EventArgs) Handles _temporizador.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse _atendidos.Contains(f) Then Continue For
            Dim clave As String = If(_acciones.ContainsKey(f.Name), f.Name, f.Text)
            Dim accion As Action(Of Form) = Nothing
            If _acciones.TryGetValue(clave, accion) Then
            ElseIf f.Text = "RalvaRia" Then
                accion = Sub(m) m.Close()
            Else
                Continue For
            End If
            _atendidos.Add(f)
            Vistos.Add(clave)
            f.BeginInvoke(accion, f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _temporizador.Dispose()
    End Sub
End Class
