''' <summary>
''' Asks the user to accept or reject the privacy policy and leaves the choice in RetornoFormulario,
''' which is reset to False on each load. Aceptar stays disabled until one of the two radio buttons
''' is checked, and this is re-checked on every CheckedChanged of either button.
''' </summary>
Public Class frmPoliticaPrivacidad

    Private Sub frmPoliticaPrivacidad_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RetornoFormulario = False
        MGeneral.Idioma.CargarIdiomaControles(Me)
        ControlesActivos()
    End Sub

    Private Sub rbtAceptar_CheckedChanged(sender As Object, e As EventArgs) Handles rbtAceptar.CheckedChanged
        ControlesActivos()
    End Sub
    Private Sub ControlesActivos()
        btnAceptar.Enabled = rbtAceptar.Checked Or rbtRechazar.Checked
    End Sub
    Private Sub rbtRechazar_CheckedChanged(sender As Object, e As EventArgs) Handles rbtRechazar.CheckedChanged
        ControlesActivos()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Confirming a rejection, or closing the form any other way, leaves the result False.
        RetornoFormulario = rbtAceptar.Checked
        Me.Close()
    End Sub

    Private Sub lnklblPoliticaPrivacidad_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnklblPoliticaPrivacidad.LinkClicked
        Dim target As String = "https://www.portal.example/privacidad.do"
        Util.Utilidades.AbrirDocumento(target)
    End Sub
End Class
