' Holds application-wide constants and the shared global state that other code reads through this
' module: the language, the configuration, the current procedure and a form return flag.
' CargaGlobales must run first. It registers assembly resolution, creates the language object for
' "es", then a new procedure and configuration object, and reports whether the configuration
' loaded. EstablecerCultura switches the current thread to a customised Spanish culture.
Imports System.Web
Module MGeneral
    Public Const kgNombreAplicacion As String = "CORPMEeEF"

    Public Const KUrlRegistradores As String = "http://www.registry.example"
    Public Const kMilisegundosDuracionToolTip As Integer = 30000
    Public Const kExtensionZip As String = "Zip"


    ''' <summary>
    ''' Structure held by value in the module, so forms write its Retorno field directly. The
    ''' certificate form sets it False on load and True on accept, and callers read it after the
    ''' form closes.
    ''' </summary>
    Public RetornoFormulario As sRetornoFormularios
    Public Idioma As cIdioma
    Public Configuracion As cConfiguracion
    Public Tramite As cTramite

    Public Function CargaGlobales(ByRef caderror As String) As Boolean
        Dim RC As Boolean = False

        ' Runs before the objects below are created, so the embedded assemblies can already be
        ' resolved when their types are first needed.
        mCore.InicializaReferenciasEnsamblados()

        Idioma = New cIdioma("es")
        Tramite = New cTramite
        Configuracion = New cConfiguracion

        ' The ByRef caderror lets the configuration load pass back its error text. The result
        ' reflects only that load.
        If Not Configuracion.CargaConfiguracion(caderror) Then
            RC = False
        Else
            RC = True
        End If

        Return RC


    End Function
    Public Structure sRetornoFormularios
        Dim Retorno As Boolean
    End Structure

    Public Function NO_UTILIZADA_EstablecerCultura() As Boolean
        Try
            ' replace "es-es" with your target locale 
            Dim culturaEs As System.Globalization.CultureInfo
            culturaEs = New System.Globalization.CultureInfo("es-ES")
            ' change the fmt we need for Date 
            culturaEs.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            culturaEs.DateTimeFormat.DateSeparator = "/"
            culturaEs.NumberFormat.NumberGroupSeparator = "."
            culturaEs.NumberFormat.NumberDecimalSeparator = ","
            System.Threading.Thread.CurrentThread.CurrentCulture = culturaEs
            System.Threading.Thread.CurrentThread.CurrentUICulture = culturaEs
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function EstablecerCultura() As Boolean
        Try
            ' replace "es-es" with your target locale 
            Dim culturaEs As System.Globalization.CultureInfo
            culturaEs = New System.Globalization.CultureInfo("es-ES")
            ' change the fmt we need for Date 
            culturaEs.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            culturaEs.DateTimeFormat.DateSeparator = "/"
            culturaEs.NumberFormat.NumberGroupSeparator = "."
            culturaEs.NumberFormat.NumberDecimalSeparator = ","
            System.Threading.Thread.CurrentThread.CurrentCulture = culturaEs
            System.Threading.Thread.CurrentThread.CurrentUICulture = culturaEs
            Return True
        Catch ex As Exception
            ' Any failure, such as an unknown culture name, is shown in a message box and reported
            ' as False rather than thrown.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    Public Sub MostrarCultura(ByVal TextoLlamada As String)

    End Sub


End Module
