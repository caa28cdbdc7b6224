#Region "IMPORTACIONES"
Imports System.Collections.Generic
Imports System.Security.Cryptography
#End Region

#Region "MODULO"

''' <summary>
''' Each instance is either a catalog row or a lookup object; the lookup methods copy the matching
''' row's description and IV flag into that object, but Codigo is not copied.
''' </summary>
Public Class MaestroModoEncriptacion
  ''' <summary>
  ''' ECB, reported by ModoPorDefecto, is the one listed mode that uses no initialization vector.
  ''' </summary>
  Private Const kModoPorDefecto As CipherMode = CipherMode.ECB

  ''' <summary>
  ''' Codigo is a CipherMode; 0, which no CipherMode uses, means none was found.
  ''' </summary>
  Public Enum eModoEncriptacion
    No_ha_podido_identificarse_ninguno = 0
  End Enum

  Private _codigo As CipherMode
  Private _descripcion As String
  Private _UsaVectorDeInicializacion As Boolean
#Region "PROPIEDADES"
  Public Property Codigo() As Security.Cryptography.CipherMode
    Get
      Return _codigo
    End Get
    Set(ByVal Value As Security.Cryptography.CipherMode)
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

  Public ReadOnly Property ModoPorDefecto() As Security.Cryptography.CipherMode
    Get
      Return kModoPorDefecto
    End Get
  End Property

  ''' <summary>
  ''' True for CBC and CFB and False for ECB, as set in ObtenerListaMaestro.
  ''' </summary>
  Public Property UsaVectorDeInicializacion() As Boolean
    Get
      Return _UsaVectorDeInicializacion
    End Get
    Set(ByVal Value As Boolean)
      _UsaVectorDeInicializacion = Value
    End Set
  End Property
#End Region

#Region "METODOS PUBLICOS"
  ''' <summary>
  ''' Searches by CipherMode; CTS and OFB are not listed, so they return an empty string and load
  ''' nothing.
  ''' </summary>
  Public Function ObtenerDescripcion(ByVal Codigo As CipherMode) As String
    Dim elemento As MaestroModoEncriptacion
    Dim elMaestro As List(Of MaestroModoEncriptacion)
    elMaestro = ObtenerListaMaestro()

    For Each elemento In elMaestro
      If (elemento.Codigo = Codigo) Then
        CargarDatosMaestros(elemento)
        Return elemento.Descripcion
      End If
    Next

    Return String.Empty

  End Function

  Public Function ObtenerCodigoDeDescripcion(ByVal Descripcion As String) As CipherMode
    Dim elemento As MaestroModoEncriptacion
    Dim elMaestro As List(Of MaestroModoEncriptacion)
    ' Flagged input returns 0; otherwise matching ignores case, so cbc gives CipherMode.CBC, and
    ' no match falls through to 0.
    If (Util.Formato.ValorNulo(Descripcion)) Then
      ObtenerCodigoDeDescripcion = 0
      Return 0
    End If

    elMaestro = ObtenerListaMaestro()
    For Each elemento In elMaestro
      If (elemento.Descripcion.ToUpper = Descripcion.ToUpper) Then
        CargarDatosMaestros(elemento)
        Return elemento.Codigo
      End If
    Next

  End Function

  ''' <summary>
  ''' Only CBC, CFB and ECB return True.
  ''' </summary>
  Public Function ExisteCodigo(ByVal Codigo As CipherMode) As Boolean
    Dim elemento As MaestroModoEncriptacion
    Dim elMaestro As List(Of MaestroModoEncriptacion)
    elMaestro = ObtenerListaMaestro()

    For Each elemento In elMaestro
      If (elemento.Codigo = Codigo) Then
        Return True
      End If
    Next

    Return False

  End Function

  Public Function ExisteDescripcion(ByVal Descripcion As String) As Boolean
    Dim elemento As MaestroModoEncriptacion
    Dim elMaestro As List(Of MaestroModoEncriptacion)
    If (Util.Formato.ValorNulo(Descripcion)) Then
      ExisteDescripcion = False
      Return False
    End If

    elMaestro = ObtenerListaMaestro()
    For Each elemento In elMaestro
      ' Case-sensitive match; no match returns the default False.
      If (elemento.Descripcion = Descripcion) Then
        Return True
      End If
    Next
  End Function

  ''' <summary>
  ''' Builds a new list on every call, in the order CBC, CFB, ECB.
  ''' </summary>
  Public Function ObtenerListaMaestro() As List(Of MaestroModoEncriptacion)
    Dim elMaestro As New List(Of MaestroModoEncriptacion)
    Try
      Dim ItemMaestro As MaestroModoEncriptacion

      ItemMaestro = New MaestroModoEncriptacion
      ItemMaestro.Codigo = CipherMode.CBC
      ItemMaestro.Descripcion = "CBC"
      ItemMaestro.UsaVectorDeInicializacion = True
      elMaestro.Add(ItemMaestro)

      ItemMaestro = New MaestroModoEncriptacion
      ItemMaestro.Codigo = CipherMode.CFB
      ItemMaestro.Descripcion = "CFB"
      ItemMaestro.UsaVectorDeInicializacion = True
      elMaestro.Add(ItemMaestro)

      ItemMaestro = New MaestroModoEncriptacion
      ItemMaestro.Codigo = CipherMode.ECB
      ItemMaestro.Descripcion = "ECB"
      ItemMaestro.UsaVectorDeInicializacion = False
      elMaestro.Add(ItemMaestro)
    Catch ex As Exception
      Return Nothing
    End Try
    Return elMaestro

  End Function

#End Region

#Region "METODOS PRIVADOS"
  ''' <summary>
  ''' Runs only after a match, so the description and IV flag change only when a lookup succeeds.
  ''' </summary>
  Private Sub CargarDatosMaestros(ByVal elemento As MaestroModoEncriptacion)

    _descripcion = elemento.Descripcion
    _UsaVectorDeInicializacion = elemento.UsaVectorDeInicializacion

  End Sub

#End Region

End Class
#End Region
