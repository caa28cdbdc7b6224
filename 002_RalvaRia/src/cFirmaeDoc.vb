''' <summary>
''' Firma el eDoc de entrada y los ficheros que lista, y escribe el documento firmado (DPR).
''' </summary>
Friend Class cFirmaeDoc
    Implements IDisposable

    Public Function FirmareDoc(ByVal vProgreso As cProgreso) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
