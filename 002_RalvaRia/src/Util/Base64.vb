Imports System.Text

Namespace Util
    ''' <summary>
    ''' Base64 text conversions. The decoded bytes are read as UTF-8 unless another encoding is
    ''' given; a byte order mark at the start is honoured.
    ''' </summary>
    Friend Class Base64

        Public Function CadenaBase64ACadena(ByVal cadenaBase64 As String, Optional ByVal codificacion As Encoding = Nothing) As String
            If Formato.ValorNulo(cadenaBase64) Then Return String.Empty
            Dim bytes As Byte() = Convert.FromBase64String(cadenaBase64.Trim)
            Using lector As New IO.StreamReader(New IO.MemoryStream(bytes), If(codificacion, Encoding.UTF8), True)
                Return lector.ReadToEnd
            End Using
        End Function

    End Class
End Namespace
