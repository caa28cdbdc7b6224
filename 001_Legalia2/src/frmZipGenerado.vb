''' <summary>
''' Shows the zip file path held in mlform.PathFicheroZip in a text box and offers to copy that path
''' to the clipboard; either button closes the form.
''' </summary>
Public Class frmZipGenerado

    Private Sub frmZipGenerado_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Idioma.CargarIdiomaControles(Me)
        txtPathZip.Text = mlform.PathFicheroZip
    End Sub
    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        Me.Close()
    End Sub

    Private Sub btnCopiarPortapaleles_Click(sender As Object, e As EventArgs) Handles btnCopiarPortapaleles.Click
        Clipboard.SetText(mlform.PathFicheroZip)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Focus is handed to the copy button, so the notice box never keeps the caret.
    ''' </summary>
    Private Sub txtAviso_GotFocus(sender As Object, e As EventArgs) Handles txtAviso.GotFocus
        btnCopiarPortapaleles.Focus()
    End Sub
End Class
