Imports Microsoft.Reporting.WinForms

''' <summary>
''' Genera el acuse de entrada (rptAcuseEntrada.rdlc) en PDF.
''' </summary>
Friend Class ReportePreviewService

    Public Function GenerarReporteAcuseEntrada(ByRef mensajeError As String) As Boolean
        Throw New NotImplementedException()
    End Function

End Class
