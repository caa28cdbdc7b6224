Imports System.Threading

''' <summary>
''' The settings form (frmConfiguracion). Every test puts back the settings it changes, since the
''' other tests use the configuration loaded once for the run.
''' </summary>
<Apartment(ApartmentState.STA)>
Public Class ConfiguracionTests

    ''' <summary>
    ''' Snapshot of the shared configuration, taken before each test and keyed by property, so
    ''' TearDown can write each value back.
    ''' </summary>
    Private _copia As New Dictionary(Of Reflection.PropertyInfo, Object)
    ''' <summary>
    ''' The ModoBatch value from before the test, restored in TearDown.
    ''' </summary>
    Private _modoBatch As Boolean

    <SetUp>
    Public Sub GuardarCopia()
        For Each p In GetType(ConfiguracionC).GetProperties()
            ' Only properties with both a getter and a setter can be restored, so the others are
            ' not copied.
            If p.CanRead AndAlso p.CanWrite Then _copia(p) = p.GetValue(MGeneral.Configuracion)
        Next
        ' Los mensajes van a la consola
        _modoBatch = MGeneral.ModoBatch
        MGeneral.ModoBatch = True
    End Sub

    <TearDown>
    Public Sub RestaurarCopia()
        For Each p In _copia.Keys
            p.SetValue(MGeneral.Configuracion, _copia(p))
        Next
        ' The restored values are saved to the file as well, undoing what a successful Aceptar
        ' wrote there.
        MGeneral.Configuracion.GuardaConfiguracion()
        MGeneral.ModoBatch = _modoBatch
    End Sub

    ''' <summary>
    ''' The form is shown modeless, so a test can fill its controls and call Aceptar directly.
    ''' </summary>
    Private Function AbrirFormulario() As frmConfiguracion
        Dim frm As New frmConfiguracion
        frm.Show()
        Return frm
    End Function

    <Test>
    Public Sub AceptarGuardaLaConfiguracionYLaNuevaLegalizacionTomaLosValoresPorDefecto()
        Dim nuevodirectorio = Path.Combine(Entorno.Raiz, "OtrosDatos")
        ' The folder is created first; the second test shows that Aceptar rejects a path that does
        ' not exist.
        Directory.CreateDirectory(nuevodirectorio)
        Using frm = AbrirFormulario()
            Assert.That(frm.txtPathDatos.Text, Iz.EqualTo(MGeneral.Configuracion.PathDatos))
            frm.txtPathDatos.Text = nuevodirectorio
            frm.cboRegistro.SelectedValue = "28"
            frm.cboProvincia.SelectedValue = "28"
            frm.txtPresentanteNombre.Text = "JUAN"
            frm.txtPresentanteNif.Text = "12345678Z"
            frm.cboPresentanteProvincia.SelectedValue = "28"
            frm.cboPresentanteCiudad.Text = "Madrid"
            frm.txtPresentanteCodigoPostal.Text = "28001"
            ' The value is entered with a decimal comma; the assertion below expects it stored as
            ' 1.5.
            frm.txtFactorResolucionX.Text = "1,5"
            Assert.That(frm.Aceptar(), Iz.True)
        End Using

        Dim xml As New Xml.XmlDocument
        ' The settings file sits under the UserProfile that Entorno points at Raiz.
        xml.Load(Path.Combine(Entorno.Raiz, ".Legalia2", "ConfLegalia2.xml"))
        ' SelectSingleNode returns Nothing for a missing path, so a missing node makes this lambda
        ' throw rather than fail an assertion.
        Dim nodo = Function(ruta As String) xml.SelectSingleNode("/Configuracion/Legalia2/" & ruta).InnerText
        Assert.That(nodo("PathDatos"), Iz.EqualTo(nuevodirectorio))
        Assert.That(nodo("ValorDefectoCodigoRegistro"), Iz.EqualTo("28"))
        Assert.That(nodo("ValoresDefectoPresentante/Nif"), Iz.EqualTo("12345678Z"))
        Assert.That(nodo("ValoresDefectoPresentante/Ciudad"), Iz.EqualTo("Madrid"))
        Assert.That(MGeneral.Configuracion.FactorResolucionX, Iz.EqualTo(1.5F))

        ' Nuevo crea la legalización en el directorio de datos nuevo, con los valores por defecto
        Using frmNueva As New frmNuevaLegalizacion
            frmNueva.txtNombreLega.Text = "CONFIGURACION1"
            frmNueva.txtDescripcionLega.Text = "Valores por defecto"
            ' btnCrear_Click is not public, so it is invoked by reflection with no sender.
            GetType(frmNuevaLegalizacion).GetMethod("btnCrear_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(frmNueva, New Object() {Nothing, EventArgs.Empty})
        End Using
        ' Creating the request opened a request form; it is disposed and released so that it does
        ' not stay open for other tests.
        If Instancia.ObtenerInstanciaForm() IsNot Nothing Then
            Instancia.ObtenerInstanciaForm().Dispose()
            Instancia.CerrarInstanciaForm()
        End If
        Dim datos = File.ReadAllLines(Path.Combine(nuevodirectorio, "CONFIGURACION1", "DATOS.TXT"), Text.Encoding.GetEncoding("ISO-8859-1"))
        ' The new request's DATOS.TXT takes its registry, province and presenter lines from the
        ' defaults just saved.
        Assert.That(datos, Does.Contain("100MADRID").And.Contain("10928").And.Contain("11228"))
        Assert.That(datos, Does.Contain("301JUAN").And.Contain("30412345678Z").And.Contain("306Madrid").And.Contain("30728001"))
    End Sub

    <Test>
    Public Sub AceptarRechazaUnFactorFueraDeRangoYUnDirectorioQueNoExiste()
        Dim fichero = Path.Combine(Entorno.Raiz, ".Legalia2", "ConfLegalia2.xml")
        ' The file's text before the test proves that neither rejected Aceptar wrote anything.
        Dim antes = File.ReadAllText(fichero)
        Using frm = AbrirFormulario()
            frm.txtFactorResolucionY.Text = "2"
            Assert.That(frm.Aceptar(), Iz.False)
            ' The factor is cleared, so that the second Aceptar fails only on the path.
            frm.txtFactorResolucionY.Text = String.Empty
            frm.txtPathDatos.Text = Path.Combine(Entorno.Raiz, "NoExiste")
            Assert.That(frm.Aceptar(), Iz.False)
        End Using
        Assert.That(File.ReadAllText(fichero), Iz.EqualTo(antes))
        ' Aceptar does not create the missing folder.
        Assert.That(Directory.Exists(Path.Combine(Entorno.Raiz, "NoExiste")), Iz.False)
    End Sub
End Class
