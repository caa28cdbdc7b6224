''' <summary>
''' Represents one code/description entry of a named master list and also looks up entries in that
''' list. The constructor's name selects which list MGeneral.Idioma.ObtenerListaMaestro returns, so
''' Idioma must be loaded before any lookup. Each lookup fetches the list again and scans it in
''' order, returning the first match. The code must match exactly, a description for
''' ObtenerCodigoDeDescripcion matches ignoring case, and ExisteDescripcion needs an exact match. A
''' missing entry gives an empty string or False. Descriptions that Formato.ValorNulo flags return
''' early. CompareTo orders entries by description so lists sort alphabetically.
''' </summary>
Friend Class MaestroCodigoDescripcion
    Implements IComparable

    Dim _Maestro As String
    Dim _codigo, _descripcion As String

    Public Sub New(ByVal NombreMaestro As String)
        _Maestro = NombreMaestro
    End Sub

    Public Property Codigo As String
        Get
            Return _codigo
        End Get
        Set(value As String)
            _codigo = value
        End Set
    End Property


    Public Property Descripcion As String
        Get
            Return _descripcion
        End Get
        Set(value As String)
            _descripcion = value
        End Set
    End Property

    Private Function IComparable_CompareTo(ByVal elOtro As Object) As Integer Implements IComparable.CompareTo
        Dim otroElemento As MaestroCodigoDescripcion = CType(elOtro, MaestroCodigoDescripcion)

        If Me.Descripcion > otroElemento.Descripcion Then
            Return 1
        ElseIf Me.Descripcion < otroElemento.Descripcion Then
            Return -1
        Else
            Return 0
        End If
    End Function

    Public Function ObtenerDescripcion(ByVal Codigo As String) As String
        Dim listaMcidDescr As List(Of MaestroCodigoDescripcion)

        listaMcidDescr = MGeneral.Idioma.ObtenerListaMaestro(_Maestro)

        For Each item As MaestroCodigoDescripcion In listaMcidDescr
            If item.Codigo = Codigo Then
                Return item.Descripcion
            End If
        Next
        Return String.Empty
    End Function

    Public Function ObtenerCodigoDeDescripcion(ByVal Descripcion As String) As String
        Dim listaMcidDescr As List(Of MaestroCodigoDescripcion)

        If RalvaRia.Util.Formato.ValorNulo(Descripcion) Then
            Return String.Empty
        End If

        listaMcidDescr = MGeneral.Idioma.ObtenerListaMaestro(_Maestro)

        For Each item As MaestroCodigoDescripcion In listaMcidDescr
            If item.Descripcion.ToUpper = Descripcion.ToUpper Then
                Return item.Codigo
            End If
        Next
        Return String.Empty
    End Function

    Public Function ExisteCodigo(ByVal Codigo As String) As Boolean
        Dim listaMcidDescr As List(Of MaestroCodigoDescripcion)

        listaMcidDescr = MGeneral.Idioma.ObtenerListaMaestro(_Maestro)

        For Each item As MaestroCodigoDescripcion In listaMcidDescr
            If item.Codigo = Codigo Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function ExisteDescripcion(ByVal Descripcion As String) As Boolean
        Dim listaMcidDescr As List(Of MaestroCodigoDescripcion)
        If RalvaRia.Util.Formato.ValorNulo(Descripcion) Then
            Return False
        End If

        listaMcidDescr = MGeneral.Idioma.ObtenerListaMaestro(_Maestro)
        For Each item As MaestroCodigoDescripcion In listaMcidDescr
            If item.Descripcion = Descripcion Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
