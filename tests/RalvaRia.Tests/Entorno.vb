Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Una vez para todas las pruebas: un UserProfile vacío con la configuración de RalvaRia apuntando
''' al servicio de pruebas (stubs/RegistryServer), que se arranca en un puerto libre con el
''' certificado de servidor de stubs/RegistryServer/test-cert.sh y una copia de sus datos.
''' </summary>
<SetUpFixture>
Public Class Entorno
    Public Shared Raiz As String
    Public Shared Datos As String
    Public Shared Puerto As Integer
    Private Shared _servidor As Process

    <OneTimeSetUp>
    Public Sub Iniciar()
        Raiz = Path.Combine(Path.GetTempPath(), "ralvaria-tests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Raiz)
        Environment.SetEnvironmentVariable("UserProfile", Raiz)

        Dim stub As String = TestContext.CurrentContext.TestDirectory
        While Not Directory.Exists(Path.Combine(stub, "stubs", "RegistryServer"))
            stub = Path.GetDirectoryName(stub)
        End While
        stub = Path.Combine(stub, "stubs", "RegistryServer")
        Dim pfx As String = Path.Combine(stub, "cert", "servidor.pfx")
        Assert.That(File.Exists(pfx), "Falta el certificado de pruebas: ejecute stubs/RegistryServer/test-cert.sh")
        Datos = Path.Combine(Raiz, "datos.xml")
        File.Copy(Path.Combine(stub, "datos.xml"), Datos)

        Puerto = PuertoLibre()
        _servidor = Process.Start(New ProcessStartInfo("mono", String.Join(" ",
            {Path.Combine(TestContext.CurrentContext.TestDirectory, "RegistryServer.exe"), Puerto.ToString, pfx, "ralvaria", Datos, Path.Combine(Raiz, "almacen")}.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.That(_servidor.StandardOutput.ReadLine(), Does.StartWith("Escuchando"))
        ' El resto de la salida se lee para que el servidor no se bloquee al escribir
        Dim salida As StreamReader = _servidor.StandardOutput
        Threading.Tasks.Task.Run(Sub() TestContext.Progress.Write(salida.ReadToEnd()))
        EscribirConfiguracion(Puerto)
    End Sub

    ''' <summary>
    ''' %UserProfile%\.RalvaRia\ConfRalvaRia.xml con el servicio en localhost:puerto (127.0.0.1).
    ''' </summary>
    Public Shared Sub EscribirConfiguracion(puerto As Integer)
        Directory.CreateDirectory(Path.Combine(Raiz, ".RalvaRia"))
        File.WriteAllText(Path.Combine(Raiz, ".RalvaRia", "ConfRalvaRia.xml"),
            "<Configuracion><RalvaRia><Servicio><UrlBase>https://localhost:" & puerto & "</UrlBase>" &
            "<MiliSegundosTimeOutTotal>20000</MiliSegundosTimeOutTotal></Servicio></RalvaRia></Configuracion>")
    End Sub

    Public Shared Function PuertoLibre() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    <OneTimeTearDown>
    Public Sub Terminar()
        Try
            _servidor.Kill()
        Catch
        End Try
        Try
            Directory.Delete(Raiz, True)
        Catch
        End Try
    End Sub
End Class
