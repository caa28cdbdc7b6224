''' <summary>
''' Datos de los libros (frmEspecificarLibros) on a new request opened in mlform, as Abrir leaves it.
''' </summary>
Public Class EspecificarLibrosTests

    ''' <summary>
    ''' Folder for the source files the form copies from. It lies outside the request folder, so the
    ''' copies can be told apart from the originals.
    ''' </summary>
    Private Origen As String

    ''' <summary>
    ''' A new request saved empty (as frmNuevaLegalizacion does) and loaded into mlform (as Abrir does).
    ''' </summary>
    Private Function AbreNuevaLegalizacion(ByVal Nombre As String) As String
        ' A folder under PathDatos with an 8-hex-digit GUID suffix, so each test gets a request of
        ' its own.
        Dim Dir As String = Path.Combine(Configuracion.PathDatos, Nombre & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Dir)
        ' The first argument differs from the one used for mlform below, so the empty request is
        ' written by one Legalizacion and read back by a second one.
        Dim Nueva As New Legalizacion(True, Legalizacion.enumModo.Normal)
        Nueva.Inicializa(Dir)
        Nueva.Datos.Descripcion = Nombre
        Assert.That(Nueva.Guarda(), Iz.True)
        ' Model errors are not shown, so a failure outside batch mode fails the test instead of waiting.
        mlform = New Legalizacion(False, Legalizacion.enumModo.Normal)
        Assert.That(mlform.Carga(Dir), Iz.True)
        ' A new source folder per request under Entorno.Raiz, so file names such as libro.pdf can
        ' be reused across tests.
        Origen = Path.Combine(Entorno.Raiz, "origen" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Origen)
        Return Dir
    End Function

    ''' <summary>
    ''' Writes the content to a file in Origen and returns the full path, ready for txtFichero.
    ''' </summary>
    Private Function Fichero(ByVal Nombre As String, ByVal Contenido As String) As String
        Dim PathFichero As String = Path.Combine(Origen, Nombre)
        File.WriteAllText(PathFichero, Contenido)
        Return PathFichero
    End Function

    ''' <summary>
    ''' Fills the fields as the user would; a Nothing number keeps the one the form shows.
    ''' </summary>
    Private Sub Rellena(ByVal f As frmEspecificarLibros, ByVal Tipo As kLegalizacion.enumTipoLibro, ByVal Numero As String, ByVal Apertura As String, ByVal Cierre As String, ByVal UltimoLegalizado As String, ByVal PathFichero As String)
        ' Selects the combo item whose Codigo matches Tipo. If none matches, the previous
        ' selection stays.
        For Each t As TipoLibro In f.cboTipoLibro.Items
            If t.Codigo = Tipo Then f.cboTipoLibro.SelectedItem = t
        Next
        If Numero IsNot Nothing Then f.txtNumero.Text = Numero
        f.txtFechaApertura.Text = Apertura
        f.txtFechaCierre.Text = Cierre
        f.txtFechaCierreUltimoLegalizado.Text = UltimoLegalizado
        f.txtFichero.Text = PathFichero
    End Sub

    ''' <summary>
    ''' Runs Aniadir, which must refuse, and returns the message it showed (the console in batch mode).
    ''' </summary>
    Private Function Rechazo(ByVal f As frmEspecificarLibros) As String
        ' Captures console output, where batch mode writes its messages, for the duration of
        ' Aniadir.
        Dim Salida As New StringWriter
        Dim Anterior As TextWriter = Console.Out
        Console.SetOut(Salida)
        Try
            Assert.That(f.Aniadir(), Iz.False)
        Finally
            ' The original writer is restored even when the assertion fails, so later output is
            ' not lost.
            Console.SetOut(Anterior)
        End Try
        ' Trimmed, because the console write adds a line break.
        Return Salida.ToString.Trim
    End Function

    <Test, Apartment(Threading.ApartmentState.STA)>
    Public Sub AniadeCambiaQuitaYAbreLosFicherosDeLosLibros()
        MGeneral.EstablecerCultura()
        ' Batch mode keeps Aniadir, Modificar, Quitar and Ver from showing modal messages. The
        ' Finally block turns it off again.
        MGeneral.ModoBatch = True
        Try
            Dim Dir As String = AbreNuevaLegalizacion("LIBROS")
            Using f As New frmEspecificarLibros
                f.Show()
                ' The first DIARIO file is added as number 1 and copied into the request as
                ' DIARIO_001.PDF.
                Rellena(f, kLegalizacion.enumTipoLibro.DIARIO, "1", "01012023", "31122023", "", Fichero("diario1.pdf", "uno"))
                Assert.That(f.Aniadir(), Iz.True)
                Rellena(f, kLegalizacion.enumTipoLibro.DIARIO, Nothing, "01012023", "31122023", "", Fichero("diario2.pdf", "dos"))
                Assert.That(f.txtNumero.Text, Iz.EqualTo("2"))
                Assert.That(f.Aniadir(), Iz.True)
                ' Over 11.75 MB, outside batch mode, the copy goes through FileIO.FileSystem.CopyFile.
                Dim Grande As String = Fichero("inventario.pdf", "")
                ' New Byte(12500000) has an upper bound, not a length, so the file has 12,500,001
                ' bytes. That is above 11.75 MB counted either as 11,750,000 or as 12,320,768
                ' bytes.
                File.WriteAllBytes(Grande, New Byte(12500000) {})
                ' Batch mode is off only for this Aniadir, so the large-file copy path runs. If
                ' the assertion fails, the outer Finally still resets the flag.
                MGeneral.ModoBatch = False
                Rellena(f, kLegalizacion.enumTipoLibro.INVENTAR, "1", "01012023", "31122023", "", Grande)
                Assert.That(f.Aniadir(), Iz.True)
                MGeneral.ModoBatch = True

                ' NOMBRES.TXT keeps the files in the order they were added, each renamed to its
                ' type plus a three-digit number.
                Assert.That(File.ReadAllLines(mlform.PathFicheroNombres), Iz.EqualTo({"DIARIO_001.PDF", "DIARIO_002.PDF", "INVENTAR_001.PDF"}))
                ' The 501 line follows the file count: 5013 for the three files. The 002 and 003
                ' lines show that the second DIARIO and the INVENTAR got data lines of their own.
                Assert.That(File.ReadAllLines(mlform.PathFicheroDatos), Has.Member("5013").And.Member("002022").And.Member("003021").And.Member("0030301012023"))
                Assert.That(File.ReadAllText(Path.Combine(Dir, "DIARIO_002.PDF")), Iz.EqualTo("dos"))
                ' The copy keeps every byte of the large file, matching the 12,500,001 bytes
                ' written.
                Assert.That(New FileInfo(Path.Combine(Dir, "INVENTAR_001.PDF")).Length, Iz.EqualTo(12500001))
                ' The sixth column of the list shows the name the file got inside the request.
                Assert.That(f.lsvLibros.Items(2).SubItems(5).Text, Iz.EqualTo("INVENTAR_001.PDF"))

                ' Another file replaces DIARIO_002; removing DIARIO_001 makes it number 1.
                f.lsvLibros.Items(1).Selected = True
                f.txtFichero.Text = Fichero("diario2b.pdf", "cuatro")
                ' Modificar on the selected row replaces the file's content while keeping the name
                ' DIARIO_002.PDF until the removal below.
                Assert.That(f.Modificar(), Iz.True)
                f.lsvLibros.Items(0).Selected = True
                ' Removing the first row renumbers the remaining DIARIO file. DIARIO_002 becomes
                ' DIARIO_001, the 501 line drops to 5012, and DIARIO_002.PDF disappears from disk.
                Assert.That(f.Quitar(), Iz.True)

                Assert.That(File.ReadAllLines(mlform.PathFicheroNombres), Iz.EqualTo({"DIARIO_001.PDF", "INVENTAR_001.PDF"}))
                Assert.That(File.ReadAllLines(mlform.PathFicheroDatos), Has.Member("5012").And.Member("001021").And.Member("002021"))
                ' The content "cuatro" comes from the file given to Modificar, which shows that
                ' the renumbering moved the replaced file.
                Assert.That(File.ReadAllText(Path.Combine(Dir, "DIARIO_001.PDF")), Iz.EqualTo("cuatro"))
                Assert.That(File.Exists(Path.Combine(Dir, "DIARIO_002.PDF")), Iz.False)

                ' Valida fills the flags checked next. All four must hold after the add, modify
                ' and remove steps.
                mlform.Valida()
                Assert.That(mlform.ValidaCargaDeLibros And mlform.ValidaPrimariasLibros And mlform.ValidaPrimariasTodosLosLibros And mlform.ValidaPrimariasTodosLosFicheros, Iz.True)

                ' Abrir libro works on the selected row: a file gone from the folder is reported.
                f.lsvLibros.Items(1).Selected = True
                ' The file behind the selected row is deleted from disk. Ver then reports it by
                ' name.
                Util.Ficheros.FicheroBorra(Path.Combine(Dir, "INVENTAR_001.PDF"))
                Dim Salida As New StringWriter
                Dim Anterior As TextWriter = Console.Out
                Console.SetOut(Salida)
                Try
                    ' Ver returns False for a file that no longer exists, and its console message
                    ' names INVENTAR_001.PDF.
                    Assert.That(f.Ver(), Iz.False)
                Finally
                    Console.SetOut(Anterior)
                End Try
                Assert.That(Salida.ToString, Does.Contain("INVENTAR_001.PDF"))
            End Using
        Finally
            MGeneral.ModoBatch = False
        End Try
    End Sub

    <Test, Apartment(Threading.ApartmentState.STA)>
    Public Sub RechazaLosDatosNoValidosConSuMensaje()
        MGeneral.EstablecerCultura()
        MGeneral.ModoBatch = True
        Try
            AbreNuevaLegalizacion("CHEQUEOS")
            Using f As New frmEspecificarLibros
                f.Show()
                Dim Pdf As String = Fichero("libro.pdf", "contenido")
                Rellena(f, kLegalizacion.enumTipoLibro.DIARIO, "1", "01012023", "31122023", "", Pdf)
                ' One valid DIARIO is accepted first, so the last check has a file already in the
                ' request. Every later attempt must be refused.
                Assert.That(f.Aniadir(), Iz.True)
                Dim Tipo As kLegalizacion.enumTipoLibro = kLegalizacion.enumTipoLibro.INVENTAR

                ' An empty opening date is refused with the field's own label in the message.
                Rellena(f, Tipo, "1", "", "31122023", "", Pdf)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CampoObligatorio, f.lblFechaApertura.Text)))
                ' 30 February 2023 does not exist, so the date is not valid.
                Rellena(f, Tipo, "1", "30022023", "31122023", "", Pdf)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FechaNoValida)))
                ' A closing date of 31 January before an opening date of 1 February is refused.
                Rellena(f, Tipo, "1", "01022023", "31012023", "", Pdf)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorFechas)))
                ' From 01012023 to 01012024 is more than a year, while 01012023 to 31122023, used
                ' elsewhere, is accepted.
                Rellena(f, Tipo, "1", "01012023", "01012024", "", Pdf)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FechaAperturaFechaCierreMasDeUnAnio)))
                ' A book numbered 2 requires the closing date of the last one legalized.
                Rellena(f, Tipo, "2", "01012023", "31122023", "", Pdf)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CampoObligatorio, f.lblFechaCierreUltimoLegalizado.Text)))
                ' That closing date, 2 January 2023, is after the 1 January opening, which is
                ' refused.
                Rellena(f, Tipo, "2", "01012023", "31122023", "02012023", Pdf)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FechaCierreUltimoLegalizadoMayorFechaApertura)))
                ' Only the extension matters here: the content is valid, but .txt is refused.
                Rellena(f, Tipo, "1", "01012023", "31122023", "", Fichero("libro.txt", "texto"))
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ExtensionFicheroNoAdmitida, ".txt")))
                ' An empty .pdf is refused with its full path in the message.
                Dim Vacio As String = Fichero("vacio.pdf", "")
                Rellena(f, Tipo, "1", "01012023", "31122023", "", Vacio)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroSinContenido, Vacio)))
                ' The path of the file already copied into the request for the first DIARIO.
                ' Choosing it again is refused as an existing file.
                Dim DelLibro As String = mlform.Libros(0).Ficheros(0).PathFichero
                Rellena(f, Tipo, "1", "01012023", "31122023", "", DelLibro)
                Assert.That(Rechazo(f), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroExistente, DelLibro)))

                ' None of the refused attempts left a file behind, in memory or in NOMBRES.TXT.
                Assert.That(mlform.NumeroFicheros, Iz.EqualTo(1))
                Assert.That(File.ReadAllLines(mlform.PathFicheroNombres), Iz.EqualTo({"DIARIO_001.PDF"}))
            End Using
        Finally
            MGeneral.ModoBatch = False
        End Try
    End Sub
End Class
