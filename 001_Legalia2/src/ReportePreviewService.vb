' Renders two PDF reports through the Microsoft.Reporting.WinForms local report engine: a data
' presentation sheet saved at mlform's instance path, and a diagnostic sheet saved as
' Diagnostico.pdf in the auxiliary folder and then opened. Both public methods reset one shared
' ReportViewer, load an embedded report definition, fill it with texts from Idioma and data from
' mlform, render PDF bytes and write them to disk. CargarLista must run before rendering, because
' both reports bind "dsDatosLibros" to the list it fills. The diagnostic report also needs Validar
' to sort rule messages into two error lists first. When an exception is caught, the file being
' written is deleted.
Imports Microsoft.Reporting.WinForms

''' <summary>
''' The constants are used as the section key in Idioma.ObtenerValor lookups. The embedded report
''' resources themselves come from MGeneralRuta.
''' </summary>
Public Class Reportes
    Public Const rptPresentacionDatos As String = "rptPresentacionDatos"
    Public Const rptHojaDiagnostico As String = "rptHojaDiagnostico"
End Class

Public Class ReportePreviewService
    ''' <summary>
    ''' One viewer is shared by both report methods. Each call resets it before loading its own
    ''' report definition, so the two reports never use it at the same time within one call.
    ''' </summary>
    Dim visorInstancia As New ReportViewer
    ''' <summary>
    ''' Filled by CargarLista with one entry per file across all books. It is the "dsDatosLibros"
    ''' data source of both reports.
    ''' </summary>
    Dim lstLibroFicheros As New System.Collections.Generic.List(Of cFicheroLibro)
    ''' <summary>
    ''' Table behind the report's "DataSet2". It is rebuilt by CargarReporteDiagnostico from
    ''' lstErroresPrimarios.
    ''' </summary>
    Dim dsErroresPrimarios As New DataTable()
    ''' <summary>
    ''' Table behind the report's "DataSet1". It is rebuilt from lstErroresSecundarios.
    ''' </summary>
    Dim dsErroresImplicitos As New DataTable()
    Dim lstErroresPrimarios As New List(Of String)
    Dim lstErroresSecundarios As New List(Of String)
    ''' <summary>
    ''' Returns True only after the PDF has been written and marked read-only. If the old file can't
    ''' be deleted, or any exception is caught, the method reports the error through
    ''' mlform.ErrorOcurrido and returns False.
    ''' </summary>
    Public Function GenerarReportePresentacionDatos() As Boolean
        Dim blnResultado As Boolean = False
        Dim strPathFichero As String = String.Empty
        Dim fs As System.IO.FileStream = Nothing
        Try
            strPathFichero = mlform.PathFicheroInstancia
            ' Borrar fichero pdfinstancia
            If Not Util.Ficheros.FicheroBorra(strPathFichero) Then
                ' The error is raised and the jump goes straight to the return with blnResultado
                ' still False. Nothing is rendered, so an existing file is never overwritten.
                mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.ErrorAlBorrarFichero, strPathFichero)
                GoTo nosigas
            End If

            CargarLista()

            visorInstancia.Visible = True
            visorInstancia.Reset()
            visorInstancia.LocalReport.ReportEmbeddedResource = MGeneralRuta.rptPresentacionDatos
            visorInstancia.LocalReport.Refresh()
            visorInstancia.Refresh()

            ' Pasar parámetros
            Dim parametros As New List(Of ReportParameter)
            ' Every label text is looked up in the rptPresentacionDatos section under
            ' "TextControles". The report parameter name is the control name with a "par" or
            ' "subpar" prefix.
            parametros.Add(New ReportParameter("partxtTitulo", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "txtTitulo")))
            parametros.Add(New ReportParameter("partxtSubtitulo", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "txtSubtitulo")))
            parametros.Add(New ReportParameter("parlblFechaSolicitud", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblFechaSolicitud")))
            ' A TipoPersona of "F" picks the name-and-surnames label; any other value picks the
            ' company-name label. The value passed as partxtNombreORazon is built the same way in
            ' both cases.
            If mlform.Datos.TipoPersona = "F" Then
                parametros.Add(New ReportParameter("parlblNombreORazon", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblNombreYApellidos")))
            Else
                parametros.Add(New ReportParameter("parlblNombreORazon", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblDenominacion")))
            End If
            parametros.Add(New ReportParameter("parlblNIFCIF", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblNIFCIF")))
            parametros.Add(New ReportParameter("parlblCiudad", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblCiudad")))
            parametros.Add(New ReportParameter("parlblDomicilio", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblDomicilio")))
            parametros.Add(New ReportParameter("parlblFax", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblFax")))
            parametros.Add(New ReportParameter("parlblCodigoPostal", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblCodigoPostal")))
            parametros.Add(New ReportParameter("parlblProvincia", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblProvincia")))
            parametros.Add(New ReportParameter("parlblTelefono", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblTelefono")))
            parametros.Add(New ReportParameter("parlblDatosRegistrales", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblDatosRegistrales")))
            parametros.Add(New ReportParameter("parlblIRUS", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblIRUS")))
            parametros.Add(New ReportParameter("parlblTomo", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblTomo")))
            parametros.Add(New ReportParameter("parlblFolio", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblFolio")))
            parametros.Add(New ReportParameter("parlblHojaRegistral", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblHojaRegistral")))
            parametros.Add(New ReportParameter("parlblOtros", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblOtros")))
            parametros.Add(New ReportParameter("parlblTipoRegistroPublico", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblTipoRegistroPublico")))
            parametros.Add(New ReportParameter("parlblFirma", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblFirma")))
            parametros.Add(New ReportParameter("parlblTexto", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblTexto")))

            parametros.Add(New ReportParameter("partxtSubtitulo2", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "txtSubtitulo2")))
            parametros.Add(New ReportParameter("parlblTotalLibros", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblTotalLibros")))
            parametros.Add(New ReportParameter("subparlblLibroDe", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblLibroDe")))
            parametros.Add(New ReportParameter("subparlblNumero", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblNumero")))
            parametros.Add(New ReportParameter("subparFechaApertura", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblFechaApertura")))
            parametros.Add(New ReportParameter("subparFechaCierre", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblFechaCierre")))
            parametros.Add(New ReportParameter("parlblTextoHuella", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblTextoHuella")))
            ' This is the number of entries CargarLista loaded, which is one per file summed over
            ' all books. For example, two books with 3 and 2 files give "5".
            parametros.Add(New ReportParameter("partxtTotalLibros", lstLibroFicheros.Count.ToString))
            parametros.Add(New ReportParameter("parlblPagina", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblPagina")))
            parametros.Add(New ReportParameter("parlblDe", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblDe")))
            parametros.Add(New ReportParameter("partxtLOPD", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "txtLOPD")))

            With mlform.Presentacion
                Dim Maestro As New MaestroCodigoDescripcion("Provincias")
                ' An empty description is sent as a single space, like the other empty fields
                ' below.
                Dim strProvincia As String = Maestro.ObtenerDescripcion(.ProvinciaCodigo)
                Dim strNombre As String = .NombreSociedadoEmpresario
                ' Each surname is appended with a separating space only when it is non-empty. For
                ' example, "Ana", "" and "Ruiz" give "Ana Ruiz" with no double space.
                If .Apellido1 <> String.Empty Then strNombre = strNombre + " " + .Apellido1
                If .Apellido2 <> String.Empty Then strNombre = strNombre + " " + .Apellido2

                parametros.Add(New ReportParameter("partxtNombreORazon", strNombre))
                ' Empty strings are swapped for a single space, so every text parameter gets a
                ' non-empty value. IIf evaluates both branches and returns Object, hence the
                ' ToString.
                parametros.Add(New ReportParameter("partxtNIFCIF", IIf(.NifCif = String.Empty, " ", .NifCif).ToString))
                parametros.Add(New ReportParameter("partxtCiudad", IIf(.Ciudad = String.Empty, " ", .Ciudad).ToString))
                parametros.Add(New ReportParameter("partxtDomicilio", IIf(.Domicilio = String.Empty, " ", .Domicilio).ToString))
                parametros.Add(New ReportParameter("partxtFax", IIf(.Fax = String.Empty, " ", .Fax).ToString))
                parametros.Add(New ReportParameter("partxtCodigoPostal", IIf(.CodigoPostal = String.Empty, " ", .CodigoPostal).ToString))
                parametros.Add(New ReportParameter("partxtProvincia", IIf(strProvincia = String.Empty, " ", strProvincia).ToString))
                parametros.Add(New ReportParameter("partxtTelefono", IIf(.Telefono = String.Empty, " ", .Telefono).ToString))
                ' IRUS comes from mlform.Datos rather than from Presentacion, unlike the other
                ' fields in this block.
                parametros.Add(New ReportParameter("partxtIRUS", IIf(mlform.datos.IRUS = String.Empty, " ", mlform.datos.IRUS).ToString))
                parametros.Add(New ReportParameter("partxtTomo", IIf(.DatosRegistralesTomo = String.Empty, " ", .DatosRegistralesTomo).ToString))
                parametros.Add(New ReportParameter("partxtFolio", IIf(.DatosRegistralesFolio = String.Empty, " ", .DatosRegistralesFolio).ToString))
                parametros.Add(New ReportParameter("partxtHojaRegistral", IIf(.DatosRegistralesHoja = String.Empty, " ", .DatosRegistralesHoja).ToString))
                parametros.Add(New ReportParameter("partxtOtros", IIf(.DatosRegistralesOtros = String.Empty, " ", .DatosRegistralesOtros).ToString))
                parametros.Add(New ReportParameter("partxtTipoRegistroPublico", IIf(.TipoRegistroPublico = String.Empty, " ", .TipoRegistroPublico).ToString))
                parametros.Add(New ReportParameter("partxtFechaSolicitud", Legalizacion.DameFecha(.FechaSolicitud).ToShortDateString))
            End With

            ' The data source must be added before SetParameters and Render, so that the report's
            ' detail rows can bind to the flattened file list.
            visorInstancia.LocalReport.DataSources.Add(New ReportDataSource("dsDatosLibros", lstLibroFicheros))
            visorInstancia.LocalReport.SetParameters(parametros)

            Dim warnings() As Microsoft.Reporting.WinForms.Warning = Nothing
            Dim streamids() As String = Nothing
            Dim Ext, enc, mime As String
            Ext = String.Empty
            enc = String.Empty
            mime = String.Empty
            ' Ext, enc, mime, streamids and warnings are output arguments filled by Render. Only
            ' the returned bytes are used afterwards.
            Dim bytes As Byte() = visorInstancia.LocalReport.Render("PDF", Nothing, Ext, enc, mime, streamids, warnings)

            EstablecerCultura()
            ' FileMode.Create truncates any existing file. The earlier delete has already removed
            ' it, so here a new file is created.
            fs = New System.IO.FileStream(strPathFichero, IO.FileMode.Create)
            fs.Write(bytes, 0, bytes.Length)
            fs.Close()
            fs = Nothing

            ' Marcamos fichero como de solo lectura
            Util.Ficheros.FicheroSoloLectura(strPathFichero, True)

            blnResultado = True
        Catch ex As Exception
            ' The full exception text, stack included, goes to the error handler. The stream is
            ' then closed and the incomplete PDF removed. Failures during that cleanup are
            ' swallowed, so the method still returns False.
            mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.Excepcion, ex.ToString)
            Try
                If Not fs Is Nothing Then fs.Close()

                Util.Ficheros.FicheroBorra(strPathFichero)
            Catch ex2 As Exception
            End Try
        End Try
nosigas:
        Return blnResultado
    End Function
    Private Sub CargarLista()
        ' Clearing first keeps repeated report runs from piling up entries from earlier calls.
        lstLibroFicheros.Clear()
        ' Books and then their files are walked in index order, so the report lists files grouped
        ' by book in their stored order.
        For i As Integer = 0 To mlform.NumeroLibros - 1
            ' Leemos fichero a fichero
            For j As Integer = 0 To mlform.Libros(i).NumeroFicheros - 1
                Dim libroFicheroActual As New cFicheroLibro
                libroFicheroActual = mlform.Libros(i).Ficheros(j)

                ' The printable fingerprint is the Huella converted by
                ' Barcode128.ConvierteParaCode128. The second print field is always blanked.
                libroFicheroActual.HuellaImprimir1 = Barcode128.ConvierteParaCode128(libroFicheroActual.Huella)
                libroFicheroActual.HuellaImprimir2 = String.Empty
                lstLibroFicheros.Add(libroFicheroActual)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the diagnostic PDF in the auxiliary folder and opens it. On any exception,
    ''' including one from opening it, the message is shown and the file is deleted, so no
    ''' Diagnostico.pdf is left behind.
    ''' </summary>
    Public Sub CargarReporteDiagnostico()
        ' DataTable.Reset drops rows and columns, so the "Mensaje" column can be added again on
        ' every call without duplicating it.
        dsErroresPrimarios.Reset()
        dsErroresImplicitos.Reset()
        lstErroresPrimarios.Clear()
        lstErroresSecundarios.Clear()
        dsErroresPrimarios.Columns.Add("Mensaje")
        dsErroresImplicitos.Columns.Add("Mensaje")
        ' Each table starts with one empty-string row before any message is added, so both data
        ' sources have at least one row even when Validar finds nothing.
        Dim rowImplicito As DataRow = dsErroresImplicitos.NewRow()
        Dim rowPrimario As DataRow = dsErroresPrimarios.NewRow()
        ' The message counts sent to the report are taken from the lists, not from the tables.
        ' With two errors, dsErroresPrimarios holds 3 rows while partxtErroresPrimarios is "2".
        rowImplicito(0) = String.Empty
        rowPrimario(0) = String.Empty
        dsErroresImplicitos.Rows.Add(rowImplicito)
        dsErroresPrimarios.Rows.Add(rowPrimario)

        Dim strPathFichero As String = String.Empty
        Dim fs As System.IO.FileStream = Nothing
        Try
            visorInstancia.Visible = True
            visorInstancia.Reset()
            visorInstancia.LocalReport.ReportEmbeddedResource = MGeneralRuta.rptHojaDiagnostico
            visorInstancia.LocalReport.Refresh()
            visorInstancia.Refresh()

            ' The diagnostic always goes to the same fixed file name, so each run replaces the
            ' previous one.
            strPathFichero = IO.Path.Combine(Configuracion.PathAuxiliar, "Diagnostico.pdf")

            ' Borrar fichero diagnostico anterior
            If Not Util.Ficheros.FicheroBorra(strPathFichero) Then
                ' The message is raised and the method leaves without rendering. No file is opened
                ' in this case.
                mlform.ErrorOcurrido.GeneraError(mlform.MostrarMensajes, IdiomaC.enumMensajes.ErrorAlBorrarFichero, strPathFichero)
                Exit Sub
            End If

            CargarLista()
            ' Validar runs after the lists were cleared above. Each call therefore shows only the
            ' current validation messages.
            Validar()

            ' Llenar datasets con errores
            Dim totErrores As Integer = 0

            For Each texto As String In lstErroresPrimarios
                Dim row As DataRow
                row = dsErroresPrimarios.NewRow()
                row(0) = texto
                dsErroresPrimarios.Rows.Add(row)

                totErrores += 1
            Next

            For Each texto As String In lstErroresSecundarios
                Dim row As DataRow
                row = dsErroresImplicitos.NewRow()
                row(0) = texto
                dsErroresImplicitos.Rows.Add(row)

                totErrores += 1
            Next

            ' Pasar parámetros
            Dim parametros As New List(Of ReportParameter)
            parametros.Add(New ReportParameter("parlblTitulo", Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "lblTitulo")))
            ' The localized text is a format string, and the entry identifier is substituted into
            ' its placeholder.
            Dim identificador As String = String.Format(Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "lblIdentificadorEntrada"), mlform.Datos.IdentificadorEntrada)
            parametros.Add(New ReportParameter("parlblIdentificadorEntrada", identificador))
            parametros.Add(New ReportParameter("parlblDetalleLegalizacion", mlform.DetalleLegalizacion))

            parametros.Add(New ReportParameter("parlblErroresPrimarios", Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "lblErroresPrimarios")))
            parametros.Add(New ReportParameter("parlblErroresImplicitos", Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "lblErroresImplicitos")))
            parametros.Add(New ReportParameter("partxtErroresImplicitos", lstErroresSecundarios.Count.ToString))
            parametros.Add(New ReportParameter("partxtErroresPrimarios", lstErroresPrimarios.Count.ToString))

            ' The page-numbering texts are read from the rptPresentacionDatos section, not from
            ' rptHojaDiagnostico.
            parametros.Add(New ReportParameter("parlblPagina", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblPagina")))
            parametros.Add(New ReportParameter("parlblDe", Idioma.ObtenerValor("Reportes", Reportes.rptPresentacionDatos, "TextControles", "lblDe")))
            parametros.Add(New ReportParameter("parcolNombreFichero", Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "colNombreFichero")))
            parametros.Add(New ReportParameter("parcolHuella", Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "colHuella")))
            parametros.Add(New ReportParameter("parcolVerificacionHuella", Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "colVerificacionHuella")))
            parametros.Add(New ReportParameter("parcolVisualizacion", Idioma.ObtenerValor("Reportes", Reportes.rptHojaDiagnostico, "TextControles", "colVisualizacion")))

            visorInstancia.LocalReport.DataSources.Add(New ReportDataSource("dsDatosLibros", lstLibroFicheros))

            ' "DataSet1" receives the warnings (secondary list) and "DataSet2" the errors (primary
            ' list). These names must match the data sets declared in the report definition.
            visorInstancia.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", dsErroresImplicitos))
            visorInstancia.LocalReport.DataSources.Add(New ReportDataSource("DataSet2", dsErroresPrimarios))

            visorInstancia.LocalReport.SetParameters(parametros)

            Dim warnings() As Microsoft.Reporting.WinForms.Warning = Nothing
            Dim streamids() As String = Nothing
            Dim Ext, enc, mime As String
            Ext = String.Empty
            enc = String.Empty
            mime = String.Empty
            Dim bytes As Byte() = visorInstancia.LocalReport.Render("PDF", Nothing, Ext, enc, mime, streamids, warnings)

            EstablecerCultura()

            fs = New System.IO.FileStream(strPathFichero, IO.FileMode.Create)
            fs.Write(bytes, 0, bytes.Length)
            fs.Close()
            ' The document is opened only after the stream is closed, so the file is complete on
            ' disk when it is handed over.
            Util.Utilidades.AbrirDocumento(strPathFichero)

        Catch ex As Exception
            ' Here the message is shown directly through Idioma with ex.Message only, unlike the
            ' presentation report, which passes ex.ToString to mlform.ErrorOcurrido.
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Try
                If Not fs Is Nothing Then fs.Close()

                Util.Ficheros.FicheroBorra(strPathFichero)
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    Private Sub Validar()
        ' When the result is Valida, no messages are copied and both lists stay empty. The report
        ' then shows only the blank placeholder rows and counts of "0".
        If mlform.Valida <> kLegalizacion.enumResultadoValidacion.Valida Then
            ' Pasar todos los errores a las listas
            For i As Integer = 0 To mlform.MensajesReglas.Length - 1
                ' EsError messages go to the primary list and EsAviso messages to the secondary
                ' list. Messages of any other grade are left out of the report.
                If mlform.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsError Then
                    lstErroresPrimarios.Add(mlform.MensajesReglas(i).TextoMensaje)
                End If
                If mlform.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsAviso Then
                    lstErroresSecundarios.Add(mlform.MensajesReglas(i).TextoMensaje)
                End If
            Next
        End If
    End Sub
End Class
