Imports System.Threading
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' The request's operations (frmEntradaDatos.Operacion): fingerprints, ZIP, print, send and
''' encrypt all, on a valid request with two book files, and an invalid one refused.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class OperacionesTests

    ''' <summary>
    ''' Batch flag before each test. SetUp saves it and TearDown restores it.
    ''' </summary>
    Private _ModoBatch As Boolean
    ''' <summary>
    ''' The request form opened by NuevaLegalizacion, which the tests drive through Operacion.
    ''' </summary>
    Private _Formulario As frmEntradaDatos

    <SetUp>
    Public Sub Preparar()
        ' Messages go to the console instead of a modal box.
        _ModoBatch = MGeneral.ModoBatch
        MGeneral.ModoBatch = True
    End Sub

    <TearDown>
    Public Sub Terminar()
        ' TearDown closes whatever request form is still open, so each test starts without one.
        Dim f As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.CerrarForzando()
        MGeneral.ModoBatch = _ModoBatch
    End Sub

    ''' <summary>
    ''' Writes a minimal valid request with a second book (MAYOR_001.PDF) and opens it in the
    ''' request form, as frmAbrirLegalizacion does. Without line 105 it does not validate.
    ''' </summary>
    Private Function NuevaLegalizacion(Optional ByVal Valida As Boolean = True) As String
        ' A new folder per test, named OPER plus 8 GUID hex digits.
        Dim dir As String = Path.Combine(Configuracion.PathDatos, "OPER" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "DIARIO_001.PDF"), "%PDF-1.4 diario")
        File.WriteAllText(Path.Combine(dir, "MAYOR_001.PDF"), "%PDF-1.4 mayor")
        Dim datos As String = "100MADRID|10115022024|102EMPRESA EJEMPLO SL|" & If(Valida, "105B12345674|", "") &
            "106CALLE MAYOR 1|107Madrid|10828001|10928|111910000000|11228|20112345|204123|206M-123456|" &
            "301JUAN|302PEREZ|30412345678Z|311juan@example.com|5012|" &
            "00101Libro Diario 2023|001021|0010301012023|0010431122023|" &
            "00201Libro Mayor 2023|002021|0020301012023|0020431122023"
        ' One field per line with CRLF. NOMBRES.TXT lists the two book files in the order DIARIO,
        ' MAYOR.
        File.WriteAllText(Path.Combine(dir, "DATOS.TXT"), datos.Replace("|", vbCrLf) & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "NOMBRES.TXT"), "DIARIO_001.PDF" & vbCrLf & "MAYOR_001.PDF" & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "DESC.TXT"), "Cuentas anuales 2023" & vbCrLf & "Formato=2" & vbCrLf & "Ejercicio=2023" & vbCrLf)
        _Formulario = Instancia.ObtenerNuevaInstanciaForm()
        _Formulario.Show()
        _Formulario.Abrir(dir)
        Assert.That(MGeneral.mlform, Iz.Not.Null)
        Return dir
    End Function

    ''' <summary>
    ''' Runs accion while a timer answers every modal dialog it opens: responder acts on it (fills,
    ''' clicks), and a dialog still open afterwards is closed. Returns the names of the dialogs.
    ''' </summary>
    Private Shared Function ConDialogos(ByVal accion As Action, Optional ByVal responder As Action(Of Form) = Nothing) As List(Of String)
        Dim vistos As New List(Of String)
        Dim atendidos As New List(Of Form)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Only modal forms are answered. The request form and its MDI
                                   ' parent stay open.
                                   If f.Modal AndAlso Not atendidos.Contains(f) Then
                                       atendidos.Add(f)
                                       vistos.Add(f.Name)
                                       If responder IsNot Nothing Then responder(f)
                                       ' After the responder acts, a dialog that is still visible
                                       ' and not disposed is closed, so accion can return even
                                       ' when no responder handles it.
                                       If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            ' accion runs on the UI thread. The timer fires while its modal dialogs pump messages.
            accion()
        Finally
            ' The timer is stopped before disposal, so no tick runs against dialogs of the next
            ' test.
            t.Stop()
            t.Dispose()
        End Try
        Return vistos
    End Function

    <Test>
    Public Sub GenerarHuellasGuardaLaHuellaDeCadaLibroYLasMuestra()
        Dim dir As String = NuevaLegalizacion()
        ' -1 stays if frmVerHuellas never opened, so the count assertion fails instead of passing
        ' on zero.
        Dim filas As Integer = -1
        Dim vistos = ConDialogos(Sub() _Formulario.Operacion(frmEntradaDatos.enumTipoOperacion.GenerarHuellas),
                                 Sub(f) If TypeOf f Is frmVerHuellas Then filas = CType(f, frmVerHuellas).lsvLibros.Items.Count)

        Assert.That(vistos, Does.Contain("frmVerHuellas"))
        Assert.That(filas, Iz.EqualTo(2))
        Dim datos As String = File.ReadAllText(Path.Combine(dir, "DATOS.TXT"))
        Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            ' Each expected line joins the prefix of its book with the Base64 SHA-256 of the file.
            ' That is 44 characters for the 32-byte hash.
            For Each linea In {"00106" & Convert.ToBase64String(sha.ComputeHash(File.ReadAllBytes(Path.Combine(dir, "DIARIO_001.PDF")))),
                               "00206" & Convert.ToBase64String(sha.ComputeHash(File.ReadAllBytes(Path.Combine(dir, "MAYOR_001.PDF"))))}
                Assert.That(datos, Does.Contain(linea))
            Next
        End Using
    End Sub

    <Test>
    Public Sub GenerarZipEmpaquetaLosLibrosYLosTresTxt()
        Dim dir As String = NuevaLegalizacion()
        Dim vistos = ConDialogos(Sub() _Formulario.Operacion(frmEntradaDatos.enumTipoOperacion.GenerarZip),
                                 Sub(f) If TypeOf f Is frmNombreZip Then CType(f, frmNombreZip).btnAceptar.PerformClick())

        ' Naming the ZIP comes before the confirmation that it was generated.
        Assert.That(vistos, Iz.EqualTo({"frmNombreZip", "frmZipGenerado"}))
        Dim zip As String = Path.Combine(dir, "LL00028B12345674.ZIP")
        Assert.That(MGeneral.mlform.PathFicheroZip, Iz.EqualTo(zip))
        Dim entradas As New List(Of String)
        Using z As New ZipFile(zip)
            For Each e As ZipEntry In z
                entradas.Add(e.Name)
            Next
        End Using
        ' EquivalentTo ignores order. The package holds the two books and the three text files,
        ' and nothing else.
        Assert.That(entradas, Iz.EquivalentTo({"DIARIO_001.PDF", "MAYOR_001.PDF", "DATOS.TXT", "DESC.TXT", "NOMBRES.TXT"}))
        ' A second ZIP under another name replaces the first: the folder keeps one package.
        Assert.That(MGeneral.mlform.GenerarZip("OTRO.ZIP"), Iz.EqualTo(Legalizacion.enumResultadoZip.Correcto))
        ' Only OTRO.ZIP is left in the folder, because generating it removed the previous package.
        Assert.That(Directory.GetFiles(dir).Where(Function(f) f.ToUpper.EndsWith(".ZIP")).Select(Function(f) Path.GetFileName(f)), Iz.EqualTo({"OTRO.ZIP"}))
    End Sub

    <Test>
    Public Sub GeneraInstanciaEscribeElPdfConLaEmpresaYLosLibros()
        Dim dir As String = NuevaLegalizacion()
        Assert.That(MGeneral.mlform.GeneraInstancia(), Iz.True)

        ' Reading as ISO-8859-1 maps each byte to one character, so the plain text in the PDF can
        ' be searched as a string.
        Dim pdf As String = File.ReadAllText(Path.Combine(dir, "Instancia.Pdf"), Text.Encoding.GetEncoding("ISO-8859-1"))
        Assert.That(pdf, Does.StartWith("%PDF"))
        For Each texto In {"EMPRESA EJEMPLO SL", "B12345674", "Libro Diario 2023", "DIARIO_001.PDF", "MAYOR_001.PDF"}
            Assert.That(pdf, Does.Contain(texto))
        Next
    End Sub

    <Test>
    Public Sub UnaLegalizacionNoValidaNoGeneraNiZipNiInstancia()
        Dim dir As String = NuevaLegalizacion(False)
        Dim vistos = ConDialogos(Sub()
                                     _Formulario.Operacion(frmEntradaDatos.enumTipoOperacion.GenerarZip)
                                     _Formulario.Operacion(frmEntradaDatos.enumTipoOperacion.Imprimir)
                                 End Sub)

        ' The rules instead of frmNombreZip, and instead of the PDF
        Assert.That(vistos, Iz.EqualTo({"frmComprobarReglas", "frmComprobarReglas"}))
        ' Neither refused operation left a ZIP or an Instancia.Pdf in the folder.
        Assert.That(Directory.GetFiles(dir, "*.ZIP"), Iz.Empty)
        Assert.That(File.Exists(Path.Combine(dir, "Instancia.Pdf")), Iz.False)
    End Sub

    ''' <summary>
    ''' The direct channel reaches ceDoc.EnviarPorServicio, which refuses a request whose ZIP was
    ''' never generated before anything goes to RalvaRia.
    ''' </summary>
    <Test>
    Public Sub EnviarDirectoPasaPorFrmPrevioEnvioYLlegaAlEnvioPorServicio()
        Dim dir As String = NuevaLegalizacion()
        Dim vistos = ConDialogos(Sub() _Formulario.Operacion(frmEntradaDatos.enumTipoOperacion.Enviar),
                                 Sub(f) If TypeOf f Is frmPrevioEnvio Then CType(f, frmPrevioEnvio).btnEnviar.PerformClick())

        Assert.That(vistos, Iz.EqualTo({"frmPrevioEnvio"}))
        ' Sending first writes eDocNumeroDocumento into DESC.TXT: the identifier B12345674
        ' followed by 2023.
        Assert.That(File.ReadAllLines(Path.Combine(dir, "DESC.TXT")), Does.Contain("eDocNumeroDocumento=B123456742023"))
        ' The send stops because no ZIP exists at PathFicheroZip. The error names that path.
        Assert.That(MGeneral.mlform.ErrorOcurrido.Descripcion, Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, MGeneral.mlform.PathFicheroZip)))
        ' Enviado stays empty, so the request is not marked as sent.
        Assert.That(MGeneral.mlform.Datos.Enviado, Iz.Empty)
    End Sub

    <Test>
    Public Sub EncriptarTodoEncriptaYRenombraCadaLibro()
        Dim dir As String = NuevaLegalizacion()
        Dim vistos = ConDialogos(Sub() _Formulario.Operacion(frmEntradaDatos.enumTipoOperacion.EncriptarTodo),
                                 Sub(f)
                                     If TypeOf f Is frmEncriptacion Then
                                         Dim fe = CType(f, frmEncriptacion)
                                         ' The key and its confirmation must match for
                                         ' frmEncriptacion to accept.
                                         fe.txtClave.Text = "Clave12345"
                                         fe.txtClaveConfirmacion.Text = "Clave12345"
                                         fe.btnAceptar.PerformClick()
                                     End If
                                 End Sub)

        Assert.That(vistos, Iz.EqualTo({"frmEncriptacion", "frmEncriptacionResultado"}))
        ' Each book keeps its name with .ECB.AES128 appended.
        Dim esperados = {"DIARIO_001.PDF.ECB.AES128", "MAYOR_001.PDF.ECB.AES128"}
        Assert.That(Directory.GetFiles(dir, "*.PDF*").Select(Function(p) Path.GetFileName(p)), Iz.EquivalentTo(esperados))
        ' NOMBRES.TXT is rewritten with the new names, in the same order as before.
        Assert.That(File.ReadAllLines(Path.Combine(dir, "NOMBRES.TXT")), Iz.EqualTo(esperados))
    End Sub
End Class
