Imports System.IO
Imports System.Security.Cryptography
Module MHuella

  '   Obtener las huellas MD5 y SHA256 de un archivo
  Public Function ObtenerHuellaFicheroMD5(ByVal Path As String, ByRef TextoError As String) As String
    Try
      ' The MD5 hash is written as 26 characters from this 32-symbol table: 16 bytes give 128
      ' bits, two leading zero bits make 130, and each 5-bit group, read most significant bit
      ' first, indexes the table; for example, bits 00011 add 2 + 1 = 3 and pick "3".
      Dim Resultados() As String = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F", "G", "H", "J", "K", "M", "N", "P", "Q", "R", "S", "T", "U", "V", "X", "Y", "Z"}
      Dim Cadena As String = String.Empty
      Dim Cadena5bit As String = String.Empty
      Dim Dato As String = String.Empty
      Dim Indice As Integer
      Dim i As Integer, j As Integer
      Dim MD5 As New MD5CryptoServiceProvider
      Dim Fichero As FileStream
      Dim Hash() As Byte

      TextoError = String.Empty

      ' A missing file gives an empty result with an empty TextoError, while an exception gives an
      ' empty result with its message in TextoError.
      If (Not System.IO.File.Exists(Path)) Then
        Return ""
      End If

      Fichero = File.Open(Path, FileMode.Open, FileAccess.Read)

      Hash = MD5.ComputeHash(Fichero)
      Fichero.Close()

      For i = 0 To 15
        ' Convert.ToString in base 2 drops leading zeros, so PadLeft restores eight bits per byte;
        ' byte 5 becomes 00000101.
        Cadena = Convert.ToString(Hash(i), 2)
        Cadena = Cadena.PadLeft(8, "0"c)
        Dato &= Cadena
      Next

      Dato = "00" & Dato

      For i = 0 To 25
        Indice = 0
        For j = 0 To 4
          If (Mid(Dato, i * 5 + j + 1, 1) = "1") Then
            Indice += CInt(2 ^ (4 - j))
          End If
        Next
        Cadena5bit = Cadena5bit & Resultados(Indice)
      Next
      Return Cadena5bit

    Catch ex As Exception
      TextoError = ex.Message
      Return ""
    End Try

  End Function

  ''' <summary>
  ''' Follows the same contract as the MD5 version, but returns the standard Base64 form of the
  ''' 32-byte SHA-256 hash, which is 44 characters long.
  ''' </summary>
  Public Function ObtenerHuellaFicheroSHA256(ByVal Path As String, ByRef TextoError As String) As String
    Try
      Dim Dato As String = String.Empty
      Dim sha256 As SHA256
      Dim Fichero As FileStream
      Dim HashValue As Byte()

      TextoError = String.Empty

      If (Not System.IO.File.Exists(Path)) Then
        Return ""
      End If

      sha256 = SHA256.Create()
      Fichero = File.Open(Path, FileMode.Open, FileAccess.Read)
      Fichero.Position = 0
      HashValue = sha256.ComputeHash(Fichero)
      Fichero.Close()
      Return Convert.ToBase64String(HashValue)
    Catch ex As Exception
      TextoError = ex.Message
      Return ""
    End Try
  End Function
End Module
