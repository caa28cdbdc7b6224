''' <summary>
''' Describes one file format by an enumExtensionFichero code, a description, an extension and an
''' encryption flag, and gives a sort order of flag first, then description. The four properties
''' only store values and check nothing.
''' </summary>
Class FormatoFichero
    Implements IComparable

    Private _codigo As Legalia2.kLegalizacion.enumExtensionFichero
    Property Codigo() As Legalia2.kLegalizacion.enumExtensionFichero
        Get
            Return _codigo
        End Get
        Set(value As Legalia2.kLegalizacion.enumExtensionFichero)
            _codigo = value
        End Set
    End Property

    Private _descripcion As String
    Property Descripcion() As String
        Get
            Return _descripcion
        End Get
        Set(value As String)
            _descripcion = value
        End Set
    End Property

    Private _extension As String
    Property Extension() As String
        Get
            Return _extension
        End Get
        Set(value As String)
            _extension = value
        End Set
    End Property

    Private _esdeencriptacion As Boolean
    Property EsDeEncriptacion() As Boolean
        Get
            Return _esdeencriptacion
        End Get
        Set(value As Boolean)
            _esdeencriptacion = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a key from the flag's text plus Descripcion and compares keys with VB string
    ''' operators, so Option Compare decides letter case. Example: (False, "PDF") against (True,
    ''' "ABC") compares "FalsePDF" with "TrueABC"; F comes before T, so the result is -1. Codigo and
    ''' Extension play no part.
    ''' </summary>
    Private Function IComparable_CompareTo(ByVal elOtro As Object) As Integer Implements System.IComparable.CompareTo

        ' The argument must be a FormatoFichero; any other type fails this conversion.
        Dim otro As FormatoFichero = elOtro

        'Comparar por orden el campo Descripcion
        If (Me.EsDeEncriptacion.ToString & Me.Descripcion > otro.EsDeEncriptacion.ToString & otro.Descripcion) Then
            Return 1
        ElseIf (Me.EsDeEncriptacion.ToString & Me.Descripcion < otro.EsDeEncriptacion.ToString & otro.Descripcion) Then
            Return -1
        Else
            Return 0
        End If

    End Function

End Class
