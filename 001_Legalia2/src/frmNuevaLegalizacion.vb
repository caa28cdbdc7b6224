' Creates a new legalization. The Crear handler validates the name and description, then creates a
' folder with that name under Configuracion.PathDatos. It initialises a Legalizacion in that
' folder with default presentation data and saves it. It then opens the folder in a maximised
' frmEntradaDatos child of the main MDI window and closes itself. Each validation failure shows a
' localized message, focuses the offending box and stops. Any exception is reported through
' Idioma.MostrarMensaje.
Imports System.IO

Public Class frmNuevaLegalizacion
    Private Sub InicializarHandlers()

        AddHandler txtNombreLega.KeyDown, AddressOf evAvanceControl
        AddHandler txtDescripcionLega.KeyDown, AddressOf evAvanceControl


    End Sub


    Private Sub frmNuevaLegalizacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AjustaTamanio()
        InicializarHandlers()
        Idioma.CargarIdiomaControles(Me)


    End Sub

#Region "Eventos"

    Private Sub evAvanceControl(sender As Object, e As KeyEventArgs)
        Util.Utilidades.AvanceControlesForm(Me, sender, e)

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()

    End Sub


    Private Sub btnCrear_Click(sender As Object, e As EventArgs) Handles btnCrear.Click

        Try

            ' Checks run in this order: name, description, then name validity. The first failing
            ' field gets the message and the focus.
            If Util.Formato.ValorNulo(Me.txtNombreLega.Text) Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK,
                Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblNombreLega.Name))

                Me.txtNombreLega.Focus()
                Exit Sub
            End If

            If Util.Formato.ValorNulo(Me.txtDescripcionLega.Text) Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK,
                Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", Me.lblDescripcionLega.Name))

                Me.txtDescripcionLega.Focus()
                Exit Sub
            End If
            ' The name is checked here because it becomes a directory name under PathDatos.
            If Not Util.Ficheros.NombreValido(Me.txtNombreLega.Text) Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.NombreFicheroDirectorioNoValido, MessageBoxIcon.Error)
                Me.txtNombreLega.Focus()
                Exit Sub
            End If

            ' For example, a PathDatos of "C:\Datos" and the name "Lega1" give "C:\Datos\Lega1".
            Dim nPathLegaAInspeccionar As String = Configuracion.PathDatos & "\" & Me.txtNombreLega.Text

            ' The data root is not created here. If it is missing, the DirectorioInexistente
            ' message is shown instead.
            If Directory.Exists(Configuracion.PathDatos) Then
                ' A folder of the same name means the legalization already exists, so nothing is
                ' overwritten.
                If Directory.Exists(nPathLegaAInspeccionar) Then
                    Idioma.MostrarMensaje(IdiomaC.enumMensajes.NombreLegalizacionExistente, MessageBoxIcon.Error)
                    Me.txtNombreLega.Focus()
                    Exit Sub
                End If


                ' The folder is created before Inicializa so the initial files have somewhere to
                ' go. If a later step throws, the folder is left in place, and a retry with the
                ' same name hits the existing-name check above.
                Directory.CreateDirectory(nPathLegaAInspeccionar)


                '' inicializo la legalización y creo los ficheros iniciales

                Dim legaInspeccionar As Legalizacion = New Legalizacion(True, Legalizacion.enumModo.Normal)
                legaInspeccionar.Inicializa(nPathLegaAInspeccionar)

                legaInspeccionar.Datos.Descripcion = Me.txtDescripcionLega.Text
                legaInspeccionar.Datos.TipoPersona = "J"
                legaInspeccionar.Presentacion.FechaSolicitud =
                Legalizacion.DameCadenaFecha(DateTime.Now)
                legaInspeccionar.Presentacion.RegistroMercantilDestinoCodigo =
                Configuracion.ValorDefectoCodigoRegistro

                Dim maestroregs As MaestroCodigoDescripcion = New MaestroCodigoDescripcion("Registros")


                ' The description is looked up in the Registros master using the default code just
                ' assigned, so the code and description match.
                legaInspeccionar.Presentacion.RegistroMercantilDestinoDescripcion =
                maestroregs.ObtenerDescripcion(legaInspeccionar.Presentacion.
                                               RegistroMercantilDestinoCodigo)

                legaInspeccionar.Presentacion.ProvinciaCodigo =
                Configuracion.ValorDefectoCodigoProvincia

                'Datos del presentante por defecto
                legaInspeccionar.Presentacion.Presentante.PonDatosPresentantePorDefecto()

                ' Saving must come before opening the entry form, because Abrir receives only the
                ' path and not this object.
                legaInspeccionar.Guarda()


                Dim f As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm()
                f.MdiParent = frmMDIPrincipal
                f.WindowState = FormWindowState.Maximized
                ' The entry form is shown and opened before this dialog closes.
                f.Show()
                f.Abrir(nPathLegaAInspeccionar)

                Me.Close()

            Else
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.DirectorioInexistente, MessageBoxIcon.Error, MessageBoxButtons.OK, Configuracion.PathDatos)
            End If

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion,
                           MessageBoxIcon.Error,
                           MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

#End Region


    Private Sub txtDescripcionLega_Enter(sender As Object, e As EventArgs) Handles txtDescripcionLega.Enter

    End Sub
End Class
