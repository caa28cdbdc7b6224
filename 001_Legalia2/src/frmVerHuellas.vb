''' <summary>
''' Lists one row per file of every book held by mlform, showing the book type description, file
''' number, file name and Huella value, and copies the selected row's Huella into txtHuellaDigital.
''' Rows are added in nested book-then-file order, and DameIndicesLibroDeGrid walks that same order
''' to turn a row index back into book and file indices, so the two loops must stay in step.
''' itemseleccionado tracks the current row: SeleccionaSiguiente advances it, and the selection
''' handler resyncs it after a click.
''' </summary>
Public Class frmVerHuellas


    ''' <summary>
    ''' Starts at -1 so the first SeleccionaSiguiente call selects row 0.
    ''' </summary>
    Private itemseleccionado As Integer = -1

    Private Sub SetHandlers()
        AddHandler lsvLibros.SelectedIndexChanged, AddressOf LlenarDesdeGrid
    End Sub

    Private Sub frmVerHuellas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AjustaTamanio()
        SetHandlers()
        Idioma.CargarIdiomaControles(Me)
        CargarLibrosEnGrid()
        ' Keeps the selected row highlighted when the list loses focus.
        lsvLibros.HideSelection = False
        ' The handler is already attached, so selecting the first row here also fills
        ' txtHuellaDigital.
        SeleccionaSiguiente()
        lsvLibros.Select()
    End Sub

    Public Sub SeleccionaSiguiente()
        If lsvLibros.Items.Count > 0 Then
            itemseleccionado += 1
            ' Wraps around: with 3 rows, index 2 advances to 3, which resets to 0.
            If itemseleccionado = lsvLibros.Items.Count Then itemseleccionado = 0
            lsvLibros.Items(itemseleccionado).Selected = True
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Close()
    End Sub

    Private Sub CargarLibrosEnGrid()
        Dim i As Integer

        lsvLibros.Items.Clear()
        For i = 0 To mlform.NumeroLibros - 1
            For z = 0 To mlform.Libros(i).NumeroFicheros - 1
                CargarLibroEnGrid(i, z)
            Next
        Next
    End Sub

    Private Sub CargarLibroEnGrid(indicelibro As Integer, indicefichero As Integer)
        Dim id As Integer
        Try
            Dim descripcion As String = String.Empty
            ' If the type lookup fails, the error is shown and the row is still added with an
            ' empty description.
            Try
                id = kLegalizacion.DameIndiceDeTipoLibro(mlform.Libros(indicelibro).TipoLibro)
                descripcion = kLegalizacion.Tiposlibros(id).Descripcion
            Catch ex As Exception
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
            End Try
            Dim li As New ListViewItem(descripcion)
            li.SubItems.Add(mlform.Libros(indicelibro).Ficheros(indicefichero).Numero.ToString)
            li.SubItems.Add(mlform.Libros(indicelibro).Ficheros(indicefichero).NombreFichero)
            li.SubItems.Add(mlform.Libros(indicelibro).Ficheros(indicefichero).Huella)

            lsvLibros.Items.Add(li)
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Counts rows in the order CargarLibrosEnGrid adds them; with books of 2 and 3 files, row 3
    ''' maps to book 1, file 1. An index out of range leaves both indices at -1 and returns False.
    ''' </summary>
    Public Function DameIndicesLibroDeGrid(indiceengrid As Integer, ByRef indicelibro As Integer, ByRef indicefichero As Integer) As Boolean
        Dim contador As Integer = -1
        Dim resultado As Boolean = False
        Try
            indicelibro = -1
            indicefichero = -1
            contador = -1
            For i = 0 To mlform.NumeroLibros - 1
                For z = 0 To mlform.Libros(i).NumeroFicheros - 1
                    contador += 1
                    If contador = indiceengrid Then
                        indicelibro = i
                        indicefichero = z
                        resultado = True
                        GoTo salir
                    End If
                Next
            Next
salir:
        Catch ex As Exception

        End Try
        Return resultado
    End Function

    Private Sub LlenarDesdeGrid(sender As Object, e As EventArgs)
        Dim i As Integer
        Dim id As Integer
        Dim iz As Integer

        Try
            ' The event also fires when the selection is cleared, so an empty selection is
            ' skipped.
            If lsvLibros.SelectedItems.Count <= 0 Then Exit Sub
            i = lsvLibros.SelectedIndices(0)
            If DameIndicesLibroDeGrid(i, id, iz) = True Then
                txtHuellaDigital.Text = mlform.Libros(id).Ficheros(iz).Huella
                ' Keeps itemseleccionado on the clicked row so the next SeleccionaSiguiente
                ' continues from it.
                itemseleccionado = lsvLibros.SelectedItems(0).Index
            End If
        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub
End Class
