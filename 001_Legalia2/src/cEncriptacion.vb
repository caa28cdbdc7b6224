Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class cEncriptacion
    'Notas sobre encriptación:
    '   - Se usa un algoritmo simétrico.
    '   - La Key (clave) y el IV (valor de inicialización) van asociados a un algoritmo y su tamaño requerido está asociado al algoritmo.
    '       En la mayoría de los casos el valor que se indica en la web son los bytes, excepto en casos en que se indique en bits (8*bytes).
    '  - Se trabaja con el algoritmo y modo para no trabajar a bajo nivel. No obstante se pueden personalizar otras operaciones accediendo a las
    '    propiedades expuestas.


    Public Enum eAccion
        Encriptar = 1
        Desencriptar = 2
    End Enum

    '-------------------------
    'Atributos
    Private _Clave As String

    Private _Algoritmo As MaestroAlgoritmoEncriptacion = New MaestroAlgoritmoEncriptacion
    Private _Modo As MaestroModoEncriptacion = New MaestroModoEncriptacion

    Private _FicheroEntrada As String
    Private _FicheroSalida As String
    Private _Accion As eAccion

    Private _bytKey As Byte()
    Private _strHexKey As String
    Private _bytIV As Byte()
    Private _strIV As String 'Vector de inicialización de caracteres (convertido de _bytIV)
    Private _strHexIV As String

    Private _UltimaAccionCorrecta As Boolean = False
    '-------------------------

    '-------------------------
    'Propiedades
    Public ReadOnly Property Clave() As String
        Get
            Clave = _Clave
        End Get
    End Property
    Public ReadOnly Property Algoritmo() As MaestroAlgoritmoEncriptacion
        Get
            Algoritmo = _Algoritmo
        End Get
    End Property
    Public ReadOnly Property Modo() As MaestroModoEncriptacion
        Get
            Return _Modo
        End Get
    End Property
    Public ReadOnly Property FicheroEntrada() As String
        Get
            FicheroEntrada = _FicheroEntrada
        End Get
    End Property
    Public Property FicheroSalida() As String
        Get
            FicheroSalida = _FicheroSalida
        End Get
        Set(value As String)
            _FicheroSalida = value
        End Set
    End Property
    Public ReadOnly Property Accion() As eAccion
        Get
            Accion = _Accion
        End Get
    End Property

    Public ReadOnly Property ClaveHexadecimal() As String
        Get
            ClaveHexadecimal = _strHexKey
        End Get
    End Property
    Public ReadOnly Property VectorInicializacionHexadecimal() As String
        Get
            VectorInicializacionHexadecimal = _strHexIV
        End Get
    End Property
    Public ReadOnly Property UltimaAccionCorrecta() As Boolean
        Get
            UltimaAccionCorrecta = _UltimaAccionCorrecta
        End Get
    End Property
    '-------------------------

    '-------------------------
    'Procedimientos privados
    Private Function ToHex(ba() As Byte) As String
        If ba Is Nothing OrElse ba.Length = 0 Then
            ToHex = ""
            Exit Function
        End If

        Dim s As New StringBuilder
        For Each b As Byte In ba
            s.Append(String.Format("{0:X2}", b))
        Next
        ToHex = s.ToString()
    End Function
    Private Sub CrearKey()
        'Siempre tendrá la longitud requerida por el algoritmo, bastará con rellenar los bytes posteriores a los indicados
        'Convertir a array de bytes
        Dim bytKey As Byte() = System.Text.Encoding.UTF8.GetBytes(_Clave)

        'Rellenar con ceros la longitud que debe tener la clave para el algoritmo seleccionado
        Dim longitud As Integer = _Algoritmo.TamanioKey
        Array.Resize(Of Byte)(bytKey, longitud)

        _bytKey = bytKey
        _strHexKey = ToHex(_bytKey)
    End Sub

    'Creación del Vector de inicialización del algoritmo
    'Se obtiene de los primeros bytes del hash SHA-512 de la clave.
    Private Function CrearIV(ByRef CadError As String) As Boolean
        Try
            CadError = String.Empty

            Dim IV As Byte() = Nothing

            Dim SHA As New System.Security.Cryptography.SHA512Managed
            Dim c1 As UTF8Encoding = New UTF8Encoding
            Dim HashBytes As Byte() = SHA.ComputeHash(c1.GetBytes(_Clave))
            Dim SaltSize As Integer = 0 'No se usará ningún salto

            'Obtener los primeros bytes del hasheo
            Dim desde As Integer = SaltSize
            ReDim IV(_Algoritmo.TamanioIv - 1)
            For i As Integer = desde To desde + _Algoritmo.TamanioIv - 1
                'Añadimos los primeros
                IV(i - desde) = HashBytes(i)
            Next

            _bytIV = IV
            _strHexIV = ToHex(_bytIV)
            _strIV = System.Text.Encoding.UTF8.GetString(_bytIV)

            CrearIV = True
        Catch ex As Exception
            CadError = ex.Message
            Return False
        End Try
    End Function
    '-------------------------

    '-------------------------
    'Funciones privadas
    Private Function EncriptarODesencriptarFichero(ByRef CadError As String, Optional ByRef vProgreso As Progreso = Nothing, Optional sizetotal As Integer = 0, Optional sizeactual As Integer = 0) As Boolean
        'Encripta o desencripta un fichero
        'Funciona adecuadamente con ficheros pequeños y grandes, ha sido probado.
        Dim fsInput As FileStream = Nothing
        Dim fsOutput As FileStream = Nothing
        Dim oAES As AesCryptoServiceProvider
        Dim oDES As TripleDESCryptoServiceProvider

        Dim oCryptoStream As CryptoStream = Nothing
        Dim bytesTotalesLeidos As Long = 0
        Dim longitudBytes As Long
        Dim matrizBytes As Byte() = New Byte(1024 * 1024) {} 'Búfer de lectura de 1 MB

        Dim procesoCerrado As Boolean = True

        Try
            CadError = String.Empty

            'Abrimos el fichero de entrada y el de salida
            fsInput = New FileStream(_FicheroEntrada, FileMode.Open, FileAccess.Read)
            fsOutput = New FileStream(_FicheroSalida, FileMode.OpenOrCreate, FileAccess.Write)

            'Borramos su contenido (por la posibilidad de que estemos reescribiendo uno existente)
            fsOutput.SetLength(0)

            longitudBytes = fsInput.Length

            If sizetotal = 0 Then
                sizetotal = CInt(Math.Min(longitudBytes, CLng(Integer.MaxValue)))
                sizeactual = 0
            Else
                procesoCerrado = False
            End If

            'Definición del algoritmo (lo primero que debemos definir), la clave _bytKey y el IV (_bytIV) (lo segundo)
            Dim leidosEnEstaVuelta As Integer


            'Se crea el CryptoStream según el algoritmo; después todos comparten el mismo bucle
            Select Case _Algoritmo.Codigo
                Case MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.Aes128,
                     MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.Aes192,
                     MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.Aes256

                    oAES = New AesCryptoServiceProvider
                    oAES.Mode = _Modo.Codigo
                    oAES.Key = _bytKey
                    oAES.IV = _bytIV

                    'Se define el modo encriptación o desencriptación y se crea el CryptoStream que se usará en el bucle
                    Select Case _Accion
                        Case eAccion.Encriptar
                            oCryptoStream = New CryptoStream(fsOutput, oAES.CreateEncryptor, CryptoStreamMode.Write)

                        Case eAccion.Desencriptar
                            oCryptoStream = New CryptoStream(fsOutput, oAES.CreateDecryptor, CryptoStreamMode.Write)
                    End Select
                Case MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.TripleDES
                    oDES = New TripleDESCryptoServiceProvider
                    oDES.Mode = _Modo.Codigo
                    oDES.Key = _bytKey
                    oDES.IV = _bytIV
                    Select Case _Accion
                        Case eAccion.Encriptar
                            oCryptoStream = New CryptoStream(fsOutput, oDES.CreateEncryptor, CryptoStreamMode.Write)

                        Case eAccion.Desencriptar
                            oCryptoStream = New CryptoStream(fsOutput, oDES.CreateDecryptor, CryptoStreamMode.Write)
                    End Select
            End Select

            If Not vProgreso Is Nothing AndAlso sizeactual = 0 Then
                Dim leyendaInicio As String
                If _Accion = eAccion.Encriptar Then
                    leyendaInicio = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Encriptando)
                Else
                    leyendaInicio = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Desencriptando)
                End If
                vProgreso.SiguienteProceso(sizetotal, leyendaInicio)
            End If

            While bytesTotalesLeidos < longitudBytes
                'Volcamos el contenido del fichero origen(fsInput) en el fichero destino (fsOutput) a través del CryptoStream
                leidosEnEstaVuelta = fsInput.Read(matrizBytes, 0, matrizBytes.Length)
                oCryptoStream.Write(matrizBytes, 0, leidosEnEstaVuelta)
                bytesTotalesLeidos = bytesTotalesLeidos + leidosEnEstaVuelta
                sizeactual = CInt(Math.Min(CLng(sizeactual) + leidosEnEstaVuelta, CLng(Integer.MaxValue)))

                If Not vProgreso Is Nothing Then
                    vProgreso.MostrarProgreso(sizeactual)
                End If
            End While


            oCryptoStream.Close()
            fsInput.Close()
            fsOutput.Close()

            _UltimaAccionCorrecta = True

            EncriptarODesencriptarFichero = True
        Catch ex As Exception
            'Asegurarnos de cancelar el proceso
            CadError = ex.Message
            CancelaAccion(fsInput, fsOutput)

            Return False
        Finally
            If procesoCerrado AndAlso Not vProgreso Is Nothing Then
                vProgreso.ProcesoTerminado()
            End If
        End Try

    End Function
    Private Sub CancelaAccion(fsInput As FileStream, fsOutput As FileStream)
        Try
            fsInput.Close()
        Catch ex As Exception
        End Try
        Try
            fsOutput.Close()
        Catch ex As Exception
        End Try
        Try
            'Borrar el fichero
            If File.Exists(_FicheroSalida) Then File.Delete(_FicheroSalida)
        Catch ex As Exception
        End Try
    End Sub

    '-------------------------

    '-------------------------
    'Funciones públicas
    Public Function EncriptarFichero(pFicheroEntrada As String, pDirectorioSalida As String, pNombreFicheroSalida As String, pClave As String, pAlgoritmoDescripcion As String, pModoDescripcion As String,
                                     ByRef CadError As String, Optional ByRef vProgreso As Progreso = Nothing, Optional sizetotal As Integer = 0, Optional sizeactual As Integer = 0) As Boolean
        Try
            CadError = String.Empty
            _UltimaAccionCorrecta = False


            If Not File.Exists(pFicheroEntrada) Then Return False

            _Clave = pClave

            'Efectuar los cálculos para la clave, el vector de inicialización y obtener los algoritmos de encriptación
            '   Algoritmo             
            'Si la descripción de algoritmo no se identifica plenamente se aborta el proceso
            _Algoritmo.Codigo = _Algoritmo.ObtenerCodigoDeDescripcion(pAlgoritmoDescripcion)
            If _Algoritmo.Codigo = MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.No_ha_podido_identificarse_ninguno Then
                Return False
            End If

            _Modo.Codigo = _Modo.ObtenerCodigoDeDescripcion(pModoDescripcion)
            If _Modo.Codigo = MaestroModoEncriptacion.eModoEncriptacion.No_ha_podido_identificarse_ninguno Then
                Return False
            End If

            _FicheroEntrada = pFicheroEntrada
            _FicheroSalida = Path.Combine(pDirectorioSalida, pNombreFicheroSalida)
            _FicheroSalida = _FicheroSalida & "." & _Modo.Descripcion & "." & Algoritmo.Descripcion 'Añadimos EL Modo y el Algoritmo al final del nombre del fichero

            _Accion = eAccion.Encriptar

            CrearKey()

            If Not CrearIV(CadError) Then Return False

            EncriptarFichero = EncriptarODesencriptarFichero(CadError, vProgreso, sizetotal, sizeactual)
        Catch ex As Exception
            CadError = ex.Message
            Return False
        End Try
    End Function
    Public Function DesencriptarFichero(pFicheroEntrada As String, pDirectorioSalida As String, pPrefijoNombreFicheroSalida As String, pClave As String, ByRef CadError As String, Optional ByRef vProgreso As Progreso = Nothing) As Boolean
        Try
            CadError = String.Empty
            _UltimaAccionCorrecta = False

            If Not File.Exists(pFicheroEntrada) Then Return False

            'Obtener el algoritmo y el modo del nombre del ficheroEntrada, y el nombre sin sus extensiones
            Dim strExtensionEncriptacion As String = String.Empty

            If Not ObtenerDatosEncriptacionSegunNombreFichero(pFicheroEntrada, strExtensionEncriptacion) Then Return False

            _Clave = pClave

            _FicheroEntrada = pFicheroEntrada
            _FicheroSalida = Path.Combine(pDirectorioSalida, pPrefijoNombreFicheroSalida & strExtensionEncriptacion)

            _Accion = eAccion.Desencriptar

            CrearKey()

            If Not CrearIV(CadError) Then Return False

            DesencriptarFichero = EncriptarODesencriptarFichero(CadError, vProgreso, 0, 0)
        Catch ex As Exception
            CadError = ex.Message
            Return False
        End Try
    End Function
    Public Function ObtenerDatosEncriptacionSegunNombreFichero(pPathFichero As String, ByRef NombreFichero As String) As Boolean
        Try
            NombreFichero = String.Empty
            If pPathFichero = String.Empty Then Return False

            Dim strNombreFichero As String
            Dim strExtension As String
            Dim strDescripcion As String

            'Obtener la extensión del algoritmo y del modo del nombre del ficheroEntrada
            strNombreFichero = Path.GetFileName(pPathFichero)
            strExtension = Path.GetExtension(strNombreFichero).ToUpper
            If strExtension = String.Empty Then Return False
            strDescripcion = strExtension.Substring(1, strExtension.Length - 1)

            _Algoritmo.Codigo = _Algoritmo.ObtenerCodigoDeDescripcion(strDescripcion)
            If _Algoritmo.Codigo = MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.No_ha_podido_identificarse_ninguno Then Return False

            strNombreFichero = Path.GetFileNameWithoutExtension(strNombreFichero)
            strExtension = Path.GetExtension(strNombreFichero).ToUpper
            If strExtension = String.Empty Then Return False
            strDescripcion = strExtension.Substring(1, strExtension.Length - 1)

            _Modo.Codigo = _Modo.ObtenerCodigoDeDescripcion(strDescripcion)
            If _Modo.Codigo = MaestroModoEncriptacion.eModoEncriptacion.No_ha_podido_identificarse_ninguno Then Return False

            strNombreFichero = Path.GetFileNameWithoutExtension(strNombreFichero)

            NombreFichero = strNombreFichero

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ObtenerExtensionesEncriptacion(pAlgoritmoDescripcion As String, pModoDescripcion As String, ByRef CadError As String) As String
        'Devuelve la extensión de los nombres encriptados dado un algoritmo y un modo
        Try
            CadError = String.Empty

            _Algoritmo.Codigo = _Algoritmo.ObtenerCodigoDeDescripcion(pAlgoritmoDescripcion)
            If _Algoritmo.Codigo = MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.No_ha_podido_identificarse_ninguno Then Return String.Empty

            _Modo.Codigo = _Modo.ObtenerCodigoDeDescripcion(pModoDescripcion)
            If _Modo.Codigo = MaestroModoEncriptacion.eModoEncriptacion.No_ha_podido_identificarse_ninguno Then Return String.Empty

            Return "." & _Modo.Descripcion & "." & Algoritmo.Descripcion
        Catch ex As Exception
            CadError = ex.Message
            Return String.Empty
        End Try

    End Function
    Public Function AsignarParametrosEncriptacion(pClave As String, pAlgoritmoDescripcion As String, pModoDescripcion As String, ByRef CadError As String) As Boolean
        Try
            _Clave = pClave

            'Efectuar los cálculos para la clave, el vector de inicialización y obtener los algoritmos de encriptación
            '   Algoritmo             
            'Si la descripción de algoritmo no se identifica plenamente se aborta el proceso
            _Algoritmo.Codigo = _Algoritmo.ObtenerCodigoDeDescripcion(pAlgoritmoDescripcion)
            If _Algoritmo.Codigo = MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.No_ha_podido_identificarse_ninguno Then
                Return False
            End If

            _Modo.Codigo = _Modo.ObtenerCodigoDeDescripcion(pModoDescripcion)
            If _Modo.Codigo = MaestroModoEncriptacion.eModoEncriptacion.No_ha_podido_identificarse_ninguno Then
                Return False
            End If

            CrearKey()

            If Not CrearIV(CadError) Then Return False

            AsignarParametrosEncriptacion = True
        Catch ex As Exception
            CadError = ex.Message
            Return False
        End Try
    End Function

    Public Function TamanioClaveValido(pClave As String, pAlgoritmoDescripcion As String) As Boolean
        Try
            Dim longitud As Integer = pClave.Length

            _Clave = pClave

            _Algoritmo.Codigo = _Algoritmo.ObtenerCodigoDeDescripcion(pAlgoritmoDescripcion)
            If _Algoritmo.Codigo = MaestroAlgoritmoEncriptacion.eAlgoritmoEncriptacion.No_ha_podido_identificarse_ninguno Then Return False

            If longitud >= _Algoritmo.TamanioMinimoKey And longitud <= _Algoritmo.TamanioKey Then
                TamanioClaveValido = True
            Else
                TamanioClaveValido = False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ReglasClaveValidas(pClave As String) As Boolean
        Try
            If Util.Formato.ValorNulo(pClave) Then Return False

            'Obligaremos a que toda contraseña tenga al menos
            '   1 letra mayúscula
            '   1 letra minúscula
            '   1 número
            Dim rx As Regex = New Regex("^(?=.*\d)(?=.*[a-z])(?=.*[A-Z])")
            Return rx.IsMatch(pClave) 'Validará que tenga al menos un dígito, una minúscula y una mayúscula (no en ese orden)

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function DatosEncriptacionDesarrollo() As String
        'Función para uso de desarrolladores para ver los elementos criptográficos empleados
        Try
            DatosEncriptacionDesarrollo = "Algoritmo: " & _Algoritmo.Descripcion & vbCrLf &
                "Modo: " & _Modo.Descripcion & vbCrLf &
                "Clave Hex: " & _strHexKey & vbCrLf &
                "VI str: " & _strIV & vbCrLf &
                "VI Hex: " & _strHexIV & vbCrLf
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function ObtenerResultadoEncriptacion() As String
        Dim strHexIV As String = String.Empty
        If _Modo.UsaVectorDeInicializacion Then
            'El vector de inicialización sólo se visualizará si el modo lo usa
            strHexIV = Idioma.ObtenerMensaje(IdiomaC.enumMensajes.VectorInicializacion, _strHexIV, Nothing, Nothing)
        End If
        If strHexIV <> String.Empty Then
            strHexIV = Environment.NewLine & strHexIV
            Return Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ResultadoEncriptacion, _Algoritmo.Descripcion, _Modo.Descripcion, strHexIV)
        Else
            Return Idioma.ObtenerMensaje(IdiomaC.enumMensajes.ResultadoEncriptacion, _Algoritmo.Descripcion, _Modo.Descripcion, Nothing)
        End If
    End Function
    '-------------------------
End Class
