' Lets the user import an existing legalización, either from a folder or from a ZIP file, under a
' new name inside the configured data directory. The source is picked with SeleccionarRuta or
' btnSelecRutaZip_Click, which validate it and prefill the name and description. Both pickers fill
' one path box and clear the other. CompruebaZip extracts only the three text files of a ZIP into
' the auxiliary directory, and ImportarLegalizacion then copies either the whole source or those
' files, reloads the copy and resets its submission data before opening it for editing.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class frmImportarLegalizacion
  Inherits frmBase

  ''' <summary>
  ''' One dialog instance is kept for the form's lifetime, so SeleccionarRuta calls Reset before
  ''' each use to drop settings left by the previous browse.
  ''' </summary>
  Private BuscarLegalizacionDialog As New FolderBrowserDialog

#Region " Inicializaciones "

  ''' <summary>
  ''' Both text boxes share one KeyDown handler, so key-driven focus movement behaves the same in
  ''' each.
  ''' </summary>
  Private Sub InicializarHandlers()
    'Handlers
    AddHandler txtNombreLega.KeyDown, AddressOf evAvanceControl
    AddHandler txtDescripcionLega.KeyDown, AddressOf evAvanceControl

  End Sub

  ''' <summary>
  ''' Sizing and handler wiring run before the language texts are applied to the controls.
  ''' </summary>
  Private Sub frmImportarLegalizacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Ajusto el tamaño y la posicion del formulario.
    AjustaTamanio()

    InicializarHandlers()

    MGeneral.Idioma.CargarIdiomaControles(Me)
  End Sub

  Private Sub evAvanceControl(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Util.Utilidades.AvanceControlesForm(Me, sender, e)
  End Sub

  ''' <summary>
  ''' Returns True only when a folder was chosen and accepted. A load failure is tolerated as long
  ''' as ValidaEstructura still passes. Cancelling the dialog, a rejected folder or an exception all
  ''' give False, and the last two show a message.
  ''' </summary>
  Private Function SeleccionarRuta() As Boolean

    Dim sbRetorno As Boolean = False

    Try

      With BuscarLegalizacionDialog
        ' buscamos si el directorio indicado es una legalizacion válida

        .Reset()

        .ShowNewFolderButton = False
        .SelectedPath = MGeneral.Configuracion.PathDatos

        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

          Dim sbLegalizacion As New Legalizacion(True, Legalizacion.enumModo.Normal)
          ' Cargamos el directorio
          If Not sbLegalizacion.Carga(.SelectedPath) Then
            ' A folder is rejected only when both Carga and ValidaEstructura fail, so a folder
            ' with a valid structure that does not load fully is still accepted.
            If Not sbLegalizacion.ValidaEstructura Then
              MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElDirectorioNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
              Exit Try
            End If
          End If

          ' Filling txtRuta and clearing txtRutaZip makes the folder the only import source, which
          ' the ZIP picker mirrors.
          txtRuta.Text = sbLegalizacion.PathDatos
          txtRutaZip.Text = String.Empty

          ' The suggested name and description come from the source with their year rolled forward
          ' by ActualizaAnioEnCadena.
          txtNombreLega.Text = ActualizaAnioEnCadena(IO.Path.GetFileName(sbLegalizacion.PathDatos))
          txtDescripcionLega.Text = ActualizaAnioEnCadena(sbLegalizacion.Datos.Descripcion)

          txtNombreLega.Focus()

          sbRetorno = True
        Else
          sbRetorno = False
        End If
      End With

    Catch ex As Exception
      MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
    End Try

    Return sbRetorno

  End Function
#End Region

