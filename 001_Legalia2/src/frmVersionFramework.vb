''' <summary>
''' Shows a notice form whose control texts are set through Idioma on load, which closes on Cancel,
''' or on Accept hands a download page address to Util.Utilidades.AbrirDocumento and then closes.
''' </summary>
Public Class frmVersionFramework
    Private Sub frmVersionFramework_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Idioma.CargarIdiomaControles(Me)
    End Sub

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Close()
    End Sub

    Private Sub txtAviso_GotFocus(sender As Object, e As EventArgs) Handles txtAviso.GotFocus
        ' Focus that lands on the notice box is sent straight on to Accept, so the box never holds
        ' the caret.
        btnAceptar.Focus()
    End Sub
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Util.Utilidades.AbrirDocumento("https://www.microsoft.com/es-es/download/details.aspx?id=42642")
        Close()
    End Sub
End Class
