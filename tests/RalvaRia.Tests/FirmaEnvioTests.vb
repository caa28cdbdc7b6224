Imports System.Text
Imports System.Threading
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip
Imports RalvaRia.FirmaEnvio

''' <summary>
''' FirmaEnvio y Reenvio como los llama Legalia2 (ceDoc.EnviarPorServicio), contra el servicio de
''' pruebas y con el certificado "RALVARIA PRUEBA" del almacén del usuario.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class FirmaEnvioTests

    ''' <summary>
    ''' Subject text that ElegirCertificado looks for in the certificate combo. If no entry matches
    ''' exactly, FindStringExact returns -1 and the combo is left with no selection before Aceptar
    ''' is pressed.
    ''' </summary>
    Private Const kCertificado As String = "RALVARIA PRUEBA"

    ''' <summary>
    ''' Una solicitud como la que prepara Legalia2: el ZIP de los libros y su eDoc al lado.
    ''' </summary>
    Private Function CrearSolicitud(codigoRegistro As String) As String
        ' Each request gets its own GUID-named folder under the shared temporary root. The files
        ' the service leaves beside the eDoc therefore never mix between tests, and the asserts
        ' can look only in this folder.
        Dim carpeta As String = Path.Combine(Entorno.Raiz, "solicitudes", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(carpeta)
        ' The ZIP and the eDoc share the base name B12345674_2026, and the reenvío test later
        ' expects B12345674_2026_NE.Xml in the same folder.
        Dim zip As String = Path.Combine(carpeta, "B12345674_2026.ZIP")
        Using z As New ZipOutputStream(File.Create(zip))
            z.PutNextEntry(New ZipEntry("DIARIO_1.PDF"))
            Dim libro As Byte() = Encoding.ASCII.GetBytes("%PDF-1.4 libro diario")
            z.Write(libro, 0, libro.Length)
        End Using
        Dim edoc As String = Path.Combine(carpeta, "B12345674_2026.Xml")
        ' Written as UTF-8 with a byte order mark to match the declaration. Codigo_Registro comes
        ' from the argument, so a test can choose a registry the service accepts (00028) or
        ' refuses (00099). Nombre_Fichero carries the absolute path of the ZIP built above.
        File.WriteAllText(edoc, "<?xml version=""1.0"" encoding=""UTF-8""?><CORPME-eDoc Codigo_Registro=""" & codigoRegistro & """>" &
            "<Datos_PRIVADO><Envio_Tramite><Identificacion_Presentante><Presentante><Tipo_Personalidad>1</Tipo_Personalidad>" &
            "<Nombre>JUAN</Nombre><Apellidos>PEREZ RUIZ</Apellidos></Presentante><Datos_Contacto><Correo_Electronico>juan@ejemplo.example</Correo_Electronico>" &
            "</Datos_Contacto></Identificacion_Presentante><Datos_Facturacion><Destinatario><Tipo_Personalidad>3</Tipo_Personalidad>" &
            "<Nombre>EJEMPLO SL</Nombre><Identificador_Administrativo><Tipo>2</Tipo><Numero_Documento>B12345674</Numero_Documento>" &
            "</Identificador_Administrativo></Destinatario><Domicilio><Pais>ES</Pais></Domicilio><IRPF><Aplicar_IRPF>S</Aplicar_IRPF></IRPF></Datos_Facturacion>" &
            "<Objetos><Sociedades Numero_Sociedades=""1""><Sociedad><Denominacion_Social>EJEMPLO SL</Denominacion_Social><CIF>B12345674</CIF>" &
            "</Sociedad></Sociedades></Objetos><Identificacion_Documento><Entrada><Tipo>1</Tipo></Entrada><Fecha_Documento>15/12/2026</Fecha_Documento>" &
            "<Tipo_Operacion><Mercantil><Operacion>112</Operacion></Mercantil></Tipo_Operacion></Identificacion_Documento></Envio_Tramite></Datos_PRIVADO>" &
            "<Documentos Numero_Documentos=""1""><Documento><Firma_Electronica>S</Firma_Electronica><Ficheros Numero_Ficheros=""1""><Fichero>" &
            "<Nombre_Fichero>" & zip & "</Nombre_Fichero></Fichero></Ficheros></Documento></Documentos></CORPME-eDoc>", New UTF8Encoding(True))
        Return edoc
    End Function

    ''' <summary>
    ''' Runs through BeginInvoke from the Dialogos timer while the certificate dialog is modal.
    ''' Pressing btnAceptar after the selection is what lets FirmaEnvio continue.
    ''' </summary>
    Private Shared Sub ElegirCertificado(f As Form)
        Dim combo As ComboBox = Dialogos.Control(Of ComboBox)(f, "cboCertificadoFicheros")
        combo.SelectedIndex = combo.FindStringExact(kCertificado)
        Dialogos.Pulsar(f, "btnAceptar")
    End Sub

    ''' <summary>
    ''' Returns the text of a direct child of the response root. If the child is absent, the indexer
    ''' yields Nothing and InnerText throws, so a missing field fails the test instead of comparing
    ''' as empty.
    ''' </summary>
    Private Shared Function Nodo(xml As String, nombre As String) As String
        Dim doc As New XmlDocument
        doc.LoadXml(xml)
        Return doc.DocumentElement(nombre).InnerText
    End Function

    ''' <summary>
    ''' Dialogos is disposed by Using after FirmaEnvio returns or throws, which stops its timer. Its
    ''' timer must already be running when the call starts, because FirmaEnvio runs synchronously on
    ''' this STA thread and its modal dialogs pump that thread's messages, which is what lets the
    ''' ticks fire and answer them. The test reads codigo and xml once the call is back.
    ''' </summary>
    Private Function Enviar(edoc As String, dialogos As Dialogos, ByRef xml As String) As eCodigoRespuesta
        Dim codigo As eCodigoRespuesta
        Using dialogos
            Call New RalvaRia.FirmaEnvio().FirmaEnvio("LEGALIA", "2.0.0", "LEGALIZACION_LIBROS", edoc, False, codigo, xml)
        End Using
        Return codigo
    End Function

    <Test>
    Public Sub FirmaEnvio_EnviaLaSolicitudYDejaLaNotaYElAcuse()
        ' Both dialogs are accepted and registry 00028 is used. The asserts then follow every file
        ' name that the response XML reports back into the request folder.
        Dim edoc As String = CrearSolicitud("00028")
        Dim xml As String = Nothing
        Dim codigo As eCodigoRespuesta = Enviar(edoc, New Dialogos().Al("frmSeleccionCertificados", AddressOf ElegirCertificado) _
                                                       .Al("frmConfirmarEnvio", Sub(f) Dialogos.Pulsar(f, "btnAceptar")), xml)

        Assert.That(codigo, Iz.EqualTo(eCodigoRespuesta.Correcta), xml)
        Dim carpeta As String = Path.GetDirectoryName(edoc)
        Assert.That(Nodo(xml, "Id_Tramite"), Does.StartWith("T"))
        ' The access code here is built from the eDoc's CIF plus a -01 suffix; the reenvío test
        ' shows another presenter giving A87654321-02.
        Assert.That(Nodo(xml, "CodAccesoNif"), Iz.EqualTo("B12345674-01"))
        Assert.That(File.Exists(Path.Combine(carpeta, Nodo(xml, "NombreFicheroDPRZip"))))
        Assert.That(File.ReadAllText(Path.Combine(carpeta, Nodo(xml, "NombreFicheroNE"))), Does.Contain(Nodo(xml, "Id_Tramite")))
        Assert.That(Nodo(xml, "NombreFicheroAcuseEntrada"), Does.EndWith(".Pdf"))
        ' Only the first five bytes are compared, against the PDF signature %PDF-.
        Assert.That(File.ReadAllBytes(Path.Combine(carpeta, Nodo(xml, "NombreFicheroAcuseEntrada"))).Take(5), Iz.EqualTo(Encoding.ASCII.GetBytes("%PDF-")))
        Assert.That(Directory.GetFiles(carpeta, "*_DPR.Xml"), Iz.Empty)
    End Sub

    <Test>
    Public Sub FirmaEnvio_EDocInexistenteYServicioCaido()
        Dim xml As String = Nothing
        ' No dialog action is registered, so a missing eDoc must fail on its parameters before any
        ' dialog appears.
        Assert.That(Enviar(Path.Combine(Entorno.Raiz, "no-existe.Xml"), New Dialogos(), xml), Iz.EqualTo(eCodigoRespuesta.ErrorParametrosEntrada))

        ' The port was free a moment ago, so the request finds no listener. Finally rewrites the
        ' real port so that later tests still reach the service.
        Entorno.EscribirConfiguracion(Entorno.PuertoLibre())
        Try
            Dim codigo As eCodigoRespuesta = Enviar(CrearSolicitud("00028"), New Dialogos().Al("frmSeleccionCertificados", AddressOf ElegirCertificado), xml)
            Assert.That(codigo, Iz.EqualTo(eCodigoRespuesta.ErrorSolicitarTramite))
            ' The field must be present in the response but empty, since no trámite was created.
            Assert.That(Nodo(xml, "Id_Tramite"), Iz.Empty)
        Finally
            Entorno.EscribirConfiguracion(Entorno.Puerto)
        End Try
    End Sub

    <Test>
    Public Sub FirmaEnvio_DialogosCancelados()
        Dim xml As String = Nothing
        ' Each cancellation gets its own Dialogos and request folder: first the certificate dialog
        ' is cancelled, then the certificate is accepted and the confirmation is cancelled.
        Assert.That(Enviar(CrearSolicitud("00028"), New Dialogos().Al("frmSeleccionCertificados", Sub(f) Dialogos.Pulsar(f, "btnCancelar")), xml),
                    Iz.EqualTo(eCodigoRespuesta.SeleccionCertificadosCancelado))
        Assert.That(Enviar(CrearSolicitud("00028"), New Dialogos().Al("frmSeleccionCertificados", AddressOf ElegirCertificado) _
                                                         .Al("frmConfirmarEnvio", Sub(f) Dialogos.Pulsar(f, "btnCancelar")), xml),
                    Iz.EqualTo(eCodigoRespuesta.ConfirmacionEnvioCancelado))
    End Sub

    ''' <summary>
    ''' El servicio rechaza el envío (su registro no admite presentaciones) cuando el ZIP ya ha
    ''' salido entero: código 13 y reintentable. Admitido el registro, Reenvio manda el mismo ZIP con
    ''' los datos del presentante guardados; un segundo reenvío ya consta como hecho.
    ''' </summary>
    <Test>
    Public Sub Reenvio_TrasUnEnvioRechazado()
        Dim edoc As String = CrearSolicitud("00099")
        Dim xml As String = Nothing
        ' Kept in a variable so that Vistos can still be read after Enviar has disposed it.
        Dim dialogos As New Dialogos
        dialogos.Al("frmSeleccionCertificados", AddressOf ElegirCertificado) _
                .Al("frmConfirmarEnvio", Sub(f)
                                             ' El presentante que tiene pendientes el nombre y el correo
                                             Dialogos.Control(Of ComboBox)(f, "cboPresentante").SelectedIndex = 1
                                             Dialogos.Pulsar(f, "btnAceptar")
                                         End Sub) _
                .Al("RalvaRia", Sub(f) Dialogos.Contestar(f, "No"))
        Dim codigo As eCodigoRespuesta = Enviar(edoc, dialogos, xml)

        Assert.That(codigo, Iz.EqualTo(eCodigoRespuesta.ErrorEnviarTramite), xml)
        Assert.That(dialogos.Vistos, Does.Contain("RalvaRia"))
        Assert.That(Nodo(xml, "DescripcionRespuesta"), Does.Contain("00099"))
        Assert.That(Nodo(xml, "EnvioReintentable"), Iz.EqualTo("True"))
        ' The access code and the confirmed name and mail come from the presenter chosen at index
        ' 1, not from the eDoc's CIF.
        Assert.That(Nodo(xml, "CodAccesoNif"), Iz.EqualTo("A87654321-02"))
        Assert.That(Nodo(xml, "PresentanteNombreConfirmado"), Iz.EqualTo("JUAN"))
        Assert.That(Nodo(xml, "PresentanteCorreoElectronicoConfirmado"), Iz.EqualTo("juan@ejemplo.example"))

        Dim datos As New XmlDocument
        datos.Load(Entorno.Datos)
        ' Adds 00099 to the copy of the data file the service was started with, so the registry
        ' counts as admitted for the reenvíos that follow.
        datos.SelectSingleNode("/Datos/Registros").AppendChild(datos.CreateElement("Registro")).InnerText = "00099"
        datos.Save(Entorno.Datos)

        ' The reenvío reuses the DPR ZIP named in the rejected response, which lies beside the
        ' eDoc.
        Dim zip As String = Path.Combine(Path.GetDirectoryName(edoc), Nodo(xml, "NombreFicheroDPRZip"))
        Dim reenvio As String = Nothing
        ' The order matters: the first Reenvio must succeed, and the second, with identical
        ' arguments, must report that the send was already done without a new note.
        For Each esperado As eCodigoRespuesta In {eCodigoRespuesta.Correcta, eCodigoRespuesta.ErrorEnvioTramiteCorrectoSinNE}
            Using New Dialogos().Al("frmSeleccionCertificados", AddressOf ElegirCertificado)
                Call New RalvaRia.FirmaEnvio().Reenvio("LEGALIA", zip, Nodo(xml, "CodAccesoNif"), Nodo(xml, "PresentanteNombreConfirmado"),
                                                      Nodo(xml, "PresentanteApellidosConfirmados"), Nodo(xml, "PresentanteCorreoElectronicoConfirmado"), codigo, reenvio)
            End Using
            Assert.That(codigo, Iz.EqualTo(esperado), reenvio)
        Next
        ' The note named after the eDoc base exists only once a reenvío has gone through.
        Assert.That(File.Exists(Path.Combine(Path.GetDirectoryName(edoc), "B12345674_2026_NE.Xml")))
    End Sub

End Class
