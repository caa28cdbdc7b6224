' Reads and writes XML as plain text instead of through a parsed document. LeeNodo follows a slash
' path by narrowing the string to the content between each matching pair of tags, with LeeNodoAux
' and ExisteNodoMismoNombre pairing nested tags of the same name, and it can cut the element it
' read out of the caller's string. The Escribe methods append to one buffer per instance, exposed
' by Contenido, so a document is built by calling them in tag order before Normalizar or
' GuardarEnFichero uses the buffer. SustituirCaracteres escapes text when writing and unescapes it
' when reading.
Imports System.Xml

Namespace Util

    ''' <summary>
    ''' Result of the XmlTexto reads and writes, assigned to their Boolean results.
    ''' </summary>
    Friend Enum eAciertoFallo
        Fallo = 0
        ''' <summary>
        ''' The Boolean functions assign these values: Fallo (0) becomes False, and Acierto (-1, the
        ''' integer value of True) becomes True.
        ''' </summary>
        Acierto = -1
    End Enum

    Friend Class XmlTexto
        Private Enum eOperacion
            Escribir = 1
            Leer = 2
        End Enum

        ''' <summary>
        ''' Writing replaces "&amp;" first, so the ampersands of the entities added later are not
        ''' escaped again; reading walks the rows backwards, so "&amp;amp;" is decoded last, e.g.
        ''' "&amp;amp;lt;" reads back as "&amp;lt;", not "&lt;".
        ''' </summary>
        Private _arrayCaracteresSustituir(,) As String = {{"&", "&amp;"}, {"<", "&lt;"}, {">", "&gt;"},
                                                          {Chr(34), "&quot;"}, {Chr(39), "&apos;"}}
        Private _NombreCodificacion As String
        Private _Cad As String = String.Empty

        Public Property Contenido As String
            Get
                Return _Cad
            End Get
            Set(val As String)
                _Cad = val
            End Set
        End Property

        ''' <summary>
        ''' Example: Cad "&lt;a&gt;&lt;b&gt;1&lt;/b&gt;&lt;/a&gt;" with path "/a/b" narrows Cadena
        ''' to "&lt;b&gt;1&lt;/b&gt;" with Desplazamiento 3, ValorNodo becomes "1", and with
        ''' QuitarLoLeido Cad becomes "&lt;a&gt;&lt;/a&gt;".
        ''' </summary>
        Public Function LeeNodo(ByRef Cad As String, ByVal PathNodo As String,
                                ByRef ValorNodo As String,
                                Optional ByVal QuitarLoLeido As Boolean = False,
                                Optional ByRef ValorAtributos As String = "") As Boolean
            Dim Pos1 As Integer
            Dim Pos2 As Integer
            Dim Pos1Fin As Integer
            Dim Pos2Fin As Integer
            Dim Nodo As String
            Dim Cadena As String
            Dim Desplazamiento As Integer

            LeeNodo = eAciertoFallo.Fallo
            ValorNodo = String.Empty
            ValorAtributos = String.Empty

            If Formato.ValorNulo(Cad) Then Exit Function
            If Len(Trim(PathNodo)) = 0 Then Exit Function
            Cadena = Cad

            ' Each pass removes the first segment, e.g. "/a/b" gives Nodo "a" and leaves "/b"; the
            ' last segment only loses its slash and is searched after the loop. A path with no
            ' leading slash, such as "a/b", is searched as one name.
            While Left(PathNodo, 1) = "/"
                Pos1 = InStr(2, PathNodo, "/")
                If Pos1 = 0 Then
                    PathNodo = Right(PathNodo, Len(PathNodo) - 1)
                    Exit While
                Else
                    Nodo = Mid(PathNodo, 2, Pos1 - 2)
                    PathNodo = Right(PathNodo, Len(PathNodo) - Pos1 + 1)
                    If Not LeeNodoAux(Pos1, Pos2, Cadena, Nodo, Pos1Fin, Pos2Fin) Then
                        Exit Function
                    End If
                    ' Each narrowing starts just after the opening tag's ">", so adding Pos1Fin
                    ' keeps Desplazamiento equal to Cadena's offset inside Cad.
                    Desplazamiento = Desplazamiento + Pos1Fin
                End If
            End While

            ' Attributes are searched in all of Cad, not inside the parent narrowed above, so they
            ' come from the first tag with this name anywhere in the text.
            LeeAtributos(Cad, PathNodo, ValorAtributos)

            Nodo = PathNodo
            If Not LeeNodoAux(Pos1, Pos2, Cadena, Nodo, Pos1Fin, Pos2Fin) Then Exit Function

            ' Content without "<" is a text node, so it is unescaped and stripped of control
            ' characters; content holding child markup is returned raw.
            If InStr(1, Cadena, "<", vbTextCompare) = 0 Then ' Si es un nodo simple se sustituyen los caracteres especiales
                ValorNodo = SustituirCaracteres(Cadena, eOperacion.Leer)
            Else
                ValorNodo = Cadena
            End If
            ValorNodo = ValorSiNulo(ValorNodo)

            If QuitarLoLeido Then
                ' Pos1 and Pos2Fin come from the last search, which was made on Cadena.
                ' Desplazamiento moves them onto Cad.
                Cad = Left(Cad, Desplazamiento + Pos1 - 1) & Right(Cad, Len(Cad) - Desplazamiento - Pos2Fin)
            End If

            ' The result depends on the value read: an element that is found but whose value
            ' Formato.ValorNulo rejects still gives False.
            If Not Formato.ValorNulo(ValorNodo) Then LeeNodo = eAciertoFallo.Acierto
        End Function

        Public Function ValorSiNulo(ByVal valor As String) As String
            If Formato.ValorNulo(valor) Then
                ValorSiNulo = String.Empty
            Else
                ValorSiNulo = valor
            End If
        End Function

        ''' <summary>
        ''' Finds the first "&lt;Nodo&gt;", or if there is none the first "&lt;Nodo " with
        ''' attributes, ignoring case, then its matching closing tag, and replaces CadNodo with the
        ''' text between them; on failure CadNodo is unchanged. Positions are 1-based.
        ''' </summary>
        Private Function LeeNodoAux(ByRef Pos1 As Integer, ByRef Pos2 As Integer, ByRef CadNodo As String, ByVal Nodo As String,
                                    ByRef Pos1Fin As Integer, ByRef Pos2Fin As Integer) As Boolean

            Dim apertura As Integer
            LeeNodoAux = False

            Pos1 = InStr(1, CadNodo, "<" & Nodo & ">", vbTextCompare)
            If Pos1 = 0 Then
                Pos1 = InStr(1, CadNodo, "<" & Nodo & " ", vbTextCompare)
            End If
            If Pos1 = 0 Then Exit Function

            Pos1Fin = InStr(Pos1 + 1, CadNodo, ">", vbTextCompare)
            If Pos1Fin = 0 Then Exit Function

            apertura = Pos1Fin

            Dim iPos2 As Integer = Pos1Fin + 1
            ' Example "<x><x>1</x></x>": the "</x>" at 8 is skipped because a "<x>" opens at 4,
            ' before it; the one at 12 closes the outer element, and CadNodo becomes "<x>1</x>".
            Do
                Pos2 = InStr(iPos2, CadNodo, "</" & Nodo & ">", vbTextCompare)
                If Pos2 = 0 Then Exit Function

                Pos2Fin = InStr(Pos2 + 1, CadNodo, ">", vbTextCompare)
                If Not ExisteNodoMismoNombre(CadNodo, Nodo, apertura, Pos2Fin) Then
                    Exit Do
                Else
                    iPos2 = Pos2Fin + 1
                End If
            Loop

            CadNodo = Mid(CadNodo, Pos1Fin + 1, Pos2 - Pos1Fin - 1)

            LeeNodoAux = True

        End Function

        ''' <summary>
        ''' True when the next "&lt;NODO&gt;" after Pos1Fin (or, if there is none, the next
        ''' "&lt;NODO ") starts no later than Pos2Fin. Pos1Fin is then moved, by reference, to that
        ''' tag's "&gt;", so LeeNodoAux's next check starts past it.
        ''' </summary>
        Private Function ExisteNodoMismoNombre(ByVal CadNodo As String, ByVal NODO As String,
                                               ByRef Pos1Fin As Integer, ByVal Pos2Fin As Integer) As Boolean
            Dim Pos1 As Integer

            ExisteNodoMismoNombre = False

            Pos1Fin = Pos1Fin + 1
            Pos2Fin = Pos2Fin + 1


            Pos1 = InStr(Pos1Fin, CadNodo, "<" & NODO & ">", vbTextCompare)
            If Pos1 = 0 Then Pos1 = InStr(Pos1Fin, CadNodo, "<" & NODO & " ", vbTextCompare)
            If Pos1 = 0 Then Exit Function

            If Pos1 < Pos2Fin Then
                Pos1Fin = InStr(Pos1 + 1, CadNodo, ">", vbTextCompare)
                ExisteNodoMismoNombre = True
            End If

        End Function

        ''' <summary>
        ''' Null or blank text comes back unchanged; otherwise codes 0 to 31 and 127, including tab,
        ''' CR and LF, are dropped before the replacements.
        ''' </summary>
        Private Function SustituirCaracteres(ByVal Texto As String, ByVal Operacion As eOperacion) As String

            SustituirCaracteres = Texto
            If Formato.ValorNulo(Texto) Then Exit Function
            If Len(Trim(Texto)) = 0 Then Exit Function

            Dim i As Integer
            Dim Car As String
            Dim Bfecha As Boolean
            Dim Cadena As String = String.Empty

            For i = 0 To Texto.Length - 1
                Car = Texto.Substring(i, 1)

                'Elimina todo lo que no sean letras números o simbolos
                Dim n As Integer = Asc(Car)
                Bfecha = True
                If n <= 31 Then Bfecha = False
                If n = 127 Then Bfecha = False

                If Bfecha Then Cadena = Cadena & Car
            Next

            For i = 0 To _arrayCaracteresSustituir.GetUpperBound(0)
                If Operacion = eOperacion.Escribir Then
                    Cadena = Cadena.Replace(_arrayCaracteresSustituir(i, 0), _arrayCaracteresSustituir(i, 1))
                End If
                If Operacion = eOperacion.Leer Then
                    Cadena = Cadena.Replace(_arrayCaracteresSustituir(_arrayCaracteresSustituir.GetUpperBound(0) - i, 1),
                                            _arrayCaracteresSustituir(_arrayCaracteresSustituir.GetUpperBound(0) - i, 0))
                End If
            Next

            Return Cadena

        End Function

        '------------------------------------------------------------------------------------------------------------------------

        Public Function LeeAtributo(ByRef Cad As String, ByVal NombreAtributo As String, ByRef ValorAtributo As String) As Boolean
            Dim Cadena As String
            Dim i As Integer

            LeeAtributo = eAciertoFallo.Fallo
            ValorAtributo = String.Empty
            If Formato.ValorNulo(NombreAtributo) Then Exit Function

            ' Case-sensitive search for 'Name="' in Cad, reading up to the next quote or the end
            ' of the string. The first hit wins and can be the tail of a longer name, e.g. "id"
            ' matches 'xid="5"'.
            Cadena = NombreAtributo & "="""
            i = InStr(1, Cad, Cadena, vbBinaryCompare)
            If i > 0 Then
                i = i + Len(Cadena)
                While i <= Len(Cad) AndAlso Mid(Cad, i, 1) <> """"
                    ValorAtributo = ValorAtributo & Mid(Cad, i, 1)
                    i = i + 1
                End While
            End If

            If Not Formato.ValorNulo(ValorAtributo) Then LeeAtributo = eAciertoFallo.Acierto

        End Function

        ''' <summary>
        ''' Returns the raw attribute text of the first "&lt;NombreNodo" tag, e.g. 'a="1" b="2"' for
        ''' '&lt;nodo a="1" b="2"&gt;'; a plain "&lt;nodo&gt;" gives False.
        ''' </summary>
        Public Function LeeAtributos(ByVal Cad As String, ByVal NombreNodo As String, ByRef VALOR As String) As Boolean
            Dim i As Integer
            Dim j As Integer

            LeeAtributos = eAciertoFallo.Fallo
            VALOR = String.Empty

            If Trim(NombreNodo) = "" Then Exit Function

            i = InStr(1, Cad, "<" & NombreNodo, vbBinaryCompare)
            ' A space or ">" must follow the name, so "<nodos" is skipped when looking for
            ' "<nodo".
            While i > 0 AndAlso Mid(Cad, i + Len("<" & NombreNodo), 1) <> " " AndAlso Mid(Cad, i + Len("<" & NombreNodo), 1) <> ">"
                i = InStr(i + 1, Cad, "<" & NombreNodo, vbBinaryCompare)
            End While
            If Not i > 0 Then Exit Function
            If Mid(Cad, i + Len("<" & NombreNodo), 1) = ">" Then Exit Function
            i = i + Len("<" & NombreNodo) + 1

            j = InStr(i, Cad, ">", vbTextCompare)
            If Not j > 0 Then Exit Function
            VALOR = Mid(Cad, i, j - i)

            If Not Formato.ValorNulo(VALOR) Then LeeAtributos = eAciertoFallo.Acierto
        End Function

        ''' <summary>
        ''' The value is trimmed but not escaped, so it must not contain a double quote. Pass
        ''' CerrarNombreNodo False to add more attributes, then call EscribeFinNombreNodo.
        ''' </summary>
        Public Sub EscribeAtributo(ByVal NombreAtributo As String, ByVal ValorAtributo As String, Optional ByVal CerrarNombreNodo As Boolean = True)
            _Cad = _Cad & " " & NombreAtributo.Trim & "=""" & ValorAtributo.Trim & """"
            If CerrarNombreNodo Then
                _Cad = _Cad & ">"
            End If
        End Sub

        ''' <summary>
        ''' Simple content is escaped, so pass False for markup that is already formed, as
        ''' EscribeFinNodo does.
        ''' </summary>
        Public Sub EscribeTexto(ByVal VALOR As String, Optional ByVal EsContenidoSimple As Boolean = True)
            If EsContenidoSimple Then
                VALOR = SustituirCaracteres(VALOR, eOperacion.Escribir)
            End If

            _Cad = _Cad & VALOR
        End Sub

        Public Sub EscribeFinNombreNodo()
            _Cad = _Cad & ">"
        End Sub

        Public Sub EscribeFinNodo(ByVal NombreNodo As String)
            EscribeTexto("</" & NombreNodo & ">", False)
        End Sub

        Public Sub EscribeInicioNodo(ByVal NombreNodo As String, Optional ByVal CerrarNombreNodo As Boolean = True)
            _Cad = _Cad & "<" & NombreNodo
            If CerrarNombreNodo Then _Cad = _Cad & ">"
        End Sub

        Public Sub EscribeNodo(ByVal NombreNodo As String, ByVal ValorNodo As String, Optional ByVal EsContenidoSimple As Boolean = True)
            EscribeInicioNodo(NombreNodo, True)
            EscribeTexto(ValorNodo, EsContenidoSimple)
            EscribeFinNodo(NombreNodo)
        End Sub

        ''' <summary>
        ''' Appends '&lt;?xml version="1.0" encoding="X"?&gt;'; the declaration only ends up first
        ''' if the buffer is still empty.
        ''' </summary>
        Public Sub EscribeInicioXml(ByVal NombreCodificacion As String)
            EscribeTexto("<?xml", False)
            EscribeAtributo("version", "1.0", False)
            EscribeAtributo("encoding", NombreCodificacion, False)
            EscribeTexto("?", False)
            EscribeFinNombreNodo()
            _NombreCodificacion = NombreCodificacion
        End Sub

        Public Sub EscribeSalto()
            _Cad = _Cad & Environment.NewLine
        End Sub

        ''' <summary>
        ''' Returns the reparsed markup without changing the buffer; malformed content throws.
        ''' </summary>
        Public Function Normalizar() As String
            Dim xmlDoc As XmlDocument

            xmlDoc = New XmlDocument
            Try
                xmlDoc.LoadXml(_Cad)
                xmlDoc.Normalize()
                Return xmlDoc.InnerXml
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' The file is created or overwritten in NombreCodificacion, which is not tied to the
        ''' encoding named in the declaration, so callers pass the same name for both. Any error
        ''' gives False.
        ''' </summary>
        Public Function GuardarEnFichero(ByVal PathFichero As String, Optional ByVal NombreCodificacion As String = "UTF-8") As Boolean
            Dim Sal As IO.Stream = Nothing
            Dim Escritura As IO.StreamWriter = Nothing

            GuardarEnFichero = eAciertoFallo.Fallo
            Try
                Sal = IO.File.Create(PathFichero, 4)
                Escritura = New IO.StreamWriter(Sal, System.Text.Encoding.GetEncoding(NombreCodificacion))
                Escritura.Write(_Cad)
                Escritura.Close()
                GuardarEnFichero = eAciertoFallo.Acierto

            Catch ex As Exception

            Finally
                ' Escritura is Nothing when the file could not be created; that exception is
                ' absorbed here, and Sal is closed below.
                Try
                    Escritura.Close()
                Catch ex As Exception
                    ' Si hay error se ignora porque puede que no se hubiera creado o estubiera ya cerrado
                End Try
                If Sal IsNot Nothing Then Sal.Close()

            End Try
        End Function

    End Class

End Namespace
