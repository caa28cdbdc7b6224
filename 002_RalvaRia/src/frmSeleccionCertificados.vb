' Dialog that lets the user pick the certificate or certificates for the current procedure and
' returns the choice through MGeneral.Tramite and MGeneral.RetornoFormulario. On load it clears
' the previous selection and the return flag, translates the controls, and fills both combos with
' the certificate list, leaving nothing selected. When DobleCertificado is False, it hides the
' second combo, retitles the form and moves the first label and combo down 20 pixels. Accept
' checks the required combos and, in single mode, stores the files certificate as the message
' certificate too, then sets Retorno True. Cancel closes with Retorno still False.
Partial Class frmSeleccionCertificados
    Dim _TT As New System.Windows.Forms.ToolTip
    
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _TT.AutoPopDelay = MGeneral.kMilisegundosDuracionToolTip
    End Sub

    Private Sub frmSeleccionCertificados_Load(sender As Object, e As EventArgs) Handles Me.Load
        MGeneral.RetornoFormulario.Retorno = False
        MGeneral.Tramite.CertificadoFicheros = Nothing
        MGeneral.Tramite.CertificadoMensaje = Nothing

        MGeneral.Idioma.CargarIdiomaControles(Me)

        CargaComboCertificadoFicheros()
        CargaComboCertificadoMensaje()

        If MGeneral.Tramite.ParametrosEntrada.DobleCertificado = False Then
            Me.Text = lblTituloSoloUnCertificado.Text
            lblCertificadoFicheros.Text = lblSoloUnCertificado.Text
            lblCertificadoMensaje.Visible = False
            cboCertificadoMensaje.Visible = False
            Dim laPos As Point
            laPos = lblCertificadoFicheros.Location
            laPos.Y = laPos.Y + 20
            lblCertificadoFicheros.Location = laPos

            laPos = cboCertificadoFicheros.Location
            laPos.Y = laPos.Y + 20
            cboCertificadoFicheros.Location = laPos
        End If
    End Sub

    Private Sub CargarHandlers()


    End Sub

    Private Sub CargaComboCertificadoFicheros()
        Dim objCertificado As New cCertificado
        Dim lista As List(Of cCertificado) = objCertificado.ObtenerListaCertificados
        cboCertificadoFicheros.DataSource = lista
        cboCertificadoFicheros.DisplayMember = "Nombre"
        cboCertificadoFicheros.ValueMember = "CN"
        cboCertificadoFicheros.SelectedItem = Nothing
    End Sub

    Private Sub CargaComboCertificadoMensaje()
        Dim objCertificado As New cCertificado
        Dim lista As List(Of cCertificado) = objCertificado.ObtenerListaCertificados

        cboCertificadoMensaje.DataSource = lista
        cboCertificadoMensaje.DisplayMember = "Nombre"
        cboCertificadoMensaje.ValueMember = "CN"
        cboCertificadoMensaje.SelectedItem = Nothing
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If Comprueba() Then
            MGeneral.Tramite.CertificadoFicheros = cboCertificadoFicheros.SelectedItem
            If MGeneral.Tramite.ParametrosEntrada.DobleCertificado Then
                MGeneral.Tramite.CertificadoMensaje = cboCertificadoMensaje.SelectedItem
            Else
                MGeneral.Tramite.CertificadoMensaje = cboCertificadoFicheros.SelectedItem
            End If

            MGeneral.RetornoFormulario.Retorno = True
            Me.Close()
        End If
    End Sub

    Private Function Comprueba() As Boolean
        If RalvaRia.Util.Formato.ValorNulo(cboCertificadoFicheros.Text) Then
            MGeneral.Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, _
                                           MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblCertificadoFicheros.Name))
            cboCertificadoFicheros.Focus()
            Return False
        End If

        If MGeneral.Tramite.ParametrosEntrada.DobleCertificado Then
            If RalvaRia.Util.Formato.ValorNulo(cboCertificadoMensaje.Text) Then
                MGeneral.Idioma.MostrarMensaje(cIdioma.enumMensajes.CampoObligatorio, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, _
                                               MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblCertificadoMensaje.Name))
                cboCertificadoMensaje.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub SetToolTipcboCertificadoFicheros()
        Try
            Dim tt As String = String.Empty
            If Not cboCertificadoFicheros.SelectedItem Is Nothing Then
                Dim objCertificado As New cCertificado
                tt = CType(cboCertificadoFicheros.SelectedItem, cCertificado).DescripcionDetallada
            End If
            _TT.SetToolTip(cboCertificadoFicheros, tt)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub SetToolTipcboCertificadoMensaje()
        Try
            Dim tt As String = String.Empty
            If Not cboCertificadoMensaje.SelectedItem Is Nothing Then
                Dim objCertificado As New cCertificado
                tt = CType(cboCertificadoMensaje.SelectedItem, cCertificado).DescripcionDetallada
            End If
            _TT.SetToolTip(cboCertificadoMensaje, tt)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboCertificadoFicheros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCertificadoFicheros.SelectedIndexChanged
        SetToolTipcboCertificadoFicheros()
    End Sub

    Private Sub cboCertificadoMensaje_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCertificadoMensaje.SelectedIndexChanged
        SetToolTipcboCertificadoMensaje()
    End Sub
End Class
