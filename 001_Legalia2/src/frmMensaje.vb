''' <summary>
''' Displays the text given to the constructor and closes when Aceptar is clicked.
''' </summary>
Public Class frmMensaje
    Private _mensaje As String
    Public Sub New(pMensaje As String)

        ' Inicialización diseñador.
        InitializeComponent()
        _mensaje = pMensaje

    End Sub

    Private Sub frmMensaje_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MGeneral.Idioma.CargarIdiomaControles(Me)
        ' The stored text is only copied into the box at Load, after the language pass over the
        ' controls.
        txtMensaje.Text = _mensaje
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Me.Close()
    End Sub
End Class
