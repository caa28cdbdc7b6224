''' <summary>
''' The last error of a Legalizacion or of a batch run. GeneraError keeps the message text in
''' Descripcion, where the batch log reads it, and shows it only when asked to.
''' </summary>
Friend Class Errores
    Public Descripcion As String = String.Empty

    Public Sub GeneraError(ByVal Mostrar As Boolean, ByVal Mensaje As IdiomaC.enumMensajes, Optional ByVal arg0 As Object = Nothing, Optional ByVal arg1 As Object = Nothing)
        Descripcion = Idioma.ObtenerMensaje(Mensaje, arg0, arg1)
        If Mostrar Then
            Idioma.MostrarMensaje(Mensaje, MessageBoxIcon.Error, MessageBoxButtons.OK, arg0, arg1)
        End If
    End Sub
End Class
