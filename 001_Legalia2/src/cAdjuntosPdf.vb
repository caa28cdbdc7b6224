''' <summary>
''' Keeps the list of PDF attachments of one filing, stored in its "Adjuntos" subfolder. Only
''' names and paths are held, never file contents.
''' </summary>
Friend Class cAdjuntosPdf

    'Esta clase nos servirá para obtener los fichero PDF adjuntos de cada legalización
    'En el mismo proyecto hay clases de legalizaciones adjuntos etc
    'en Legalia2.Util.Ficheros hay funciones que nos son de utilidad

    '********* Declaraciones de variables y constantes *********
    '*****************************************************************
    'Atributos de la clase
    Private _PathDatosLegalizacion As String  'Path donde se encuentra la legalizacion, ejemplo      MisDocumentos\Legalia2.0\DatosLegalizaciones\17_2\021714\
    Private _PathAdjuntos As String 'Path de los adjuntos, ejemplo                                  MisDocumentos\Legalia2.0\DatosLegalizaciones\17_2\021714\Adjuntos

    ''' <summary>
    ''' Only the first _NumeroFicheros entries are valid. After QuitaFichero the array can be
    ''' longer than the count, so callers must loop by NumeroFicheros, not Ficheros.Length.
    ''' </summary>
    Private _Ficheros() As sFicheroPpf 'Array con los ficheros (PDF) adjuntos, ojo, solo guarda el nombre y path del fichero, no coge los bytes del fichero
    Private _NumeroFicheros As Integer 'Numero de Ficheros
    '********* FIN Declaraciones de variables y constantes *********
    '***********************************************


    '********* Metodos de la clase *********
    '***********************************************
    Public Sub New(pPathDatosLegalizacion As String)
        'este path de legalizacion nos servirá para saber donde guardar los adjuntos, ademas si existen adjuntos (si el directorio "adjuntos" existe)

        _PathDatosLegalizacion = pPathDatosLegalizacion
        _PathAdjuntos = System.IO.Path.Combine(_PathDatosLegalizacion, "Adjuntos")


        ' The list starts empty even if files exist on disk. CargaFicheros must be called to
        ' read them.
        Inicializa()
    End Sub
    Private Sub Inicializa()

        _Ficheros = Nothing
        _NumeroFicheros = 0
    End Sub
    '********* FIN Metodos de la clase *********
    '***********************************************

    '********* Metodos get y set de los atributos *********
    '***********************************************
    Public Property Ficheros() As sFicheroPpf()

        Get
            Return _Ficheros
        End Get

        Set(value As sFicheroPpf())
            _Ficheros = value
        End Set
    End Property
    Public Property NumeroFicheros() As Integer

        Get
            Return _NumeroFicheros
        End Get

        Set(value As Integer)
            _NumeroFicheros = value
        End Set
    End Property
    '********* FIN Metodos get y set de los atributos *********
    '***********************************************

    '********* Metodos asociados al comportamiento de la clase *********
    '***********************************************

    Public Function AniadeFichero(PathFicheroOrigen As String, CopiaConProgreso As Boolean) As Boolean

        'Esta función se usa para copiar un fichero al directorio de adjuntos de la legalización, si el directorio Adjuntos no existe debera crearse
        'El directorio de "adjuntos" tendra el nombre "Adjuntos"
        'Los parametros serán
        '   PathFicheroOrigen   --> Fichero que se quiere añadir
        '   CopiaConProgreso    --> True(*) Si se desea mostrar el estado de progreso de la operaciópn False(*) En caso de no querer que se muestre
        '
        '(*) En caso de mostrar el progreso de la operación, se usará FileIO.FileSystem.CopyFile con UIOption.AllDialogs
        '(*) En caso de no mostrar el progreso de la operación, se usará System.IO.File.Copy
        'Esta indicado para utilizar si se quiere mostrar progreso de la copia en el caso de ficheros voluminosos como pudieran ser los PPF
        'Tambien por si se quiere mostrar el mensaje de error ya que el modulo substituye los posibles mensajes ya que nos los quedamos.


        Dim pRetorno As Boolean = False
        Try

            'Comprobacion de que el fichero origen (que queremos copiar) existe 
            If System.IO.File.Exists(PathFicheroOrigen) = False Then
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, PathFicheroOrigen, Nothing, Nothing))
            End If

            Dim pExtension As String = System.IO.Path.GetExtension(PathFicheroOrigen) 'Obtenemos la extension del fichero
            ' A file with no extension gives an empty string here, which then fails the PDF
            ' check.
            If pExtension.StartsWith(".") = True Then pExtension = pExtension.Substring(1, pExtension.Length - 1) ' Le quitamos el punto



            ' The comparison ignores case, so "doc.PDF" and "doc.pdf" are both accepted.
            If pExtension.ToUpper() <> "PDF" Then 'Solo se admitiran ficheros PDF Por el momento
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ExtensionFicheroNoAdmitida, pExtension, Nothing, Nothing))
            End If

            ' Spaces become underscores, so "mi fichero.pdf" is stored as "mi_fichero.pdf".
            ' QuitaFichero must be given the replaced name.
            Dim pNombreFichero As String = System.IO.Path.GetFileName(PathFicheroOrigen).Replace(" ", "_")
            ' This only catches names already in the in-memory list. The on-disk check further
            ' down covers files not loaded yet.
            If DameIndiceFicheroPorNombre(pNombreFichero) >= 0 Then
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroExistente, pNombreFichero, Nothing, Nothing))
            End If

            'Abrimos directorio de destino o recuperamos el path del mismo
            If Util.Ficheros.DirectorioCrea(_PathAdjuntos) = False Then
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.NoSeHaPodidoCrearElDirectorio, _PathAdjuntos, Nothing, Nothing))
            End If

            Dim pPathFicheroDestinoAbsoluto As String = System.IO.Path.Combine(_PathAdjuntos, pNombreFichero)

            If PathFicheroOrigen = pPathFicheroDestinoAbsoluto Then
                'Si trata de añadirse un fichero que ya existe
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroExistente, pPathFicheroDestinoAbsoluto, Nothing, Nothing))
            End If

            'Si el fichero de destino ya existe no se sobreescribe
            If System.IO.File.Exists(pPathFicheroDestinoAbsoluto) Then
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroExistente, pPathFicheroDestinoAbsoluto, Nothing, Nothing))
            End If

            If CopiaConProgreso = True Then
                ' With ThrowException, cancelling the progress dialog raises an exception, so
                ' the list below is not updated.
                FileIO.FileSystem.CopyFile(PathFicheroOrigen, pPathFicheroDestinoAbsoluto, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
            Else
                System.IO.File.Copy(PathFicheroOrigen, pPathFicheroDestinoAbsoluto) 'La forma antigua de copiar el fichero
            End If

            ' The list grows only after the copy succeeds. A failed copy leaves count and
            ' array unchanged.
            _NumeroFicheros += 1
            ReDim Preserve _Ficheros(_NumeroFicheros - 1)
            _Ficheros(_NumeroFicheros - 1) = Nothing

            _Ficheros(_NumeroFicheros - 1).PathFichero = pPathFicheroDestinoAbsoluto
            _Ficheros(_NumeroFicheros - 1).NombreFichero = pNombreFichero

            pRetorno = True

        Catch ex As Exception
            ' Callers receive a plain Exception that keeps only the message, not the original
            ' type.
            Throw New Exception(ex.Message)
        End Try

        ' Every path either sets True or throws, so False is never actually returned.
        Return pRetorno

    End Function


    ''' <summary>
    ''' Returns False when the name is not in the list. The file is deleted from disk before the
    ''' list is changed, so a failed delete leaves the list intact.
    ''' </summary>
    Public Function QuitaFichero(nombrefichero As String) As Boolean
        Dim pRetorno As Boolean = False
        Try
            Dim pIndice As Integer = DameIndiceFicheroPorNombre(nombrefichero)

            If pIndice < 0 Then Return False

            If Util.Ficheros.FicheroBorra(_Ficheros(pIndice).PathFichero) = False Then
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ErrorAlBorrarFichero, _Ficheros(pIndice).PathFichero, Nothing, Nothing))
            End If

            'Redimensionaremos el array
            For i As Integer = pIndice To _NumeroFicheros - 2
                'Trasladamos todos los ficheros una posicion hacia abajo
                _Ficheros(i) = _Ficheros(i + 1)
            Next

            'Anulamos la posicion ya que se encuentra duplicada
            _Ficheros(_NumeroFicheros - 1) = Nothing

            'Reducimos el numero de ficheros
            _NumeroFicheros -= 1

            ' The folder is removed only when nothing else is in it. Non-recursive delete
            ' fails if other files remain, and that failure is ignored.
            If _NumeroFicheros = 0 Then
                Try
                    System.IO.Directory.Delete(_PathAdjuntos, False) 'Esto solo se puede hacer con el argumento false si no contiene ningun fichero o subdirectorio
                Catch ex As Exception

                End Try
            End If

            pRetorno = True

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return pRetorno

    End Function

    ''' <summary>
    ''' Exact, case-sensitive match on the stored name. The first hit wins, and -1 means not
    ''' found.
    ''' </summary>
    Private Function DameIndiceFicheroPorNombre(nombrefichero As String) As Integer

        Dim pRetorno As Integer = -1 'Si no se encuentra el fichero devolvemos -1
        For i As Integer = 0 To _NumeroFicheros - 1
            If _Ficheros(i).NombreFichero = nombrefichero Then
                pRetorno = i
                Exit For
            End If
        Next
        Return pRetorno
    End Function



    ''' <summary>
    ''' Rebuilds the list from disk, discarding any in-memory state. A missing folder leaves the
    ''' list empty. The order of the entries is whatever GetFiles returns.
    ''' </summary>
    Public Sub CargaFicheros()
        Try
            _Ficheros = Nothing
            _NumeroFicheros = 0
            If System.IO.Directory.Exists(_PathAdjuntos) = False Then Exit Sub 'No hay fichero de adjuntos
            ' Only the top folder is read. The extension matches in any case.
            For Each FICHERO As String In FicherosConExtension(_PathAdjuntos, ".PDF")
                _NumeroFicheros += 1
                ReDim Preserve _Ficheros(_NumeroFicheros - 1)
                _Ficheros(_NumeroFicheros - 1) = Nothing
                _Ficheros(_NumeroFicheros - 1).PathFichero = System.IO.Path.Combine(_PathAdjuntos, System.IO.Path.GetFileName(FICHERO))
                _Ficheros(_NumeroFicheros - 1).NombreFichero = System.IO.Path.GetFileName(FICHERO)
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True or throws. Missing files are reported before the attachment limit is
    ''' checked.
    ''' </summary>
    Public Function Valida() As Boolean
        Dim pRetorno As Boolean = False
        Try

            For i As Integer = 0 To _NumeroFicheros - 1

                'Comprobacion de que el fichero adjunto existe 
                If System.IO.File.Exists(_Ficheros(i).PathFichero) = False Then
                    Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, _Ficheros(i).PathFichero, Nothing, Nothing))
                End If

            Next

            If _NumeroFicheros > Configuracion.AdjuntosMaximos Then 'Se ha superado el número máximo de adjuntos
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.NumeroMaximoAdjuntosSuperado, Configuracion.AdjuntosMaximos, Nothing, Nothing))
            End If

            pRetorno = True

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return pRetorno
    End Function

    ''' <summary>
    ''' Returns "&amp;ficheroPdf=A&amp;ficheroPdf=B" for two files, with each path encoded. The
    ''' result is empty when there are no files. It applies the same checks as Valida, so it
    ''' throws rather than returning a partial string.
    ''' </summary>
    Public Function CadenaEnvio() As String 'Esta funcion nos devuelve los ficheros en adjuntos concatenados 
        CadenaEnvio = String.Empty
        Dim pCadenaDatos As String = String.Empty
        Try
            For i As Integer = 0 To _NumeroFicheros - 1

                'Comprobacion de que el fichero adjunto existe 
                If System.IO.File.Exists(_Ficheros(i).PathFichero) = False Then
                    Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.FicheroInexistente, _Ficheros(i).PathFichero, Nothing, Nothing))
                End If

                pCadenaDatos = pCadenaDatos & "&ficheroPdf=" & Util.Ficheros.CodificaPathLocal(_Ficheros(i).PathFichero)

            Next

            If _NumeroFicheros > Configuracion.AdjuntosMaximos Then 'Se ha superado el número máximo de adjuntos
                Throw New Exception(Idioma.ObtenerMensaje(IdiomaC.enumMensajes.NumeroMaximoAdjuntosSuperado, Configuracion.AdjuntosMaximos, Nothing, Nothing))
            End If

            CadenaEnvio = pCadenaDatos
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' A value type, so assigning Nothing resets both fields to Nothing.
    ''' </summary>
    Public Structure sFicheroPpf
        Public NombreFichero As String
        Public PathFichero As String
    End Structure


    '********* FIN Metodos asociados al comportamiento de la clase *********
    '***********************************************


End Class
