''' <summary>
''' Checks the start-up state that the test environment leaves behind. It expects the configuration
''' file under Entorno.Raiz to hold the default language, attachment limit and data path. It also
''' checks that Idioma resolves messages, literals and master lists, including a code-to-description
''' lookup.
''' </summary>
Public Class ArranqueTests

    <Test>
    Public Sub CargaGlobalesCreaLaConfiguracionConSusValoresPorDefecto()
        Dim fichero = Path.Combine(Entorno.Raiz, ".Legalia2", "ConfLegalia2.xml")
        Assert.That(File.Exists(fichero), Iz.True)
        Dim xml As New Xml.XmlDocument
        xml.Load(fichero)
        Assert.That(xml.SelectSingleNode("/Configuracion/Legalia2/Idioma").InnerText, Iz.EqualTo("es"))
        Assert.That(xml.SelectSingleNode("/Configuracion/Legalia2/AdjuntosMaximos").InnerText, Iz.EqualTo("3"))
        ' PathDatos is expected to be built with a literal backslash rather than Path.Combine,
        ' while the directory check below uses the platform separator.
        Assert.That(xml.SelectSingleNode("/Configuracion/Legalia2/PathDatos").InnerText, Iz.EqualTo(Entorno.Raiz & "\Legalia2"))
        Assert.That(Directory.Exists(Path.Combine(Entorno.Raiz, "Legalia2")), Iz.True)
    End Sub

    <Test>
    Public Sub ElIdiomaDaLosTextosDeMensajesLiteralesYMaestros()
        Assert.That(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, "x.txt"), Does.Contain("x.txt"))
        Assert.That(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente), Iz.Not.EqualTo("FicheroInexistente"))
        Assert.That(Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Ejercicio), Iz.Not.Empty)
        Dim provincias = Idioma.ObtenerListaMaestro("Provincias")
        Assert.That(provincias.Count, Iz.EqualTo(52))
        Assert.That(New MaestroCodigoDescripcion("Registros").ObtenerDescripcion("28"), Iz.EqualTo("MADRID"))
    End Sub
End Class
