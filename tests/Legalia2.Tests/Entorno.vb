' Every test on one STA thread kind: Mono's Windows Forms hangs a later dialog when an earlier test
' created windows from another apartment.
<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' Runs once before every test of the assembly: a fresh, empty UserProfile, then the program's own
''' start-up loading (MGeneral.CargaGlobales), as My.MyApplication does before the main window.
''' </summary>
<SetUpFixture>
Public Class Entorno
    Public Shared Raiz As String

    <OneTimeSetUp>
    Public Sub Iniciar()
        Raiz = Path.Combine(Path.GetTempPath(), "legalia2-tests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Raiz)
        Environment.SetEnvironmentVariable("UserProfile", Raiz)
        Assert.That(MGeneral.CargaGlobales(), Iz.True)
    End Sub

    <OneTimeTearDown>
    Public Sub Terminar()
        Try
            Directory.Delete(Raiz, True)
        Catch
        End Try
    End Sub
End Class
