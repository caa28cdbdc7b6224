''' <summary>
''' Dialog that asks for a zip file name, prefilled from mlform.NombreZipPorDefecto. Aceptar runs
''' the text through Comprueba, and only when it passes does it set RetornoFormulario and close.
''' Cancelar closes and leaves the flag as Load set it.
''' </summary>
Public Class frmNombreZip


    Private Sub frmNombreZip_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only Aceptar with a valid name sets it, so the caller knows the dialog was accepted.
        RetornoFormulario = False
        AjustaTamanio()
        InicializarHandlers()
        Idioma.CargarIdiomaControles(Me)
        txtNombreZip.Text = mlform.NombreZipPorDefecto

    End Sub

    Private Sub InicializarHandlers()
        AddHandler txtNombreZip.KeyDown, AddressOf evAvanceControl
    End Sub

#Region "Eventos"

    Private Sub evAvanceControl(sender As Object, e As KeyEventArgs)

        Util.Utilidades.AvanceControlesForm(Me, sender, e)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Function Comprueba() As Boolean
        Dim nOk As Boolean = False


        If Util.Formato.ValorNulo(Me.txtNombreZip.Text) Then
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK,
            Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblNombreZip.Name))
        Else
            ' Upper-casing makes the extension test case-insensitive, so "acta.zip" becomes
            ' "ACTA.ZIP" and is rejected. Only this copy is upper-cased; the text box keeps the
            ' user's casing.
            Dim nombreFicheroTmp As String = Me.txtNombreZip.Text.ToUpper
            Dim bNombreValido As Boolean = Util.Ficheros.NombreValido(nombreFicheroTmp)
            ' Any occurrence of ".ZIP" is refused, not only a trailing one, so a name such as
            ' "DOC.ZIPX" also fails.
            If nombreFicheroTmp.Contains(".ZIP") Then
                bNombreValido = False
            End If

            If Not bNombreValido Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.NombreFicheroDirectorioNoValido, MessageBoxIcon.Error)
            Else
                nOk = True


            End If
        End If


        Return nOk


    End Function

    ''' <summary>
    ''' When Comprueba fails, the dialog stays open with its message shown, so the user can correct
    ''' the name.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If Comprueba() = True Then
            RetornoFormulario = True
            Me.Close()
        End If

    End Sub

#End Region

End Class
