#Region "IMPORTACIONES"
Imports System.Collections.Generic
Imports System.Security.Cryptography
#End Region

#Region "MODULO"

''' <summary>
''' Each instance is either a catalog row built by ObtenerListaMaestro or a lookup object; the
''' lookup methods copy the matching row's description and sizes into that object's own fields, but
''' Codigo itself is not copied.
''' </summary>
Public Class MaestroAlgoritmoEncriptacion
  Private Const kAlgoritmoPorDefecto As eAlgoritmoEncriptacion = eAlgoritmoEncriptacion.Aes128

  ''' <summary>
  ''' Sizes are in bytes: the key is 16, 24 or 32 for AES and 24 for 3DES, and the IV is 16 for AES
  ''' and 8 for DES. The / divisions come out whole, so the Integer constants hold exactly these
  ''' values.
  ''' </summary>
  Private Const kTamanioKeyAES128 As Integer = 128 / 8
  Private Const kTamanioKeyAES192 As Integer = 192 / 8
  Private Const kTamanioKeyAES256 As Integer = 256 / 8
  Private Const kTamanioKeyTripleDES As Integer = 192 / 8

  Private Const kTamanioIvAES As Integer = 128 / 8
  Private Const kTamanioIvDES As Integer = 64 / 8

  ''' <summary>
  ''' Minimum key lengths in bytes are 6 for AES-128, and half the full key size for the others: 12
  ''' for AES-192, 16 for AES-256 and 12 for 3DES.
  ''' </summary>
  Private Const kTamanioMinimoKeyAES128 As Integer = 48 / 8
  Private Const kTamanioMinimoKeyAES192 As Integer = 96 / 8
  Private Const kTamanioMinimoKeyAES256 As Integer = 128 / 8
  Private Const kTamanioMinimoKeyTripleDES As Integer = 96 / 8

#Region "ENUMERADOS"
  ''' <summary>
  ''' Zero marks a failed lookup; ObtenerCodigoDeDescripcion returns it for flagged input or for an
  ''' unknown description.
  ''' </summary>
  Public Enum eAlgoritmoEncriptacion
    No_ha_podido_identificarse_ninguno = 0
    Aes128 = 1
    Aes192 = 2
    Aes256 = 3
    TripleDES = 4
  End Enum
#End Region
#Region "ATRIBUTOS"
  Private _codigo As eAlgoritmoEncriptacion
  Private _descripcion As String
  Private _TamanioKey As Integer
  Private _TamanioIv As Integer
  Private _TamanioMinimoKey As Integer
#End Region
#Region "PROPIEDADES"
  Public Property Codigo() As eAlgoritmoEncriptacion
    Get
      Return _codigo
    End Get
    Set(ByVal Value As eAlgoritmoEncriptacion)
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

  Public Property TamanioKey() As Integer
    Get
      Return _TamanioKey
    End Get
    Set(ByVal Value As Integer)
      _TamanioKey = Value
    End Set
  End Property

  Public Property TamanioIv() As Integer
    Get
      Return _TamanioIv
    End Get
    Set(ByVal Value As Integer)
      _TamanioIv = Value
    End Set
  End Property

  Public Property TamanioMinimoKey() As Integer
    Get
      Return _TamanioMinimoKey
    End Get
    Set(ByVal Value As Integer)
      _TamanioMinimoKey = Value
    End Set
  End Property

  Public ReadOnly Property AlgoritmoPorDefecto() As eAlgoritmoEncriptacion
    Get
      Return kAlgoritmoPorDefecto
    End Get
  End Property

#End Region

