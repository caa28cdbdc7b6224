Imports System.Xml

''' <summary>
''' Textos de RalvaRia, leídos del recurso incrustado xRecursosApp.xml (MGeneralRuta.RecursosApp):
''' /Recursos/Idiomas/Idioma/Codigo y, por idioma, Formularios, Mensajes y Maestros. Cada búsqueda
''' prueba el idioma pedido y después el predeterminado (el primer Idioma de la lista).
''' </summary>
Friend Class cIdioma

    ''' <summary>
    ''' El valor es el atributo codigo del mensaje en Mensajes.
    ''' </summary>
    Public Enum enumMensajes
        Excepcion = 0
        CampoObligatorio = 1
        ParametroVacio = 2
        DeseaReintentarElEnvio = 3
        ErrorAlCrearFichero = 4
        FirmaYEnvio = 5
        FicheroNoExiste = 6
        ErrorFormatoFicheroEntrada = 7
        NoHayAccesoDeLecturaAlFichero = 8
        RespuestaDelServicioSinContenido = 9
        ObteniendoRespuestaTramite = 10
        VerificarElementoLista = 11
        PresentanteSinDatosFacturacion = 12
        EmailNoValido = 13
        Destinatario = 14
    End Enum

    Private Const kTitulo As String = "RalvaRia"

    Private ReadOnly _xml As New XmlDocument
    Private ReadOnly _idioma As String
    Private ReadOnly _idiomaPredeterminado As String

    Public Sub New(ByVal idioma As String)
        Using recurso As IO.Stream = GetType(cIdioma).Assembly.GetManifestResourceStream(MGeneralRuta.RecursosApp)
            _xml.Load(recurso)
        End Using
        _idiomaPredeterminado = _xml.SelectSingleNode("/Recursos/Idiomas/Idioma/Codigo").InnerText
        If _xml.SelectSingleNode("/Recursos/Idiomas/Idioma[Codigo='" & idioma & "']") IsNot Nothing Then
            _idioma = idioma
        Else
            _idioma = _idiomaPredeterminado
        End If
    End Sub

    ''' <summary>
    ''' Nodo /Recursos/&lt;idioma&gt;/ruta del idioma actual o, si no está, del predeterminado.
    ''' </summary>
    Private Function Nodo(ByVal ruta As String) As XmlNode
        Dim n As XmlNode = _xml.SelectSingleNode("/Recursos/" & _idioma & "/" & ruta)
        If n Is Nothing Then n = _xml.SelectSingleNode("/Recursos/" & _idiomaPredeterminado & "/" & ruta)
        Return n
    End Function

    ''' <summary>
    ''' Texto del mensaje con {0}-{2} sustituidos y "/crlf" como salto de línea. Un mensaje que no
    ''' está en el fichero da el nombre del miembro.
    ''' </summary>
    Public Function ObtenerMensaje(ByVal mensaje As enumMensajes, Optional ByVal arg0 As Object = Nothing, Optional ByVal arg1 As Object = Nothing, Optional ByVal arg2 As Object = Nothing) As String
        Dim n As XmlNode = Nodo("Mensajes/M[@codigo='" & CInt(mensaje).ToString & "']")
        Dim texto As String = If(n Is Nothing, mensaje.ToString, n.InnerText.Replace("/crlf", vbCrLf))
        Return String.Format(texto, arg0, arg1, arg2)
    End Function

    Public Function MostrarMensaje(ByVal mensaje As enumMensajes, ByVal icono As MessageBoxIcon, Optional ByVal botones As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal arg0 As Object = Nothing) As DialogResult
        Return MostrarMensajeCadena(ObtenerMensaje(mensaje, arg0), icono, botones)
    End Function

    ''' <summary>
    ''' Desde el hilo del trabajo en segundo plano, el mensaje se muestra en el hilo del formulario
    ''' abierto (el diálogo de progreso), por encima de él.
    ''' </summary>
    Public Function MostrarMensajeCadena(ByVal texto As String, ByVal icono As MessageBoxIcon, Optional ByVal botones As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Dim propietario As Form = If(Application.OpenForms.Count > 0, Application.OpenForms(Application.OpenForms.Count - 1), Nothing)
        If propietario IsNot Nothing AndAlso propietario.InvokeRequired Then
            Return CType(propietario.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(propietario, texto, kTitulo, botones, icono))), DialogResult)
        End If
        Return MessageBox.Show(texto, kTitulo, botones, icono)
    End Function

    ''' <summary>
    ''' Elementos de /Maestros/&lt;nombre&gt;, cada uno con Codigo y Descripcion.
    ''' </summary>
    Public Function ObtenerListaMaestro(ByVal nombreMaestro As String) As List(Of MaestroCodigoDescripcion)
        Dim lista As New List(Of MaestroCodigoDescripcion)
        Dim maestro As XmlNode = Nodo("Maestros/" & nombreMaestro)
        If maestro Is Nothing Then Return lista
        For Each elemento As XmlNode In maestro.SelectNodes("*")
            Dim item As New MaestroCodigoDescripcion(nombreMaestro)
            item.Codigo = elemento("Codigo").InnerText
            item.Descripcion = elemento("Descripcion").InnerText
            lista.Add(item)
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Descripción del código en el maestro. Los códigos numéricos se comparan por su valor, así el
    ''' Codigo_Registro de cinco cifras del eDoc ("00028") encuentra su registro ("28").
    ''' </summary>
    Public Function MaestroObtenerDescripcion(ByVal nombreMaestro As String, ByVal codigo As String) As String
        Dim numero As Integer
        Dim esNumero As Boolean = Integer.TryParse(codigo, numero)
        For Each item As MaestroCodigoDescripcion In ObtenerListaMaestro(nombreMaestro)
            Dim numeroItem As Integer
            If item.Codigo = codigo OrElse (esNumero AndAlso Integer.TryParse(item.Codigo, numeroItem) AndAlso numeroItem = numero) Then
                Return item.Descripcion
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Texto de /tipo/nombre/elemento/control, o vacío si no está.
    ''' </summary>
    Public Function ObtenerValor(ByVal tipo As String, ByVal nombre As String, ByVal elemento As String, ByVal control As String) As String
        Dim ruta As String = tipo & "/" & nombre & "/" & elemento
        If Not ValorNulo(control) Then ruta = ruta & "/" & control
        Dim n As XmlNode = Nodo(ruta)
        Return If(n Is Nothing, String.Empty, n.InnerText.Replace("/crlf", vbCrLf))
    End Function

    ''' <summary>
    ''' Título del formulario (Formularios/&lt;form&gt;/Text) y texto de cada control que tenga
    ''' entrada en TextControles, a cualquier profundidad.
    ''' </summary>
    Public Sub CargarIdiomaControles(ByVal f As Form)
        Dim titulo As String = ObtenerValor("Formularios", f.Name, "Text", String.Empty)
        If Not ValorNulo(titulo) Then f.Text = titulo
        CargarIdiomaControles(f.Name, f.Controls)
    End Sub

    Private Sub CargarIdiomaControles(ByVal formulario As String, ByVal controles As Control.ControlCollection)
        For Each c As Control In controles
            Dim texto As String = ObtenerValor("Formularios", formulario, "TextControles", c.Name)
            If Not ValorNulo(texto) Then c.Text = texto
            CargarIdiomaControles(formulario, c.Controls)
        Next
    End Sub

End Class
