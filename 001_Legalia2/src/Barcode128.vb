Imports System
Imports System.Text
''' <summary>
''' Holds only shared members; the private constructor keeps it from being instantiated.
''' </summary>
Public NotInheritable Class Barcode128
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Returns a start symbol, the data, a check symbol and the closing symbol. Any character
    ''' outside 32-126 in the input gives an empty string, and so does any exception.
    ''' </summary>
    Public Shared Function ConvierteParaCode128(ByVal Cadena As String) As String


        Dim i, j, k, Control, iControl As Integer
        Dim Code128A As Boolean = True
        Dim CorrectoCode128A As Boolean = True
        Dim Code128 As String = String.Empty

        Try
            ' retorno vacío por defecto
            ConvierteParaCode128 = String.Empty

            ' si está vacío, no procede
            If String.IsNullOrEmpty(Cadena) Then Exit Function

            ' primera comprobación de formato 
            ' texto Code128_A: caracteres 32-126 (ver tabla ASCII)
            For j = 0 To Cadena.Length - 1
                k = AscW(Char.Parse(Cadena.Substring(j, 1)))

                If k < 32 OrElse k > 126 Then
                    CorrectoCode128A = False
                    Exit For
                End If
            Next j

            ' proceso para generar el código
            If CorrectoCode128A Then

                i = 0

                ' Each pass takes either one character or one digit pair, so i always advances
                ' and the loop ends.
                While i < Cadena.Length
                    Dim CantidadCaracteresNumericos As Integer

                    ' en principio Code128A maneja valores entre 0/95 (de " " a "_")

                    ' extrae números (casos especiales)
                    If Code128A Then

                        ' extrae caracteres numéricos
                        If i = 0 OrElse i + 4 = Cadena.Length Then
                            CantidadCaracteresNumericos = 4
                        Else
                            CantidadCaracteresNumericos = 6
                        End If

                        ' A negative result means every character in the window is a digit. A
                        ' window that would run past the end never qualifies.
                        CantidadCaracteresNumericos = EsNumero(Cadena, i, CantidadCaracteresNumericos)

                        ' si no cumple los cuatro/seis primeros digitos 
                        ' entonces sólo procede número a número
                        If CantidadCaracteresNumericos < 0 Then

                            If i = 0 Then
                                Code128 = ChrW(205).ToString()
                            Else
                                Code128 += ChrW(199).ToString()
                            End If

                            Code128A = False
                        ElseIf i = 0 Then
                            Code128 = ChrW(204).ToString
                        End If

                    End If

                    ' procede con caracteres numéricos de dos en dos
                    If Code128A = False Then
                        CantidadCaracteresNumericos = 2
                        CantidadCaracteresNumericos = EsNumero(Cadena, i, CantidadCaracteresNumericos)

                        If CantidadCaracteresNumericos < 0 Then
                            ' Two digits are guaranteed here, so k is 0-99. For example "12"
                            ' gives 12+32 = 44 (","), and "97" gives 197.
                            k = Integer.Parse(Cadena.Substring(i, 2))

                            ' realiza ajuste según tabla (TAB CODE128_B -> ASCII, > 07)
                            If k < 95 Then
                                k += 32
                            Else
                                k += 100
                            End If

                            ' agrega a Code128
                            Code128 += ChrW(k).ToString()
                            i += 2
                        Else
                            ' caso A y carácteres numéricos
                            Code128 += ChrW(200).ToString()
                            Code128A = True
                        End If
                    End If

                    ' procede con los siguientes 
                    If Code128A Then
                        Code128 += Cadena.Substring(i, 1)
                        i += 1
                    End If

                End While

                ' obtiene module 103 para calcular el dígito de verificación
                Control = 0
                ' This reverses the mapping: characters 32-126 become values 0-94, and 195 or
                ' above become 95 or above. The first value counts once and each later one is
                ' multiplied by its position. For "1234", the start 205 gives 105, then the
                ' pairs 12 and 34 give (105 + 1*12 + 2*34) mod 103 = 82, which is written as
                ' ChrW(114) "r".
                For j = 0 To Code128.Length - 1
                    k = AscW(Char.Parse(Code128.Substring(j, 1)))

                    ' realiza ajuste según tabla (TAB CODE128_B -> ASCII, > 07)
                    If k < 127 Then
                        k -= 32
                    Else
                        k -= 100
                    End If

                    If j = 0 Then
                        Control = k
                    Else
                        Control = (Control + (j * k)) Mod 103
                    End If
                Next j

                ' agrega dígito de verificación (según TAB CODE128_B -> ASCII)
                If Control < 95 Then
                    iControl = Control + 32
                Else
                    iControl = Control + 100
                End If

                ' agrega control y símbolo de cierre 
                Code128 += ChrW(iControl).ToString()
                Code128 += ChrW(206).ToString()

            End If

            ConvierteParaCode128 = Code128

        Catch ex As Exception
            ConvierteParaCode128 = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Checks MinimaPosicionCaracter characters starting at PosicionCaracter. Returns -1 when
    ''' all are '0'-'9'. Otherwise returns the offset of the first non-digit found scanning from
    ''' the end, or count-1 when the window would pass the end of the string.
    ''' </summary>
    Private Shared Function EsNumero(ByVal Cadena As String, ByVal PosicionCaracter As Integer, ByVal MinimaPosicionCaracter As Integer) As Integer

        MinimaPosicionCaracter -= 1

        If PosicionCaracter + MinimaPosicionCaracter < Cadena.Length Then

            While MinimaPosicionCaracter >= 0

                If Char.Parse(Cadena.Substring(PosicionCaracter + MinimaPosicionCaracter, 1)) < "0"c Or
                   Char.Parse(Cadena.Substring(PosicionCaracter + MinimaPosicionCaracter, 1)) > "9"c Then Exit While

                MinimaPosicionCaracter -= 1
            End While

        End If
        Return MinimaPosicionCaracter
    End Function


End Class