#Region "METODOS PUBLICOS"
  ''' <summary>
  ''' Linear search over a freshly built catalog; on a match it also loads this instance's
  ''' description and sizes, while an unknown code returns an empty string and leaves them
  ''' untouched.
  ''' </summary>
  Public Function ObtenerDescripcion(ByVal Codigo As eAlgoritmoEncriptacion) As String
    Dim elemento As MaestroAlgoritmoEncriptacion
    Dim elMaestro As List(Of MaestroAlgoritmoEncriptacion)
    elMaestro = ObtenerListaMaestro()

    For Each elemento In elMaestro
      If (elemento.Codigo = Codigo) Then
        CargarDatosMaestros(elemento)
        Return elemento.Descripcion
      End If
    Next

    Return String.Empty

  End Function

  Public Function ObtenerCodigoDeDescripcion(ByVal Descripcion As String) As eAlgoritmoEncriptacion
    Dim elemento As MaestroAlgoritmoEncriptacion
    Dim elMaestro As List(Of MaestroAlgoritmoEncriptacion)
    ' Input flagged by Util.Formato.ValorNulo returns 0 at once; other input is matched
    ' case-insensitively, so aes256 gives Aes256, and no match falls through to the default 0.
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
  ''' Checks only the enum value against the catalog, so 0 and any number outside 1 to 4 return
  ''' False.
  ''' </summary>
  Public Function ExisteCodigo(ByVal Codigo As eAlgoritmoEncriptacion) As Boolean
    Dim elemento As MaestroAlgoritmoEncriptacion
    Dim elMaestro As List(Of MaestroAlgoritmoEncriptacion)
    elMaestro = ObtenerListaMaestro()

    For Each elemento In elMaestro
      If (elemento.Codigo = Codigo) Then
        Return True
      End If
    Next

    Return False

  End Function

  ''' <summary>
  ''' Unlike the lookup, this comparison is case-sensitive, so AES128 exists but aes128 does not; no
  ''' match reaches the end and returns the default False.
  ''' </summary>
  Public Function ExisteDescripcion(ByVal Descripcion As String) As Boolean
    Dim elemento As MaestroAlgoritmoEncriptacion
    Dim elMaestro As List(Of MaestroAlgoritmoEncriptacion)
    If (Util.Formato.ValorNulo(Descripcion)) Then
      ExisteDescripcion = False
      Return False
    End If

    elMaestro = ObtenerListaMaestro()
    For Each elemento In elMaestro
      If (elemento.Descripcion = Descripcion) Then
        Return True
      End If
    Next
  End Function

  ''' <summary>
  ''' Builds a new list on every call, in the order AES128, AES192, AES256, 3DES, so changes a
  ''' caller makes to it do not reach later calls.
  ''' </summary>
  Public Function ObtenerListaMaestro() As List(Of MaestroAlgoritmoEncriptacion)
    Dim elMaestro As New List(Of MaestroAlgoritmoEncriptacion)
    Try
      Dim ItemMaestro As MaestroAlgoritmoEncriptacion

      ItemMaestro = New MaestroAlgoritmoEncriptacion
      ItemMaestro.Codigo = eAlgoritmoEncriptacion.Aes128
      ItemMaestro.Descripcion = "AES128"
      ItemMaestro.TamanioKey = kTamanioKeyAES128
      ItemMaestro.TamanioIv = kTamanioIvAES
      ItemMaestro.TamanioMinimoKey = kTamanioMinimoKeyAES128
      elMaestro.Add(ItemMaestro)

      ItemMaestro = New MaestroAlgoritmoEncriptacion
      ItemMaestro.Codigo = eAlgoritmoEncriptacion.Aes192
      ItemMaestro.Descripcion = "AES192"
      ItemMaestro.TamanioKey = kTamanioKeyAES192
      ItemMaestro.TamanioIv = kTamanioIvAES
      ItemMaestro.TamanioMinimoKey = kTamanioMinimoKeyAES192
      elMaestro.Add(ItemMaestro)

      ItemMaestro = New MaestroAlgoritmoEncriptacion
      ItemMaestro.Codigo = eAlgoritmoEncriptacion.Aes256
      ItemMaestro.Descripcion = "AES256"
      ItemMaestro.TamanioKey = kTamanioKeyAES256
      ItemMaestro.TamanioIv = kTamanioIvAES
      ItemMaestro.TamanioMinimoKey = kTamanioMinimoKeyAES256
      elMaestro.Add(ItemMaestro)

      ItemMaestro = New MaestroAlgoritmoEncriptacion
      ItemMaestro.Codigo = eAlgoritmoEncriptacion.TripleDES
      ItemMaestro.Descripcion = "3DES"
      ItemMaestro.TamanioKey = kTamanioKeyTripleDES
      ItemMaestro.TamanioIv = kTamanioIvDES
      ItemMaestro.TamanioMinimoKey = kTamanioMinimoKeyTripleDES
      elMaestro.Add(ItemMaestro)
    Catch ex As Exception
      Return Nothing
    End Try
    Return elMaestro

  End Function

#End Region

#Region "METODOS PRIVADOS"
  ''' <summary>
  ''' Runs only after a match, so this instance's fields change only when a lookup succeeds, and
  ''' afterwards they hold the sizes of the matched row.
  ''' </summary>
  Private Sub CargarDatosMaestros(ByVal elemento As MaestroAlgoritmoEncriptacion)

    _descripcion = elemento.Descripcion
    _TamanioKey = elemento.TamanioKey
    _TamanioIv = elemento.TamanioIv
    _TamanioMinimoKey = elemento.TamanioMinimoKey

  End Sub

#End Region

End Class
#End Region
