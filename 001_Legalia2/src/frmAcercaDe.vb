Imports System.Reflection

Public Class frmAcercaDe
    ' _Cadena almacena la combinación de teclas pulsadas
    Dim _CadenaPulsada As String

#Region "Métodos Generales"
    Private Sub frmAcercaDe_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Cargamos los valores de idioma correspondientes a cada control
        MGeneral.Idioma.CargarIdiomaControles(Me)

        ' Trim drops padding from the label text so exactly one space separates it from the
        ' version.
        lblVersion.Text = Trim(lblVersion.Text) & " " & MGeneral.Configuracion.Version

        'Coger la compañía y el copyright del form acercade
        Dim datAsm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim datCompany As AssemblyCompanyAttribute
        Dim datCopyright As AssemblyCopyrightAttribute

        'Coger las Attributes de la compañía y el copyright
        Dim datos = datAsm.GetCustomAttributes(GetType(AssemblyCompanyAttribute), False)
        ' The assembly must declare this attribute, or the returned array is empty and datos(0)
        ' throws.
        datCompany = CType(datos(0), AssemblyCompanyAttribute)
        datos = datAsm.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)
        datCopyright = CType(datos(0), AssemblyCopyrightAttribute)

        lblCopyright.Text = datCompany.Company & " " & datCopyright.Copyright
    End Sub

#End Region

    Private Sub pbxColegio_Click(sender As Object, e As EventArgs) Handles pbxColegio.Click
        Util.Utilidades.AbrirDocumento("https://www.colegio.example")
    End Sub

    Private Sub pbxSip_Click(sender As Object, e As EventArgs) Handles pbxSip.Click
        Util.Utilidades.AbrirDocumento("http://www.sistemas.example")
    End Sub

    Private Sub pbxgalroRo_Click(sender As Object, e As EventArgs) Handles pbxgalroRo.Click
        Util.Utilidades.AbrirDocumento("http://www.comercio.example")
    End Sub
    Private Sub frmAcercaDe_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Try
            Select Case CStr(e.KeyChar)
                ' An uppercase R restarts the buffer, so the sequence only counts when typed
                ' starting from R.
                Case "R"
                    _CadenaPulsada = "R"
                Case Else
                    _CadenaPulsada &= CStr(e.KeyChar)
                    ' The whole buffer must equal RLMI exactly, so any extra key typed after R
                    ' stops the match until R is pressed again.
                    Select Case _CadenaPulsada
                        Case "RLMI"
                            Instancia.Estado("Rosa Lucía Marta Inés")
                    End Select
            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
