''' <summary>
''' Describes one book type by an enumTipoLibro code, a description, a file name and two Boolean
''' flags named after date checks, and sorts by description alone. The properties only store values;
''' nothing in this class reads the flags.
''' </summary>
Class TipoLibro
    Implements IComparable

    Private _codigo As kLegalizacion.enumTipoLibro
    Public Property Codigo() As kLegalizacion.enumTipoLibro
        Get
            Return _codigo
        End Get
        Set(value As kLegalizacion.enumTipoLibro)
            _codigo = value
        End Set
    End Property

    Private _descripcion As String
    Public Property Descripcion() As String
        Get
            Return _descripcion
        End Get
        Set(value As String)
            _descripcion = value
        End Set
    End Property

    Private _nombrefichero As String
    Public Property NombreFichero() As String
        Get
            Return _nombrefichero
        End Get
        Set(value As String)
            _nombrefichero = value
        End Set
    End Property

    Private _ComprobarSolapamientoFechasAperturaYCierre As Boolean
    Public Property ComprobarSolapamientoFechasAperturaYCierre() As Boolean
        Get
            Return _ComprobarSolapamientoFechasAperturaYCierre
        End Get
        Set(value As Boolean)
            _ComprobarSolapamientoFechasAperturaYCierre = value
        End Set
    End Property

    Private _ComprobarFechaApertura As Boolean
    Public Property ComprobarFechaApertura() As Boolean
        Get
            Return _ComprobarFechaApertura
        End Get
        Set(value As Boolean)
            _ComprobarFechaApertura = value
        End Set
    End Property

    ''' <summary>
    ''' Compares Descripcion with VB string operators in ascending order, so Option Compare decides
    ''' letter case; e.g. "Actas" against "Diario" gives -1. Codigo is ignored, so two types with
    ''' the same description compare as equal, and a Nothing description compares like an empty one.
    ''' </summary>
    Private Function IComparable_CompareTo(ByVal elOtro As Object) As Integer Implements System.IComparable.CompareTo

        ' The argument must be a TipoLibro; any other type fails this conversion.
        Dim otro As TipoLibro = elOtro

        'Comparar por orden el campo Descripcion
        If (Me.Descripcion > otro.Descripcion) Then
            Return 1
        ElseIf (Me.Descripcion < otro.Descripcion) Then
            Return -1
        Else
            Return 0
        End If

    End Function

End Class
