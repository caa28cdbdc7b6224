Public Class frmConfiguracion
    Inherits frmBase

    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
