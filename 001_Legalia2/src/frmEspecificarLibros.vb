Public Class frmEspecificarLibros
    Inherits frmBase

    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
