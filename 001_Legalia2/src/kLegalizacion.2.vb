Partial Class kLegalizacion

    ''' <summary>
    ''' This must run before any other member here. It fills Tiposlibros, ExtensionesFicheros and
    ''' ModosEncriptacion, which are Nothing until then. Calling it again replaces all three lists.
    ''' </summary>
    Public Shared Sub Constantes()
        Tiposlibros = MGeneral.Idioma.ObtenerListaTiposLibro()
        ExtensionesFicheros = MGeneral.Idioma.ObtenerListaFormatosFichero()
        Dim maestro As New MaestroModoEncriptacion
        ModosEncriptacion = maestro.ObtenerListaMaestro()
    End Sub


    ''' <summary>
    ''' Returns the list position, not the code, or -1 when no entry has that code.
    ''' </summary>
    Public Shared Function DameIndiceDeTipoLibro(ByVal tipolibro As enumTipoLibro) As Integer
        Dim i As Integer

        For i = 0 To Tiposlibros.Count - 1
            If Tiposlibros(i).Codigo = tipolibro Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Shared Function DameIndiceDeExtensionFichero(ByVal extensionfichero As enumExtensionFichero) As Integer
        Dim i As Integer

        For i = 0 To ExtensionesFicheros.Count - 1
            If ExtensionesFicheros(i).Codigo = extensionfichero Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Shared Function DameCadenaExtensionesPermitidas(IncluirFormatosEncriptacion As Boolean) As String
        Dim fextensiones As String = String.Empty
        Dim lista As String = String.Empty
        Dim extension As String
        Dim vextension() As String
        Dim Tiponombre As String
        For i = 0 To ExtensionesFicheros.Count - 1

            If IncluirFormatosEncriptacion OrElse (ExtensionesFicheros(i).EsDeEncriptacion = False) Then
                extension = ExtensionesFicheros(i).Extension

                ' A ";"-separated extension becomes several patterns. Empty pieces, such as the
                ' one after a trailing ";", are dropped.
                vextension = extension.Split(";")
                Tiponombre = String.Empty
                If vextension.Length > 1 Then
                    '//Necesita crear un combo con cada opcion para dejar concienciado al abogado que debe buscar las
                    '//optiones pdf,p12 o p7m

                    For Each tc As String In vextension
                        If Not tc.Trim = "" Then
                            If Tiponombre <> String.Empty Then
                                Tiponombre = Tiponombre & ";"
                            End If
                            Tiponombre = Tiponombre & "*." & tc
                        End If
                    Next
                    fextensiones = fextensiones & String.Format("|{0} ({1})|{1}", ExtensionesFicheros(i).Descripcion, Tiponombre, Tiponombre)
                Else
                    fextensiones = fextensiones & String.Format("|{0} (*.{1})|*.{2}", ExtensionesFicheros(i).Descripcion, ExtensionesFicheros(i).Extension, ExtensionesFicheros(i).Extension)
                End If
                If i > 0 Then
                    lista = lista & ";"
                End If
                If vextension.Length > 1 Then
                    lista = lista & Tiponombre
                Else
                    lista = lista & String.Format("*.{0}", ExtensionesFicheros(i).Extension)
                End If

            End If
        Next

        extension = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Todos)
        ' Falls back to a fixed label when the language table has no literal.
        If extension = String.Empty Then extension = "Todos"

        extension = extension & " (*.*)|"
        lista = extension & lista

        fextensiones = lista & fextensiones
        Return fextensiones

    End Function

    ''' <summary>
    ''' Only the argument is upper-cased, so list entries must be stored in upper case. An entry
    ''' holding several ";"-separated extensions never matches. When nothing matches, the function
    ''' returns 0, which no enum member uses.
    ''' </summary>
    Public Shared Function DameCodigoDeExtensionFicheroSegunExtension(ByVal Extension As String) As enumExtensionFichero
        Dim i As Integer

        For i = 0 To ExtensionesFicheros.Count - 1
            If ExtensionesFicheros(i).Extension = UCase(Extension) Then
                Return ExtensionesFicheros(i).Codigo
            End If
        Next

    End Function

    Public Shared Function DameIndiceDeExtensionFicheroSegunExtension(ByVal Extension As String) As Integer
        Dim i As Integer

        For i = 0 To ExtensionesFicheros.Count - 1
            If ExtensionesFicheros(i).Extension = UCase(Extension) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Matches against the Descripcion of each mode, not an extension field, and upper-cases only
    ''' the argument.
    ''' </summary>
    Public Shared Function ExtensionEsDeModoEncriptacion(ByVal Extension As String) As Boolean
        Dim i As Integer

        For i = 0 To ModosEncriptacion.Count - 1
            If ModosEncriptacion(i).Descripcion = UCase(Extension) Then
                Return True
            End If
        Next

        Return False
    End Function
End Class
