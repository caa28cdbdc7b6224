''' <summary>
''' Datos de facturación: los del eDoc de entrada y cada uno de los que ofrece el servicio.
''' </summary>
Friend Class ceDocDatosFacturacion
    Public Property COD_ACCESONIF As String = String.Empty
    Public Property CIFSociedad As String = String.Empty
    Public Property Nombre As String = String.Empty
    Public Property AplicarIRPF As String = String.Empty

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

    Public Sub ComponerFinal()
        Throw New NotImplementedException()
    End Sub
End Class
