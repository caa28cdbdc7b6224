' Part of the ReportViewer stand-in: writes plain text pages as a PDF 1.4 file, with uncompressed
' content streams and the built-in Helvetica fonts in WinAnsiEncoding. No graphics, no embedding.
Imports System.Globalization
Imports System.Text

''' <summary>Un trozo de texto colocado en la página (coordenadas PDF, en puntos, origen abajo a la izquierda).</summary>
Friend Class Segmento
    Public X As Single
    Public Y As Single
    Public Texto As String
    Public Negrita As Boolean
    Public Tamano As Single
End Class

Friend Class EscritorPdf
    ''' <summary>
    ''' Every page is A4 portrait at this fixed size, whereas ReportViewer takes the page width and
    ''' height from the report definition.
    ''' </summary>
    Public Const AnchoPagina As Single = 595.28F
    Public Const AltoPagina As Single = 841.89F

    ' Anchos de Helvetica (milésimas de em) de los caracteres 32 a 126.
    Private Shared ReadOnly AnchosHelvetica As Short() = {
        278, 278, 355, 556, 556, 889, 667, 191, 333, 333, 389, 584, 278, 333, 278, 278,
        556, 556, 556, 556, 556, 556, 556, 556, 556, 556, 278, 278, 584, 584, 584, 556,
        1015, 667, 667, 722, 722, 667, 611, 778, 722, 278, 500, 667, 556, 833, 722, 778,
        667, 778, 722, 667, 611, 722, 667, 944, 667, 667, 611, 278, 278, 278, 469, 556,
        333, 556, 556, 500, 556, 556, 278, 556, 556, 222, 222, 500, 222, 833, 556, 556,
        556, 556, 333, 500, 278, 556, 500, 722, 500, 500, 500, 334, 260, 334, 584}

    ' Caracteres de los códigos 128 a 159 de WinAnsiEncoding (los demás coinciden con Latin-1).
    Private Const WinAnsi80 As String = "€" & ChrW(&H81) & "‚ƒ„…†‡ˆ‰Š‹Œ" & ChrW(&H8D) & "Ž" & ChrW(&H8F) & ChrW(&H90) &
                                        "‘’“”•–—˜™š›œ" & ChrW(&H9D) & "žŸ"

    Private ReadOnly _paginas As New List(Of List(Of Segmento))

    ''' <summary>Ancho aproximado del texto en puntos (la negrita se estima un 10% más ancha).</summary>
    Public Shared Function Ancho(texto As String, tamano As Single, negrita As Boolean) As Single
        Dim total As Integer = 0
        For Each c As Char In texto
            Dim codigo As Integer = AscW(c)
            total += If(codigo >= 32 AndAlso codigo <= 126, AnchosHelvetica(codigo - 32), 600)
        Next
        Return total * tamano / 1000.0F * If(negrita, 1.1F, 1.0F)
    End Function

    Public Sub AgregarPagina(segmentos As List(Of Segmento))
        _paginas.Add(segmentos)
    End Sub

    Public Function Generar() As Byte()
        ' El fichero se compone como cadena de caracteres 0-255, uno por byte.
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf & "%" & ChrW(226) & ChrW(227) & ChrW(207) & ChrW(211) & vbLf)
        Dim desplazamientos As New List(Of Integer)
        Dim objeto = Sub(contenido As String)
                         desplazamientos.Add(pdf.Length)
                         pdf.Append(desplazamientos.Count & " 0 obj" & vbLf & contenido & vbLf & "endobj" & vbLf)
                     End Sub

        Dim hijos As New StringBuilder
        For i As Integer = 0 To _paginas.Count - 1
            hijos.Append(5 + 2 * i & " 0 R ")
        Next
        objeto("<< /Type /Catalog /Pages 2 0 R >>")
        objeto("<< /Type /Pages /Kids [" & hijos.ToString.Trim & "] /Count " & _paginas.Count & " >>")
        objeto("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
        objeto("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding >>")

        For i As Integer = 0 To _paginas.Count - 1
            Dim contenido As New StringBuilder("BT" & vbLf)
            For Each s As Segmento In _paginas(i)
                If s.Texto = String.Empty Then Continue For
                contenido.Append(If(s.Negrita, "/F2 ", "/F1 ") & Numero(s.Tamano) & " Tf 1 0 0 1 " & Numero(s.X) & " " & Numero(s.Y) &
                                 " Tm (" & CadenaPdf(s.Texto) & ") Tj" & vbLf)
            Next
            contenido.Append("ET")
            objeto("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & Numero(AnchoPagina) & " " & Numero(AltoPagina) & "]" &
                   " /Resources << /Font << /F1 3 0 R /F2 4 0 R >> >> /Contents " & 6 + 2 * i & " 0 R >>")
            objeto("<< /Length " & contenido.Length & " >>" & vbLf & "stream" & vbLf & contenido.ToString & vbLf & "endstream")
        Next

        Dim inicioXref As Integer = pdf.Length
        pdf.Append("xref" & vbLf & "0 " & desplazamientos.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
        For Each d As Integer In desplazamientos
            pdf.Append(d.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        pdf.Append("trailer" & vbLf & "<< /Size " & desplazamientos.Count + 1 & " /Root 1 0 R >>" & vbLf &
                   "startxref" & vbLf & inicioXref & vbLf & "%%EOF" & vbLf)

        Dim bytes(pdf.Length - 1) As Byte
        For i As Integer = 0 To pdf.Length - 1
            bytes(i) = CByte(AscW(pdf(i)))
        Next
        Return bytes
    End Function

    Private Shared Function Numero(valor As Single) As String
        Return valor.ToString("0.##", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Pasa el texto a WinAnsiEncoding (un carácter por byte) y escapa ( ) \.</summary>
    Private Shared Function CadenaPdf(texto As String) As String
        Dim resultado As New StringBuilder
        For Each c As Char In texto
            Dim codigo As Integer = AscW(c)
            If codigo < 32 Then
                c = " "c
            ElseIf codigo > 126 AndAlso codigo < 160 OrElse codigo > 255 Then
                Dim posicion As Integer = WinAnsi80.IndexOf(c)
                c = If(posicion >= 0, ChrW(128 + posicion), "?"c)
            End If
            If c = "("c OrElse c = ")"c OrElse c = "\"c Then resultado.Append("\"c)
            resultado.Append(c)
        Next
        Return resultado.ToString
    End Function
End Class
