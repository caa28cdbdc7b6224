Imports System.Xml

''' <summary>
''' Un presentante de los que el servicio permite elegir (respuesta de /solicitar-tramite):
''' Identificacion_Presentante @COD_ACCESONIF /{Presentante/{Tipo_Personalidad, Nombre, Apellidos},
''' Datos_Contacto/Correo_Electronico}. El nombre o el correo que el servicio no tiene quedan
''' pendientes de completar por el usuario.
''' </summary>
Friend Class ceDocIdentificacionPresentante
    Public Property COD_ACCESONIF As String = String.Empty
    ''' <summary>"1" persona física, "2" persona jurídica.</summary>
    Public Property Tipo_Personalidad As String = String.Empty
    Public Property Nombre As String = String.Empty
    Public Property Apellidos As String = String.Empty
    Public Property Correo_Electronico As String = String.Empty
    Public Property PendienteCompletarNombre As Boolean
    Public Property PendienteCompletarCorreoElectronico As Boolean

    Public Sub Cargar(ByVal nodo As XmlElement)
        COD_ACCESONIF = nodo.GetAttribute("COD_ACCESONIF")
        Tipo_Personalidad = ceDocDatosFacturacion.Texto(nodo, "Presentante/Tipo_Personalidad")
        Nombre = ceDocDatosFacturacion.Texto(nodo, "Presentante/Nombre")
        Apellidos = ceDocDatosFacturacion.Texto(nodo, "Presentante/Apellidos")
        Correo_Electronico = ceDocDatosFacturacion.Texto(nodo, "Datos_Contacto/Correo_Electronico")
        PendienteCompletarNombre = ValorNulo(Nombre) OrElse (Tipo_Personalidad = "1" AndAlso ValorNulo(Apellidos))
        PendienteCompletarCorreoElectronico = ValorNulo(Correo_Electronico)
        Dim nombreCompleto As String = (Nombre & " " & Apellidos).Trim
        Descripcion = If(ValorNulo(nombreCompleto), COD_ACCESONIF, nombreCompleto & " (" & COD_ACCESONIF & ")")
    End Sub

    ''' <summary>
    ''' Texto del presentante en la lista, fijado al leerlo: completar sus datos no lo cambia, y el
    ''' formulario lo sigue encontrando en la lista.
    ''' </summary>
    Public Property Descripcion As String = String.Empty

    Public ReadOnly Property DescripcionDetallada As String
        Get
            Dim s As String = "Código de acceso: " & COD_ACCESONIF & vbCrLf &
                              "Nombre: " & (Nombre & " " & Apellidos).Trim & If(PendienteCompletarNombre, " (pendiente)", "") & vbCrLf &
                              "Correo electrónico: " & Correo_Electronico & If(PendienteCompletarCorreoElectronico, " (pendiente)", "")
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Pone en el presentante los datos que el usuario ha completado (Tramite.Presentante*Confirmado).
    ''' Los indicadores de pendiente se mantienen: dicen qué datos se envían con el trámite.
    ''' </summary>
    Public Sub AplicarIdentificacionPresentanteConfirmada()
        If PendienteCompletarNombre Then
            Nombre = Tramite.PresentanteNombreConfirmado
            If Tipo_Personalidad = "1" Then Apellidos = Tramite.PresentanteApellidosConfirmados
        End If
        If PendienteCompletarCorreoElectronico Then Correo_Electronico = Tramite.PresentanteCorreoElectronicoConfirmado
    End Sub
End Class
