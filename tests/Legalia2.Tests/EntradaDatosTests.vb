Imports System.Threading

''' <summary>
''' The request form (frmEntradaDatos): open, fill, save, close and the field checks, through the
''' dialogs that lead to it (jobs J1-J9 of JOBS.md §5).
''' </summary>
<Apartment(ApartmentState.STA)>
Public Class EntradaDatosTests

    Private Const kDatos As String = "100MADRID" & vbCrLf & "10115022024" & vbCrLf & "102EMPRESA EJEMPLO SL" & vbCrLf &
        "105B12345674" & vbCrLf & "106CALLE MAYOR 1" & vbCrLf & "107Madrid" & vbCrLf & "10828001" & vbCrLf & "10928" & vbCrLf &
        "111910000000" & vbCrLf & "11228" & vbCrLf & "20112345" & vbCrLf & "204123" & vbCrLf & "206M-123456" & vbCrLf &
        "301JUAN" & vbCrLf & "302PEREZ" & vbCrLf & "30412345678Z" & vbCrLf & "311juan@example.com" & vbCrLf &
        "5011" & vbCrLf & "00101Libro Diario 2023" & vbCrLf & "001021" & vbCrLf & "0010301012023" & vbCrLf & "0010431122023" & vbCrLf

    ''' <summary>
    ''' A minimal valid request (JOBS.md §4.4) under PathDatos; extra lines go to the end of DESC.TXT.
    ''' </summary>
    Private Function CrearLegalizacion(ByVal Nombre As String, Optional ByVal Datos As String = kDatos, Optional ByVal DescExtra As String = "") As String
        Dim dir As String = Configuracion.PathDatos & "\" & Nombre & Guid.NewGuid.ToString("N").Substring(0, 6)
        Directory.CreateDirectory(dir)
        File.WriteAllText(dir & "\DATOS.TXT", Datos)
        File.WriteAllText(dir & "\NOMBRES.TXT", "DIARIO_001.PDF" & vbCrLf)
        File.WriteAllText(dir & "\DESC.TXT", "Cuentas anuales 2023" & vbCrLf & "Formato=2" & vbCrLf & "Ejercicio=2023" & vbCrLf & DescExtra)
        File.WriteAllText(dir & "\DIARIO_001.PDF", "%PDF-1.4")
        Return dir
    End Function

    Private Function Abrir(ByVal dir As String) As frmEntradaDatos
        Dim f As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
        f.Show()
        f.Abrir(dir)
        Return f
    End Function

    <TearDown>
    Public Sub Cerrar()
        Dim f As frmEntradaDatos = Instancia.ObtenerInstanciaForm()
        If f IsNot Nothing Then f.CerrarForzando()
        MGeneral.ModoBatch = False
    End Sub

    <Test>
    Public Sub J2_AbrirMuestraTodosLosCamposYQuedaSinCambios()
        Dim f = Abrir(CrearLegalizacion("ABRIR"))
        Assert.That(mlform, Iz.Not.Null)
        Assert.That(mlform.Modo, Iz.EqualTo(Legalizacion.enumModo.Normal))
        Assert.That(f.cboRegistroMercantil.Text, Iz.EqualTo("MADRID"))
        Assert.That(f.cboTipoPersona.SelectedValue, Iz.EqualTo("J"))
        Assert.That(f.txtDenominacion.Text, Iz.EqualTo("EMPRESA EJEMPLO SL"))
        Assert.That(f.txtCifNif.Text, Iz.EqualTo("B12345674"))
        Assert.That(f.cboProvincia.Text, Iz.EqualTo("MADRID"))
        Assert.That(f.cboMunicipio.Text, Iz.EqualTo("Madrid"))
        Assert.That(f.cboMunicipio.Items.Contains("Madrid"), Iz.True)
        Assert.That(f.txtFechaSolicitud.Text, Iz.EqualTo("15022024"))
        Assert.That(f.txtDatosRegistralesHoja.Text, Iz.EqualTo("M-123456"))
        Assert.That(f.txtPresentanteNif.Text, Iz.EqualTo("12345678Z"))
        Assert.That(f.txtPresentanteEmail.Text, Iz.EqualTo("juan@example.com"))
        Assert.That(f.PendienteGuardar, Iz.False)
        Assert.That(Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.Text, Does.Contain(mlform.Datos.NombreDirectorio))
        Assert.That(Global.Legalia2.My.MyProject.Forms.frmMDIPrincipal.SubItemComprobarReglas.Enabled, Iz.True)
    End Sub

End Class
