''' <summary>
''' Shows the outcome of an encryption or a query in one of four modes, passed to the constructor
''' along with the result text and an output file string. On load, the mode decides which controls
''' are visible and which texts go into the title, result and explanation fields; those texts are
''' copied from labels on the form. The copy button builds mode-specific clipboard text, then saves
''' settings and closes, as the close button does. Both buttons go through GuardaConfiguracion,
''' which can turn this window off for later legalization encryptions.
''' </summary>
Public Class frmEncriptacionResultado

    Enum eModoApertura
        EncriptadoEnLaLegalizacion = 1
        EncriptadoManual = 2
        ConsultaVector = 3
        EncriptadosTodosLibros = 4
    End Enum

    ''' <summary>
    ''' Set only in the constructor; load, copy and the settings save all branch on or read these
    ''' three fields.
    ''' </summary>
    Private _ModoApertura As eModoApertura
    Private _TextoResultado As String
    Private _FicheroSalida As String

    Public Sub New(ByVal pModoApertura As eModoApertura, ByVal pTextoResultado As String, ByVal pFicheroSalida As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        _ModoApertura = pModoApertura
        _TextoResultado = pTextoResultado
        _FicheroSalida = pFicheroSalida

    End Sub

    Private Sub frmEncriptacionResultado_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Runs before any label text is copied below, so the copies take whatever text this
            ' call leaves on the labels.
            MGeneral.Idioma.CargarIdiomaControles(Me)


            Me.txtResultado.Text = _TextoResultado
            ' Everything mode-specific starts hidden and each Case turns on only what it needs;
            ' ConsultaVector shows no file fields and also hides picbox1.
            Me.txtFicheroSalida.Visible = False
            Me.lblFicheroSalida.Visible = False
            Me.chkMensajeEncriptadoLegalizacion.Visible = False
            Me.lblMensajeEncriptadoLegalizacion.Visible = False
            Me.picbox1.Visible = True

            Select Case _ModoApertura
                Case eModoApertura.EncriptadoEnLaLegalizacion
                    Me.Text = Me.lblTituloEncriptadoEnLegalizacion.Text
                    Me.lblResultado.Text = Me.lblResultadoOk.Text
                    Me.txtExplicativo.Text = Me.lblTextoExplicativoEncriptadoEnLegalizacion.Text
                    ' Only this mode trims the string to the file name; for example
                    ' "dir\libro.txt" shows as "libro.txt". The other modes show _FicheroSalida
                    ' unchanged.
                    Me.txtFicheroSalida.Text = System.IO.Path.GetFileName(_FicheroSalida)
                    Me.txtFicheroSalida.Visible = True
                    Me.lblFicheroSalida.Visible = True
                    Me.chkMensajeEncriptadoLegalizacion.Visible = True
                    Me.lblMensajeEncriptadoLegalizacion.Visible = True

                Case eModoApertura.EncriptadoManual
                    Me.Text = Me.lblTituloEncriptadoManual.Text
                    Me.lblResultado.Text = Me.lblResultadoOkConFichero.Text
                    Me.txtExplicativo.Text = Me.lblTextoExplicativoEncriptadoManual.Text
                    Me.txtFicheroSalida.Text = _FicheroSalida
                    Me.txtFicheroSalida.Visible = True
                    Me.lblFicheroSalida.Visible = True
                Case eModoApertura.ConsultaVector
                    Me.Text = Me.lblTituloConsultaVector.Text
                    Me.lblResultado.Text = String.Empty
                    Me.txtExplicativo.Text = Me.lblTextoExplicativoConsultaVector.Text
                    Me.picbox1.Visible = False
                ' Reuses the legalization title and explanation but swaps the file label for the
                ' plural text in lblFicherosSalida.
                Case eModoApertura.EncriptadosTodosLibros
                    Me.Text = Me.lblTituloEncriptadoEnLegalizacion.Text
                    Me.lblResultado.Text = Me.lblResultadoOKTodosLosLibros.Text
                    Me.txtExplicativo.Text = Me.lblTextoExplicativoEncriptadoEnLegalizacion.Text
                    Me.txtFicheroSalida.Text = _FicheroSalida
                    Me.txtFicheroSalida.Visible = True
                    Me.lblFicheroSalida.Text = Me.lblFicherosSalida.Text
                    Me.lblFicheroSalida.Visible = True
            End Select

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.ToString, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        ' Saved before closing so the checkbox choice is kept even when the window is not closed
        ' through the copy button.
        GuardaConfiguracion()
        Me.Close()
    End Sub

    Private Sub btnCopiarPortapaleles_Click(sender As Object, e As EventArgs) Handles btnCopiarPortapaleles.Click
        Try
            Dim txtClipBoard As String
            ' Each mode writes header lines, then the result text. For EncriptadoManual, a file
            ' "a.txt" gives the Fichero literal, ": ", the quoted "a.txt" and a newline, followed
            ' by _TextoResultado. A mode value outside the four cases copies nothing but still
            ' saves and closes.
            Select Case _ModoApertura
                Case eModoApertura.EncriptadoEnLaLegalizacion
                    txtClipBoard = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.DirectorioDatosLegalizacion) & ": " & Util.Formato.PonComillas(MGeneral.mlform.PathDatos) & Environment.NewLine
                    ' The textbox already holds a bare file name in this mode, so GetFileName
                    ' returns it unchanged.
                    txtClipBoard += MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Fichero) & ": " & Util.Formato.PonComillas(System.IO.Path.GetFileName(Me.txtFicheroSalida.Text)) & Environment.NewLine
                    txtClipBoard += _TextoResultado
                    Clipboard.SetText(txtClipBoard)
                Case eModoApertura.EncriptadosTodosLibros
                    txtClipBoard = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.DirectorioDatosLegalizacion) & ": " & Util.Formato.PonComillas(MGeneral.mlform.PathDatos) & Environment.NewLine
                    txtClipBoard += MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Ficheros) & ": " & Util.Formato.PonComillas(Me.txtFicheroSalida.Text) & Environment.NewLine
                    txtClipBoard += _TextoResultado
                    Clipboard.SetText(txtClipBoard)
                Case eModoApertura.EncriptadoManual
                    txtClipBoard = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Fichero) & ": " & Util.Formato.PonComillas(Me.txtFicheroSalida.Text) & Environment.NewLine
                    txtClipBoard += _TextoResultado
                    Clipboard.SetText(txtClipBoard)
                Case eModoApertura.ConsultaVector
                    txtClipBoard = _TextoResultado
                    Clipboard.SetText(txtClipBoard)
            End Select

            ' Reached only if the copy succeeded; on an exception the message is shown and the
            ' form stays open.
            GuardaConfiguracion()

            Me.Close()
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.ToString, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' "No volver a mostrar" turns off this window after a book is encrypted in the request.
    ''' </summary>
    Private Sub GuardaConfiguracion()
        Try
            ' Only the legalization mode with the box checked changes the setting and writes it
            ' out; in every other mode the checkbox is hidden and nothing is saved.
            If _ModoApertura = eModoApertura.EncriptadoEnLaLegalizacion AndAlso Me.chkMensajeEncriptadoLegalizacion.Checked Then
                MGeneral.Configuracion.MostrarMensajeAlEncriptarEnLegalizacion = False
                MGeneral.Configuracion.GuardaConfiguracion()
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.ToString, Nothing, Nothing)
        End Try
    End Sub

End Class
