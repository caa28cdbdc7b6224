Imports System
Imports System.Reflection
Imports System.Resources
Imports System.Web

Module mCore

    ' La función utilizada para cargar en el AppDomain los ensamblados si no se encuentran
    Public Sub InicializaReferenciasEnsamblados()
        ' Registered only once, since each extra handler would run on every failed lookup.
        If _inicializadas = False Then
            ' Se establece la variable para ejecutarse una sola vez
            AddHandler System.AppDomain.CurrentDomain.AssemblyResolve, _
                AddressOf AssemblyResolve
            _inicializadas = True
        End If
    End Sub

    Private _inicializadas As Boolean = False

    ''' <summary>
    ''' Only the four bundled libraries are served from embedded resources; Nothing lets the runtime
    ''' report its usual load failure for any other name.
    ''' </summary>
    Private Function AssemblyResolve(sender As Object, e As ResolveEventArgs) As System.Reflection.Assembly
        ' Obtenemos el nombre del ensamblado y leemos el archivo del recurso establecido previamente
        Dim assName As New AssemblyName(e.Name)
        Select Case assName.Name
            Case "GenCode128"
                Return Assembly.Load(My.Resources.GenCode128)
            Case "CORPMEeFirma"
                Return Assembly.Load(My.Resources.CORPMEeFirma)
            Case "CORPME.SECURITY"
                Return Assembly.Load(My.Resources.CORPME_SECURITY)
            Case "ICSharpCode.SharpZipLib"
                Return Assembly.Load(My.Resources.ICSharpCode_SharpZipLib)
            Case Else
                Return Nothing
        End Select
    End Function


End Module
