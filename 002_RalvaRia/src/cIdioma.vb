''' <summary>
''' Textos de RalvaRia, leídos del recurso incrustado xRecursosApp.xml.
''' </summary>
Friend Class cIdioma

    Public Enum enumMensajes
        Excepcion = 0
        CampoObligatorio = 1
        ParametroVacio = 2
        DeseaReintentarElEnvio = 3
        ErrorAlCrearFichero = 4
        FirmaYEnvio = 5
        FicheroNoExiste = 6
        ErrorFormatoFicheroEntrada = 7
        NoHayAccesoDeLecturaAlFichero = 8
        RespuestaDelServicioSinContenido = 9
        ObteniendoRespuestaTramite = 10
        VerificarElementoLista = 11
        PresentanteSinDatosFacturacion = 12
        EmailNoValido = 13
        Destinatario = 14
    End Enum

    Public Sub New(ByVal idioma As String)
        Throw New NotImplementedException()
    End Sub

    Public Function ObtenerMensaje(ByVal mensaje As enumMensajes, Optional ByVal arg0 As Object = Nothing, Optional ByVal arg1 As Object = Nothing, Optional ByVal arg2 As Object = Nothing) As String
        Throw New NotImplementedException()
    End Function

    Public Function MostrarMensaje(ByVal mensaje As enumMensajes, ByVal icono As MessageBoxIcon, Optional ByVal botones As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal arg0 As Object = Nothing) As DialogResult
        Throw New NotImplementedException()
    End Function

    Public Function MostrarMensajeCadena(ByVal texto As String, ByVal icono As MessageBoxIcon, Optional ByVal botones As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Throw New NotImplementedException()
    End Function

    Public Function ObtenerListaMaestro(ByVal nombreMaestro As String) As List(Of MaestroCodigoDescripcion)
        Throw New NotImplementedException()
    End Function

    Public Function MaestroObtenerDescripcion(ByVal nombreMaestro As String, ByVal codigo As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function ObtenerValor(ByVal tipo As String, ByVal nombre As String, ByVal elemento As String, ByVal control As String) As String
        Throw New NotImplementedException()
    End Function

    Public Sub CargarIdiomaControles(ByVal f As Form)
        Throw New NotImplementedException()
    End Sub

End Class
