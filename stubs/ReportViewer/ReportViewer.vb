' Stand-in for Microsoft.Reporting.WinForms (ReportViewer), which no registry here serves and which
' does not run on Mono. It has only the members Legalia 2 and RalvaRia call. Render("PDF") lays out
' the embedded .rdlc as plain text lines (InformeRdlc.vb) and writes them as a PDF (EscritorPdf.vb).
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>Holds a local report; never shown on a form.</summary>
Public Class ReportViewer
    Public Property Visible As Boolean
    Public ReadOnly Property LocalReport As New LocalReport

    Public Sub Reset()
        _LocalReport = New LocalReport
    End Sub

    Public Sub Refresh()
    End Sub
End Class

Public Class ReportParameter
    Public Sub New(name As String, value As String)
        Me.Name = name
        Me.Value = value
    End Sub
    Public ReadOnly Property Name As String
    Public ReadOnly Property Value As String
End Class

Public Class ReportDataSource
    Public Sub New(name As String, value As Object)
        Me.Name = name
        Me.Value = value
    End Sub
    Public ReadOnly Property Name As String
    Public ReadOnly Property Value As Object
End Class

Public Class Warning
    Public Property Message As String
End Class

Public Class LocalReport
    Private _reportEmbeddedResource As String
    ' Ensamblado que nombró el recurso: de él se lee el .rdlc.
    Private _ensamblado As Assembly

    Public Property ReportEmbeddedResource As String
        Get
            Return _reportEmbeddedResource
        End Get
        <MethodImpl(MethodImplOptions.NoInlining)>
        Set(value As String)
            _reportEmbeddedResource = value
            _ensamblado = Assembly.GetCallingAssembly()
        End Set
    End Property

    Public ReadOnly Property DataSources As New List(Of ReportDataSource)
    Private ReadOnly _parametros As New List(Of ReportParameter)

    Public Sub Refresh()
    End Sub

    Public Sub SetParameters(parameters As IEnumerable(Of ReportParameter))
        _parametros.AddRange(parameters)
    End Sub

    ''' <summary>
    ''' Only "PDF" is supported. Fails when the embedded report definition cannot be found.
    ''' </summary>
    Public Function Render(format As String, deviceInfo As String, ByRef mimeType As String, ByRef encoding As String,
                           ByRef fileNameExtension As String, ByRef streams As String(), ByRef warnings As Warning()) As Byte()
        If Not String.Equals(format, "PDF", StringComparison.OrdinalIgnoreCase) Then
            Throw New NotSupportedException("Formato de informe no soportado: " & format)
        End If

        Dim flujo As IO.Stream = Nothing
        If _ensamblado IsNot Nothing AndAlso Not String.IsNullOrEmpty(_reportEmbeddedResource) Then
            flujo = _ensamblado.GetManifestResourceStream(_reportEmbeddedResource)
        End If
        If flujo Is Nothing Then
            Throw New InvalidOperationException("No se ha especificado la definición del informe '" & _reportEmbeddedResource & "'.")
        End If
        Dim definicion As XDocument
        Using flujo
            definicion = XDocument.Load(flujo)
        End Using

        Dim bytes As Byte() = New InformeRdlc(definicion, _parametros, DataSources).GenerarPdf()
        mimeType = "application/pdf"
        encoding = String.Empty
        fileNameExtension = "pdf"
        streams = New String() {}
        warnings = New Warning() {}
        Return bytes
    End Function
End Class
