Imports System.Windows.Forms
Imports System.Threading

''' <summary>
''' The request form (frmEntradaDatos): open, fill, save, close and the field checks, through the
''' dialogs that lead to it.
''' </summary>
<Apartment(ApartmentState.STA)>
Public Class EntradaDatosTests

    ''' <summary>
    ''' The same request as Datos in BatchTests, without the 00105 and 00106 lines, each line ended
    ''' by CRLF.
    ''' </summary>
    Private Const kDatos As String = "100MADRID" & vbCrLf & "10115022024" & vbCrLf & "102EMPRESA EJEMPLO SL" & vbCrLf &
        "105B12345674" & vbCrLf & "106CALLE MAYOR 1" & vbCrLf & "107Madrid" & vbCrLf & "10828001" & vbCrLf & "10928" & vbCrLf &
        "111910000000" & vbCrLf & "11228" & vbCrLf & "20112345" & vbCrLf & "204123" & vbCrLf & "206M-123456" & vbCrLf &
        "301JUAN" & vbCrLf & "302PEREZ" & vbCrLf & "30412345678Z" & vbCrLf & "311juan@example.com" & vbCrLf &
        "5011" & vbCrLf & "00101Libro Diario 2023" & vbCrLf & "001021" & vbCrLf & "0010301012023" & vbCrLf & "0010431122023" & vbCrLf

    ''' <summary>
    ''' A minimal valid request under PathDatos; extra lines go to the end of DESC.TXT.
    ''' </summary>
    Private Function CrearLegalizacion(ByVal Nombre As String, Optional ByVal Datos As String = kDatos, Optional ByVal DescExtra As String = "") As String
        ' The name gets 6 hex digits of a GUID so that repeated runs do not collide; the path is
        ' joined with a backslash.
        Dim dir As String = Configuracion.PathDatos & "\" & Nombre & Guid.NewGuid.ToString("N").Substring(0, 6)
        Directory.CreateDirectory(dir)
        ' WriteAllText writes UTF-8 here, but the data is plain ASCII, so LeerDatos reads it back
        ' the same as Latin-1.
        File.WriteAllText(dir & "\DATOS.TXT", Datos)
        File.WriteAllText(dir & "\NOMBRES.TXT", "DIARIO_001.PDF" & vbCrLf)
        ' DescExtra follows the Ejercicio line as it is, so callers end each of their lines with
        ' CRLF.
        File.WriteAllText(dir & "\DESC.TXT", "Cuentas anuales 2023" & vbCrLf & "Formato=2" & vbCrLf & "Ejercicio=2023" & vbCrLf & DescExtra)
        File.WriteAllText(dir & "\DIARIO_001.PDF", "%PDF-1.4")
        Return dir
    End Function

    ''' <summary>
    ''' The main window is shown as in the program, its first-paint start-up work (update check,
    ''' privacy policy) marked as done.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub MostrarVentanaPrincipal()
        Dim mdi = Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal
        ' The field is private, so it is set by reflection, and before Show, since the first paint
        ' checks it.
        GetType(frmMDIPrincipal).GetField("EsPrimeraCargaMDI", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(mdi, False)
        mdi.Show()
    End Sub

    <OneTimeTearDown>
    Public Sub OcultarVentanaPrincipal()
        ' The window is only hidden, so the My.Forms default instance is not disposed.
        Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.Hide()
    End Sub

    Private Function Abrir(ByVal dir As String) As frmEntradaDatos
        ' The new form is the one that Instancia.ObtenerInstanciaForm returns afterwards, which is
        ' how the tests and Cerrar find it.
        Dim f As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
        ' MdiParent is set before Show so the form opens inside the main window; Abrir then loads
        ' the folder into it.
        f.MdiParent = Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal
        f.Show()
        f.Abrir(dir)
        Return f
    End Function

    ''' <summary>
    ''' Every timer that AlAbrirse starts, stopped in TearDown so a watcher whose form never
    ''' appeared does not act in a later test.
    ''' </summary>
    Private Temporizadores As New List(Of System.Windows.Forms.Timer)

    ''' <summary>
    ''' Runs Accion on the next open form of that type (a MessageBox is Mono's "MessageBoxForm"),
    ''' from a UI timer, while the call under test waits in the modal dialog.
    ''' </summary>
    Private Sub AlAbrirse(ByVal NombreTipo As String, ByVal Accion As Action(Of Form))
        Dim t As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each frm As Form In Application.OpenForms
                                   ' Only a visible form counts, and the timer stops at the first
                                   ' one, so Accion runs once. Exit For leaves the loop because
                                   ' Accion may close the form and change OpenForms.
                                   If frm.GetType.Name = NombreTipo AndAlso frm.Visible Then
                                       t.Stop()
                                       Accion(frm)
                                       Exit For
                                   End If
                               Next
                           End Sub
        Temporizadores.Add(t)
        ' If no such form ever opens, the timer keeps polling every 50 ms until TearDown.
        t.Start()
    End Sub

    Private Sub Responder(ByVal Respuesta As DialogResult)
        ' Setting DialogResult on a modal form closes it with that result, which the waiting call
        ' then reads.
        AlAbrirse("MessageBoxForm", Sub(m) m.DialogResult = Respuesta)
    End Sub

    Private Function LeerDatos(ByVal dir As String) As String
        Return File.ReadAllText(dir & "\DATOS.TXT", Text.Encoding.GetEncoding("ISO-8859-1"))
    End Function

    <TearDown>
    Public Sub Cerrar()
        For Each t In Temporizadores
            t.Stop()
        Next
        Temporizadores.Clear()
        ' Whatever request form a test left open is closed here, so the next test starts with
        ' none.
        Dim f As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If f IsNot Nothing Then f.CerrarForzando()
    End Sub

    <Test>
    Public Sub NuevoCreaLaLegalizacionYLaAbre()
        Dim nombre As String = "NUEVA" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim n As New frmNuevaLegalizacion
        n.Show()
        n.txtNombreLega.Text = nombre
        n.txtDescripcionLega.Text = "Libros 2024"
        ' The click creates the folder and opens the request form in it.
        n.btnCrear.PerformClick()

        Dim f = Instancia.ObtenerInstanciaForm()
        Assert.That(f, Iz.Not.Null)
        Assert.That(mlform.PathDatos, Iz.EqualTo(Configuracion.PathDatos & "\" & nombre))
        Assert.That(File.Exists(mlform.PathFicheroDatos), Iz.True)
        Assert.That(f.cboTipoPersona.SelectedValue, Iz.EqualTo("J"))
        Assert.That(f.txtDenominacion.Visible, Iz.True)
        ' A new request is dated today, in the ddMMyyyy form.
        Assert.That(f.txtFechaSolicitud.Text, Iz.EqualTo(Now.ToString("ddMMyyyy")))
        Assert.That(Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.Text, Does.Contain(nombre).And.Contain("Libros 2024"))
    End Sub

    <Test>
    Public Sub AbrirDesdeLaListaMuestraTodosLosCamposYQuedaSinCambios()
        Dim dir = CrearLegalizacion("ABRIR")
        Dim a As New frmAbrirLegalizacion
        a.Show()
        For Each item As ListViewItem In a.lsvLegalizaciones.Items
            ' Only the item of this request is selected; all the others are deselected.
            item.Selected = (item.Text = Path.GetFileName(dir))
        Next
        a.btnSeleccionar.PerformClick()

        Dim f = Instancia.ObtenerInstanciaForm()
        Assert.That(mlform.Datos.NombreDirectorio, Iz.EqualTo(Path.GetFileName(dir)))
        Assert.That(mlform.Modo, Iz.EqualTo(Legalizacion.enumModo.Normal))
        Assert.That(f.cboRegistroMercantil.Text, Iz.EqualTo("MADRID"))
        Assert.That(f.cboTipoPersona.SelectedValue, Iz.EqualTo("J"))
        Assert.That(f.txtDenominacion.Text, Iz.EqualTo("EMPRESA EJEMPLO SL"))
        Assert.That(f.txtCifNif.Text, Iz.EqualTo("B12345674"))
        Assert.That(f.cboProvincia.Text, Iz.EqualTo("MADRID"))
        Assert.That(f.cboMunicipio.Text, Iz.EqualTo("Madrid"))
        ' The municipality list has been filled for the loaded province, not only the text set.
        Assert.That(f.cboMunicipio.Items.Contains("Madrid"), Iz.True)
        Assert.That(f.txtFechaSolicitud.Text, Iz.EqualTo("15022024"))
        Assert.That(f.txtDatosRegistralesHoja.Text, Iz.EqualTo("M-123456"))
        Assert.That(f.txtPresentanteNif.Text, Iz.EqualTo("12345678Z"))
        Assert.That(f.txtPresentanteEmail.Text, Iz.EqualTo("juan@example.com"))
        ' Loading the fields does not count as a pending change.
        Assert.That(f.PendienteGuardar, Iz.False)
        Assert.That(Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.SubItemComprobarReglas.Enabled, Iz.True)
    End Sub

    <Test>
    Public Sub Abrir_ModoSegunElEnvioYCarpetaQueNoCarga()
        ' An Enviado date and an eDocIdTramite in DESC.TXT open the request read-only.
        Dim f = Abrir(CrearLegalizacion("ENVIADA", DescExtra:="Enviado=01/03/2024 10:00:00" & vbCrLf & "eDocIdTramite=T1" & vbCrLf))
        Assert.That(mlform.Modo, Iz.EqualTo(Legalizacion.enumModo.SoloLectura))
        Assert.That(f.gbxEntidadEmpresario.Enabled, Iz.False)
        Assert.That(f.txtCifNif.Text, Iz.EqualTo("B12345674"))
        f.CerrarForzando()

        ' EnvioReintentable=True opens it in SoloReenviar mode, where Enviar stays enabled.
        f = Abrir(CrearLegalizacion("REENVIAR", DescExtra:="EnvioReintentable=True" & vbCrLf))
        Assert.That(mlform.Modo, Iz.EqualTo(Legalizacion.enumModo.SoloReenviar))
        Assert.That(Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.SubItemEnviar.Enabled, Iz.True)
        f.CerrarForzando()

        ' Without NOMBRES.TXT the folder does not load: its error is shown and nothing stays open
        Dim dir = CrearLegalizacion("ROTA")
        ' Without NOMBRES.TXT the load fails.
        File.Delete(dir & "\NOMBRES.TXT")
        Dim mensajes As Integer = 0
        AlAbrirse("MessageBoxForm", Sub(m)
                                        mensajes += 1
                                        m.DialogResult = DialogResult.OK
                                    End Sub)
        Abrir(dir)
        Assert.That(mensajes, Iz.EqualTo(1))
        ' After the failed load, neither mlform nor a request form is left.
        Assert.That(mlform, Iz.Null)
        Assert.That(Instancia.ObtenerInstanciaForm(), Iz.Null)
    End Sub

    <Test>
    Public Sub EliminarDesdeLaListaBorraLaCarpeta()
        Dim dir = CrearLegalizacion("ELIMINAR")
        Dim a As New frmAbrirLegalizacion
        a.Show()
        For Each item As ListViewItem In a.lsvLegalizaciones.Items
            item.Selected = (item.Text = Path.GetFileName(dir))
        Next
        ' The answer is armed before the click, because the confirmation is modal and PerformClick
        ' returns only after it closes.
        Responder(DialogResult.OK)
        a.btnEliminar.PerformClick()
        Assert.That(Directory.Exists(dir), Iz.False)
        a.Close()
    End Sub

    <Test>
    Public Sub ImportarUnaCarpetaAbreLaCopia()
        Dim origen = CrearLegalizacion("EMPRESA2023")
        Dim nombre As String = "IMPORTADA" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim i As New frmImportarLegalizacion
        i.Show()
        i.txtRuta.Text = origen
        i.txtNombreLega.Text = nombre
        i.txtDescripcionLega.Text = "Cuentas anuales 2024"
        i.btnImportar.PerformClick()

        Dim f = Instancia.ObtenerInstanciaForm()
        Assert.That(mlform.PathDatos, Iz.EqualTo(Configuracion.PathDatos & "\" & nombre))
        Assert.That(File.Exists(mlform.PathDatos & "\DIARIO_001.PDF"), Iz.True)
        Assert.That(f.txtDenominacion.Text, Iz.EqualTo("EMPRESA EJEMPLO SL"))
        ' The import does not keep the source's request date (15022024); the copy is dated today.
        Assert.That(f.txtFechaSolicitud.Text, Iz.EqualTo(Now.ToString("ddMMyyyy")))
        f.CerrarForzando()

        ' From a ZIP of the same request
        Dim zip As String = Path.Combine(Entorno.Raiz, nombre & ".zip")
        Dim errorZip As String = String.Empty
        Assert.That(New ZipUtil().CreaZip(Directory.GetFiles(origen), zip, errorZip, Nothing), Iz.True)
        i = New frmImportarLegalizacion
        i.Show()
        i.txtRutaZip.Text = zip
        ' The "Z" suffix keeps this import apart from the folder made by the first one.
        i.txtNombreLega.Text = nombre & "Z"
        i.txtDescripcionLega.Text = "Cuentas anuales 2024"
        i.btnImportar.PerformClick()
        Assert.That(mlform.Datos.NombreDirectorio, Iz.EqualTo(nombre & "Z"))
        Assert.That(Instancia.ObtenerInstanciaForm().txtCifNif.Text, Iz.EqualTo("B12345674"))
    End Sub

    <Test>
    Public Sub GuardarEscribeLosDatosEditados()
        Dim dir = CrearLegalizacion("GUARDAR")
        Dim f = Abrir(dir)
        ' Choosing "F" swaps the company name field for the name and surname fields.
        f.cboTipoPersona.SelectedValue = "F"
        Assert.That(f.txtNombre.Visible And Not f.txtDenominacion.Visible, Iz.True)
        f.txtNombre.Text = "ANA"
        f.txtApellido1.Text = "GIL"
        f.txtApellido2.Text = "SOLA"
        f.txtCifNif.Text = "12345678Z"
        ' The padded name must be saved trimmed; "301LUIS" followed by CRLF in the assertion
        ' proves there are no spaces left.
        f.txtPresentanteNombre.Text = "  LUIS "
        ' The change is marked by hand before Guardar.
        f.PendienteGuardar = True
        f.Guardar(False)

        Dim datos = LeerDatos(dir)
        Assert.That(datos, Does.Contain("102ANA").And.Contain("103GIL").And.Contain("104SOLA").And.Contain("10512345678Z").And.Contain("301LUIS" & vbCrLf))
        ' The kind of person is kept in DESC.TXT, not in DATOS.TXT.
        Assert.That(File.ReadAllText(dir & "\DESC.TXT"), Does.Contain("TipoPersona=F"))
        Assert.That(f.PendienteGuardar, Iz.False)
    End Sub

    <Test>
    Public Sub CerrarConCambiosPreguntaSiGuardar()
        Dim dir = CrearLegalizacion("CERRAR")
        Dim f = Abrir(dir)
        f.txtDomicilio.Text = "CALLE NUEVA 2"
        f.PendienteGuardar = True

        ' Cancel keeps the form open and Cerrar returns False.
        Responder(DialogResult.Cancel)
        Assert.That(f.Cerrar(), Iz.False)
        Assert.That(mlform, Iz.Not.Null)

        ' No closes the form without saving, so the old address stays in the file.
        Responder(DialogResult.No)
        Assert.That(f.Cerrar(), Iz.True)
        Assert.That(mlform, Iz.Null)
        Assert.That(LeerDatos(dir), Does.Not.Contain("CALLE NUEVA"))

        f = Abrir(dir)
        f.txtDomicilio.Text = "CALLE NUEVA 2"
        f.PendienteGuardar = True
        ' Yes saves before closing.
        Responder(DialogResult.Yes)
        Assert.That(f.Cerrar(), Iz.True)
        Assert.That(LeerDatos(dir), Does.Contain("106CALLE NUEVA 2"))
    End Sub

    <Test>
    Public Sub ComprobarReglasListaLosErroresYPoneElFocoEnElCampo()
        ' The request has no 106 line, so the rule on the address fails.
        Dim f = Abrir(CrearLegalizacion("REGLAS", kDatos.Replace("106CALLE MAYOR 1" & vbCrLf, "")))
        Dim errores As New List(Of String)
        AlAbrirse("frmComprobarReglas", Sub(frm)
                                            Dim c = CType(frm, frmComprobarReglas)
                                            For Each texto As String In c.lstErrores.Items
                                                errores.Add(texto)
                                            Next
                                            ' VeteAError is given the exact text of the listed
                                            ' error and moves the focus to that field.
                                            c.VeteAError("Falta el domicilio del empresario.")
                                        End Sub)
        ' Validar waits in the modal rules dialog until the timer's action has run.
        f.Validar()
        Assert.That(errores, Does.Contain("Falta el domicilio del empresario."))
        Assert.That(f.ActiveControl, Iz.SameAs(f.txtDomicilio))
    End Sub

    <Test>
    Public Sub DatosDeLaLegalizacionGuardaYRenombra()
        Dim dir = CrearLegalizacion("RENOMBRAR")
        Dim nuevo As String = "RENOMBRADA" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim f = Abrir(dir)
        f.txtFax.Text = "910000001"
        f.PendienteGuardar = True

        ' The pending change is saved first (Yes), then the dialog renames the folder
        Responder(DialogResult.Yes)
        AlAbrirse("frmDatosLegalizacion", Sub(frm)
                                              Dim d = CType(frm, frmDatosLegalizacion)
                                              d.txtNombreLega.Text = nuevo
                                              d.btnAceptar.PerformClick()
                                          End Sub)
        Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.DatosLegalizacionStripMenuItem.PerformClick()

        ' Renaming moves the folder, so the old path is gone.
        Assert.That(Directory.Exists(dir), Iz.False)
        Assert.That(mlform.Datos.NombreDirectorio, Iz.EqualTo(nuevo))
        ' The fax saved before renaming is in the renamed folder's data as the 110 line.
        Assert.That(LeerDatos(mlform.PathDatos), Does.Contain("110910000001"))
        Assert.That(Instancia.ObtenerInstanciaForm().txtFax.Text, Iz.EqualTo("910000001"))
    End Sub

    ''' <summary>
    ''' Formulario > Nuevo, Crear with no name (a message over the dialog), OK, Cancelar, three times:
    ''' each dialog is disposed once it closes, so that the finalizer (which died laying out a closed
    ''' dialog that owned the message box) has none of them left.
    ''' </summary>
    <Test>
    Public Sub LosDialogosCerradosTrasUnMensajeSeLiberan()
        Dim dialogos As New List(Of Form)
        For i = 1 To 3
            ' Each round arms two watchers: one answers the message box OK, the other drives the
            ' dialog.
            Responder(DialogResult.OK)
            AlAbrirse("frmNuevaLegalizacion", Sub(f)
                                                  dialogos.Add(f)
                                                  ' Crear with no name raises the message that the
                                                  ' first watcher closes; Cancelar then closes the
                                                  ' dialog.
                                                  CType(f, frmNuevaLegalizacion).btnCrear.PerformClick()
                                                  CType(f, frmNuevaLegalizacion).btnCancelar.PerformClick()
                                              End Sub)
            ' Nuevo returns only once the dialog has closed.
            Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.Nuevo()
        Next
        Assert.That(dialogos.Select(Function(d) d.IsDisposed), Iz.EqualTo({True, True, True}))
        Assert.That(Instancia.ObtenerInstanciaForm(), Iz.Null)
        ' The references are dropped and finalizers run three times, so the closed dialogs are
        ' finalized within this test.
        dialogos.Clear()
        For i = 1 To 3
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next
    End Sub

    <Test>
    Public Sub ComprobacionesDeLosCampos()
        Dim f = Abrir(CrearLegalizacion("CAMPOS"))
        ' The CIF differs from the valid one in its last character.
        f.txtCifNif.Text = "B12345670"
        f.txtDomicilio.Text = ""
        ' This postal code does not match the province, which ErrorProvider2 reports, not
        ' ErrorProvider1.
        f.txtCodigoPostal.Text = "08001"
        f.txtDatosRegistralesIRUS.Text = "123"
        f.txtPresentanteEmail.Text = "juan"
        f.txtPresentanteCodigoPostal.Text = "280"
        f.cboRegistroMercantil.SelectedValue = "08"
        ' Guardar runs the field checks, which set the messages read below.
        f.Guardar(False)

        Assert.That(f.ErrorProvider1.GetError(f.txtCifNif), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FormatoCifIncorrecto)))
        Assert.That(f.ErrorProvider1.GetError(f.txtDomicilio), Iz.EqualTo(Idioma.ObtenerLiteral(IdiomaC.enumLiterales.CampoObligatorio)))
        Assert.That(f.ErrorProvider1.GetError(f.txtDatosRegistralesIRUS), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.IRUSNoTiene13Digitos)))
        Assert.That(f.ErrorProvider1.GetError(f.txtPresentanteEmail), Iz.EqualTo(Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FormatoEmailIncorrecto)))
        Assert.That(f.ErrorProvider1.GetError(f.txtPresentanteCodigoPostal), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CodigoPostalNoTiene5Digitos)))
        Assert.That(f.ErrorProvider2.GetError(f.txtCodigoPostal), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.CodigoPostalNoConcuerdaConProvincia)))
        Assert.That(f.ErrorProvider2.GetError(f.cboRegistroMercantil), Iz.EqualTo(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.RegistroProvinciaDiferentes)))
        ' The unchanged presenter NIF passes, so its error is empty.
        Assert.That(f.ErrorProvider1.GetError(f.txtPresentanteNif), Iz.Empty)
        ' Closing validates the registry again, which would show its message
        f.cboRegistroMercantil.SelectedValue = "28"
        ' The whole text must be the address, not only a part of it.
        f.txtPresentanteEmail.Text = "juan perez@example.com"
        ' Guardar runs the checks again, and the email with a space still fails.
        f.Guardar(False)
        Assert.That(f.ErrorProvider1.GetError(f.txtPresentanteEmail), Iz.EqualTo(Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FormatoEmailIncorrecto)))
    End Sub

    <Test>
    Public Sub BatchOaAbreLaLegalizacionEnLaVentanaPrincipal()
        Dim dir = CrearLegalizacion("BATCH")
        ' BatchAbrir only leaves the folder in BatchAbrirDir; the main window opens it in OnLoad.
        Call New Batch().BatchAbrir(dir)
        Dim mdi = Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal
        ' The window has already loaded, so OnLoad is invoked by reflection to run that step
        ' again.
        GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(mdi, {EventArgs.Empty})
        Assert.That(mlform.Datos.NombreDirectorio, Iz.EqualTo(Path.GetFileName(dir)))
        Assert.That(Instancia.ObtenerInstanciaForm().txtCifNif.Text, Iz.EqualTo("B12345674"))
        ' Once the request is open, BatchAbrirDir is cleared.
        Assert.That(BatchAbrirDir, Iz.Empty)
    End Sub

End Class
