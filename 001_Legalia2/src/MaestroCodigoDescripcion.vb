''' <summary>
''' Represents one code and description pair of a named catalog whose rows come from the global
''' Idioma object. The constructor stores the catalog name, and each lookup fetches that catalog
''' again and scans it linearly. Instances sort by Descripcion through IComparable. Lookups by
''' description ignore case, while ExisteDescripcion matches exactly, and input flagged by
''' Util.Formato.ValorNulo yields an empty string or False.
''' </summary>
Public Class MaestroCodigoDescripcion
  Implements IComparable
#Region "ATRIBUTOS"
  Private _Maestro As String
  Private _codigo As String
  Private _descripcion As String
#End Region

#Region "CONSTRUCTOR"
  Public Sub New(ByVal NombreMaestro As String)
    _Maestro = NombreMaestro
  End Sub

#End Region

#Region "PROPIEDADES"
  Public Property Codigo() As String
    Get
      Return _codigo
    End Get
    Set(ByVal Value As String)
      _codigo = Value
    End Set
  End Property

  Public Property Descripcion() As String
    Get
      Return _descripcion
    End Get
    Set(ByVal Value As String)
      _descripcion = Value
    End Set
  End Property

#End Region

#Region "METODOS PUBLICOS"
  Function compareTo(ByVal elOtro As Object) As Integer Implements System.IComparable.CompareTo
    Dim objetoComparar As MaestroCodigoDescripcion
    ' The argument is assigned without a type check, so it must be a MaestroCodigoDescripcion;
    ' ordering uses Visual Basic string comparison of Descripcion.
    objetoComparar = elOtro

    If Descripcion > objetoComparar.Descripcion Then
      Return 1
    ElseIf Descripcion < objetoComparar.Descripcion Then
      Return -1
    Else
      Return 0
    End If

  End Function

  Public Function ObtenerDescripcion(ByVal Codigo As String) As String
    Dim elemento As MaestroCodigoDescripcion
    Dim elMaestro As List(Of MaestroCodigoDescripcion)
    ' Each call reloads the named catalog; an unknown code returns an empty string.
    elMaestro = Idioma.ObtenerListaMaestro(_Maestro)

    For Each elemento In elMaestro
      If (elemento.Codigo = Codigo) Then
        Return elemento.Descripcion
      End If
    Next

    Return String.Empty

  End Function

  Public Function ObtenerCodigoDeDescripcion(ByVal Descripcion As String) As String
    Dim elemento As MaestroCodigoDescripcion
    Dim elMaestro As List(Of MaestroCodigoDescripcion)
    ' Flagged input returns an empty string before the catalog is loaded; otherwise the first
    ' case-insensitive match wins.
    If (Util.Formato.ValorNulo(Descripcion)) Then
      ObtenerCodigoDeDescripcion = String.Empty
      Return String.Empty
    End If

    elMaestro = Idioma.ObtenerListaMaestro(_Maestro)
    For Each elemento In elMaestro
      If (elemento.Descripcion.ToUpper = Descripcion.ToUpper) Then
        Return elemento.Codigo
      End If
    Next

    Return String.Empty

  End Function

  ''' <summary>
  ''' Codes are compared exactly, case included.
  ''' </summary>
  Public Function ExisteCodigo(ByVal Codigo As String) As Boolean
    Dim elemento As MaestroCodigoDescripcion
    Dim elMaestro As List(Of MaestroCodigoDescripcion)


    elMaestro = Idioma.ObtenerListaMaestro(_Maestro)

    For Each elemento In elMaestro
      If (elemento.Codigo = Codigo) Then
        Return True
      End If
    Next

    Return False

  End Function

  Public Function ExisteDescripcion(ByVal Descripcion As String) As Boolean
    Dim elemento As MaestroCodigoDescripcion
    Dim elMaestro As List(Of MaestroCodigoDescripcion)
    If (Util.Formato.ValorNulo(Descripcion)) Then
      ExisteDescripcion = False
      Return False
    End If

    elMaestro = Idioma.ObtenerListaMaestro(_Maestro)
    For Each elemento In elMaestro
      ' Case-sensitive, unlike ObtenerCodigoDeDescripcion; no match returns the default False.
      If (elemento.Descripcion = Descripcion) Then
        Return True
      End If
    Next

  End Function

#End Region
End Class
