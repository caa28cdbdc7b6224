''' <summary>
''' Book files of the open request (MGeneral.mlform): the list of its books and files, and the data
''' of one file to add, change, remove or open through the Legalizacion calls. Each change is saved
''' at once with Guarda, so DATOS.TXT and NOMBRES.TXT always match the files in the folder. In
''' SoloLectura and SoloReenviar only the list and Ver can be used.
''' </summary>
Public Class frmEspecificarLibros
    Inherits frmBase

    Private Sub frmEspecificarLibros_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call AjustaTamanio()
            MGeneral.Idioma.CargarIdiomaControles(Me)
            AddHandler txtNumero.KeyPress, AddressOf Util.Utilidades.evSoloNumeros

            ' Types are listed by description (TipoLibro compares by Descripcion).
            Dim Tipos As New List(Of TipoLibro)(kLegalizacion.Tiposlibros)
            Tipos.Sort()
            cboTipoLibro.DisplayMember = "Descripcion"
            cboTipoLibro.Items.AddRange(Tipos.ToArray)

            Call CargarLibrosEnGrid()
            Call LimpiaCampos()
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One row per file, books in order. Each row keeps its book and file indices in Tag.
    ''' </summary>
    Private Sub CargarLibrosEnGrid()
        lsvLibros.Items.Clear()
        For indicelibro As Integer = 0 To MGeneral.mlform.NumeroLibros - 1
            Dim indiceTipoLibro As Integer = kLegalizacion.DameIndiceDeTipoLibro(MGeneral.mlform.Libros(indicelibro).TipoLibro)
            Dim TextoTipo As String = String.Empty
            If indiceTipoLibro > -1 Then TextoTipo = kLegalizacion.Tiposlibros(indiceTipoLibro).Descripcion
            For indicefichero As Integer = 0 To MGeneral.mlform.Libros(indicelibro).NumeroFicheros - 1
                With MGeneral.mlform.Libros(indicelibro).Ficheros(indicefichero)
                    Dim vItemRenglon As New ListViewItem(TextoTipo)
                    vItemRenglon.SubItems.Add(.Numero.ToString)
                    vItemRenglon.SubItems.Add(.Descripcion)
                    vItemRenglon.SubItems.Add(TextoFecha(.FechaApertura))
                    vItemRenglon.SubItems.Add(TextoFecha(.FechaCierre))
                    vItemRenglon.SubItems.Add(.NombreFichero)
                    vItemRenglon.Tag = New Integer() {indicelibro, indicefichero}
                    lsvLibros.Items.Add(vItemRenglon)
                End With
            Next
        Next
    End Sub

    ''' <summary>
    ''' DDMMYYYY shown as a short date; a text that is not a date is shown as it is.
    ''' </summary>
    Private Function TextoFecha(ByVal CadenaFecha As String) As String
        Dim Fecha As Date = Legalizacion.DameFecha(CadenaFecha)
        If Fecha = Date.MinValue Then Return CadenaFecha
        Return Fecha.ToString("dd/MM/yyyy")
    End Function

    Private Function DameIndicesSeleccionados(ByRef indicelibro As Integer, ByRef indicefichero As Integer) As Boolean
        indicelibro = -1
        indicefichero = -1
        If lsvLibros.SelectedItems.Count = 0 Then Return False
        Dim Indices() As Integer = CType(lsvLibros.SelectedItems(0).Tag, Integer())
        indicelibro = Indices(0)
        indicefichero = Indices(1)
        Return True
    End Function

    Private Function DameTipoLibroSeleccionado() As kLegalizacion.enumTipoLibro
        If cboTipoLibro.SelectedItem Is Nothing Then Return Nothing
        Return CType(cboTipoLibro.SelectedItem, TipoLibro).Codigo
    End Function

    Private Sub SeleccionaTipoLibro(ByVal QueTipoDeLibro As kLegalizacion.enumTipoLibro)
        For Each Tipo As TipoLibro In cboTipoLibro.Items
            If Tipo.Codigo = QueTipoDeLibro Then
                cboTipoLibro.SelectedItem = Tipo
                Exit Sub
            End If
        Next
        cboTipoLibro.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Empty fields for a new file.
    ''' </summary>
    Private Sub LimpiaCampos()
        cboTipoLibro.SelectedIndex = -1
        txtDescripcion.Text = String.Empty
        txtNumero.Text = String.Empty
        txtFechaApertura.Text = String.Empty
        txtFechaCierre.Text = String.Empty
        txtFechaCierreUltimoLegalizado.Text = String.Empty
        txtFichero.Text = String.Empty
        chkEncriptar.Checked = False
        Call ActivaControles()
    End Sub

    ''' <summary>
    ''' A selected row is being changed: its type is fixed. With no row, the fields make a new file.
    ''' Only the first file of a book carries the book's number and last-legalised closing date; a
    ''' new file of an existing book takes the next number.
    ''' </summary>
    Private Sub ActivaControles()
        Dim Editable As Boolean = (MGeneral.mlform.Modo = Legalizacion.enumModo.Normal)
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        Dim HaySeleccion As Boolean = DameIndicesSeleccionados(indicelibro, indicefichero)
        Dim PrimerFichero As Boolean

        If HaySeleccion Then
            PrimerFichero = (indicefichero = 0)
        Else
            PrimerFichero = (MGeneral.mlform.DameIndiceLibroDeTipoLibro(DameTipoLibroSeleccionado()) = -1)
        End If
        gbxFichero.Enabled = Editable
        cboTipoLibro.Enabled = Not HaySeleccion
        txtNumero.Enabled = PrimerFichero
        txtFechaCierreUltimoLegalizado.Enabled = PrimerFichero
        btnAniadir.Enabled = Editable
        btnModificar.Enabled = Editable And HaySeleccion
        btnQuitar.Enabled = Editable And HaySeleccion
        btnVer.Enabled = HaySeleccion
    End Sub

    Private Sub lsvLibros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvLibros.SelectedIndexChanged
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        Try
            If DameIndicesSeleccionados(indicelibro, indicefichero) Then
                With MGeneral.mlform.Libros(indicelibro)
                    SeleccionaTipoLibro(.TipoLibro)
                    txtDescripcion.Text = .Ficheros(indicefichero).Descripcion
                    txtNumero.Text = .Ficheros(indicefichero).Numero.ToString
                    txtFechaApertura.Text = .Ficheros(indicefichero).FechaApertura
                    txtFechaCierre.Text = .Ficheros(indicefichero).FechaCierre
                    txtFechaCierreUltimoLegalizado.Text = .FechaCierreUltimoLegalizado
                    txtFichero.Text = .Ficheros(indicefichero).PathFichero
                    chkEncriptar.Checked = .Ficheros(indicefichero).EsEncriptado
                End With
                Call ActivaControles()
            Else
                Call LimpiaCampos()
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For a new file of an existing book, shows the number it will take and the book's date.
    ''' </summary>
    Private Sub cboTipoLibro_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipoLibro.SelectedIndexChanged
        If lsvLibros.SelectedItems.Count > 0 Then Exit Sub
        Dim indicelibro As Integer = MGeneral.mlform.DameIndiceLibroDeTipoLibro(DameTipoLibroSeleccionado())
        If indicelibro > -1 Then
            With MGeneral.mlform.Libros(indicelibro)
                txtNumero.Text = (.Ficheros(0).Numero + .NumeroFicheros).ToString
                txtFechaCierreUltimoLegalizado.Text = .FechaCierreUltimoLegalizado
            End With
        ElseIf Not txtNumero.Enabled Then
            txtNumero.Text = String.Empty
            txtFechaCierreUltimoLegalizado.Text = String.Empty
        End If
        Call ActivaControles()
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Try
            dlgFichero.Filter = kLegalizacion.DameCadenaExtensionesPermitidas(True)
            dlgFichero.FileName = String.Empty
            If dlgFichero.ShowDialog(Me) = DialogResult.OK Then
                txtFichero.Text = dlgFichero.FileName
            End If
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
        End Try
    End Sub

    Private Function DameExtensionFichero(ByVal PathFichero As String) As kLegalizacion.enumExtensionFichero
        Dim Extension As String = System.IO.Path.GetExtension(PathFichero)
        If Extension.StartsWith(".") Then Extension = Extension.Substring(1)
        Return kLegalizacion.DameCodigoDeExtensionFicheroSegunExtension(Extension)
    End Function

    Private Function Aviso(ByVal Control As Control, ByVal Mensaje As IdiomaC.enumMensajes, Optional ByVal arg0 As Object = Nothing) As Boolean
        MGeneral.Idioma.MostrarMensaje(Mensaje, MessageBoxIcon.Warning, MessageBoxButtons.OK, arg0)
        If Control.Enabled Then Control.Focus()
        Return False
    End Function

    Private Function CompruebaFecha(ByVal txtFecha As MaskedTextBox, ByVal lblFecha As Label, ByRef Fecha As Date) As Boolean
        If txtFecha.Text.Trim = String.Empty Then Return Aviso(txtFecha, IdiomaC.enumMensajes.CampoObligatorio, lblFecha.Text)
        If Not MGeneral.mlform.ComprobarFecha(txtFecha.Text, Fecha) Then Return Aviso(txtFecha, IdiomaC.enumMensajes.FechaNoValida)
        Return True
    End Function

    ''' <summary>
    ''' Checks the fields before a file is added or changed. PrimerFichero is True when the file
    ''' starts a book, so its number and last-legalised closing date count. indicelibro and
    ''' indicefichero give the file being changed (-1 when adding), which may keep its own path.
    ''' </summary>
    Private Function Comprueba(ByVal PrimerFichero As Boolean, ByVal indicelibro As Integer, ByVal indicefichero As Integer) As Boolean
        Dim FechaApertura As Date
        Dim FechaCierre As Date
        Dim FechaCierreUltimoLegalizado As Date
        Dim PathFichero As String = txtFichero.Text.Trim

        If cboTipoLibro.SelectedItem Is Nothing Then Return Aviso(cboTipoLibro, IdiomaC.enumMensajes.CampoObligatorio, lblTipoLibro.Text)
        If PrimerFichero AndAlso Val(txtNumero.Text) < 1 Then Return Aviso(txtNumero, IdiomaC.enumMensajes.CampoObligatorio, lblNumero.Text)
        If Not CompruebaFecha(txtFechaApertura, lblFechaApertura, FechaApertura) Then Return False
        If Not CompruebaFecha(txtFechaCierre, lblFechaCierre, FechaCierre) Then Return False
        If FechaApertura > FechaCierre Then Return Aviso(txtFechaApertura, IdiomaC.enumMensajes.ErrorFechas)
        ' Same limit as the rule on the whole request (one fiscal year).
        If MGeneral.mlform.Datos.Formato = kLegalizacion.enumFormato.Legalia2 Or MGeneral.Configuracion.AplicarNuevasReglasAVersionLegalia Then
            If FechaCierre >= FechaApertura.AddYears(1) Then Return Aviso(txtFechaCierre, IdiomaC.enumMensajes.FechaAperturaFechaCierreMasDeUnAnio)
        End If
        If PrimerFichero Then
            ' A book that does not start at 1 needs the closing date of the last one legalised.
            If txtFechaCierreUltimoLegalizado.Text.Trim = String.Empty Then
                If Val(txtNumero.Text) > 1 Then Return Aviso(txtFechaCierreUltimoLegalizado, IdiomaC.enumMensajes.CampoObligatorio, lblFechaCierreUltimoLegalizado.Text)
            Else
                If Not MGeneral.mlform.ComprobarFecha(txtFechaCierreUltimoLegalizado.Text, FechaCierreUltimoLegalizado) Then Return Aviso(txtFechaCierreUltimoLegalizado, IdiomaC.enumMensajes.FechaNoValida)
                If FechaCierreUltimoLegalizado > FechaApertura Then Return Aviso(txtFechaCierreUltimoLegalizado, IdiomaC.enumMensajes.FechaCierreUltimoLegalizadoMayorFechaApertura)
            End If
        End If

        If PathFichero = String.Empty Then Return Aviso(txtFichero, IdiomaC.enumMensajes.CampoObligatorio, lblFichero.Text)
        If Not System.IO.File.Exists(PathFichero) Then Return Aviso(txtFichero, IdiomaC.enumMensajes.FicheroInexistente, PathFichero)
        If DameExtensionFichero(PathFichero) = kLegalizacion.enumExtensionFichero.ERR Then Return Aviso(txtFichero, IdiomaC.enumMensajes.ExtensionFicheroNoAdmitida, System.IO.Path.GetExtension(PathFichero))
        If New System.IO.FileInfo(PathFichero).Length = 0 Then Return Aviso(txtFichero, IdiomaC.enumMensajes.FicheroSinContenido, PathFichero)
        ' A file of the request cannot come in again as another file.
        For il As Integer = 0 To MGeneral.mlform.NumeroLibros - 1
            For jf As Integer = 0 To MGeneral.mlform.Libros(il).NumeroFicheros - 1
                If Not (il = indicelibro And jf = indicefichero) AndAlso
                    String.Equals(MGeneral.mlform.Libros(il).Ficheros(jf).PathFichero.Replace("\", "/"), PathFichero.Replace("\", "/"), StringComparison.OrdinalIgnoreCase) Then
                    Return Aviso(txtFichero, IdiomaC.enumMensajes.FicheroExistente, PathFichero)
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Saves the request, reloads the list and, when a file has just been encrypted into the
    ''' request, shows its encryption data unless the user asked not to see them again.
    ''' </summary>
    Private Function TrasCambio() As Boolean
        Dim Guardado As Boolean = MGeneral.mlform.Guarda()
        Call CargarLibrosEnGrid()
        Call LimpiaCampos()
        If MGeneral.mlform.UltimoFicheroSeHaEncriptado AndAlso MGeneral.Configuracion.MostrarMensajeAlEncriptarEnLegalizacion Then
            Dim MFE As New frmEncriptacionResultado(frmEncriptacionResultado.eModoApertura.EncriptadoEnLaLegalizacion, MGeneral.Encriptacion.ObtenerResultadoEncriptacion, MGeneral.Encriptacion.FicheroSalida)
            MFE.WindowState = FormWindowState.Normal
            MFE.StartPosition = FormStartPosition.CenterScreen
            MFE.ShowDialog()
            MFE.Dispose()
        End If
        Return Guardado
    End Function

    Private Sub btnAniadir_Click(sender As Object, e As EventArgs) Handles btnAniadir.Click
        Aniadir()
    End Sub

    Public Function Aniadir() As Boolean
        Try
            Dim QueTipoDeLibro As kLegalizacion.enumTipoLibro = DameTipoLibroSeleccionado()
            Dim NuevoLibro As Boolean = (MGeneral.mlform.DameIndiceLibroDeTipoLibro(QueTipoDeLibro) = -1)
            If Not Comprueba(NuevoLibro, -1, -1) Then Return False
            If Not MGeneral.mlform.ImportaFichero(txtFichero.Text.Trim, QueTipoDeLibro, txtDescripcion.Text.Trim, CInt(Val(txtNumero.Text)), txtFechaCierreUltimoLegalizado.Text.Trim, DameExtensionFichero(txtFichero.Text.Trim), txtFechaApertura.Text, txtFechaCierre.Text, chkEncriptar.Checked) Then
                Return False
            End If
            Return TrasCambio()
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try
    End Function

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        Modificar()
    End Sub

    ''' <summary>
    ''' Another file replaces the selected one; the same file with the "encrypt" choice changed is
    ''' encrypted or decrypted where it is.
    ''' </summary>
    Public Function Modificar() As Boolean
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        Try
            If Not DameIndicesSeleccionados(indicelibro, indicefichero) Then Return False
            If Not Comprueba(indicefichero = 0, indicelibro, indicefichero) Then Return False
            If Not MGeneral.mlform.ModificaFichero(indicelibro, indicefichero, txtFichero.Text.Trim, DameTipoLibroSeleccionado(), txtDescripcion.Text.Trim, CInt(Val(txtNumero.Text)), txtFechaCierreUltimoLegalizado.Text.Trim, DameExtensionFichero(txtFichero.Text.Trim), txtFechaApertura.Text, txtFechaCierre.Text, chkEncriptar.Checked) Then
                Return False
            End If
            Return TrasCambio()
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try
    End Function

    Private Sub btnQuitar_Click(sender As Object, e As EventArgs) Handles btnQuitar.Click
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        If Not DameIndicesSeleccionados(indicelibro, indicefichero) Then Exit Sub
        ' Removing the last file of a book removes the book.
        Dim Mensaje As IdiomaC.enumMensajes = IdiomaC.enumMensajes.AvisoEliminarFichero
        If MGeneral.mlform.Libros(indicelibro).NumeroFicheros = 1 Then Mensaje = IdiomaC.enumMensajes.AvisoEliminarLibro
        If MGeneral.Idioma.MostrarMensaje(Mensaje, MessageBoxIcon.Question, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Quitar()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected file from the folder and from its book.
    ''' </summary>
    Public Function Quitar() As Boolean
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        Try
            If Not DameIndicesSeleccionados(indicelibro, indicefichero) Then Return False
            If Not MGeneral.mlform.QuitaFichero(indicelibro, indicefichero) Then Return False
            Return TrasCambio()
        Catch ex As Exception
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message)
            Return False
        End Try
    End Function

    Private Sub btnVer_Click(sender As Object, e As EventArgs) Handles btnVer.Click
        Ver()
    End Sub

    Public Function Ver() As Boolean
        Dim indicelibro As Integer
        Dim indicefichero As Integer
        If Not DameIndicesSeleccionados(indicelibro, indicefichero) Then Return False
        Return MGeneral.mlform.VerLibroFichero(indicelibro, indicefichero)
    End Function

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        Me.Close()
    End Sub
End Class
