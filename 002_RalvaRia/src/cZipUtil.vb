Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Compresión con SharpZipLib.
''' </summary>
Friend Class cZipUtil
    Implements IDisposable

    Public Enum eCodigoRetorno
        Correcto = 0
        CanceladoPorElUsuario = 1
        Excepcion = 2
    End Enum

    Public Function CreaZip(ByVal ficheros As String(), ByVal pathZip As String, ByVal vProgreso As cProgreso, ByRef caderror As String) As eCodigoRetorno
        Throw New NotImplementedException()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
