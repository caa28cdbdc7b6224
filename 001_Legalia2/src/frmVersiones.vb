' Offers the user an update, leaving RetornoFormulario True only when Actualizar is clicked. A
' mandatory update disables the skip button and swaps the visible label. With no content text, the
' content area is hidden and the form shrinks by its height.
Imports Legalia2.Util

Public Class frmVersiones
    Private _ActualizacionObligatoria As Boolean
    Private _Contenido As String
    Public Sub New(pActualizacionObligatoria As Boolean, pContenido As String)

        ' Inicialización diseñador.
        InitializeComponent()
        _ActualizacionObligatoria = pActualizacionObligatoria
        _Contenido = pContenido

    End Sub

    Private Sub frmVersiones_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RetornoFormulario = False
        MGeneral.Idioma.CargarIdiomaControles(Me)
        Cargar()
    End Sub
    Private Sub Cargar()
        btnNoActualizar.Enabled = Not _ActualizacionObligatoria
        lblObligatoria.Visible = _ActualizacionObligatoria
        lblNoObligatoria.Visible = Not _ActualizacionObligatoria
        txtContenido.Text = _Contenido
        If Formato.ValorNulo(_Contenido) Then
            lblContenido.Visible = False
            txtContenido.Visible = False
            ' The form shrinks and both buttons move up by the same height, so the buttons keep
            ' their distance from the bottom edge.
            Me.Height = Me.Height - txtContenido.Height
            btnActualizar.Top = btnActualizar.Top - txtContenido.Height
            btnNoActualizar.Top = btnNoActualizar.Top - txtContenido.Height

        End If
    End Sub

    Private Sub btnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click
        RetornoFormulario = True
        Me.Close()
    End Sub

    Private Sub btnNoActualizar_Click(sender As Object, e As EventArgs) Handles btnNoActualizar.Click
        Me.Close()
    End Sub
End Class
