Imports System.Threading

''' <summary>
''' Reception (Formulario > Recepción): a ZIP made by Generar ZIP is opened through frmRecepcionAbrir,
''' and the officer's typed fingerprints are checked against the computed ones.
''' </summary>
Public Class RecepcionTests

    ''' <summary>
    ''' Builds a valid request with two files of one book under PathDatos and packs it with
    ''' GenerarZip. Returns the ZIP's path.
    ''' </summary>
    Private Shared Function GeneraZipSolicitud(ByVal nombre As String) As String
        Dim dir As String = Path.Combine(MGeneral.Configuracion.PathDatos, nombre & Guid.NewGuid.ToString("N").Substring(0, 6))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "DATOS.TXT"), String.Join(vbCrLf,
            "100MADRID", "10115022024", "102EMPRESA EJEMPLO SL", "105B12345674", "106CALLE MAYOR 1",
            "107Madrid", "10828001", "10928", "111910000000", "11228", "20112345", "204123", "206M-123456",
            "301JUAN", "302PEREZ", "30412345678Z", "311juan@example.com", "5012",
            "00101Libro Diario 2023", "001021", "0010301012023", "0010430062023", "00105", "00106",
            "00201Libro Diario 2023", "002022", "0020301072023", "0020431122023", "00205", "00206") & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "NOMBRES.TXT"), "DIARIO_001.PDF" & vbCrLf & "DIARIO_002.PDF" & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "DESC.TXT"), "Cuentas anuales 2023" & vbCrLf & "Formato=2" & vbCrLf & "Ejercicio=2023" & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "DIARIO_001.PDF"), "primer libro")
        File.WriteAllText(Path.Combine(dir, "DIARIO_002.PDF"), "segundo libro")

        ' As the batch process does: no progress bar.
        MGeneral.ModoBatch = True
        Try
            Dim leg As New Legalizacion(False, Legalizacion.enumModo.Normal)
            Assert.That(leg.Carga(dir), Iz.True)
            Assert.That(leg.GenerarZip(), Iz.EqualTo(Legalizacion.enumResultadoZip.Correcto), leg.ErrorOcurrido.Descripcion)
            Return Path.Combine(dir, leg.Datos.NombreZip)
        Finally
            MGeneral.ModoBatch = False
        End Try
    End Function

    ''' <summary>
    ''' Fills and accepts frmRecepcionAbrir, which unpacks the ZIP into DirAux and calls
    ''' frmEntradaDatos.AbrirRecepcion.
    ''' </summary>
    Private Shared Sub RecepcionaZip(ByVal zip As String, ByVal identificador As String)
        Dim f As New frmRecepcionAbrir
        f.Show()
        f.txtFichero.Text = zip
        f.txtIdentificador.Text = identificador
        f.btnAceptar.PerformClick()
    End Sub

    <Test, Apartment(ApartmentState.STA)>
    Public Sub RecepcionDeUnZipCalculaLasHuellasQueGuardaSuDatosTxt()
        RecepcionaZip(GeneraZipSolicitud("RECEPCION"), "ENTRADA-2024-0001")
        Try
            Dim entrada As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
            Assert.That(entrada.Text, Does.EndWith(" - ENTRADA-2024-0001"))
            ' Shown, but read-only.
            Assert.That(entrada.txtCifNif.Text, Iz.EqualTo("B12345674"))
            Assert.That(entrada.gbxEntidadEmpresario.Enabled, Iz.False)
            Assert.That(mlform.Modo, Iz.EqualTo(Legalizacion.enumModo.Recepcion))
            Assert.That(mlform.PathDatos, Iz.EqualTo(MGeneral.Configuracion.PathAuxiliar))
            Assert.That(mlform.Datos.IdentificadorEntrada, Iz.EqualTo("ENTRADA-2024-0001"))
            Assert.That(mlform.NumeroFicheros, Iz.EqualTo(2))
            For Each fichero In mlform.Libros(0).Ficheros
                Assert.That(fichero.Huella.Length, Iz.EqualTo(44))
                Assert.That(fichero.HuellaCalculada, Iz.EqualTo(fichero.Huella))
            Next
            Dim principal = CType(entrada.MdiParent, frmMDIPrincipal)
            Assert.That(principal.Text, Does.StartWith("Recepción"))
            Assert.That(principal.SubItemGenerarZip.Enabled, Iz.False)
        Finally
            Instancia.ObtenerInstanciaForm()?.CerrarForzando()
        End Try
    End Sub

    <Test, Apartment(ApartmentState.STA)>
    Public Sub UnZipConUnaCarpetaSeRecepcionaIgual()
        ' Zip tools store each folder as an entry of its own, here an empty one beside the files.
        Dim zip As String = GeneraZipSolicitud("CARPETA")
        Dim conCarpeta As String = Path.Combine(Path.GetDirectoryName(zip), "CARPETA.ZIP")
        Using origen As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip),
              destino As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(conCarpeta))
            destino.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry("ANEXOS/") With {.CompressionMethod = ICSharpCode.SharpZipLib.Zip.CompressionMethod.Stored, .Size = 0})
            For Each entrada As ICSharpCode.SharpZipLib.Zip.ZipEntry In origen
                destino.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry(entrada.Name) With {.Size = entrada.Size})
                origen.GetInputStream(entrada).CopyTo(destino)
            Next
        End Using
        ' A refusal's message box (Mono's MessageBoxForm) is closed, so the test fails instead of waiting.
        Dim cerrarMensajes As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler cerrarMensajes.Tick, Sub() Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")?.Close()
        cerrarMensajes.Start()
        Try
            RecepcionaZip(conCarpeta, "ENTRADA-2024-0003")
            Assert.That(mlform.Datos.IdentificadorEntrada, Iz.EqualTo("ENTRADA-2024-0003"))
            Assert.That(mlform.NumeroFicheros, Iz.EqualTo(2))
        Finally
            cerrarMensajes.Dispose()
            Instancia.ObtenerInstanciaForm()?.CerrarForzando()
        End Try
    End Sub

    <Test, Apartment(ApartmentState.STA)>
    Public Sub LaHuellaTecleadaSeCompruebaConLaCalculada()
        RecepcionaZip(GeneraZipSolicitud("HUELLAS"), "ENTRADA-2024-0002")
        Dim huellas As New frmEspecificarHuellas
        Dim estado As frmEstadoLegalizacion = Nothing
        Try
            Dim ficheros = mlform.Libros(0).Ficheros
            huellas.Show()
            MGeneral.ModoBatch = True
            ' A fingerprint of the wrong length is refused (HuellaDigitalMaximo) and not kept.
            huellas.txtHuellaDigital.Text = "ABC"
            huellas.Modificar()
            Assert.That(ficheros(0).HuellaManual, Iz.Empty)
            ' The right one for the first file, a wrong one of the right length for the second.
            huellas.txtHuellaDigital.Text = ficheros(0).HuellaCalculada
            huellas.Modificar()
            huellas.txtHuellaDigital.Text = New String("A"c, 44)
            huellas.Modificar()
            Assert.That(ficheros(0).HuellaManual, Iz.EqualTo(ficheros(0).HuellaCalculada))
            Assert.That(ficheros(1).HuellaManual, Iz.EqualTo(New String("A"c, 44)))

            Assert.That(mlform.Valida(), Iz.EqualTo(kLegalizacion.enumResultadoValidacion.NoValida))
            Dim c13 = mlform.MensajesReglas.Where(Function(m) m.CodigoRetorno = "C13").ToList()
            Assert.That(c13.Count, Iz.EqualTo(1))
            Assert.That(c13(0).TextoMensaje, Does.Contain("nº 2"))

            ' frmEstadoLegalizacion: one green, one red, and the C13 error; Imprimir writes the sheet.
            estado = New frmEstadoLegalizacion
            estado.Show()
            Assert.That(estado.lsvLibros.Items(0).SubItems(3).BackColor, Iz.EqualTo(Drawing.Color.DarkGreen))
            Assert.That(estado.lsvLibros.Items(1).SubItems(3).BackColor, Iz.EqualTo(Drawing.Color.Red))
            Assert.That(estado.lstErrores.Items.Contains(c13(0).TextoMensaje), Iz.True)
            Dim hoja As String = Path.Combine(MGeneral.Configuracion.PathAuxiliar, "Diagnostico.pdf")
            ' The sheet is then opened with xdg-open; BROWSER=true keeps it from starting a text browser here.
            Dim navegador As String = Environment.GetEnvironmentVariable("BROWSER")
            Environment.SetEnvironmentVariable("BROWSER", "true")
            estado.btnImprimir.PerformClick()
            Environment.SetEnvironmentVariable("BROWSER", navegador)
            Dim pdf As String = File.ReadAllText(hoja, Text.Encoding.GetEncoding("ISO-8859-1"))
            Assert.That(pdf, Does.Contain("Identificador de entrada: ENTRADA-2024-0002"))
            Assert.That(pdf, Does.Contain(c13(0).TextoMensaje))
        Finally
            MGeneral.ModoBatch = False
            estado?.Close()
            huellas.Close()
            Instancia.ObtenerInstanciaForm()?.CerrarForzando()
        End Try
    End Sub
End Class
