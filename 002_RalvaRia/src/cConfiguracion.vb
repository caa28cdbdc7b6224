''' <summary>
''' Configuración de RalvaRia.
''' </summary>
Friend Class cConfiguracion

    Friend Class cServicio
        Public Property UrlBase As String = String.Empty
        Public Property Encoding As String = "UTF-8"
        Public Property MegaBytesMaximosEnvio As Integer
        Public Property MiliSegundosTimeOutTotal As Integer
        Public Property MiliSegundosTimeOutMultipartTotal As Integer
        Public Property MiliSegundosTimeOutMultipart As Integer
        Public Property MiliSegundosTimeOutMultipartResponse As Integer
        Public Property BytesBufferEnvio As Integer
    End Class

    Friend Class cDesarrollo
        Public Property ForzarUrlBase As String = String.Empty
        Public Property ForzarCodigoRegistro As String = String.Empty
        Public Property ForzarLDAP_Host As String = String.Empty
    End Class

    Friend Class ceDocCabecera
        Public Property Tipo_Registro As String = String.Empty
    End Class

    Public Property Servicio As New cServicio
    Public Property Desarrollo As New cDesarrollo
    Public Property eDocCabecera As New ceDocCabecera
    Public Property EnDesarrollo As Boolean
    Public Property EnviarTramiteCancelable As Boolean
    Public Property SegundosTramiteCancelable As Integer
    Public Property RatioFicheosAeDoc As Double
    Public Property RatioeDocAZip As Double

    Public Function CargaConfiguracion(ByRef caderror As String) As Boolean
        Throw New NotImplementedException()
    End Function

End Class
