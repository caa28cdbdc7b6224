Imports System.Threading
Imports System.Security.Cryptography

''' <summary>
''' Start-up checks (central configuration, privacy policy), help, and encryption of other files.
''' The modal dialogs are driven by a timer that finds them among the open forms.
''' </summary>
<Apartment(ApartmentState.STA)>
Public Class ArranqueYEncriptacionTests

    ''' <summary>
    ''' Each test that changes this file first copies its bytes and writes them back in Finally, so
    ''' later tests start from the same configuration.
    ''' </summary>
    Private Shared ReadOnly FicheroConfiguracion As String = Path.Combine(Entorno.Raiz, ".Legalia2", "ConfLegalia2.xml")

    <Test>
    Public Sub LaConfiguracionCentralDaLosLimitesYLasNovedadesDeLasVersionesNuevas()
        Dim original = File.ReadAllBytes(FicheroConfiguracion)
        Dim central = Path.Combine(Entorno.Raiz, "VersionesCentral.xml")
        ' The central file announces version 9.0.0 and new limits. Of its two ContenidoVersion
        ' entries, the test expects only the 9.0.0 one to reach the dialog, and since its
        ' Obligatoria is False, the button for not updating is expected to stay enabled.
        File.WriteAllText(central, "<Configuracion><Version>9.0.0</Version>" &
            "<AplicarNuevasReglasAVersionLegalia>True</AplicarNuevasReglasAVersionLegalia><BytesMaximosZip>1000</BytesMaximosZip>" &
            "<BytesAvisoZip>900</BytesAvisoZip><AdjuntosMaximos>7</AdjuntosMaximos><UrlSetup>http://127.0.0.1:1/Legalia2Instalar.msi</UrlSetup>" &
            "<ContenidoVersiones><ContenidoVersion><Version>1.0.0</Version><Obligatoria>True</Obligatoria><Contenido>Vieja</Contenido></ContenidoVersion>" &
            "<ContenidoVersion><Version>9.0.0</Version><Obligatoria>False</Obligatoria><Contenido>Nueva</Contenido></ContenidoVersion></ContenidoVersiones>" &
            "</Configuracion>")
        Try
            Dim xml As New Xml.XmlDocument
            xml.Load(FicheroConfiguracion)
            ' The test expects a DesarrolloUrlXmlCentral node holding the file URI of the central
            ' file to make Iniciar switch to development mode and read its settings from that
            ' file.
            Dim nodo = xml.CreateElement("DesarrolloUrlXmlCentral")
            nodo.InnerText = New Uri(central).AbsoluteUri
            xml.SelectSingleNode("/Configuracion/Legalia2").AppendChild(nodo)
            xml.Save(FicheroConfiguracion)
            Dim conf As New ConfiguracionC
            Assert.That(conf.Iniciar(), Iz.True)
            Assert.That(conf.EnDesarrollo, Iz.True)

            Dim contenido As String = Nothing, noActualizarActivo As Boolean
            ' The versions dialog is modal, so ActualizarVersion blocks until the timer's action
            ' clicks the button; the action reads the text and button state before the click
            ' closes the form.
            Using ConDialogo(Of frmVersiones)(Sub(f)
                                                  contenido = f.txtContenido.Text
                                                  noActualizarActivo = f.btnNoActualizar.Enabled
                                                  f.btnNoActualizar.PerformClick()
                                              End Sub)
                conf.ActualizarVersion()
            End Using

            Assert.That(contenido, Iz.EqualTo("Nueva"))
            Assert.That(noActualizarActivo, Iz.True)
            ' The central limits must reach the object, and BytesAvisoZip and the rules flag must
            ' also be written into the local file.
            Assert.That(conf.BytesMaximosZip, Iz.EqualTo(1000))
            Assert.That(conf.AdjuntosMaximos, Iz.EqualTo(7))
            xml.Load(FicheroConfiguracion)
            Assert.That(xml.SelectSingleNode("/Configuracion/Legalia2/BytesAvisoZip").InnerText, Iz.EqualTo("900"))
            Assert.That(xml.SelectSingleNode("/Configuracion/Legalia2/AplicarNuevasReglasAVersionLegalia").InnerText, Iz.EqualTo("True"))
        Finally
            File.WriteAllBytes(FicheroConfiguracion, original)
        End Try
    End Sub

    <Test>
    Public Sub LaPoliticaDePrivacidadAceptadaGuardaSuHuellaYNoSePideOtraVez()
        Dim original = File.ReadAllBytes(FicheroConfiguracion)
        Try
            Dim conf As New ConfiguracionC
            Assert.That(conf.Iniciar(), Iz.True)
            ' Counts how often the policy dialog appears across both starts; it must stay at 1.
            Dim mostrada = 0
            Using ConDialogo(Of frmPoliticaPrivacidad)(Sub(f)
                                                           mostrada += 1
                                                           f.rbtAceptar.Checked = True
                                                           f.btnAceptar.PerformClick()
                                                       End Sub)
                Assert.That(conf.AceptarPoliticaPrivacidad(), Iz.True)
            End Using
            Assert.That(mostrada, Iz.EqualTo(1))
            Assert.That(conf.EsPrimeraEjecucionDeLaVersion(), Iz.True)

            ' The stored value is expected to be the SHA-1 of the UTF-8 version string as
            ' lowercase hex without dashes, so BitConverter output such as AB-CD becomes abcd.
            Dim huella = BitConverter.ToString(SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(conf.Version))).Replace("-", "").ToLower
            Dim xml As New Xml.XmlDocument
            xml.Load(FicheroConfiguracion)
            Assert.That(xml.SelectSingleNode("/Configuracion/Legalia2/PoliticaPrivacidadAceptada").InnerText, Iz.EqualTo(huella))

            ' The next start reads the saved hash and does not ask again.
            Dim siguiente As New ConfiguracionC
            Assert.That(siguiente.Iniciar(), Iz.True)
            ' If the dialog appeared again, closing it without accepting would raise the count to
            ' 2 and fail the test.
            Using ConDialogo(Of frmPoliticaPrivacidad)(Sub(f)
                                                           mostrada += 1
                                                           f.Close()
                                                       End Sub)
                Assert.That(siguiente.AceptarPoliticaPrivacidad(), Iz.True)
            End Using
            Assert.That(mostrada, Iz.EqualTo(1))
            ' The hash is already stored for this version, so this start no longer counts as the
            ' first one.
            Assert.That(siguiente.EsPrimeraEjecucionDeLaVersion(), Iz.False)
        Finally
            File.WriteAllBytes(FicheroConfiguracion, original)
        End Try
    End Sub

    ''' <summary>
    ''' The program's start (My.Application.Run): the main window's first paint asks for the privacy
    ''' policy, and "No acepto" ends the application: Run returns and nothing is saved. A run still
    ''' going after 30 s can't be ended from here (its quit message is lost), so the process ends.
    ''' </summary>
    <Test>
    Public Sub NoAceptarLaPoliticaDePrivacidadTerminaLaAplicacion()
        Dim original = File.ReadAllBytes(FicheroConfiguracion)
        Try
            ' Two resources share one Using: the forms timer answers the policy dialog with a
            ' rejection, and a one-shot threading timer (period Timeout.Infinite) ends the process
            ' with code 1 if Run has not returned after 30000 ms.
            Using respuesta = ConDialogo(Of frmPoliticaPrivacidad)(Sub(f)
                                                                       f.rbtRechazar.Checked = True
                                                                       f.btnAceptar.PerformClick()
                                                                   End Sub),
                  limite As New Timer(Sub(o)
                                          Console.Error.WriteLine("No acepto: la aplicación no ha terminado")
                                          Environment.Exit(1)
                                      End Sub, Nothing, 30000, Timeout.Infinite)
                ' Runs the real start-up on this STA thread, and returning at all is the success
                ' condition.
                Global.Legalia2.My.MyProject.Application.Run(New String() {})
            End Using
            ' A byte-for-byte comparison shows that rejecting saved nothing; the Finally restore
            ' only matters if something went wrong.
            Assert.That(File.ReadAllBytes(FicheroConfiguracion), Iz.EqualTo(original))
        Finally
            File.WriteAllBytes(FicheroConfiguracion, original)
        End Try
    End Sub

    <Test>
    Public Sub AyudaAbreElPdfDeAyudaDelProgramaOAvisaSiFalta()
        ' A stand-in xdg-open records the document it is asked to open.
        Dim dir = Path.Combine(Entorno.Raiz, "bin-ayuda")
        Directory.CreateDirectory(dir)
        Dim abierto = Path.Combine(dir, "abierto.txt")
        ' The script writes its first argument to abierto.txt, so the test can see which file was
        ' handed to xdg-open.
        File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & abierto & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(dir, "xdg-open") & """").WaitForExit()
        Dim path0 = Environment.GetEnvironmentVariable("PATH")
        ' Putting dir first on PATH makes this script win over any installed xdg-open, and PATH is
        ' restored in Finally.
        Environment.SetEnvironmentVariable("PATH", dir & ":" & path0)
        Dim salida As New StringWriter, consola = Console.Out
        Dim directorioAyuda = MGeneralRuta.DirectorioAyuda
        Using principal As New frmMDIPrincipal
            Try
                Dim ayuda = Idioma.ObtenerFicheroAyuda()
                Assert.That(File.ReadAllText(ayuda), Does.StartWith("%PDF-"))
                principal.AyudaToolStripMenuItem.PerformClick()
                ' The opener runs as a separate process, so the test polls up to 50 times at 100
                ' ms each, 5 s in all, for its output file.
                For i = 1 To 50
                    If File.Exists(abierto) Then Exit For
                    Thread.Sleep(100)
                Next
                ' The expected argument is the help path with every backslash turned into a
                ' forward slash.
                Assert.That(File.ReadAllText(abierto).Trim(), Iz.EqualTo(ayuda.Replace("\", "/")))

                ' dir holds no help PDF, so the second click is expected to report the file as
                ' missing, and with ModoBatch set that message is expected on the console captured
                ' in salida.
                MGeneralRuta.DirectorioAyuda = dir
                MGeneral.ModoBatch = True
                Console.SetOut(salida)
                principal.AyudaToolStripMenuItem.PerformClick()
                Assert.That(salida.ToString, Does.Contain(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, Idioma.ObtenerFicheroAyuda())))
            Finally
                Console.SetOut(consola)
                MGeneral.ModoBatch = False
                MGeneralRuta.DirectorioAyuda = directorioAyuda
                Environment.SetEnvironmentVariable("PATH", path0)
            End Try
        End Using
    End Sub

    <Test>
    Public Sub OtrosFicherosEncriptaEnAes128EcbYSeDesencriptaConLaMismaClave()
        Dim dir = Path.Combine(Entorno.Raiz, "encriptar")
        Directory.CreateDirectory(dir)
        Dim fichero = Path.Combine(dir, "balance.pdf")
        ' VB array declarations take an upper bound, so this is 3001 bytes, not a multiple of the
        ' 16-byte block; seed 7 makes the data repeatable.
        Dim datos(3000) As Byte
        Call New Random(7).NextBytes(datos)
        File.WriteAllBytes(fichero, datos)

        Dim resultado As String = Nothing, salida As String = Nothing
        Using frm As New frmEncriptacion(frmEncriptacion.eModoApertura.EncriptarManual)
            frm.Show()
            frm.txtFichero.Text = fichero
            frm.txtClave.Text = "Abc123xyz"
            frm.txtClaveConfirmacion.Text = "Abc123xyz"
            Using ConDialogo(Of frmEncriptacionResultado)(Sub(f)
                                                              resultado = f.txtResultado.Text
                                                              salida = f.txtFicheroSalida.Text
                                                              f.btnCerrar.PerformClick()
                                                          End Sub)
                frm.btnAceptar.PerformClick()
            End Using
        End Using
        ' The output is expected next to the input with .ECB.AES128 appended, so balance.pdf
        ' becomes balance.pdf.ECB.AES128.
        Assert.That(salida, Iz.EqualTo(fichero & ".ECB.AES128"))
        Assert.That(resultado, Does.Contain("AES128").And.Contain("ECB"))

        ' The same as openssl enc -d -aes-128-ecb -K <hex of the password padded with zeros>.
        Using cifrador = Aes.Create()
            ' This checks the format independently: the nine-character password padded with seven
            ' NUL characters gives a 16-byte AES-128 key, ECB uses no IV, and the default PKCS7
            ' padding must strip back to exactly the 3001 original bytes.
            cifrador.Mode = CipherMode.ECB
            cifrador.Key = Text.Encoding.UTF8.GetBytes("Abc123xyz".PadRight(16, ChrW(0)))
            Dim cifrado = File.ReadAllBytes(salida)
            Assert.That(cifrador.CreateDecryptor().TransformFinalBlock(cifrado, 0, cifrado.Length), Iz.EqualTo(datos))
        End Using

        Dim destino = Path.Combine(dir, "descifrado")
        Directory.CreateDirectory(destino)
        Dim err As String = Nothing
        ' The program's own decryptor must restore the original name, without the suffix, inside
        ' destino; err carries its message into the assertion text.
        Assert.That(New cEncriptacion().DesencriptarFichero(salida, destino, String.Empty, "Abc123xyz", err), Iz.True, err)
        Assert.That(File.ReadAllBytes(Path.Combine(destino, "balance.pdf")), Iz.EqualTo(datos))
    End Sub

    <Test>
    Public Sub UnaContrasenaQueRompeLasReglasSeRechazaConSuMensaje()
        Dim dir = Path.Combine(Entorno.Raiz, "encriptar-reglas")
        Directory.CreateDirectory(dir)
        Dim fichero = Path.Combine(dir, "diario.pdf")
        File.WriteAllText(fichero, "diario")
        Dim salida As New StringWriter, consola = Console.Out
        MGeneral.ModoBatch = True
        Console.SetOut(salida)
        Try
            ' An accepted password would show the result dialog: the timer closes it.
            Using frm As New frmEncriptacion(frmEncriptacion.eModoApertura.EncriptarManual),
                  resultado = ConDialogo(Of frmEncriptacionResultado)(Sub(f) f.Close())
                frm.Show()
                frm.txtFichero.Text = fichero
                ' Expected outcomes: the first two have 5 and 17 characters, outside 6 to 16, and
                ' give the size message; the last three lack an uppercase letter, a lowercase
                ' letter and a digit in turn, and give the rules message.
                For Each clave In {"Ab1cd", "Abc1234567890abcd", "abc123xyz", "ABC123XYZ", "Abcdefghi"}
                    frm.txtClave.Text = clave
                    frm.txtClaveConfirmacion.Text = clave
                    frm.btnAceptar.PerformClick()
                Next
            End Using
        Finally
            Console.SetOut(consola)
            MGeneral.ModoBatch = False
        End Try
        ' Each rejection is expected as one non-empty output line, in the order the passwords were
        ' tried.
        Dim mensajes = salida.ToString.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Dim tamanio = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorTamanioClaveEncriptacion, "AES128", 6, 16)
        Dim reglas = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorReglasClaveEncriptacion)
        Assert.That(mensajes, Iz.EqualTo({tamanio, tamanio, reglas, reglas, reglas}))
        ' Only the source file may remain, which shows that no rejected password produced an
        ' encrypted file.
        Assert.That(Directory.GetFiles(dir).Length, Iz.EqualTo(1))
    End Sub

    ''' <summary>
    ''' Starts a timer that runs accion on the first open form of type T (shown modally by the code
    ''' under test) and then stops.
    ''' </summary>
    Private Shared Function ConDialogo(Of T As Windows.Forms.Form)(accion As Action(Of T)) As Windows.Forms.Timer
        ' A forms timer ticks through the message loop that ShowDialog keeps running, so the
        ' action fires while the modal dialog is open on this same thread; every 100 ms the open
        ' forms are checked.
        Dim temporizador As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler temporizador.Tick, Sub()
                                          ' ToList takes a copy because the action may close the
                                          ' form and change OpenForms, and stopping first keeps a
                                          ' tick raised inside the action's own nested dialogs
                                          ' from running it twice.
                                          For Each f In Windows.Forms.Application.OpenForms.OfType(Of T)().ToList()
                                              temporizador.Stop()
                                              accion(f)
                                              Exit For
                                          Next
                                      End Sub
        temporizador.Start()
        ' The caller disposes the timer with Using, which also stops it if no form of type T ever
        ' appeared.
        Return temporizador
    End Function
End Class
