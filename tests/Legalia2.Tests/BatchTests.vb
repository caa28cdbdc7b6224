Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Threading
Imports System.Xml

''' <summary>
''' The command-line batch (o=ov/oh/oz/oe/oa/ob) through Batch.ManejaCommandLineArgs, which reads
''' My.Application.CommandLineArgs, on request folders made under Configuracion.PathDatos.
''' </summary>
Public Class BatchTests

    ''' <summary>
    ''' Every request file is written and read back with this one single-byte encoding, so a line
    ''' compared by an assertion has gone through the same byte mapping both ways.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding("ISO-8859-1")

    ' A minimal valid request.
    Private Shared ReadOnly Datos As String() = {"100MADRID", "10115022024", "102EMPRESA EJEMPLO SL", "105B12345674",
        "106CALLE MAYOR 1", "107Madrid", "10828001", "10928", "111910000000", "11228", "20112345", "204123",
        "206M-123456", "301JUAN", "302PEREZ", "30412345678Z", "311juan@example.com", "5011",
        "00101Libro Diario 2023", "001021", "0010301012023", "0010431122023", "00105", "00106"}

    ''' <summary>Makes a request folder in padre (PathDatos by default); cambio replaces the DATOS.TXT line of its code.</summary>
    Private Shared Function CreaSolicitud(Optional cambio As String = "", Optional ejercicio As String = "2023", Optional padre As String = Nothing) As String
        ' The folder name is "EMPRESA", the year, "_" and the first 8 hex digits of a new GUID,
        ' e.g. EMPRESA2023_1a2b3c4d, so repeated calls get distinct folders in the shared data
        ' folder. If(padre, ...) falls back to PathDatos only when padre is Nothing.
        Dim dir = Path.Combine(If(padre, Configuracion.PathDatos), "EMPRESA" & ejercicio & "_" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        ' A line is replaced when it starts with the first three characters of cambio, e.g.
        ' "100Madrid" replaces "100MADRID". The five lines of the book all start with "001", so
        ' such a cambio would replace every one of them. An empty cambio leaves Datos as it is,
        ' because AndAlso skips the Substring call. A non-empty cambio shorter than three
        ' characters makes Substring throw.
        Dim lineas = Datos.Select(Function(l) If(cambio <> "" AndAlso l.StartsWith(cambio.Substring(0, 3)), cambio, l))
        ' Select is lazy, so the replacement runs only here, as WriteAllLines enumerates it.
        File.WriteAllLines(Path.Combine(dir, "DATOS.TXT"), lineas, Latin1)
        File.WriteAllLines(Path.Combine(dir, "NOMBRES.TXT"), {"DIARIO_001.PDF"}, Latin1)
        ' The year goes both into the folder name and into the Ejercicio= line, so a request made
        ' with "2022" differs from the default in both.
        File.WriteAllLines(Path.Combine(dir, "DESC.TXT"), {"Cuentas anuales " & ejercicio, "Formato=2", "Ejercicio=" & ejercicio}, Latin1)
        ' The book is a short text with a PDF header; these bytes are the ones the oh test hashes.
        File.WriteAllText(Path.Combine(dir, "DIARIO_001.PDF"), "%PDF-1.4 libro diario")
        Return dir
    End Function

    ''' <summary>
    ''' Each run gets its own log file, so UltimoBatch sees only that run's node unless a test
    ''' reuses a log on purpose.
    ''' </summary>
    Private Shared Function NuevoLog() As String
        Return Path.Combine(Configuracion.PathDatos, "log" & Guid.NewGuid.ToString("N").Substring(0, 8) & ".xml")
    End Function

    ''' <summary>
    ''' Runs the batch as My.MyApplication's start-up does: ModoBatch on except for oa/ob, the
    ''' arguments as the program's command line, cancel True. Returns cancel.
    ''' </summary>
    Private Shared Function Ejecutar(ParamArray args() As String) As Boolean
        ' The program's My.Application object is reached by reflection on the Batch assembly; the
        ' flags take the property whether it is public or not.
        Dim app = GetType(Batch).Assembly.GetType("Legalia2.My.MyProject").GetProperty("Application", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing)
        ' InternalCommandLine is the collection behind CommandLineArgs, so setting it makes
        ' ManejaCommandLineArgs read args as the program's command line.
        GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(app, New ReadOnlyCollection(Of String)(args))
        ' As at start-up, cancel starts True; the oa/ob tests show the batch turns it False when
        ' the main window must go on.
        Dim cancel As Boolean = True
        ' oa and ob run with ModoBatch off, since they leave their work to the main window
        ' (BatchAbrirDir, BatchAbrirForm).
        MGeneral.ModoBatch = Not args.Contains("o=oa") AndAlso Not args.Contains("o=ob")
        Try
            Call New Batch().ManejaCommandLineArgs(cancel)
        Finally
            ' ModoBatch is shared, so it is reset even when the batch throws; otherwise later
            ' tests would run in batch mode.
            MGeneral.ModoBatch = False
        End Try
        Return cancel
    End Function

    ''' <summary>Runs the batch while a timer closes each message box it shows; returns how many it closed.</summary>
    Private Shared Function EjecutarCerrandoMensajes(ParamArray args() As String) As Integer
        Dim cerrados As Integer = 0
        ' A Windows Forms timer ticks on this thread only while a message loop runs, such as the
        ' one inside a modal message box, which is when the batch is waiting.
        Using t As New Windows.Forms.Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   ' OpenForms is copied with ToArray because Close changes the
                                   ' collection while it is walked. Every open form is closed and
                                   ' counted, not only message boxes, so the count equals the
                                   ' number of messages only when no other form is open.
                                   For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray
                                       f.Close()
                                       cerrados += 1
                                   Next
                               End Sub
            ' The timer starts before the run, since the message box blocks Ejecutar until it is
            ' closed.
            t.Start()
            Ejecutar(args)
        End Using
        Return cerrados
    End Function

    ''' <summary>The Batch node this run appended (the last one of the log).</summary>
    Private Shared Function UltimoBatch(log As String) As XmlNode
        Dim xml As New XmlDocument
        xml.Load(log)
        ' Each run appends one Batch node under LegaliaLog, so last() is the node of the most
        ' recent run.
        Return xml.SelectSingleNode("/LegaliaLog/Batch[last()]")
    End Function

    <Test>
    Public Sub ValidarConRaizFiltraPorEjercicioYRegistraErroresYAvisos()
        ' With r=1 the batch takes every request folder under this root, not the root itself.
        Dim raiz = Path.Combine(Configuracion.PathDatos, "raiz" & Guid.NewGuid.ToString("N").Substring(0, 8))
        ' Three requests: a valid 2023 one, a 2023 one whose 100 line is changed so that it no
        ' longer validates, and a 2022 one.
        Dim valida = CreaSolicitud(padre:=raiz)
        Dim novalida = CreaSolicitud("100Madrid", padre:=raiz)
        CreaSolicitud(ejercicio:="2022", padre:=raiz)
        Dim log = NuevoLog()

        ' e=2023 filters out the 2022 request, which is why two requests are counted below.
        Ejecutar("o=ov", "c=" & raiz, "l=" & log, "r=1", "e=2023")

        Dim batch = UltimoBatch(log)
        Assert.That(batch.Attributes("Legalizaciones").Value, Iz.EqualTo("2"))
        ' Batch has no Resultado attribute when every parameter is known; with an unknown one it
        ' gets "0" (see ErroresDeParametrosCargaYValidacion).
        Assert.That(batch.Attributes("Resultado"), Iz.Null)
        ' Each Legalizacion node is found by its Camino attribute, the full folder path that
        ' CreaSolicitud returned.
        Dim v = batch.SelectSingleNode("Legalizacion[@Camino='" & valida & "']/Validar")
        Assert.That(v.Attributes("TextoResultado").Value, Iz.EqualTo("Valida"))
        Assert.That(v.Attributes("Resultado").Value, Iz.EqualTo("1"))
        Dim n = batch.SelectSingleNode("Legalizacion[@Camino='" & novalida & "']/Validar")
        Assert.That(n.Attributes("TextoResultado").Value, Iz.EqualTo("No Valida"))
        Assert.That(n.Attributes("Resultado").Value, Iz.EqualTo("0"))
        Assert.That(n.SelectSingleNode("Error").InnerText, Iz.Not.Empty)
        ' A second run appends its own Batch node to the same log.
        Ejecutar("o=ov", "c=" & valida, "l=" & log)
        ' The absolute XPath counts every Batch node in the file, not only the last one.
        Assert.That(UltimoBatch(log).SelectNodes("/LegaliaLog/Batch").Count, Iz.EqualTo(2))
    End Sub

    <Test>
    Public Sub GenerarHuellasEscribeLaHuellaEnDatosYEnElLog()
        Dim dir = CreaSolicitud()
        Dim log = NuevoLog()
        Dim huella As String
        ' The expected fingerprint is the SHA-256 of the book's bytes in Base64, taken before the
        ' run changes anything.
        Using sha = Security.Cryptography.SHA256.Create()
            huella = Convert.ToBase64String(sha.ComputeHash(File.ReadAllBytes(Path.Combine(dir, "DIARIO_001.PDF"))))
        End Using

        Ejecutar("o=oh", "c=" & dir, "l=" & log)

        ' The fingerprint is written as the 00106 line, which Datos leaves empty.
        Assert.That(File.ReadAllLines(Path.Combine(dir, "DATOS.TXT"), Latin1), Has.Member("00106" & huella))
        Dim h = UltimoBatch(log).SelectSingleNode("Legalizacion/Huellas")
        Assert.That(h.Attributes("Resultado").Value, Iz.EqualTo("1"))
        Assert.That(h.SelectSingleNode("Fichero[@Nombre='DIARIO_001.PDF']/Huella").InnerText, Iz.EqualTo(huella))
    End Sub

    <Test>
    Public Sub GenerarZipEscribeElZipConLibrosYTxt()
        Dim dir = CreaSolicitud()
        Dim log = NuevoLog()

        Ejecutar("o=oz", "c=" & dir, "l=" & log)

        ' The expected ZIP name is fixed for the data in Datos.
        Dim zip = Path.Combine(dir, "LL00028B12345674.ZIP")
        Assert.That(File.Exists(zip), Iz.True)
        Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
            Dim nombres = z.Cast(Of ICSharpCode.SharpZipLib.Zip.ZipEntry).Select(Function(e) e.Name).ToArray
            ' EquivalentTo ignores order: the ZIP holds the book and the three TXT files, and
            ' nothing else.
            Assert.That(nombres, Iz.EquivalentTo({"DIARIO_001.PDF", "DATOS.TXT", "NOMBRES.TXT", "DESC.TXT"}))
        End Using
        ' After zipping, DESC.TXT also records the ZIP's name.
        Assert.That(File.ReadAllLines(Path.Combine(dir, "DESC.TXT"), Latin1), Has.Member("NombreZip=LL00028B12345674.ZIP"))
        Dim z2 = UltimoBatch(log).SelectSingleNode("Legalizacion/Zip")
        Assert.That(z2.Attributes("TextoResultado").Value, Iz.EqualTo("Correcto"))
        Assert.That(z2.SelectSingleNode("FicheroZip").InnerText, Iz.EqualTo("LL00028B12345674.ZIP"))
    End Sub

    <Test>
    Public Sub EliminarBorraLaCarpetaDeLaSolicitud()
        Dim dir = CreaSolicitud()
        Dim log = NuevoLog()

        Ejecutar("o=oe", "c=" & dir, "l=" & log)

        ' oe removes the whole folder, files included.
        Assert.That(Directory.Exists(dir), Iz.False)
        Assert.That(UltimoBatch(log).SelectSingleNode("Legalizacion/Eliminar/@TextoResultado").Value, Iz.EqualTo("Realizado"))
    End Sub

    <Test>
    Public Sub AbrirDejaLaCarpetaParaLaVentanaPrincipalYRechazaUnaRaiz()
        Dim dir = CreaSolicitud()
        Try
            ' With no log, oa returns False and only leaves the folder in BatchAbrirDir for the
            ' main window to open.
            Assert.That(Ejecutar("o=oa", "c=" & dir), Iz.False)
            Assert.That(BatchAbrirDir, Iz.EqualTo(dir))
        Finally
            ' BatchAbrirDir is shared state, reset even when an assertion fails so that it does
            ' not leak into other tests.
            BatchAbrirDir = String.Empty
        End Try

        Dim log = NuevoLog()
        ' PathDatos itself, taken as a root with r=1, is refused: cancel stays True and nothing is
        ' left for the main window.
        Assert.That(Ejecutar("o=oa", "c=" & Configuracion.PathDatos, "l=" & log, "r=1"), Iz.True)
        Assert.That(BatchAbrirDir, Iz.Empty)
        Dim batch = UltimoBatch(log)
        Assert.That(batch.Attributes("Resultado").Value, Iz.EqualTo("0"))
        Assert.That(batch.Attributes("TextoResultado").Value, Does.Contain("no es compatible con una ruta raíz"))
    End Sub

    <Test, Apartment(ApartmentState.STA)>
    Public Sub ProcesosBatchPideElFormularioALaVentanaPrincipal()
        Try
            ' ob with no other argument returns False and names the form for the main window
            ' through BatchAbrirForm.
            Assert.That(Ejecutar("o=ob"), Iz.False)
            Assert.That(BatchAbrirForm, Iz.EqualTo("frmProcesosBatch"))
        Finally
            BatchAbrirForm = String.Empty
        End Try

        ' In the form, Eliminar is confirmed once when it is checked (Yes), not again as the year is
        ' typed; the highlight moved to Validar by the arrow keys leaves the command on Eliminar.
        Dim preguntas As Integer = 0
        ' This timer answers Yes to each message box and counts it; the form is shown modeless, so
        ' the steps below run directly.
        Using f As New frmProcesosBatch, t As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each m As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray
                                       If m.GetType.Name = "MessageBoxForm" Then
                                           preguntas += 1
                                           m.DialogResult = Windows.Forms.DialogResult.Yes
                                       End If
                                   Next
                               End Sub
            t.Start()
            f.Show()
            ' Checking item 4 asks for confirmation once; selecting it and typing the year must
            ' not ask again.
            f.CheckedOpcion.SetItemChecked(4, True)
            f.CheckedOpcion.SelectedIndex = 4
            f.txtEjercicio.Text = "2023"
            f.CheckedOpcion.SelectedIndex = 1
            Assert.That(preguntas, Iz.EqualTo(1))
            Assert.That(f.txtCommand.Text, Does.StartWith("o=oe c=").And.EndsWith(" e=2023"))
            ' The space bar then checks Validar, and the command follows it.
            f.CheckedOpcion.SetItemChecked(1, True)
            ' OnKeyUp is protected, so it is invoked by reflection; a released space bar is what
            ' makes the form rebuild the command from the checked item.
            GetType(Windows.Forms.Control).GetMethod("OnKeyUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.CheckedOpcion, {New Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Space)})
            Assert.That(f.txtCommand.Text, Does.StartWith("o=ov c="))
        End Using
    End Sub

    <Test, Apartment(ApartmentState.STA)>
    Public Sub ErroresDeParametrosCargaYValidacion()
        ' Unknown parameter: the batch is marked failed, the option still runs.
        Dim dir = CreaSolicitud()
        Dim log = NuevoLog()
        ' The unknown x=1 marks the whole batch failed and is named in its text, yet the
        ' validation is still carried out.
        Ejecutar("o=ov", "c=" & dir, "l=" & log, "x=1")
        Dim batch = UltimoBatch(log)
        Assert.That(batch.Attributes("Resultado").Value, Iz.EqualTo("0"))
        Assert.That(batch.Attributes("TextoResultado").Value, Does.Contain("x=1"))
        Assert.That(batch.SelectSingleNode("Legalizacion/Validar/@TextoResultado").Value, Iz.EqualTo("Valida"))

        ' Missing c=: the message box, and the log says so.
        log = NuevoLog()
        ' Without c= exactly one message box appears, which the timer closes.
        Assert.That(EjecutarCerrandoMensajes("o=ov", "l=" & log), Iz.EqualTo(1))
        Assert.That(UltimoBatch(log).Attributes("TextoResultado").Value, Does.StartWith("Faltan"))

        ' A folder that is not a request: not deleted by oe, not opened by oa (message box).
        Dim otra = Path.Combine(Configuracion.PathDatos, "otra" & Guid.NewGuid.ToString("N").Substring(0, 8))
        ' An empty folder has none of the request files.
        Directory.CreateDirectory(otra)
        log = NuevoLog()
        Ejecutar("o=oe", "c=" & otra, "l=" & log)
        Assert.That(Directory.Exists(otra), Iz.True)
        Assert.That(UltimoBatch(log).SelectSingleNode("Legalizacion/Eliminar/@Resultado").Value, Iz.EqualTo("0"))
        ' oa on that folder shows one message and leaves BatchAbrirDir empty.
        Assert.That(EjecutarCerrandoMensajes("o=oa", "c=" & otra), Iz.EqualTo(1))
        Assert.That(BatchAbrirDir, Iz.Empty)

        ' A request that does not validate: No Valida with its rule messages, and no ZIP.
        Dim novalida = CreaSolicitud("10999")
        log = NuevoLog()
        Ejecutar("o=oz", "c=" & novalida, "l=" & log)
        Dim v = UltimoBatch(log).SelectSingleNode("Legalizacion/Validar")
        Assert.That(v.Attributes("TextoResultado").Value, Iz.EqualTo("No Valida"))
        Assert.That(v.SelectNodes("Error").Count, Iz.GreaterThan(0))
        ' oz validates first; a request that fails leaves no ZIP in the folder and no Zip node in
        ' the log.
        Assert.That(Directory.GetFiles(novalida, "*.ZIP"), Iz.Empty)
        Assert.That(UltimoBatch(log).SelectSingleNode("Legalizacion/Zip"), Iz.Null)
    End Sub

End Class
