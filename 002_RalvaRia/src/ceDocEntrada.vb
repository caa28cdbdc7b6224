''' <summary>
''' El CORPME-eDoc de entrada que escribe Legalia2 (ceDoc.GenerareDocInicial).
''' </summary>
Friend Class ceDocEntrada
    Public Property Codigo_Registro As String = String.Empty
    Public Property Numero_Documento As String = String.Empty
    Public Property Fecha_Documento As String = String.Empty
    Public Property SociedadDenominacion As String = String.Empty
    Public Property SociedadCIF As String = String.Empty
    Public Property SociedadDescripcionDetallada As String = String.Empty
    Public Property Identificacion_PresentanteNombre As String = String.Empty
    Public Property Identificacion_PresentanteApellidos As String = String.Empty
    Public Property Identificacion_PresentanteCorreo_Electronico As String = String.Empty
    Public Property Datos_Facturacion As New ceDocDatosFacturacion
    Public Property Ficheros As New List(Of String)
    Public Property TamanioFicheros As Long
    Public Property TamanioFicherosZip As Long

    Public Function Validar(ByVal pathFichero As String, ByRef caderror As String) As Boolean
        Throw New NotImplementedException()
    End Function
End Class
