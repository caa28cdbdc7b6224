''' <summary>
''' Un presentante de los que el servicio permite elegir (respuesta de /solicitar-tramite).
''' </summary>
Friend Class ceDocIdentificacionPresentante
    Public Property COD_ACCESONIF As String = String.Empty
    Public Property Tipo_Personalidad As String = String.Empty
    Public Property Nombre As String = String.Empty
    Public Property Apellidos As String = String.Empty
    Public Property Correo_Electronico As String = String.Empty
    Public Property PendienteCompletarNombre As Boolean
    Public Property PendienteCompletarCorreoElectronico As Boolean

    Public ReadOnly Property Descripcion As String
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DescripcionDetallada As String
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub AplicarIdentificacionPresentanteConfirmada()
        Throw New NotImplementedException()
    End Sub
End Class