#Region " Acciones "
  ''' <summary>
  ''' Validates the form, creates the destination folder, fills it from the chosen source and then
  ''' rewrites the copied data. The Finally block re-enables the form even on the early Exit Sub
  ''' paths, and the catch blocks remove the destination folder if this run created it.
  ''' </summary>
  Private Sub ImportarLegalizacion()

    Dim sNewPath As String = String.Empty
    Dim sPathDes As String
    Dim bImportandoDir, bImportandoZip As Boolean
    Dim sbLegOrigen As Legalizacion = Nothing
    Dim bDirCreado As Boolean = False

    Dim sZipOrigen, ssDescomprimido As String

    ssDescomprimido = String.Empty

    Try


      ' Each required field is checked in order. The first one that fails gets focus and stops the
      ' import before anything is written to disk.
      If Util.Formato.ValorNulo(txtNombreLega.Text) Then
        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, _
                               MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblNombreLega.Name, ""), Nothing, Nothing)
        txtNombreLega.Focus()
        Exit Sub
      End If

      If Not Util.Ficheros.NombreValido(txtNombreLega.Text) Then
        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NombreFicheroDirectorioNoValido, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
        txtNombreLega.Focus()
        Exit Sub
      End If


      If Util.Formato.ValorNulo(txtDescripcionLega.Text) Then
        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, _
                               MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblDescripcionLega.Name, ""), Nothing, Nothing)
        txtDescripcionLega.Focus()
        Exit Sub
      End If

      ' At least one source is required, and the message names both source labels joined by " | ".
      If Util.Formato.ValorNulo(txtRuta.Text) And Util.Formato.ValorNulo(txtRutaZip.Text) Then
        Dim sTextLgRuta As String
        Dim sTextLgRutaZip As String

        sTextLgRuta = MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblSelecRuta.Name, "")
        sTextLgRutaZip = MGeneral.Idioma.ObtenerValor("Formularios", Me.Name, "TextControles", lblSelecRutaZip.Name, "")
        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.CampoObligatorio, MessageBoxIcon.Error, MessageBoxButtons.OK, _
                            sTextLgRuta & " | " & sTextLgRutaZip, Nothing, Nothing)
        Exit Sub
      End If

      ' The name has already passed NombreValido, so it can be used directly as the folder name
      ' under the data path.
      sNewPath = MGeneral.Configuracion.PathDatos & "\" & txtNombreLega.Text

      'Comprueba que no exista una legalización con el mismo nombre
      If IO.Directory.Exists(sNewPath) Then
        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NombreLegalizacionExistente, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
        txtNombreLega.Focus()
        Exit Sub
      End If

      bImportandoDir = False
      bImportandoZip = False

      ' If both boxes were somehow filled, the folder source wins, because the ZIP flag is set
      ' only when txtRuta is empty.
      If Not Util.Formato.ValorNulo(txtRuta.Text) Then
        bImportandoDir = True
      ElseIf Not Util.Formato.ValorNulo(txtRutaZip.Text) Then
        bImportandoZip = True
      End If


      ' copiamos el directorio con todo el contenido

      If bImportandoDir Then

        Activar(False)

        IO.Directory.CreateDirectory(sNewPath)
        ' Set right after creation so the catch blocks know the folder belongs to this run and may
        ' delete it on failure or cancel.
        bDirCreado = True

        sPathDes = txtRuta.Text

        If chkIncluirLibros.Checked Then
          ' AllDialogs with ThrowException shows the system copy progress, and a user cancel
          ' surfaces as the OperationCanceledException handled below.
          My.Computer.FileSystem.CopyDirectory(sPathDes, sNewPath, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
        Else
          ' Without books, only the three text files that are present are copied, and missing ones
          ' are skipped without error.
          If IO.File.Exists(IO.Path.Combine(sPathDes, "DATOS.TXT")) Then
            IO.File.Copy(IO.Path.Combine(sPathDes, "DATOS.TXT"), IO.Path.Combine(sNewPath, "DATOS.TXT"))
          End If

          If IO.File.Exists(IO.Path.Combine(sPathDes, "NOMBRES.TXT")) Then
            IO.File.Copy(IO.Path.Combine(sPathDes, "NOMBRES.TXT"), IO.Path.Combine(sNewPath, "NOMBRES.TXT"))
          End If

          If IO.File.Exists(IO.Path.Combine(sPathDes, "DESC.TXT")) Then
            IO.File.Copy(IO.Path.Combine(sPathDes, "DESC.TXT"), IO.Path.Combine(sNewPath, "DESC.TXT"))
          End If

        End If

      End If

      If bImportandoZip Then
        Activar(False)

        sbLegOrigen = New Legalizacion(True, Legalizacion.enumModo.Normal)

        sZipOrigen = txtRutaZip.Text

        ' With books included the auxiliary directory is emptied and the full archive extracted
        ' into it. Without books, the branch relies on the three text files that CompruebaZip
        ' already extracted there when the ZIP was selected.
        If chkIncluirLibros.Checked Then
          ' tengo que descomprimir al directorio auxiliar
          If Not Util.Ficheros.DirectorioBorra(MGeneral.Configuracion.PathAuxiliar, False, True, "") Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoBorrarContenidoDirectorio, MessageBoxIcon.Error, MessageBoxButtons.OK, MGeneral.Configuracion.PathAuxiliar, Nothing, Nothing)
            Exit Sub
          End If

          ' Inicializamos el tamaño de la ventana de progreso
          sbLegOrigen.vProgreso.Inicializa(100, 0, 0, 0, 0)

          Dim zipp As New ZipUtil

          If Not zipp.Descomprimir(sZipOrigen, MGeneral.Configuracion.PathAuxiliar, ssDescomprimido, sbLegOrigen.vProgreso) Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoDescomprimirZip, MessageBoxIcon.Error, MessageBoxButtons.OK, ssDescomprimido, Nothing, Nothing)
            Exit Sub
          End If
          If Not sbLegOrigen Is Nothing Then
            sbLegOrigen.vProgreso.Finaliza()
          End If
        End If

        ' Same acceptance rule as for folders: rejection only when both loading and structure
        ' validation fail.
        If Not sbLegOrigen.Carga(MGeneral.Configuracion.PathAuxiliar) Then
          If Not sbLegOrigen.ValidaEstructura Then
            MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElZipNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
            Exit Sub
          End If
        End If

        ' Clearing the reference here keeps the Finally block from closing the progress window
        ' again once extraction is done.
        sbLegOrigen = Nothing

        IO.Directory.CreateDirectory(sNewPath)
        bDirCreado = True
        ' The whole auxiliary directory becomes the new legalización, so whatever extraction left
        ' there is what gets imported.
        My.Computer.FileSystem.CopyDirectory(MGeneral.Configuracion.PathAuxiliar, sNewPath, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)

      End If

      ' The imported copy is reloaded from its new location, so the edits below change only the
      ' copy and never the source. If this load fails, nothing is rewritten but the form is still
      ' opened on the new path.
      Dim oLega As New Legalizacion(True, Legalizacion.enumModo.Normal)
      If oLega.Carga(sNewPath) Then
        ' Besides the new description, all send state is blanked and the related files are
        ' deleted, so the copy starts as an unsent legalización.
        oLega.Datos.Descripcion = txtDescripcionLega.Text

        'Borramos los datos de la legalizacion a importar

        oLega.Datos.Enviado = String.Empty

        If Not Util.Formato.ValorNulo(oLega.Datos.NombreZip) Then
          Util.Ficheros.FicheroBorra(oLega.PathFicheroeDocInicial)
          Util.Ficheros.FicheroBorra(oLega.PathFicheroZip)
        End If

        ' The instance file is deleted unconditionally, unlike the zip, sent, receipt and NE
        ' files, which are deleted only when their recorded name is non-empty.
        Util.Ficheros.FicheroBorra(oLega.PathFicheroInstancia)

        oLega.Datos.NombreZip = String.Empty
        oLega.Datos.eDocNumeroDocumento = String.Empty
        oLega.Datos.eDocIdTramite = String.Empty
        oLega.Datos.eDocEntradaTipo = String.Empty
        oLega.Datos.eDocEntradaSubsanada = String.Empty
        oLega.Datos.EnvioReintentable = String.Empty
        oLega.Datos.CodAccesoNif = String.Empty
        oLega.Datos.PresentanteNombreConfirmado = String.Empty
        oLega.Datos.PresentanteApellidosConfirmados = String.Empty
        oLega.Datos.PresentanteCorreoElectronicoConfirmado = String.Empty

        If Not Util.Formato.ValorNulo(oLega.Datos.eDocNombreFicheroEnviado) Then
          Util.Ficheros.FicheroBorra(oLega.PathFicheroEnviado)
        End If

        oLega.Datos.eDocNombreFicheroEnviado = String.Empty

        If Not Util.Formato.ValorNulo(oLega.Datos.eDocNombreFicheroAcuseEntrada) Then
          Util.Ficheros.FicheroBorra(oLega.PathFicheroAcuseEntrada)
        End If

        oLega.Datos.eDocNombreFicheroAcuseEntrada = String.Empty

        If Not Util.Formato.ValorNulo(oLega.Datos.eDocNombreFicheroNE) Then
          Util.Ficheros.FicheroBorra(oLega.PathFicheroNE)
        End If
        
        oLega.Datos.eDocNombreFicheroNE = String.Empty

        'Actualizamos la fecha de solicitud
        oLega.Presentacion.FechaSolicitud = Legalizacion.DameCadenaFecha(DateTime.Now)

        ' Comprueba que el municipio exista y si no lo hace lo borra
        If Not MGeneral.Idioma.ExisteMunicipioDeProvincia(oLega.Presentacion.ProvinciaCodigo, oLega.Presentacion.Ciudad) Then
          oLega.Presentacion.Ciudad = String.Empty
        End If

        If Not MGeneral.Idioma.ExisteMunicipioDeProvincia(oLega.Presentacion.Presentante.ProvinciaCodigo, oLega.Presentacion.Presentante.Ciudad) Then
          oLega.Presentacion.Presentante.Ciudad = String.Empty
        End If

        If chkPresentantePorDefecto.Checked Then
          oLega.Presentacion.Presentante.PonDatosPresentantePorDefecto()
        End If

        ' Checked before saving so that, without books, the saved data no longer lists books whose
        ' files were not copied.
        If Not chkIncluirLibros.Checked Then
          oLega.QuitaTodosLosLibros()
        End If

        oLega.Guarda()

      End If

      ' The new editing form opens maximized inside the main MDI window before this dialog closes.
      Dim x As frmEntradaDatos = Instancia.ObtenerNuevaInstanciaForm

      x.MdiParent = frmMDIPrincipal
      x.WindowState = FormWindowState.Maximized
      Call x.Show()
      x.Abrir(sNewPath)

      Call Me.Close()
    Catch ocex As OperationCanceledException
      If bDirCreado Then Util.Ficheros.DirectorioBorra(sNewPath, True)
      MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ocex.Message, Nothing, Nothing)
      Exit Sub
    Catch ex As Exception
      If bDirCreado Then Util.Ficheros.DirectorioBorra(sNewPath, True)
      MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
      Exit Sub
    Finally
      ' Any progress window still referenced is closed, and the form is re-enabled on every exit
      ' path.
      If Not sbLegOrigen Is Nothing Then
        sbLegOrigen.vProgreso.Finaliza()
      End If
      Activar(True)
    End Try

  End Sub
#End Region

#Region " Eventos "

  Private Sub btnSelecRuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelecRuta.Click
    SeleccionarRuta()
  End Sub

  Private Sub btnImportar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImportar.Click
    ImportarLegalizacion()
  End Sub

  Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelar.Click
    Me.Close()
  End Sub

  Private Sub btnSelecRutaZip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelecRutaZip.Click
    ' The chosen file is accepted only if CompruebaZip validates it. Otherwise the ZIP box is
    ' emptied, leaving no ZIP source.
    Try
      Using OpenFile As New OpenFileDialog

        OpenFile.Reset()
        OpenFile.Filter = DameCadenaExtensionesImportarPermitidas()

        If OpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then

          Dim sbFicheroZip As String
          sbFicheroZip = Path.GetFullPath(OpenFile.FileName)

          If Not CompruebaZip(sbFicheroZip) Then
            txtRutaZip.Text = String.Empty
            Exit Sub
          End If
          txtRutaZip.Text = sbFicheroZip
          ' Clearing the folder path makes the ZIP the only source, because ImportarLegalizacion
          ' would otherwise prefer the folder.
          txtRuta.Text = String.Empty

          txtNombreLega.Focus()
        End If
      End Using
    Catch ex As Exception
      MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Builds an OpenFileDialog filter of the form "&lt;localized text&gt; (*.ZIP)|*.ZIP", which
  ''' offers only ZIP files.
  ''' </summary>
  Private Function DameCadenaExtensionesImportarPermitidas() As String
    Dim sRetorno As String = String.Empty
    sRetorno = sRetorno & _
               (String.Format("{0} (*.{1})|*.{2}", MGeneral.Idioma.ObtenerLiteral(IdiomaC.enumLiterales.FicherosZip), "ZIP", "ZIP"))
    Return sRetorno

  End Function

#End Region

#Region " Metodos "

  ''' <summary>
  ''' Disables the container panel and shows the wait cursor while work runs. DoEvents lets the
  ''' change repaint before the long operation blocks the UI thread.
  ''' </summary>
  Private Sub Activar(ByVal Activar As Boolean)
    Me.pnlContenedor.Enabled = Activar

    Util.Utilidades.CursorEspera(Me, Not Activar)

    Application.DoEvents()
  End Sub

#End Region

  Private Sub txtDescripcionLega_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtDescripcionLega.Enter

  End Sub

  ''' <summary>
  ''' Rolls the first four-digit run in the text to a year. With current year Y, text whose first
  ''' match equals Y-1 gets Y. Any other four digits become Y-1, for example "Libros 123456" matches
  ''' "1234" and that becomes Y-1. Text with no four-digit run is returned unchanged.
  ''' </summary>
  Private Function ActualizaAnioEnCadena(ByVal CadenaOrigen As String) As String
    Dim sbRetorno As String = CadenaOrigen

    Try
      Dim nYearAnterior As Integer
      Dim ssCadenaDestino, ssyear As String

      nYearAnterior = Year(Now) - 1

      ssCadenaDestino = CadenaOrigen

      Dim patron As New Regex("\d{4}")
      Dim Matches As MatchCollection

      ssyear = String.Empty

      Matches = patron.Matches(CadenaOrigen)


      ' Only the first match matters, so the loop exits after one iteration.
      For Each Encontrado As Match In Matches
        ssyear = Encontrado.ToString
        Exit For
      Next

      If ssyear = nYearAnterior.ToString Then
        ' String.Replace substitutes every occurrence of the matched digits, not only the first
        ' one.
        ssCadenaDestino = CadenaOrigen.Replace(ssyear, (nYearAnterior + 1).ToString)
      ElseIf ssyear <> String.Empty Then
        ssCadenaDestino = CadenaOrigen.Replace(ssyear, (nYearAnterior).ToString)
      Else
        ssCadenaDestino = CadenaOrigen
      End If

      sbRetorno = ssCadenaDestino

    Catch ex As Exception
      ' No hace nada y se queda con la descripcion del origen
    End Try

    Return sbRetorno

  End Function

  ''' <summary>
  ''' Returns True only for a file with a ZIP extension, in any letter case, whose three text files
  ''' extract into the auxiliary directory and form an acceptable legalización. It also prefills the
  ''' description, and the Finally block restores the form on every path.
  ''' </summary>
  Public Function CompruebaZip(ByVal FicheroZip As String) As Boolean

    Dim sExtension, sDirectorioDescomprimido, sDescomprimido As String

    Dim sbLegOrig As Legalizacion = Nothing

    sDescomprimido = String.Empty

    CompruebaZip = False

    Try
      Activar(False)

      sbLegOrig = New Legalizacion(True, Legalizacion.enumModo.Normal)
      sExtension = Path.GetExtension(FicheroZip)

      If sExtension.StartsWith(".") Then
        sExtension = sExtension.Substring(1, sExtension.Length - 1)
      End If

      If sExtension.ToUpper = "ZIP" Then

        ' The auxiliary directory is emptied first so files from an earlier extraction cannot mix
        ' with this archive's.
        If Not Util.Ficheros.DirectorioBorra(MGeneral.Configuracion.PathAuxiliar, False, True, "") Then
          MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoBorrarContenidoDirectorio, MessageBoxIcon.Error, MessageBoxButtons.OK, MGeneral.Configuracion.PathAuxiliar, Nothing, Nothing)
          Exit Function
        End If

        ' Inicializamos el tamaño de la ventana de progreso
        sbLegOrig.vProgreso.Inicializa(100, 0, 0, 0, 0)

        ' Only these three files are extracted, which is enough to load and validate the
        ' legalización without unpacking any books.
        Dim archivos() As String = New String() {"DATOS.TXT", "NOMBRES.TXT", "DESC.TXT"}
        Dim zipp As New ZipUtil

        If Not zipp.DescomprimirSelectivo(FicheroZip, MGeneral.Configuracion.PathAuxiliar, archivos, sDescomprimido, sbLegOrig.vProgreso) Then
          MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.NoSeHaPodidoDescomprimirZip, MessageBoxIcon.Error, MessageBoxButtons.OK, sDescomprimido, Nothing, Nothing)
          Exit Function
        End If

        sDirectorioDescomprimido = MGeneral.Configuracion.PathAuxiliar
        If Not sbLegOrig Is Nothing Then
          sbLegOrig.vProgreso.Finaliza()
        End If
      Else
        MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.DebeSeleccionarUnFicheroZip, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
        Exit Function
      End If

      ' Cargamos el directorio
      If Not sbLegOrig.Carga(sDirectorioDescomprimido) Then
        If Not sbLegOrig.ValidaEstructura Then
          MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.ElZipNoContieneUnaLegalizacionValida, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
          Exit Function
        End If
      End If

      ' A description equal to the auxiliary folder's name is not reused, and the current name
      ' text is copied instead. Any other description gets its year rolled forward.
      If sbLegOrig.Datos.Descripcion = IO.Path.GetFileName(MGeneral.Configuracion.PathAuxiliar) Then
        txtDescripcionLega.Text = txtNombreLega.Text
      Else
        txtDescripcionLega.Text = ActualizaAnioEnCadena(sbLegOrig.Datos.Descripcion)
      End If

      sbLegOrig = Nothing

      CompruebaZip = True

    Catch ex As Exception
      MGeneral.Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
      Exit Function
    Finally
      If Not sbLegOrig Is Nothing Then
        sbLegOrig.vProgreso.Finaliza()
      End If
      Activar(True)
    End Try

    Return CompruebaZip

  End Function


End Class
