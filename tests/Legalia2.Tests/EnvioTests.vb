Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Enviar as the program joins it: frmEntradaDatos.Operacion → ceDoc.EnviarPorServicio → RalvaRia
''' → the registry stand-in (stubs/RegistryServer, started on a free port with the certificates of
''' its test-cert.sh), answering each dialog as a user would.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class EnvioTests

    ''' <summary>
    ''' Holds the server process from the one-time setup until the teardown kills it, so a single
    ''' server answers every test in the fixture.
    ''' </summary>
    Private _servidor As Process

    <OneTimeSetUp>
    Public Sub ArrancarServicio()
        ' Starts at the test output folder and climbs one parent at a time until a folder holding
        ' stubs/RegistryServer appears. At the root GetDirectoryName returns Nothing and
        ' Path.Combine then throws.
        Dim stub As String = TestContext.CurrentContext.TestDirectory
        While Not Directory.Exists(Path.Combine(stub, "stubs", "RegistryServer"))
            stub = Path.GetDirectoryName(stub)
        End While
        stub = Path.Combine(stub, "stubs", "RegistryServer")
        ' Binding to port 0 makes the OS choose a free loopback port. The listener is stopped
        ' right away so the server can bind that same port.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim puerto As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim args = {Path.Combine(stub, "bin", "Debug", "net48", "RegistryServer.exe"), puerto.ToString, Path.Combine(stub, "cert", "servidor.pfx"),
                    "ralvaria", Path.Combine(stub, "datos.xml"), Path.Combine(Entorno.Raiz, "almacen")}
        ' Each argument is wrapped in double quotes before joining, so paths with spaces reach
        ' mono as single arguments. Standard output is redirected so the next line can read it.
        _servidor = Process.Start(New ProcessStartInfo("mono", String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the server prints its first line. This ensures it is listening
        ' before the configuration pointing at it is written and before any test runs.
        Assert.That(_servidor.StandardOutput.ReadLine(), Does.StartWith("Escuchando"))
        Directory.CreateDirectory(Path.Combine(Entorno.Raiz, ".RalvaRia"))
        File.WriteAllText(Path.Combine(Entorno.Raiz, ".RalvaRia", "ConfRalvaRia.xml"),
            "<Configuracion><RalvaRia><Servicio><UrlBase>https://localhost:" & puerto & "</UrlBase></Servicio></RalvaRia></Configuracion>")
    End Sub

    <OneTimeTearDown>
    Public Sub PararServicio()
        _servidor.Kill()
    End Sub

    <Test>
    Public Sub EnviarDejaLaNotaYElAcuseYReabreEnSoloLectura()
        ' A fresh folder per run, named ENVIO plus the first 8 hex digits of a GUID, so runs never
        ' share request files.
        Dim dir As String = Path.Combine(Configuracion.PathDatos, "ENVIO" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "DIARIO_001.PDF"), "%PDF-1.4 diario")
        Dim datos As String = "100MADRID|10115022024|102EMPRESA EJEMPLO SL|105B12345674|106CALLE MAYOR 1|107Madrid|10828001|10928|" &
            "111910000000|11228|20112345|204123|206M-123456|301JUAN|302PEREZ|30412345678Z|311juan@example.com|5011|" &
            "00101Libro Diario 2023|001021|0010301012023|0010431122023"
        ' Each "|" becomes CRLF, so DATOS.TXT gets one field per line and ends with a line break.
        ' NOMBRES.TXT lists the single book file written above.
        File.WriteAllText(Path.Combine(dir, "DATOS.TXT"), datos.Replace("|", vbCrLf) & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "NOMBRES.TXT"), "DIARIO_001.PDF" & vbCrLf)
        ' The previous batch flag is kept so the Finally block can restore it.
        Dim modoBatch As Boolean = MGeneral.ModoBatch
        MGeneral.ModoBatch = True
        Dim formulario As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
        formulario.Show()
        formulario.Abrir(dir)

        Dim vistos As New List(Of String)
        ' Maps a dialog's Name to what a user would do in it. The tick handler uses vistos so each
        ' name is answered at most once.
        Dim respuestas As New Dictionary(Of String, Action(Of Form)) From {
            {"frmNombreZip", Sub(f) Pulsar(f, "btnAceptar")},
            {"frmZipGenerado", Sub(f) f.Close()},
            {"frmPrevioEnvio", Sub(f) Pulsar(f, "btnEnviar")},
            {"frmSeleccionCertificados", Sub(f)
                                             Dim c = CType(f.Controls.Find("cboCertificadoFicheros", True)(0), ComboBox)
                                             c.SelectedIndex = c.FindStringExact("RALVARIA PRUEBA")
                                             Pulsar(f, "btnAceptar")
                                         End Sub},
            {"frmConfirmarEnvio", Sub(f)
                                      CType(f.Controls.Find("cboSolicitaRetencion", True)(0), ComboBox).SelectedValue = "N"
                                      Pulsar(f, "btnAceptar")
                                  End Sub}}
        ' A Windows Forms timer ticks on the UI thread. It keeps firing while Operacion blocks in
        ' modal dialogs, because those dialogs pump messages.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               ' Iterates over a copy of OpenForms, because answering a dialog
                               ' opens or closes forms.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Waits until the form is visible, so the answer acts on a
                                   ' dialog that is already shown.
                                   If f.Visible AndAlso respuestas.ContainsKey(f.Name) AndAlso Not vistos.Contains(f.Name) Then
                                       vistos.Add(f.Name)
                                       ' BeginInvoke queues the answer instead of running it
                                       ' inside the tick. The tick returns before the click starts
                                       ' whatever dialog comes next.
                                       f.BeginInvoke(respuestas(f.Name), f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            ' The ZIP is generated first. Sending works on that package, and without it the send
            ' is refused (see OperacionesTests).
            formulario.Operacion(frmEntradaDatos.enumTipoOperacion.GenerarZip)
            formulario.Operacion(frmEntradaDatos.enumTipoOperacion.Enviar)
        Finally
            ' Disposing the timer stops it, so no later test gets its dialogs answered.
            t.Dispose()
            MGeneral.ModoBatch = modoBatch
        End Try

        ' EqualTo compares in order. All five dialogs must have been answered, in the order the
        ' dictionary lists them.
        Assert.That(vistos, Iz.EqualTo(respuestas.Keys))
        Dim desc As String() = File.ReadAllLines(Path.Combine(dir, "DESC.TXT"))
        Assert.That(desc, Has.Some.Match("^eDocIdTramite=T\d"))
        Assert.That(desc, Has.Some.Match("^Enviado=\d"))
        Assert.That(File.Exists(Path.Combine(dir, "LL00028B12345674_NE.Xml")))
        Assert.That(File.Exists(Path.Combine(dir, "LL00028B12345674_AcuseEntrada.Pdf")))
        ' After a successful send, the request loaded in mlform is in read-only mode.
        Assert.That(MGeneral.mlform.Modo, Iz.EqualTo(Legalizacion.enumModo.SoloLectura))
        Instancia.ObtenerInstanciaForm().CerrarForzando()
    End Sub

    ''' <summary>
    ''' Find with True also searches nested containers. Only the first match is clicked. A missing
    ''' button makes the (0) index throw.
    ''' </summary>
    Private Shared Sub Pulsar(f As Form, boton As String)
        CType(f.Controls.Find(boton, True)(0), Button).PerformClick()
    End Sub
End Class
