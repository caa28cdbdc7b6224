''' <summary>
''' Lets the user go through every file of every book held in MGeneral.mlform and record, for each
''' one, a manually typed fingerprint and whether it displayed correctly. The list view shows one
''' row per file, first by book and then by file. DameIndicesLibroDeGrid turns a row position back
''' into book and file indices by repeating that same nested count. Selecting a row copies that
''' file's display flag into the radio buttons and remembers the row. Modificar checks the typed
''' fingerprint, writes it and the flag back to the file, reloads the list and moves to the next
''' row; pressing Enter in the text box does the same.
''' </summary>
Public Class frmEspecificarHuellas
    Inherits frmBase

    ''' <summary>
    ''' Required fingerprint length in characters, set in Load from the data format: 26 for Legalia
    ''' and 44 for Legalia2. For any other format it stays 0.
    ''' </summary>
    Private LongitudHuella As Integer

    ''' <summary>
    ''' Row of the current item. It starts at -1 so the first SeleccionaSiguiente lands on row 0,
    ''' and LlenarDesdeGrid updates it on every click so moving to the next row continues from the
    ''' row the user picked.
    ''' </summary>
    Private itemseleccionado As Integer = -1

    ''' <summary>
    ''' These handlers are attached in code, so this must run only once; a second call would attach
    ''' them again and run each handler twice per event.
    ''' </summary>
    Private Sub SetHandlers()
        AddHandler txtHuellaDigital.KeyPress, AddressOf evAsigarHuellaAvanceItem
        AddHandler lsvLibros.SelectedIndexChanged, AddressOf LlenarDesdeGrid
    End Sub


    Private Sub frmEspecificarHuellas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call AjustaTamanio()
        Call SetHandlers()

        MGeneral.Idioma.CargarIdiomaControles(Me)

        ' Selecciona la longitud de la huella digital en función del formato que se esté utilizando.
        If MGeneral.mlform.Datos.Formato = kLegalizacion.enumFormato.Legalia Then
            LongitudHuella = 26
        End If
        If MGeneral.mlform.Datos.Formato = kLegalizacion.enumFormato.Legalia2 Then
            LongitudHuella = 44
        End If

        ' The list must be filled before SeleccionaSiguiente, which does nothing on an empty list.
        ' HideSelection = False keeps the chosen row highlighted while focus sits in the
        ' fingerprint box.
        Call CargarLibrosEnGrid()
        lsvLibros.HideSelection = False
        Call SeleccionaSiguiente()
        lsvLibros.[Select]()
        txtHuellaDigital.Focus()
        txtHuellaDigital.[Select]()
    End Sub

    ''' <summary>
    ''' Wraps around at the end: with 3 rows and itemseleccionado = 2, it becomes 3, equals the row
    ''' count and resets to 0. Setting Selected raises SelectedIndexChanged, which runs
    ''' LlenarDesdeGrid for the new row.
    ''' </summary>
    Public Sub SeleccionaSiguiente()
        If lsvLibros.Items.Count > 0 Then
            itemseleccionado += 1
            If itemseleccionado = lsvLibros.Items.Count Then itemseleccionado = 0
            lsvLibros.Items(itemseleccionado).Selected = True
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()

        ' Validar runs only after this form closes, so it sees every value written by Modificar.
        Instancia.ObtenerInstanciaForm().Validar()
    End Sub

    Private Sub CargarLibrosEnGrid()
        Dim indicelibro As Integer
        Dim indicefichero As Integer

        lsvLibros.Items.Clear()
        ' The row order (book, then file) must match the count in DameIndicesLibroDeGrid, or rows
        ' will map to the wrong file.
        For indicelibro = 0 To MGeneral.mlform.NumeroLibros - 1
            For indicefichero = 0 To MGeneral.mlform.Libros(indicelibro).NumeroFicheros - 1
                Call CargarLibroEnGrid(indicelibro, indicefichero)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Adds columns for book type description, file number, file name, manual fingerprint and a
    ''' localized correct or erroneous label. If any step throws, the message is shown and no row is
    ''' added.
    ''' </summary>
    Private Sub CargarLibroEnGrid(indicelibro As Integer, indicefichero As Integer)
        Dim Texto As String
        Try
            Dim indiceTipoLibro As Integer = kLegalizacion.DameIndiceDeTipoLibro(MGeneral.mlform.Libros(indicelibro).TipoLibro)
            Dim vItemRenglon As New System.Windows.Forms.ListViewItem(kLegalizacion.Tiposlibros(indiceTipoLibro).Descripcion)

            vItemRenglon.SubItems.Add(MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).Numero.ToString())
            vItemRenglon.SubItems.Add(MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).NombreFichero)
            vItemRenglon.SubItems.Add(MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).HuellaManual)
            If MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).VisualizacionCorrecta = True Then
                Texto = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Correcta)
            Else
                Texto = MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.Erronea)
            End If
            vItemRenglon.SubItems.Add(Texto)
            Me.lsvLibros.Items.Add(vItemRenglon)
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    Private Sub evAsigarHuellaAvanceItem(sender As Object, e As KeyPressEventArgs)
        'Para capturar el Enter
        If Asc(e.KeyChar) = 13 Then
            If txtHuellaDigital.Text.Length >= LongitudHuella Then
                Modificar()
            Else
                e.Handled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Example: with books of 2 and 3 files, row 3 gives book 1, file 1. A row past the last file
    ''' returns False, with both indices left at -1.
    ''' </summary>
    Public Function DameIndicesLibroDeGrid(indiceengrid As Integer,
                                           ByRef indicelibro As Integer,
                                           ByRef indicefichero As Integer) As Boolean
        Dim Result As Boolean = False

        Try
            indicelibro = -1
            indicefichero = -1
            Dim indicetmp As Integer = -1

            For alibro = 0 To MGeneral.mlform.NumeroLibros - 1
                For afichero = 0 To MGeneral.mlform.Libros(alibro).NumeroFicheros - 1
                    indicetmp += 1
                    If indicetmp = indiceengrid Then
                        indicelibro = alibro
                        indicefichero = afichero
                        Result = True
                        Return Result
                    End If
                Next
            Next

        Catch ex As Exception

        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Empty text passes, so only the display flag gets saved. Non-empty text must be exactly
    ''' LongitudHuella long. Returns False when no row is selected.
    ''' </summary>
    Private Function Comprueba() As Boolean
        Dim Result As Boolean = False

        If lsvLibros.SelectedItems.Count > 0 Then
            If Not Util.Formato.ValorNulo(txtHuellaDigital.Text) AndAlso txtHuellaDigital.TextLength <> LongitudHuella Then
                MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.HuellaDigitalMaximo, MessageBoxIcon.Warning, MessageBoxButtons.OK, LongitudHuella.ToString())

            Else
                Result = True
            End If
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Also fires when CargarLibrosEnGrid clears the list; with no selection it does nothing. It
    ''' does not copy the stored fingerprint into the text box, so the box stays free for typing.
    ''' </summary>
    Private Sub LlenarDesdeGrid(sender As Object, e As EventArgs)
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        Dim indiceengrid As Integer
        Try
            If lsvLibros.SelectedItems.Count > 0 Then

                indiceengrid = lsvLibros.SelectedIndices(0)

                If Not DameIndicesLibroDeGrid(indiceengrid, indicelibro, indicefichero) Then
                    Exit Sub
                End If

                ' Llenar los controles con el fichero seleccionado en el grid
                rdbCorrecta.Checked = MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).VisualizacionCorrecta
                rdbErronea.Checked = Not MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).VisualizacionCorrecta

                itemseleccionado = lsvLibros.SelectedItems(0).Index

            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try

    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        Modificar()
    End Sub

    ''' <summary>
    ''' Steps run in this order: check selection, map the row, validate, write, reload, advance. The
    ''' reload clears the selection, so SeleccionaSiguiente moves on from the itemseleccionado that
    ''' LlenarDesdeGrid saved.
    ''' </summary>
    Public Sub Modificar()
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        Dim indiceengrid As Integer

        Try

            If lsvLibros.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            indiceengrid = lsvLibros.SelectedIndices(0)

            If Not DameIndicesLibroDeGrid(indiceengrid, indicelibro, indicefichero) Then
                Exit Sub
            End If

            If Not Comprueba() Then
                Exit Sub
            End If

            ' Empty input leaves the stored fingerprint unchanged.
            If Not Legalia2.Util.Formato.ValorNulo(txtHuellaDigital.Text) Then
                MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).HuellaManual = txtHuellaDigital.Text
            End If
            If rdbCorrecta.Checked = True Then
                MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).VisualizacionCorrecta = True
            Else
                MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero).VisualizacionCorrecta = False
            End If

            ' The reload shows the new fingerprint and label in the list.
            Call CargarLibrosEnGrid()
            Call SeleccionaSiguiente()
            txtHuellaDigital.Clear()
            txtHuellaDigital.Focus()

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the selected row's book and file indices to mlform.VerLibroFichero. Nothing opens
    ''' when no row is selected or the row maps to no file.
    ''' </summary>
    Private Sub btnAbrirLibro_Click(sender As Object, e As EventArgs) Handles btnAbrirLibro.Click
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        Dim indiceengrid As Integer

        Try

            If lsvLibros.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            indiceengrid = lsvLibros.SelectedIndices(0)

            If Not DameIndicesLibroDeGrid(indiceengrid, indicelibro, indicefichero) Then
                Exit Sub
            End If

            MGeneral.mlform.VerLibroFichero(indicelibro, indicefichero)

        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub
End Class
