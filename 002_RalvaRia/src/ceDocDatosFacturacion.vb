Imports System.Xml

''' <summary>
''' Datos_Facturacion de un CORPME-eDoc: los del eDoc de entrada y cada uno de los que ofrece el
''' servicio para un presentante (atributo COD_ACCESONIF). Destinatario/{Tipo_Personalidad, Nombre,
''' Apellidos, Identificador_Administrativo/{Tipo, Numero_Documento}}, Domicilio e IRPF/Aplicar_IRPF.
''' </summary>
Friend Class ceDocDatosFacturacion
    Public Property COD_ACCESONIF As String = String.Empty
    Public Property CIFSociedad As String = String.Empty
    Public Property Nombre As String = String.Empty
    Public Property Domicilio As String = String.Empty
    Public Property AplicarIRPF As String = String.Empty
    ''' <summary>El nodo Datos_Facturacion leído.</summary>
    Public Property Nodo As XmlElement
    ''' <summary>El nodo que va en el documento firmado, tras ComponerFinal.</summary>
    Public Property NodoFinal As XmlElement

    Public Sub Cargar(ByVal nodo As XmlElement)
        Me.Nodo = nodo
        COD_ACCESONIF = nodo.GetAttribute("COD_ACCESONIF")
        CIFSociedad = Texto(nodo, "Destinatario/Identificador_Administrativo/Numero_Documento")
        Nombre = (Texto(nodo, "Destinatario/Nombre") & " " & Texto(nodo, "Destinatario/Apellidos")).Trim
        Domicilio = String.Join(" ", {Texto(nodo, "Domicilio/Nombre_Via"), Texto(nodo, "Domicilio/Codigo_Postal"), Texto(nodo, "Domicilio/Des_Municipio")}.Where(Function(s) s <> String.Empty))
        AplicarIRPF = Texto(nodo, "IRPF/Aplicar_IRPF")
    End Sub

    Public Shared Function Texto(ByVal nodo As XmlNode, ByVal ruta As String) As String
        Dim n As XmlNode = nodo.SelectSingleNode(ruta)
        Return If(n Is Nothing, String.Empty, n.InnerText.Trim)
    End Function

    Public ReadOnly Property Descripcion As String
        Get
            Return Nombre & If(ValorNulo(CIFSociedad), String.Empty, " (" & CIFSociedad & ")")
        End Get
    End Property

    Public ReadOnly Property DescripcionDetallada As String
        Get
            Dim s As String = Nombre & vbCrLf & "NIF/CIF: " & CIFSociedad
            If Not ValorNulo(Domicilio) Then s = s & vbCrLf & "Domicilio: " & Domicilio
            If Not ValorNulo(AplicarIRPF) Then s = s & vbCrLf & "Aplicar IRPF: " & AplicarIRPF
            Return s & vbCrLf
        End Get
    End Property

    ''' <summary>
    ''' Datos de facturación que se envían: estos, con la retención que el usuario ha elegido
    ''' (Tramite.SolicitaRetencion) en IRPF/Aplicar_IRPF.
    ''' </summary>
    Public Sub ComponerFinal()
        AplicarIRPF = If(Tramite.SolicitaRetencion = "S", "S", "N")
        NodoFinal = CType(Nodo.CloneNode(True), XmlElement)
        Dim irpf As XmlNode = NodoFinal.SelectSingleNode("IRPF")
        If irpf Is Nothing Then irpf = NodoFinal.AppendChild(NodoFinal.OwnerDocument.CreateElement("IRPF"))
        irpf.RemoveAll()
        irpf.AppendChild(NodoFinal.OwnerDocument.CreateElement("Aplicar_IRPF")).InnerText = AplicarIRPF
    End Sub
End Class
