' Stand-in for Microsoft.Reporting.WinForms (ReportViewer), which no registry here serves and which
' does not run on Mono. It has only the members Legalia 2 and RalvaRia call.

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
    Public Property ReportEmbeddedResource As String
    Public ReadOnly Property DataSources As New List(Of ReportDataSource)
    Private ReadOnly _parametros As New List(Of ReportParameter)

    Public Sub Refresh()
    End Sub

    Public Sub SetParameters(parameters As IEnumerable(Of ReportParameter))
        _parametros.AddRange(parameters)
    End Sub

    Public Function Render(format As String, deviceInfo As String, ByRef mimeType As String, ByRef encoding As String,
                           ByRef fileNameExtension As String, ByRef streams As String(), ByRef warnings As Warning()) As Byte()
        Throw New NotImplementedException()
    End Function
End Class
