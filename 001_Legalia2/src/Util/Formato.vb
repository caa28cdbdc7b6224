' Collects shared helpers for formatting, converting and validating values taken from XML,
' database fields and form controls. The Conv* family passes every input through ValorNulo first,
' so Nothing, DBNull, empty strings and Date.MinValue all yield the caller's fallback. Any
' conversion exception also yields that fallback instead of propagating. The validators for IP,
' port, e-mail, phone, digit-only text and Spanish tax identifiers return False on bad input
' rather than raising an error. ValidaCifNif routes by shape to ValidaCif or ValidaNif, ValidaCif
' hands X, Y and Z identifiers to ValidaNif, and ValidaNif relies on CalcularLetraNIF.
Option Explicit On

Imports System.Xml

Namespace Util
''' <summary>
''' Every member is Shared except CadenaMayusculaUnSoloEspacio, which needs an instance of the class
''' to be called.
''' </summary>
Friend Class Formato

    Public Enum FormatoEnum
        NumeroCerosIzquierdaConDecimales = 0
        NombreEspacioDerecha = 1
        FechaDDMMAAAAA = 2
        NumeroCerosIzquierda = 3
        NombreEspacioIzquierda = 4
    End Enum

    Public Enum TipoTransfNumeroALetraEnum
        NumeroCorriente = 0
        Importe = 1
    End Enum

    ''' <summary>
    ''' Returns ex.ToString through a StringBuilder, so the text holds the exception type, message,
    ''' stack trace and any inner exceptions.
    ''' </summary>
    Public Shared Function DetalleExcepcion(ByVal ex As Exception) As String

        Dim s As New System.Text.StringBuilder

        s.Append(ex.ToString)

        Return s.ToString
    End Function

    ''' <summary>
    ''' Serialises the document with each nesting level indented by ten characters; the writer's
    ''' default indent character is a space.
    ''' </summary>
    Public Shared Function FormatearXml(ByVal docXml As XmlDocument) As String
        Dim xmlBonito As String
        Try

            Dim stringWriter As System.IO.StringWriter = New System.IO.StringWriter
            Dim xmlTextWriter As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(stringWriter)
            xmlTextWriter.Formatting = System.Xml.Formatting.Indented
            xmlTextWriter.Indentation = 10
            docXml.WriteTo(xmlTextWriter)

            xmlBonito = stringWriter.ToString
        Catch ex As Exception
            Throw ex
        End Try

        Return xmlBonito
    End Function

    ''' <summary>
    ''' Uses the same indentation as the XmlDocument overload, but parses the text first. Input that
    ''' is not well-formed XML is returned untouched, so any text can be passed in without a parse
    ''' error reaching the caller.
    ''' </summary>
    Public Shared Function FormatearXml(ByVal xml As String) As String
        Dim xmlBonito As String
        Try

            Dim docXml As New XmlDocument
            Try
                docXml.LoadXml(xml)
            Catch ex As Exception
                xmlBonito = xml
                Return xmlBonito
            End Try

            Dim stringWriter As System.IO.StringWriter = New System.IO.StringWriter
            Dim xmlTextWriter As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(stringWriter)
            xmlTextWriter.Formatting = System.Xml.Formatting.Indented
            xmlTextWriter.Indentation = 10
            docXml.WriteTo(xmlTextWriter)

            xmlBonito = stringWriter.ToString
        Catch ex As Exception
            Throw ex
        End Try

        Return xmlBonito
    End Function

    ''' <summary>
    ''' Treats Nothing, DBNull.Value, the empty string and Date.MinValue as missing. A string of
    ''' only spaces, a zero number and False are not missing. Every Conv* helper depends on this to
    ''' decide when to return its fallback.
    ''' </summary>
    Public Shared Function ValorNulo(ByVal valor As Object) As Boolean
        Try
            If (valor Is Nothing) OrElse (valor Is DBNull.Value) Then
                Return True
            End If

            If TypeOf (valor) Is String Then
                If CType(valor, String) = String.Empty Then
                    Return True
                End If
                Return False
            End If

            ' Date.MinValue is the value of an uninitialised Date, which is also ConvDate's
            ' default fallback.
            If TypeOf (valor) Is Date Then
                If CType(valor, Date) = Date.MinValue Then
                    Return True
                End If
                Return False
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Upper-cases and trims the text, then collapses each run of spaces to a single space. Only
    ''' the space character counts, so tabs remain. A Nothing argument throws, because there is no
    ''' Try here.
    ''' </summary>
    Public Function CadenaMayusculaUnSoloEspacio(ByVal cadenaOriginal As String) As String


        Dim cadena As String

        cadena = cadenaOriginal.ToUpper.Trim

        Dim i As Integer = 0
        While i < cadena.Length - 1
            ' The loop bound keeps i + 1 inside the string, so the non-short-circuit And never
            ' indexes past the end. When a space is removed, i stays put and longer runs keep
            ' shrinking: "A   B" becomes "A B" after two removals at the same index.
            If cadena(i) = " " And cadena(i + 1) = " " Then
                cadena = cadena.Remove(i, 1)
            Else
                i += 1
            End If
        End While

        Return cadena

    End Function


    ''' <summary>
    ''' Boolean is handled separately because the Visual Basic conversion of True gives -1; here
    ''' True gives 1 and False gives 0. Other values go through CType, which parses numeric strings,
    ''' so "42" becomes 42. Non-numeric or out-of-range input returns the optional fallback.
    ''' </summary>
    Public Shared Function ConvLng(ByVal objToLng As Object, Optional ByVal longSiConversionNoPosible As Long = 0) As Long
        Try
            If ValorNulo(objToLng) Then
                Return longSiConversionNoPosible
            End If
            If TypeOf objToLng Is Boolean Then
                If CType(objToLng, Boolean) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return CType(objToLng, Long)
            End If
        Catch ex As Exception
            Return longSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' Values outside 0 to 255, such as 300 or -1, throw an overflow and return the fallback.
    ''' </summary>
    Public Shared Function ConvByte(ByVal objToByte As Object, Optional ByVal byteSiConversionNoPosible As Byte = 0) As Byte
        Try
            If ValorNulo(objToByte) Then
                Return byteSiConversionNoPosible
            End If
            Return CType(objToByte, Byte)
        Catch ex As Exception
            Return byteSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' Dates are written with formatoFecha, which by default gives day, month and four-digit year.
    ''' Everything else goes through CType, so numbers are rendered in the current culture. An empty
    ''' string and Date.MinValue both return the fallback, because ValorNulo treats them as missing.
    ''' </summary>
    Public Shared Function ConvStr(ByVal objToStr As Object, Optional ByVal cadenaSiConversionNoPosible As String = "", Optional ByVal formatoFecha As String = "dd/MM/yyyy") As String
        Try
            If ValorNulo(objToStr) Then
                Return cadenaSiConversionNoPosible
            End If
            If TypeOf objToStr Is Date Then
                Return CType(objToStr, Date).ToString(formatoFecha)
            Else
                Return CType(objToStr, String)
            End If
        Catch ex As Exception
            Return cadenaSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' A string converts to its first character. An empty string counts as missing and returns the
    ''' fallback, which is a space by default.
    ''' </summary>
    Public Shared Function ConvChr(ByVal objToChr As Object, Optional ByVal charSiConversionNoPosible As Char = " "c) As Char
        Try
            If ValorNulo(objToChr) Then
                Return charSiConversionNoPosible
            End If
            Return CType(objToChr, Char)
        Catch ex As Exception
            Return charSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' Follows the same Boolean rule as ConvLng. Values beyond the Short range of -32768 to 32767
    ''' return the fallback.
    ''' </summary>
    Public Shared Function ConvShort(ByVal objToShort As Object, Optional ByVal shortSiConversionNoPosible As Short = 0) As Short
        Try
            If ValorNulo(objToShort) Then
                Return shortSiConversionNoPosible
            End If
            If TypeOf objToShort Is Boolean Then
                If CType(objToShort, Boolean) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return CType(objToShort, Short)
            End If
        Catch ex As Exception
            Return shortSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' CType rounds fractions to the nearest even integer, so 2.5 gives 2 and 3.5 gives 4. ValidaIp
    ''' calls this with a -1 fallback to spot octets that are not numbers.
    ''' </summary>
    Public Shared Function ConvInt(ByVal objToInt As Object, Optional ByVal enteroSiConversionNoPosible As Integer = 0) As Integer
        Try
            If ValorNulo(objToInt) Then
                Return enteroSiConversionNoPosible
            End If
            If TypeOf objToInt Is Boolean Then
                If CType(objToInt, Boolean) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return CType(objToInt, Integer)
            End If
        Catch ex As Exception
            Return enteroSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' Follows the same rules as ConvLng. Numeric strings are parsed with the current culture's
    ''' decimal separator.
    ''' </summary>
    Public Shared Function ConvDbl(ByVal objToDbl As Object, Optional ByVal doubleSiConversionNoPosible As Double = 0) As Double
        Try
            If ValorNulo(objToDbl) Then
                Return doubleSiConversionNoPosible
            End If
            If TypeOf objToDbl Is Boolean Then
                If CType(objToDbl, Boolean) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return CType(objToDbl, Double)
            End If
        Catch ex As Exception
            Return doubleSiConversionNoPosible
        End Try
    End Function

    Public Shared Function ConvDec(ByVal objToDec As Object, Optional ByVal decimalSiConversionNoPosible As Decimal = 0) As Decimal
        Try
            If ValorNulo(objToDec) Then
                Return decimalSiConversionNoPosible
            End If
            If TypeOf objToDec Is Boolean Then
                If CType(objToDec, Boolean) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return CType(objToDec, Decimal)
            End If
        Catch ex As Exception
            Return decimalSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' The default fallback, Nothing, is Date.MinValue, the same value ValorNulo reports as
    ''' missing. CType parses strings as dates in the current culture.
    ''' </summary>
    Public Shared Function ConvDate(ByVal objToDate As Object, Optional ByVal fechaSiConversionNoPosible As Date = Nothing) As Date
        Try
            If ValorNulo(objToDate) Then
                Return fechaSiConversionNoPosible
            End If
            Return CType(objToDate, Date)
        Catch ex As Exception
            Return fechaSiConversionNoPosible
        End Try
    End Function

    ''' <summary>
    ''' Any nonzero number converts to True. Text that cannot be read as a Boolean or a number
    ''' returns the fallback.
    ''' </summary>
    Public Shared Function ConvBool(ByVal objToBool As Object, Optional ByVal boolSiConversionNoPosible As Boolean = False) As Boolean
        Try
            If ValorNulo(objToBool) Then
                Return boolSiConversionNoPosible
            End If
            Return CType(objToBool, Boolean)
        Catch ex As Exception
            Return boolSiConversionNoPosible
        End Try
    End Function

    Public Shared Function ValidaIp(ByVal ip As String) As Boolean
        Try
            Dim direcCorrecta As New System.Text.RegularExpressions.Regex("^\s*\d+\.\d+\.\d+\.\d+\s*$")

            If direcCorrecta.IsMatch(ip) Then
                For Each oct As String In ip.Split("."c)
                    If Formato.ConvInt(oct, -1) < 0 OrElse Formato.ConvInt(oct, -1) > 255 Then Return False
                Next
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts 0 to 65535, the range of a TCP or UDP port number, with 0 included.
    ''' </summary>
    Public Shared Function ValidaPuerto(ByVal puerto As Integer) As Boolean
        Try
            Return (puerto >= 0 AndAlso puerto <= 65535)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function ValidaEmail(ByVal Email As String) As Boolean
        Try
            ' The pattern is anchored, so the whole string must be the address. Nothing makes
            ' IsMatch throw, which returns False.
            Dim emailCorrecto As New System.Text.RegularExpressions.Regex("^[-0-9a-zA-Z.+_]+@[-0-9a-zA-Z.+_]+\.[a-zA-Z]{2,}$")
            If Not emailCorrecto.IsMatch(Email) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Spaces anywhere are removed before matching, so "912 345 678" passes. Exactly nine digits
    ''' are required, and any other character, such as + or -, fails. Nothing throws on Trim and
    ''' returns False.
    ''' </summary>
    Public Shared Function ValidaTfnoFax(ByVal tfnoFax As String) As Boolean
        Try
            Dim tfnoFaxCorrecto As New System.Text.RegularExpressions.Regex("^[0-9]{9}$")
            If Not tfnoFaxCorrecto.IsMatch(tfnoFax.Trim.Replace(" ", "")) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Wraps the text in double quotes. A Nothing argument joins as empty, giving just the two
    ''' quote characters.
    ''' </summary>
    Public Shared Function PonComillas(ByVal cadena As String) As String
        Try
            Return """"c.ToString & cadena & """"c.ToString
        Catch ex As Exception
            Return cadena
        End Try
    End Function

    ''' <summary>
    ''' An eight-character input is first completed with its own computed letter, so it passes
    ''' whenever those characters form a number. A nine-character input must end with the letter
    ''' that CalcularLetraNIF gives for its first eight characters.
    ''' </summary>
    Public Shared Function ValidaNif(ByVal nif As String) As Boolean
        Try
            If nif.Trim.Length = 8 Then
                nif = nif.Trim & CalcularLetraNIF(nif)
            End If
            If nif.Trim.Length <> 9 Then
                Return False
            End If
            nif = nif.Trim
            Dim nifSinLetra As String = nif.Substring(0, 8)
            Dim letra As String = CalcularLetraNIF(nifSinLetra)
            ' An empty letter means the first eight characters were not a number, so the
            ' identifier is rejected.
            If letra.Length = 1 Then
                Return ((nifSinLetra & letra).Trim = nif.Trim)
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts only nine characters whose first character is one of the listed upper-case letters,
    ''' so lower-case first letters fail. X, Y and Z prefixes are replaced by 0, 1 and 2 and checked
    ''' as a NIF; other prefixes use the control sum below.
    ''' </summary>
    Public Shared Function ValidaCif(ByVal cif As String) As Boolean
        Try
            Dim ok As Boolean = False
            cif = cif.Trim
            If cif.Length = 9 AndAlso "ABCDEFGHPQSKLMXNJUVRWYZ".IndexOf(cif.Substring(0, 1)) <> -1 Then
                If "XYZ".IndexOf(cif.Substring(0, 1)) <> -1 Then
                    If cif.Substring(0, 1) = "X" Then
                        ok = ValidaNif("0" & cif.Substring(1, 8))
                    ElseIf cif.Substring(0, 1) = "Y" Then
                        ok = ValidaNif("1" & cif.Substring(1, 8))

                    ElseIf cif.Substring(0, 1) = "Z" Then
                        ok = ValidaNif("2" & cif.Substring(1, 8))
                    End If

                Else
                    ' Digits at positions 2, 4 and 6 are added as they are. Each digit at
                    ' positions 1, 3, 5 and 7 is doubled, and the digits of the product are added.
                    ' For B12345674: 2+4+6 = 12, then 1, 3, 5, 7 give 2+6+1+5 = 14, so suma is 26.
                    ' A non-digit throws and is rejected.
                    Dim suma As Integer
                    Try
                        suma = CType(cif.Substring(2, 1), Integer) + CType(cif.Substring(4, 1), Integer) + CType(cif.Substring(6, 1), Integer)
                        For i As Integer = 0 To 3
                            suma += (2 * CType(cif.Substring(2 * i + 1, 1), Integer) Mod 10) + _
                            CInt(Math.Floor(2 * CType(cif.Substring(2 * i + 1, 1), Double) / 10))
                        Next
                    Catch ex As Exception
                        Return False
                    End Try

                    ' unidad is ten minus the last digit of suma, so 26 gives 4. A sum ending in 0
                    ' gives 10.
                    Dim unidad As Integer = 10 - (suma Mod 10)
                    ' Prefixes K, P, Q, S, N, R and W need a letter: 64 + unidad maps 1 to A
                    ' through 10 to J. The other prefixes need a digit, where 10 becomes 0;
                    ' B12345674 ends in 4 and passes.
                    If "KPQSNRW".IndexOf(cif.Substring(0, 1)) <> -1 Then
                        ok = IIf(cif.Substring(8, 1).Equals(CStr(Convert.ToChar(64 + unidad))), True, False)
                    Else
                        If unidad = 10 Then unidad = 0
                        Try
                            ok = CBool(IIf(CType(cif.Substring(8, 1), Integer) = unidad, True, False))
                        Catch ex As Exception
                            Return False
                        End Try
                    End If
                End If
            End If
            Return ok
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Routes by shape: a letter, seven digits and a final letter or digit go to ValidaCif, and
    ''' eight digits with an optional letter go to ValidaNif. Anything else returns False. Nothing
    ''' makes the match throw into the empty Catch, which also leaves False.
    ''' </summary>
    Public Shared Function ValidaCifNif(ByVal cifNif As String) As Boolean
        Dim esCorrecto As Boolean = False
        Try
            Dim CIF As New System.Text.RegularExpressions.Regex("^[a-zA-Z][0-9]{7}[a-zA-Z0-9]$")
            Dim NIF As New System.Text.RegularExpressions.Regex("^[0-9]{8}[a-zA-Z]{0,1}$")
            If CIF.IsMatch(cifNif) Then
                esCorrecto = ValidaCif(cifNif)
            Else
                If NIF.IsMatch(cifNif) Then
                    esCorrecto = ValidaNif(cifNif)
                Else
                    esCorrecto = False
                End If
            End If
        Catch ex As Exception

        End Try
        Return esCorrecto
    End Function

    ''' <summary>
    ''' Returns the table letter at index number Mod 23, so 12345678 gives index 14. Input that is
    ''' not exactly eight characters long, or not a number, returns an empty string.
    ''' </summary>
    Public Shared Function CalcularLetraNIF(ByVal nif As String) As String
        Try
            If nif.Length <> 8 Then
                Return ""
            End If
            Return "TRWAGMYFPDXBNJZSQVHLCKET".Substring(CInt(nif) Mod 23, 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Checks only the shape of a company identifier, with no control-digit check. Nothing makes
    ''' the match throw and leaves False.
    ''' </summary>
    Public Shared Function EsCifDeEmpresa(ByVal CifNif As String) As Boolean
        Dim empresa As Boolean = False
        Try
            Dim CIF As New System.Text.RegularExpressions.Regex("^[a-zA-Z][0-9]{7}[a-zA-Z0-9]$")
            If CIF.IsMatch(CifNif) Then
                empresa = True
            Else
                empresa = False
            End If
        Catch ex As Exception

        End Try
        Return empresa
    End Function

    ''' <summary>
    ''' Checks only the shape of eight digits with an optional letter, without verifying the letter.
    ''' Nothing leaves False.
    ''' </summary>
    Public Shared Function EsNifDePersona(ByVal CifNif As String) As Boolean
        Dim persona As Boolean = False
        Try
            Dim NIF As New System.Text.RegularExpressions.Regex("^[0-9]{8}[a-zA-Z]{0,1}$")
            If NIF.IsMatch(CifNif) Then
                persona = True
            Else
                persona = False
            End If
        Catch ex As Exception

        End Try
        Return persona
    End Function

    ''' <summary>
    ''' Returns True unless both a postal code and a selected province are present and the province
    ''' value differs from the first two characters of the code. "28001" passes with province value
    ''' "28" and fails with "08".
    ''' </summary>
    Public Shared Function VerificaProvinciaYCodigoPostal(ByVal txtCodigoPostal As TextBox, ByVal cboProvincia As ComboBox) As Boolean
        VerificaProvinciaYCodigoPostal = True
        If ValorNulo(txtCodigoPostal.Text) = False AndAlso Not cboProvincia.SelectedValue Is Nothing AndAlso ValorNulo(cboProvincia.SelectedValue.ToString) = False Then
            ' A postal code shorter than two characters matches no province. There is no Try in
            ' this method.
            If txtCodigoPostal.Text.Length < 2 Then Return False
            Dim cp As String = txtCodigoPostal.Text.Substring(0, 2)
            If cboProvincia.SelectedValue.ToString <> cp Then Return False
        End If
    End Function


    ''' <summary>
    ''' The * quantifier accepts an empty string as valid. Nothing throws inside IsMatch and returns
    ''' False.
    ''' </summary>
    Public Shared Function ValidaSoloNumeros(ByVal Texto As String) As Boolean
        Try
            Dim soloNumeros As New System.Text.RegularExpressions.Regex("^[0-9]*$")
            If Not soloNumeros.IsMatch(Texto) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Only ASCII letters and digits pass, so accented letters and ñ fail. The empty string passes.
    ''' </summary>
    Public Shared Function ValidaSoloLetrasYNumeros(ByVal Texto As String) As Boolean
        Try
            Dim soloNumeros As New System.Text.RegularExpressions.Regex("^[A-Za-z0-9]*$")
            If Not soloNumeros.IsMatch(Texto) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
End Namespace
