Imports System.Globalization
Imports System.Threading

Module MGeneral
  Public Const kgNombreAplicacion As String = "Legalia 2"
  Public Const KUrlRegistradores As String = "https://www.portal-oficial.example"
  Public Const kUrlElrelor As String = "http://www.proveedor-uno.example"
  Public Const kUrlgalroRo As String = "http://www.proveedor-dos.example"

  Public Idioma As IdiomaC
  Public Configuracion As ConfiguracionC = New ConfiguracionC
  Public mlform As Legalizacion = Nothing
  Public Encriptacion As cEncriptacion = Nothing

  Public ModoBatch As Boolean = False
  Public BatchAbrirDir As String = String.Empty
  Public BatchAbrirForm As String = String.Empty
  Public RetornoFormulario As Boolean = False
  Public RetornoFormaDeEnvioDirecto As Boolean = False

  ''' <summary>
  ''' Runs startup in a fixed order and returns True only if every step succeeds; a failing culture
  ''' or configuration step leaves it False and skips the remaining steps, including
  ''' kLegalizacion.Constantes.
  ''' </summary>
  Public Function CargaGlobales() As Boolean
    CargaGlobales = False
    ' Forces TLS 1.2 for later ServicePointManager connections, so it has to run before any web
    ' request is made.
    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12


    If (EstablecerCultura() = False) Then
      Exit Function
    End If

    ' A Spanish IdiomaC is built before Configuracion.Iniciar so a language object exists while
    ' configuration loads; it is replaced only when the configured language differs from es.
    Idioma = New IdiomaC("es")
    If Configuracion.Iniciar = False Then
      Exit Function
    End If

    If (Configuracion.IdiomaConfigurado <> "es") Then
      Idioma = New IdiomaC(Configuracion.IdiomaConfigurado)
    End If

    kLegalizacion.Constantes()
    CargaGlobales = True
  End Function

  ''' <summary>
  ''' Sets both the current culture and the UI culture of the calling thread only, so other threads
  ''' keep their own culture.
  ''' </summary>
  Public Function EstablecerCultura() As Boolean
    Dim aCultura As System.Globalization.CultureInfo
    Try
      aCultura = New System.Globalization.CultureInfo("es-ES")
      aCultura.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
      aCultura.DateTimeFormat.DateSeparator = "/"
      ' With these separators, 1234.5 formatted as N2 reads 1.234,50.
      aCultura.NumberFormat.NumberGroupSeparator = "."
      aCultura.NumberFormat.NumberDecimalSeparator = ","
      System.Threading.Thread.CurrentThread.CurrentCulture = aCultura
      System.Threading.Thread.CurrentThread.CurrentUICulture = aCultura

      EstablecerCultura = True
    Catch ex As Exception
      MessageBox.Show(ex.Message)
      EstablecerCultura = False
    End Try
  End Function

  ''' <summary>
  ''' Diagnostic message that shows the caller's label together with the thread's current culture
  ''' name and short date pattern.
  ''' </summary>
  Public Sub MostrarCultura(ByVal TextoLlamada As String)
    Try
      MessageBox.Show(TextoLlamada & Environment.NewLine & "Cultura: " & Thread.CurrentThread.CurrentCulture.Name & Environment.NewLine _
                      & "ShortDatePattern:" & Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern)
    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try


  End Sub
End Module
