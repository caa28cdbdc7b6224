Imports System.Xml
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Genera en PDF el acuse de entrada (informe incrustado rptAcuseEntrada.rdlc) con los datos del
''' XML del acuse (Tramite.strXmlAcuseEntrada), en Tramite.PathFicheroAcuseEntrada.
''' </summary>
Friend Class ReportePreviewService

    ''' <summary>
    ''' Returns True once the PDF is written. Any exception from parsing, building the report or
    ''' writing the file is caught, its message goes to mensajeError and the function returns False;
    ''' on success mensajeError is left unchanged.
    ''' </summary>
    Public Function GenerarReporteAcuseEntrada(ByRef mensajeError As String) As Boolean
        Try
            Dim acuse As New XmlDocument
            ' Malformed or empty XML makes LoadXml throw, which leads to the catch branch.
            acuse.LoadXml(Tramite.strXmlAcuseEntrada)
            Dim a As XmlElement = acuse.DocumentElement
            Dim codigoRegistro As String = ceDocDatosFacturacion.Texto(a, "Codigo_Registro")
            Dim ficheros As New List(Of String)
            ' The path is relative to the root element. If there are no Nombre_Fichero nodes, the
            ' list stays empty and the Ficheros parameter becomes "".
            For Each f As XmlNode In a.SelectNodes("Ficheros/Nombre_Fichero")
                ficheros.Add(f.InnerText)
            Next

            Dim parametros As New List(Of ReportParameter)
            ' Trim removes the leading or trailing space left by the joining " " when the code or
            ' its description is empty.
            parametros.Add(New ReportParameter("Registro", (codigoRegistro & " " & Idioma.MaestroObtenerDescripcion("Registros", codigoRegistro)).Trim))
            parametros.Add(New ReportParameter("Id_Tramite", ceDocDatosFacturacion.Texto(a, "Id_Tramite")))
            ' This wording is fixed Spanish text; it is not taken from Idioma.
            parametros.Add(New ReportParameter("NumeroEntrada", String.Format("libro {0}, año {1}, número {2}",
                                                                              ceDocDatosFacturacion.Texto(a, "NumEntradaMercantil/Libro"),
                                                                              ceDocDatosFacturacion.Texto(a, "NumEntradaMercantil/Anyo"),
                                                                              ceDocDatosFacturacion.Texto(a, "NumEntradaMercantil/Numero"))))
            parametros.Add(New ReportParameter("FechaPresentacion", ceDocDatosFacturacion.Texto(a, "Fecha_Presentacion")))
            ' The Replace collapses the double space left by an empty part: with Nombre "Ana" and
            ' empty Apellidos, "Ana  (X) y" becomes "Ana (X) y".
            parametros.Add(New ReportParameter("Presentante", String.Format("{0} {1} ({2}) {3}",
                                                                            ceDocDatosFacturacion.Texto(a, "Presentante/Nombre"),
                                                                            ceDocDatosFacturacion.Texto(a, "Presentante/Apellidos"),
                                                                            ceDocDatosFacturacion.Texto(a, "Presentante/COD_ACCESONIF"),
                                                                            ceDocDatosFacturacion.Texto(a, "Presentante/Correo_Electronico")).Replace("  ", " ")))
            parametros.Add(New ReportParameter("Sociedad", (ceDocDatosFacturacion.Texto(a, "Sociedad/Denominacion_Social") & " " & ceDocDatosFacturacion.Texto(a, "Sociedad/CIF")).Trim))
            parametros.Add(New ReportParameter("Documento", (ceDocDatosFacturacion.Texto(a, "Numero_Documento") & " " & ceDocDatosFacturacion.Texto(a, "Fecha_Documento")).Trim))
            parametros.Add(New ReportParameter("Ficheros", String.Join(", ", ficheros)))
            parametros.Add(New ReportParameter("Huella", ceDocDatosFacturacion.Texto(a, "Huella_Envio")))

            Dim informe As New LocalReport
            ' The resource name is the assembly name, a dot, Reportes.rptAcuseEntrada and ".rdlc".
            ' For example, assembly "A" and report "B" give "A.B.rdlc", which must match the
            ' embedded report's resource name.
            informe.ReportEmbeddedResource = GetType(ReportePreviewService).Assembly.GetName().Name & "." & Reportes.rptAcuseEntrada & ".rdlc"
            informe.SetParameters(parametros)
            Dim mimeType As String = Nothing, encoding As String = Nothing, extension As String = Nothing
            Dim streams As String() = Nothing
            Dim warnings As Warning() = Nothing
            ' The PDF is rendered with no device info; the out values (MIME type, encoding,
            ' extension, streams and warnings) are not used afterwards.
            Dim pdf As Byte() = informe.Render("PDF", Nothing, mimeType, encoding, extension, streams, warnings)
            ' WriteAllBytes replaces any file already at that path.
            IO.File.WriteAllBytes(Tramite.PathFicheroAcuseEntrada, pdf)
            Return True
        Catch ex As Exception
            mensajeError = ex.Message
            Return False
        End Try
    End Function

End Class
