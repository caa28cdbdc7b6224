Namespace Util
    ''' <summary>
    ''' RalvaRia's own form helpers (Legalia2's Utilidades depends on its IdiomaC).
    ''' </summary>
    Friend Class Utilidades

        ''' <summary>
        ''' Widens a read-only box so its whole text shows; it never shrinks below the designer width.
        ''' </summary>
        Public Shared Sub AjustaTamanioTextBox(ByVal txt As TextBox)
            Dim ancho As Integer = TextRenderer.MeasureText(txt.Text, txt.Font).Width + 10
            If ancho > txt.Width Then txt.Width = ancho
        End Sub

    End Class
End Namespace
