' Shows the status of a legalization: on load it sizes the form, applies language texts, lists one
' row per file of each book in mlform, fills the error and warning lists from validation, then
' shows the entry identifier and detail. All data is read from the shared mlform object, and the
' form does not change it. Each step catches its own exceptions and shows them through
' Idioma.MostrarMensaje, so a failing step does not stop the form from opening.
Imports System.Windows.Forms

Public Class frmEstadoLegalizacion


    Private Sub frmEstadoLegalizacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AjustaTamanio()
        Idioma.CargarIdiomaControles(Me)
        CargarLibrosEnGrid()
        Validar()
        EstablecerValoresIniciales()
    End Sub

    Private Sub CargarLibrosEnGrid()
        Try
            lsvLibros.Items.Clear()
            ' Rows follow book order, then file order within each book, so a book with zero files
            ' adds no row.
            For i As Integer = 0 To mlform.NumeroLibros - 1
                For j As Integer = 0 To mlform.Libros(i).NumeroFicheros - 1
                    CargarLibroEnGrid(i, j)
                Next

            Next
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one row with five columns: book type description, file number, file name, manual
    ''' fingerprint and display result.
    ''' </summary>
    Private Sub CargarLibroEnGrid(indicelibro As Integer, indicefichero As Integer)
        Try
            Dim indicetipolibro As Integer
            Dim descripcionTipoLibro As String

            ' The book's type code is turned into an index into kLegalizacion.Tiposlibros to get
            ' the text for the first column.
            indicetipolibro = kLegalizacion.DameIndiceDeTipoLibro(mlform.Libros(indicelibro).TipoLibro)
            Dim itm As New ListViewItem(kLegalizacion.Tiposlibros(indicetipolibro).Descripcion)
            ' Without this the item's own style would override the per-column colours set below.
            itm.UseItemStyleForSubItems = False
            itm.SubItems.Add(mlform.Libros(indicelibro).Ficheros(indicefichero).Numero.ToString)
            itm.SubItems.Add(mlform.Libros(indicelibro).Ficheros(indicefichero).NombreFichero)

            itm.SubItems.Add(mlform.Libros(indicelibro).Ficheros(indicefichero).HuellaManual)
            itm.SubItems(3).ForeColor = Color.White
            ' The manual fingerprint cell is green only when it equals the calculated fingerprint,
            ' and red otherwise.
            If mlform.Libros(indicelibro).Ficheros(indicefichero).HuellaManual = mlform.Libros(indicelibro).Ficheros(indicefichero).HuellaCalculada Then
                itm.SubItems(3).BackColor = Color.DarkGreen
            Else
                itm.SubItems(3).BackColor = Color.Red
            End If

            ' The fifth column shows a localized word rather than the raw flag, coloured green for
            ' correct and red for wrong.
            If mlform.Libros(indicelibro).Ficheros(indicefichero).VisualizacionCorrecta = True Then
                descripcionTipoLibro = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Correcta)
            Else
                descripcionTipoLibro = Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Erronea)

            End If
            itm.SubItems.Add(descripcionTipoLibro)
            itm.SubItems(4).ForeColor = Color.White
            If mlform.Libros(indicelibro).Ficheros(indicefichero).VisualizacionCorrecta = True Then
                itm.SubItems(4).BackColor = Color.DarkGreen
            Else
                itm.SubItems(4).BackColor = Color.Red
            End If
            lsvLibros.Items.Add(itm)
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    Private Sub EstablecerValoresIniciales()
        txtIdentificador.Text = mlform.Datos.IdentificadorEntrada
        txtDetalleLegalizacion.Text = mlform.DetalleLegalizacion
    End Sub

    Private Sub Validar()
        Try
            ' Messages are listed only when validation does not return Valida. Each message goes
            ' to at most one list, and messages with any other grade are skipped.
            If mlform.Valida() <> kLegalizacion.enumResultadoValidacion.Valida Then
                For i As Integer = 0 To mlform.MensajesReglas.Length - 1

                    If mlform.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsError Then
                        lstErrores.Items.Add(mlform.MensajesReglas(i).TextoMensaje)
                    End If
                    If mlform.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsAviso Then
                        lstAvisos.Items.Add(mlform.MensajesReglas(i).TextoMensaje)
                    End If
                Next
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            ' Printing asks a new ReportePreviewService to load the diagnostic report. Any failure
            ' is shown as a message and the form stays open.
            Dim msrv As New ReportePreviewService
            msrv.CargarReporteDiagnostico()
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

End Class
