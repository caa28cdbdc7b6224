' Part of the ReportViewer stand-in: a plain reading of an .rdlc (2008/2010 schema). The Body is laid
' out in document order, one line per textbox and one line per table row (a detail row once per data
' item), with page breaks when the page is full; the PageFooter goes at the foot of every page.
' Expressions: literals, or "=" followed by terms joined with &: "text", Parameters!X.Value,
' Fields!X.Value, Globals!PageNumber and Globals!TotalPages.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>Una línea de texto del informe, antes de repartir las páginas.</summary>
Friend Class LineaInforme
    Public Alto As Single
    Public ReadOnly Segmentos As New List(Of Segmento)
End Class

Friend Class InformeRdlc
    ''' <summary>
    ''' These margins apply on all four sides whatever the report declares, whereas ReportViewer
    ''' uses the page margins set in the report definition.
    ''' </summary>
    Private Const Margen As Single = 56.69F ' 2 cm
    Private Const AnchoUtil As Single = EscritorPdf.AnchoPagina - 2 * Margen
    Private Const Interlineado As Single = 1.3F

    Private ReadOnly _ns As XNamespace
    Private ReadOnly _raiz As XElement
    Private ReadOnly _declarados As New Dictionary(Of String, XElement)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _parametros As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _origenes As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    ' Contexto de evaluación: fila de datos actual y su conjunto de datos, página actual y total.
    Private _dataSet As XElement
    Private _fila As Object
    Private _pagina, _totalPaginas As Integer

    Public Sub New(definicion As XDocument, parametros As IEnumerable(Of ReportParameter), origenes As IEnumerable(Of ReportDataSource))
        _raiz = definicion.Root
        _ns = _raiz.Name.Namespace
        For Each p As XElement In _raiz.Descendants(_ns + "ReportParameter")
            _declarados(p.Attribute("Name").Value) = p
        Next
        For Each p As ReportParameter In parametros
            If Not _declarados.ContainsKey(p.Name) Then
                Throw New ArgumentException("El parámetro '" & p.Name & "' no está definido en el informe.")
            End If
            _parametros(p.Name) = p.Value
        Next
        For Each o As ReportDataSource In origenes
            _origenes(o.Name) = o.Value
        Next
    End Sub

    Public Function GenerarPdf() As Byte()
        Dim cuerpo As New List(Of LineaInforme)
        AgregarElementos(_raiz.Descendants(_ns + "Body").First(), cuerpo)
        ' Only the Body and the PageFooter are read, so a PageHeader is never drawn here, whereas
        ' ReportViewer renders the header on each page.
        Dim pie As XElement = _raiz.Descendants(_ns + "PageFooter").FirstOrDefault()
        Dim altoPie As Single = Alto(LineasPie(pie))
        If altoPie > 0 Then altoPie += 12

        ' Reparto en páginas
        Dim paginas As New List(Of List(Of LineaInforme))
        Dim actual As New List(Of LineaInforme)
        Dim usado As Single = 0
        For Each linea As LineaInforme In cuerpo
            If usado + linea.Alto > EscritorPdf.AltoPagina - 2 * Margen - altoPie AndAlso actual.Count > 0 Then
                paginas.Add(actual)
                actual = New List(Of LineaInforme)
                usado = 0
            End If
            actual.Add(linea)
            usado += linea.Alto
        Next
        paginas.Add(actual)

        Dim pdf As New EscritorPdf
        _totalPaginas = paginas.Count
        For i As Integer = 0 To paginas.Count - 1
            _pagina = i + 1
            Dim segmentos As New List(Of Segmento)
            Colocar(paginas(i), EscritorPdf.AltoPagina - Margen, segmentos)
            Dim piePagina As List(Of LineaInforme) = LineasPie(pie)
            Colocar(piePagina, Margen + Alto(piePagina), segmentos)
            pdf.AgregarPagina(segmentos)
        Next
        Return pdf.Generar()
    End Function

    Private Function LineasPie(pie As XElement) As List(Of LineaInforme)
        Dim lineas As New List(Of LineaInforme)
        If pie IsNot Nothing Then AgregarElementos(pie, lineas)
        Return lineas
    End Function

    Private Shared Function Alto(lineas As List(Of LineaInforme)) As Single
        Return lineas.Sum(Function(l) l.Alto)
    End Function

    ''' <summary>Fija la Y de cada segmento, bajando desde <paramref name="arriba"/>.</summary>
    Private Shared Sub Colocar(lineas As List(Of LineaInforme), arriba As Single, segmentos As List(Of Segmento))
        For Each linea As LineaInforme In lineas
            For Each s As Segmento In linea.Segmentos
                s.Y = arriba - linea.Alto / Interlineado
                segmentos.Add(s)
            Next
            arriba -= linea.Alto
        Next
    End Sub

    ''' <summary>Recorre los ReportItems de un contenedor (Body, PageFooter, Rectangle) en orden.</summary>
    Private Sub AgregarElementos(contenedor As XElement, lineas As List(Of LineaInforme))
        Dim elementos As XElement = contenedor.Element(_ns + "ReportItems")
        If elementos Is Nothing Then Exit Sub
        For Each e As XElement In elementos.Elements()
            ' Any other report item, such as an Image, Line, Chart or Subreport, is skipped
            ' without notice, whereas ReportViewer renders it.
            Select Case e.Name.LocalName
                Case "Textbox"
                    AgregarFila({e}, {AnchoUtil}, lineas)
                Case "Tablix"
                    AgregarTablix(e, lineas)
                Case "Rectangle"
                    AgregarElementos(e, lineas)
            End Select
        Next
    End Sub

    Private Sub AgregarTablix(tablix As XElement, lineas As List(Of LineaInforme))
        Dim cuerpo As XElement = tablix.Element(_ns + "TablixBody")
        Dim anchos As List(Of Single) = cuerpo.Element(_ns + "TablixColumns").Elements().Select(Function(c) Puntos(c.Element(_ns + "Width").Value)).ToList()
        Dim escala As Single = Math.Min(1.0F, AnchoUtil / anchos.Sum())
        Dim filas As List(Of XElement) = cuerpo.Element(_ns + "TablixRows").Elements().ToList()

        ' Cada fila corresponde a una hoja de la jerarquía de filas; si la hoja está dentro de un
        ' miembro con Group, esa fila se repite por cada dato (las filas seguidas del mismo grupo, juntas).
        Dim grupos As List(Of XElement) = tablix.Element(_ns + "TablixRowHierarchy").Descendants(_ns + "TablixMember").
            Where(Function(m) m.Element(_ns + "TablixMembers") Is Nothing).
            Select(Function(m) m.AncestorsAndSelf(_ns + "TablixMember").FirstOrDefault(Function(a) a.Element(_ns + "Group") IsNot Nothing)).ToList()

        _dataSet = _raiz.Descendants(_ns + "DataSet").FirstOrDefault(Function(d) d.Attribute("Name").Value = tablix.Element(_ns + "DataSetName").Value)
        Dim i As Integer = 0
        While i < filas.Count
            Dim grupo As XElement = If(i < grupos.Count, grupos(i), Nothing)
            Dim bloque As New List(Of XElement)
            Do
                bloque.Add(filas(i))
                i += 1
            Loop While grupo IsNot Nothing AndAlso i < filas.Count AndAlso i < grupos.Count AndAlso grupos(i) Is grupo
            ' A grouped block repeats once per data item, and GroupExpressions, filters and
            ' sorting are all ignored. ReportViewer instead groups rows by the group expression,
            ' so a group header that appears once per group there appears once per item here.
            For Each dato As Object In If(grupo Is Nothing, {Nothing}, Datos(_dataSet))
                _fila = dato
                For Each fila As XElement In bloque
                    Dim celdas As New List(Of XElement)
                    Dim anchosCeldas As New List(Of Single)
                    Dim columna As Integer = 0
                    For Each celda As XElement In fila.Element(_ns + "TablixCells").Elements()
                        Dim contenido As XElement = celda.Element(_ns + "CellContents")
                        If contenido IsNot Nothing Then
                            Dim span As Integer = If(contenido.Element(_ns + "ColSpan") Is Nothing, 1, CInt(contenido.Element(_ns + "ColSpan").Value))
                            celdas.Add(contenido.Element(_ns + "Textbox"))
                            anchosCeldas.Add(anchos.Skip(columna).Take(span).Sum() * escala)
                        End If
                        columna += 1
                    Next
                    AgregarFila(celdas, anchosCeldas, lineas)
                Next
            Next
            _fila = Nothing
        End While
        _dataSet = Nothing
    End Sub

    ''' <summary>Pone los textboxes uno junto a otro, cada uno partido al ancho de su columna.</summary>
    Private Sub AgregarFila(textboxes As IList(Of XElement), anchos As IList(Of Single), lineas As List(Of LineaInforme))
        Dim columnas As New List(Of List(Of Segmento))
        Dim x As Single = Margen
        Dim tamanoFila As Single = 0
        For k As Integer = 0 To textboxes.Count - 1
            Dim columna As New List(Of Segmento)
            If textboxes(k) IsNot Nothing Then
                ' Only the style of the first TextRun is used, and only its size and weight count.
                ' Font family, colour, alignment and the Format property are ignored, whereas
                ' ReportViewer applies each run's style and formats the value.
                Dim estilo As XElement = textboxes(k).Descendants(_ns + "TextRun").Select(Function(t) t.Element(_ns + "Style")).FirstOrDefault()
                Dim tamano As Single = 10
                If estilo?.Element(_ns + "FontSize") IsNot Nothing Then tamano = Puntos(estilo.Element(_ns + "FontSize").Value)
                Dim negrita As Boolean = estilo?.Element(_ns + "FontWeight") IsNot Nothing AndAlso estilo.Element(_ns + "FontWeight").Value.ToLowerInvariant.Contains("bold")
                tamanoFila = Math.Max(tamanoFila, tamano)
                Dim texto As String = String.Join(vbLf, textboxes(k).Descendants(_ns + "Paragraph").
                    Select(Function(p) String.Concat(p.Descendants(_ns + "Value").Select(Function(v) Evaluar(v.Value)))))
                For Each trozo As String In Partir(texto, anchos(k) - 4, tamano, negrita)
                    columna.Add(New Segmento With {.X = x, .Texto = trozo, .Negrita = negrita, .Tamano = tamano})
                Next
            End If
            columnas.Add(columna)
            x += anchos(k)
        Next
        Dim altoLinea As Single = If(tamanoFila = 0, 10, tamanoFila) * Interlineado
        For n As Integer = 0 To Math.Max(1, columnas.Max(Function(c) c.Count)) - 1
            Dim linea As New LineaInforme With {.Alto = altoLinea}
            For Each columna As List(Of Segmento) In columnas
                If n < columna.Count Then linea.Segmentos.Add(columna(n))
            Next
            lineas.Add(linea)
        Next
    End Sub

    ''' <summary>Parte el texto en líneas que quepan en el ancho; corta las palabras demasiado largas.</summary>
    Private Shared Function Partir(texto As String, ancho As Single, tamano As Single, negrita As Boolean) As List(Of String)
        Dim lineas As New List(Of String)
        For Each parrafo As String In texto.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
            Dim actual As String = String.Empty
            For Each palabra As String In parrafo.Replace(vbTab, " ").Split(" "c)
                Dim prueba As String = If(actual = String.Empty, palabra, actual & " " & palabra)
                If EscritorPdf.Ancho(prueba, tamano, negrita) <= ancho Then
                    actual = prueba
                    Continue For
                End If
                If actual <> String.Empty Then lineas.Add(actual)
                actual = palabra
                While actual.Length > 1 AndAlso EscritorPdf.Ancho(actual, tamano, negrita) > ancho
                    Dim n As Integer = actual.Length - 1
                    While n > 1 AndAlso EscritorPdf.Ancho(actual.Substring(0, n), tamano, negrita) > ancho
                        n -= 1
                    End While
                    lineas.Add(actual.Substring(0, n))
                    actual = actual.Substring(n)
                End While
            Next
            lineas.Add(actual)
        Next
        Return lineas
    End Function

    ''' <summary>Filas del origen de datos del DataSet: un DataTable o una lista de objetos.</summary>
    Private Function Datos(dataSet As XElement) As IEnumerable
        Dim nombre As String = dataSet.Attribute("Name").Value
        If Not _origenes.ContainsKey(nombre) Then
            Throw New InvalidOperationException("No se ha proporcionado el origen de datos '" & nombre & "'.")
        End If
        Dim origen As Object = _origenes(nombre)
        If TypeOf origen Is DataTable Then Return DirectCast(origen, DataTable).Rows
        Return DirectCast(origen, IEnumerable)
    End Function

    Private Function Evaluar(valor As String) As String
        If Not valor.StartsWith("=") Then Return valor
        Dim resultado As New StringBuilder
        For Each termino As Match In Regex.Matches(valor.Substring(1), """(?:[^""]|"""")*""|[^&""]+")
            Dim t As String = termino.Value.Trim()
            If t = String.Empty Then Continue For
            If t.StartsWith("""") Then
                resultado.Append(t.Substring(1, t.Length - 2).Replace("""""", """"))
                Continue For
            End If
            Dim m As Match = Regex.Match(t, "^(Parameters|Fields)!(\w+)\.Value$|^Globals!(PageNumber|TotalPages)$", RegexOptions.IgnoreCase)
            ' Any other expression, for example a function call, arithmetic or IIf, throws here,
            ' whereas ReportViewer evaluates full Visual Basic expressions.
            If Not m.Success Then Throw New NotSupportedException("Expresión no soportada en el informe: " & valor)
            If m.Groups(3).Success Then
                ' Page numbers resolve wherever they appear, including the Body, whereas
                ' ReportViewer accepts Globals!PageNumber and Globals!TotalPages only in the page
                ' header and footer.
                resultado.Append(If(m.Groups(3).Value.ToLowerInvariant = "pagenumber", _pagina, _totalPaginas))
            ElseIf m.Groups(1).Value.ToLowerInvariant = "parameters" Then
                resultado.Append(ValorParametro(m.Groups(2).Value))
            Else
                resultado.Append(ValorCampo(m.Groups(2).Value))
            End If
        Next
        Return resultado.ToString
    End Function

    Private Function ValorParametro(nombre As String) As String
        If Not _declarados.ContainsKey(nombre) Then
            Throw New InvalidOperationException("El parámetro '" & nombre & "' no está definido en el informe.")
        End If
        If _parametros.ContainsKey(nombre) Then Return _parametros(nombre)
        Dim defecto As XElement = _declarados(nombre).Element(_ns + "DefaultValue")?.Descendants(_ns + "Value").FirstOrDefault()
        If defecto Is Nothing Then Throw New InvalidOperationException("Falta el valor del parámetro '" & nombre & "'.")
        Return defecto.Value
    End Function

    Private Function ValorCampo(nombre As String) As String
        Dim campo As XElement = _dataSet?.Descendants(_ns + "Field").FirstOrDefault(Function(f) String.Equals(f.Attribute("Name").Value, nombre, StringComparison.OrdinalIgnoreCase))
        If campo Is Nothing Then Throw New InvalidOperationException("El campo '" & nombre & "' no está en el conjunto de datos de la tabla.")
        If _fila Is Nothing Then Return String.Empty
        Dim dataField As String = campo.Element(_ns + "DataField").Value
        Dim valor As Object
        If TypeOf _fila Is DataRow Then
            valor = DirectCast(_fila, DataRow)(dataField)
        Else
            Dim propiedad As System.Reflection.PropertyInfo = _fila.GetType().GetProperty(dataField)
            If propiedad Is Nothing Then Throw New InvalidOperationException("El origen de datos no tiene el campo '" & dataField & "'.")
            valor = propiedad.GetValue(_fila, Nothing)
        End If
        Return If(valor Is Nothing OrElse TypeOf valor Is DBNull, String.Empty, Convert.ToString(valor))
    End Function

    ''' <summary>Convierte una medida RDL ("2cm", "10pt", "1in", "5mm") a puntos.</summary>
    Private Shared Function Puntos(medida As String) As Single
        Dim m As Match = Regex.Match(medida.Trim(), "^([\d.]+)\s*(cm|mm|in|pt|pc)?$", RegexOptions.IgnoreCase)
        Dim valor As Single = Single.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
        Select Case m.Groups(2).Value.ToLowerInvariant
            Case "cm" : Return valor * 72 / 2.54F
            Case "mm" : Return valor * 72 / 25.4F
            Case "in" : Return valor * 72
            Case "pc" : Return valor * 12
            Case Else : Return valor
        End Select
    End Function
End Class
