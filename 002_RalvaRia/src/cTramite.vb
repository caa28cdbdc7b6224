''' <summary>
''' Datos de la petición en curso: parámetros de entrada, eDoc leído, certificados elegidos,
''' respuesta de /solicitar-tramite, ficheros de salida y código de respuesta.
''' </summary>
Friend Class cTramite

    Public Property ParametrosEntrada As New cParametrosEntrada
    Public Property eDocEntrada As New ceDocEntrada

    Public Property CertificadoMensaje As cCertificado
    Public Property CertificadoFicheros As cCertificado

    Public Property Id_Tramite As String = String.Empty
    Public Property Lista_Identificacion_Presentante As New List(Of ceDocIdentificacionPresentante)
    Public Property IndiceListaIdentificacion_Presentante_Seleccionado As Integer = -1
    Public Property Lista_Datos_Facturacion As New List(Of ceDocDatosFacturacion)
    Public Property IndiceDatos_Facturacion_Seleccionado As Integer = -1

    Public Property PresentanteNombreConfirmado As String = String.Empty
    Public Property PresentanteApellidosConfirmados As String = String.Empty
    Public Property PresentanteCorreoElectronicoConfirmado As String = String.Empty
    Public Property SolicitaRetencion As String = String.Empty

    Public Property CodigoRespuesta As FirmaEnvio.eCodigoRespuesta = FirmaEnvio.eCodigoRespuesta.ErrorNoContemplado
    Public Property DescripcionRespuesta As String = String.Empty
    Public Property EnvioTramiteCompletado As Boolean

    Public Property strXmleDocRespuestaNE As String = String.Empty
    Public Property strXmlAcuseEntrada As String = String.Empty

    Public Property PathFicheroDPR As String = String.Empty
    Public Property PathFicheroZip As String = String.Empty
    Public Property PathFicheroNE As String = String.Empty
    Public Property PathFicheroAcuseEntrada As String = String.Empty

    Public Sub AsignaRespuesta(ByVal codigo As FirmaEnvio.eCodigoRespuesta, Optional ByVal descripcion As String = "", Optional ByVal valor1 As Integer = 0, Optional ByVal valor2 As Integer = 0)
        Throw New NotImplementedException()
    End Sub

    Public Function AsignaFicherosSalida(ByRef caderror As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function CargareDocRespuestaSolicitud(ByVal xml As String, ByRef caderror As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub EstimarEsperaRespuesta(ByVal msZip As Long, ByRef msEstimacion As Integer, ByRef msProgreso As Long)
        Throw New NotImplementedException()
    End Sub

    Public Function DameIndiceDatosFacturacionPorCIFSociedad(ByVal cif As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function DameIndiceDatosFacturacionPorCodAccesoNif(ByVal codAccesoNif As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function DameIndiceIdentificacionPresentantePorCodAccesoNif(ByVal codAccesoNif As String) As Integer
        Throw New NotImplementedException()
    End Function

End Class

''' <summary>
''' Parámetros con los que Legalia2 llama a FirmaEnvio.
''' </summary>
Friend Class cParametrosEntrada
    Public Property CodigoAplicacion As String = String.Empty
    Public Property VersionAplicacion As String = String.Empty
    Public Property TipoSolicitud As String = String.Empty
    Public Property PathFicheroeDoc As String = String.Empty
    Public Property DobleCertificado As Boolean

    ''' <summary>
    ''' Carpeta del eDoc de entrada, donde se dejan los ficheros de salida.
    ''' </summary>
    Public ReadOnly Property PathFicheros As String
        Get
            Return IO.Path.GetDirectoryName(PathFicheroeDoc)
        End Get
    End Property
End Class
