Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Certificado con clave privada del almacén del usuario.
''' </summary>
Friend Class cCertificado
    Public Property Certificate2 As X509Certificate2
    Public Property Nombre As String = String.Empty
    Public Property CN As String = String.Empty
    Public Property DescripcionDetallada As String = String.Empty

    Public Function ObtenerListaCertificados() As List(Of cCertificado)
        Throw New NotImplementedException()
    End Function
End Class
