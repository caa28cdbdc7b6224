''' <summary>
''' Runs the command-line batch mode: it parses key=value arguments into a batch parameter record,
''' loads either one legalization or every legalization under a root directory, and applies the
''' chosen action to each one (open, open the batch form, delete, validate, zip or fingerprints).
''' Every step writes into an in-memory XML summary whose Batch element holds timestamps, the raw
''' parameters, an overall result and one Legalizacion child per item. Each action adds its own
''' child element with Inicio, Fin, Resultado ("1" success, "0" failure) and TextoResultado. Zip and
''' fingerprint actions run validation first and continue only when it returns True. At the end the
''' summary is merged into the XML log file named by l= and saved, while the open options report
''' back through cancel and the shared BatchAbrirDir/BatchAbrirForm values.
''' </summary>
Friend Class Batch
    ''' <summary>
    ''' Reports exceptions through GeneraError, both in the main handler and in BatchAbrir and
    ''' InsertaXmlenXml.
    ''' </summary>
    Private ErrorOcurrido As Errores

    Public Sub New()
        ErrorOcurrido = New Errores()
    End Sub

    ''' <summary>
    ''' cancel is only ever set to False here, and only for the oa and ob options, so the caller can
    ''' tell that an open request was accepted. Exceptions anywhere in parsing, loading or dispatch
    ''' are caught and end up in the summary's Resultado/TextoResultado attributes.
    ''' </summary>
    Public Sub ManejaCommandLineArgs(ByRef cancel As Boolean)
        ' Always True; it serves as the Case label for root mode in the Select on par.Raiz below.
        Dim parar As Boolean = True

        ' Sized to one element so that non-root mode can store its single loaded legalization in
        ' slot 0.
        Dim acFicheros(0) As cDatos

        Dim par As New sBatchParameter

        Dim bResultadoValidar As Boolean
        Dim comando2 As String = String.Empty
        Dim comstr As String = String.Empty
        Dim nLegalias As New Legalizaciones
        Dim nLegalia As New Legalizacion(False, Legalizacion.enumModo.Normal)
        Dim x As Xml.XmlNode
        Dim s As String = String.Empty
        Dim nlegalizaciones As Integer = 0
        Dim nXmlLog As New Xml.XmlDocument
        Dim nXmlResumen As New Xml.XmlDocument
        Dim nManejoXml As New Util.ManejoXml
        Dim rootNode As Xml.XmlNode

        ' The summary document is built independently of the log file and only merged into it in
        ' the Finally block. That way a failed run still leaves a complete Batch record with
        ' Inicio and Fin, all timestamps using dd/MM/yyyy HH:mm:ss.
        rootNode = nXmlResumen.CreateElement(String.Empty, "LegaliaLog", String.Empty)
        nXmlResumen.AppendChild(rootNode)
        Dim nodoProceso As Xml.XmlNode
        nodoProceso = CreaNodoXml(nXmlResumen, rootNode, "Batch", String.Empty)
        CreaAtributoNodoXml(nXmlResumen, nodoProceso, "Inicio", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))

        Try

            ' Prefixes are matched case-insensitively. The o= value is lowercased and compared
            ' with enum member names, so an unknown option leaves par.Opcion unchanged. c= and l=
            ' keep the argument's original case. e= goes through CInt and r= through CBool, so
            ' "r=1" gives True and a non-numeric or non-boolean value throws into the Catch below.
            For Each s In My.Application.CommandLineArgs
                If s.ToLower.StartsWith("o=") Then
                    comstr = s.ToLower.Remove(0, "o=".Length)
                    Select Case comstr
                        Case enumOpcionBatchParam.oa.ToString
                            par.Opcion = enumOpcionBatchParam.oa
                        Case enumOpcionBatchParam.oe.ToString
                            par.Opcion = enumOpcionBatchParam.oe
                        Case enumOpcionBatchParam.oh.ToString
                            par.Opcion = enumOpcionBatchParam.oh
                        Case enumOpcionBatchParam.ov.ToString
                            par.Opcion = enumOpcionBatchParam.ov
                        Case enumOpcionBatchParam.oz.ToString
                            par.Opcion = enumOpcionBatchParam.oz
                        Case enumOpcionBatchParam.ob.ToString
                            par.Opcion = enumOpcionBatchParam.ob
                    End Select
                ElseIf s.ToLower.StartsWith("c=") Then
                    par.Camino = s.Remove(0, "c=".Length)

                ElseIf s.ToLower.StartsWith("l=") Then
                    par.Log = s.Remove(0, "l=".Length)

                ElseIf s.ToLower.StartsWith("e=") Then
                    par.Ejercicio = CInt(s.Remove(0, "e=".Length))
                ElseIf s.ToLower.StartsWith("r=") Then
                    par.Raiz = CBool(s.Remove(0, "r=".Length))
                Else
                    ' XmlAttributeCollection.Append replaces an attribute of the same name, so a
                    ' later Resultado/TextoResultado written for this Batch node overwrites this
                    ' unrecognized-parameter note.
                    CreaAtributoNodoXml(nXmlResumen, nodoProceso, "Resultado", "0")
                    CreaAtributoNodoXml(nXmlResumen, nodoProceso, "TextoResultado", "Parámetro no Reconocido: " & s.ToLower)
                End If
                ' Every argument, recognized or not, is collected lowercased and recorded once as
                ' the Parametro child, e.g. "o=ov c=d:\x l=log.xml".
                comando2 += s.ToLower & " "
            Next

            CreaNodoXml(nXmlResumen, nodoProceso, "Parametro", comando2.Trim)

            ' CBool of the enum is True for any non-zero option, so this check applies when an
            ' option other than ob was given. Path and log are then both required. Exit Sub still
            ' runs the Finally block, which stamps Fin and may save the summary.
            If CBool(par.Opcion) = True And par.Opcion <> enumOpcionBatchParam.ob Then
                If par.Opcion.ToString = String.Empty Or par.Camino = String.Empty Or par.Log = String.Empty Then
                    CreaAtributoNodoXml(nXmlResumen, nodoProceso, "Resultado", "0")
                    CreaAtributoNodoXml(nXmlResumen, nodoProceso, "TextoResultado", "Faltan Párámetros o camino termina en \")
                    MessageBox.Show("Faltan Párámetros o camino termina en \")
                    Exit Sub
                End If
            End If

            ' Opening works on a single legalization, so oa combined with root mode is rejected
            ' before anything is loaded.
            If par.Opcion = enumOpcionBatchParam.oa And par.Raiz = True Then
                CreaAtributoNodoXml(nXmlResumen, nodoProceso, "Resultado", "0")
                CreaAtributoNodoXml(nXmlResumen, nodoProceso, "TextoResultado", "La opción abrir no es compatible con una ruta raíz.")
                Exit Sub
            End If

            ' In root mode CargaDirectorio fills acFicheros with the legalizations found under
            ' par.Camino, filtered by par.Ejercicio. Otherwise par.Camino itself is loaded as one
            ' legalization and its Datos is placed in slot 0.
            Select Case par.Raiz

                Case parar

                    nLegalias.CargaDirectorio(par.Camino, acFicheros, par.Ejercicio, True, True, True)
                Case False
                    nLegalia.CargaDatosLegalias(par.Camino)
                    acFicheros(0) = nLegalia.Datos
            End Select

            ' The count written to the Legalizaciones attribute comes from the array length. In
            ' non-root mode that is 1 even when the single load produced nothing usable.
            If Not IsNothing(acFicheros) Then
                nlegalizaciones = acFicheros.Length
            End If

            CreaAtributoNodoXml(nXmlResumen, nodoProceso, "Legalizaciones", nlegalizaciones.ToString)
            If Not IsNothing(acFicheros) Then
                For i = 0 To acFicheros.Length - 1
                    x = CreaNodoXml(nXmlResumen, nodoProceso, "Legalizacion", String.Empty)
                    CreaAtributoNodoXml(nXmlResumen, x, "Camino", acFicheros(i).PathDatos)

                    ' Each entry gets its own Legalizacion node carrying its PathDatos. oa and ob
                    ' only record state for the caller and write no Opción attribute. oz and oh
                    ' call BatchValidar first, and it returns True for both "valid" and "valid
                    ' with warnings".
                    Select Case par.Opcion
                        Case enumOpcionBatchParam.oa
                            BatchAbrir(acFicheros(i).PathDatos)
                            cancel = False
                        Case enumOpcionBatchParam.ob
                            BatchAbrirForm = "frmProcesosBatch"
                            cancel = False
                        Case enumOpcionBatchParam.oe
                            CreaAtributoNodoXml(nXmlResumen, x, "Opción", "Eliminar")
                            BatchEliminar(acFicheros(i).PathDatos, nXmlResumen, x)
                        Case enumOpcionBatchParam.ov
                            CreaAtributoNodoXml(nXmlResumen, x, "Opción", "Validar")
                            BatchValidar(acFicheros(i).PathDatos, nXmlResumen, x)
                        Case enumOpcionBatchParam.oz
                            CreaAtributoNodoXml(nXmlResumen, x, "Opción", "Generar Zip")
                            bResultadoValidar = BatchValidar(acFicheros(i).PathDatos, nXmlResumen, x)
                            If bResultadoValidar = True Then
                                BatchGenerarZip(acFicheros(i).PathDatos, nXmlResumen, x)
                            End If
                        Case enumOpcionBatchParam.oh
                            CreaAtributoNodoXml(nXmlResumen, x, "Opción", "Generar Huellas")
                            bResultadoValidar = BatchValidar(acFicheros(i).PathDatos, nXmlResumen, x)
                            If bResultadoValidar = True Then
                                BatchGenerarHuellas(acFicheros(i).PathDatos, nXmlResumen, x)
                            Else
                                Continue For
                            End If

                    End Select
                Next

            End If

        Catch ex As Exception
            ' Any exception aborts the remaining entries. The Batch node's result is overwritten
            ' with "0" and the message, while per-entry nodes already written are kept.
            ErrorOcurrido.GeneraError(False, IdiomaC.enumMensajes.Excepcion, ex.Message, Nothing)
            CreaAtributoNodoXml(nXmlResumen, nodoProceso, "Resultado", "0")
            CreaAtributoNodoXml(nXmlResumen, nodoProceso, "TextoResultado", "Proceso Batch Excepción: " & ex.Message)

        Finally
            ' Runs on every exit path, including the early Exit Sub returns.
            CreaAtributoNodoXml(nXmlResumen, nodoProceso, "Fin", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
            Try
                'si debe salvar (oa only when refused for r=1)
                If (CBool(par.Opcion) = True Or par.Raiz = True) And par.Opcion <> enumOpcionBatchParam.ob Then
                    ' If the log file can't be opened as XML, any existing file there is deleted
                    ' and recreated with a LegaliaLog root, then reopened. An unreadable log is
                    ' therefore replaced rather than appended to.
                    If Not nManejoXml.AbrirArchivoXML(nXmlLog, par.Log) Then
                        If Util.Ficheros.FicheroExiste(par.Log) = Util.Ficheros.ExistFicheroEnum.Existe Then Util.Ficheros.FicheroBorra(par.Log)
                        nManejoXml.CreaXmlSiNoExiste(par.Log, "LegaliaLog")
                        nManejoXml.AbrirArchivoXML(nXmlLog, par.Log)
                    End If
                    ' The file is saved only when the merge succeeded. If the merge throws, the
                    ' log on disk is left as it was.
                    If InsertaXmlenXml(nXmlLog, nXmlResumen) Then
                        nManejoXml.xmlSave(par.Log, nXmlLog)
                    End If
                End If
            Catch ex1 As Exception
                ErrorOcurrido.GeneraError(False, IdiomaC.enumMensajes.Excepcion, ex1.Message, Nothing)
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Returns True for Valida and ValidaConAvisos, and False for NoValida, for any other result,
    ''' or on an exception. Each call loads the directory into a fresh Legalizacion, so validation
    ''' never sees state from an earlier action.
    ''' </summary>
    Private Function BatchValidar(ByVal DirectorioDatos As String, ByRef nXmlLog As Xml.XmlDocument, ByRef nodoPadre As Xml.XmlNode) As Boolean
        Dim nLegalia As Legalizacion
        Dim tResultadoValidacion As kLegalizacion.enumResultadoValidacion = Nothing
        Dim bResultado As Boolean = False

        Dim x As Xml.XmlNode
        x = CreaNodoXml(nXmlLog, nodoPadre, "Validar", String.Empty)
        CreaAtributoNodoXml(nXmlLog, x, "Inicio", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
        Try
            nLegalia = New Legalizacion(False, Legalizacion.enumModo.Normal)
            nLegalia.Carga(DirectorioDatos)
            tResultadoValidacion = nLegalia.Valida()

            ' The per-rule messages are listed only when the result is not plain Valida. Errors
            ' become Error children and warnings become Aviso children; other grades are skipped.
            If tResultadoValidacion <> kLegalizacion.enumResultadoValidacion.Valida Then

                If tResultadoValidacion = kLegalizacion.enumResultadoValidacion.NoValida Then
                    CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                    CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "No Valida")
                End If

                If tResultadoValidacion = kLegalizacion.enumResultadoValidacion.ValidaConAvisos Then
                    bResultado = True
                    CreaAtributoNodoXml(nXmlLog, x, "Resultado", "1")
                    CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Valida con avisos")
                End If

                For i = 0 To nLegalia.MensajesReglas.Length - 1

                    If nLegalia.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsError Then CreaNodoXml(nXmlLog, x, "Error", nLegalia.MensajesReglas(i).TextoMensaje)
                    If nLegalia.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsAviso Then CreaNodoXml(nXmlLog, x, "Aviso", nLegalia.MensajesReglas(i).TextoMensaje)
                Next
            Else
                bResultado = True
                CreaAtributoNodoXml(nXmlLog, x, "Resultado", "1")
                CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Valida")
                ' Exit Try jumps straight to Finally, so Fin is still stamped before returning
                ' True.
                Exit Try
            End If

        Catch ex As Exception
            CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
            CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Excepción: " & ex.Message)
        Finally
            CreaAtributoNodoXml(nXmlLog, x, "Fin", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
        End Try

        Return bResultado
    End Function

    ''' <summary>
    ''' Deletion happens only after the directory loads as a legalization, so a path that doesn't
    ''' load is never removed. DirectorioBorra reports its failure text through sError, which goes
    ''' into TextoResultado.
    ''' </summary>
    Private Sub BatchEliminar(ByVal DirectorioDatos As String, ByRef nXmlLog As Xml.XmlDocument, ByRef nodoPadre As Xml.XmlNode)
        Dim nLegalia As Legalizacion
        Dim x As Xml.XmlNode
        Dim sError As String = String.Empty

        x = CreaNodoXml(nXmlLog, nodoPadre, "Eliminar", String.Empty)
        CreaAtributoNodoXml(nXmlLog, x, "Inicio", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))

        Try
            nLegalia = New Legalizacion(False, Legalizacion.enumModo.Normal)
            If nLegalia.Carga(DirectorioDatos) Then
                If Util.Ficheros.DirectorioBorra(DirectorioDatos, True, True, sError) Then
                    CreaAtributoNodoXml(nXmlLog, x, "Resultado", "1")
                    CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Realizado")
                Else
                    CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                    CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Error: " & sError)
                End If

            Else
                CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Error: no se puede realizar la carga de datos de la legalización")
            End If
        Catch ex As Exception
            CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
            CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Excepción: " & ex.Message)
        Finally
            CreaAtributoNodoXml(nXmlLog, x, "Fin", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
        End Try
    End Sub

    ''' <summary>
    ''' The loaded Legalizacion is kept in mlform rather than a local variable. This Case Else can
    ''' therefore read mlform.ErrorOcurrido.Descripcion for results other than Correcto and
    ''' NoValida.
    ''' </summary>
    Private Sub BatchGenerarZip(ByVal DirectorioDatos As String, ByRef nXmlLog As Xml.XmlDocument, ByRef nodoPadre As Xml.XmlNode)

        Dim bResultadoZip As Legalizacion.enumResultadoZip = Nothing
        'carga el proceso
        'lanza generación del zip
        Dim x As Xml.XmlNode

        x = CreaNodoXml(nXmlLog, nodoPadre, "Zip", String.Empty)
        CreaAtributoNodoXml(nXmlLog, x, "Inicio", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
        Try
            mlform = New Legalizacion(False, Legalizacion.enumModo.Normal)
            If mlform.Carga(DirectorioDatos) Then
                bResultadoZip = mlform.GenerarZip("")
                Select Case bResultadoZip
                    Case Legalizacion.enumResultadoZip.Correcto
                        CreaAtributoNodoXml(nXmlLog, x, "Resultado", "1")
                        CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Correcto")
                        ' On success, the zip name taken from the loaded data is recorded as a
                        ' FicheroZip child.
                        CreaNodoXml(nXmlLog, x, "FicheroZip", mlform.Datos.NombreZip)
                    Case Legalizacion.enumResultadoZip.NoValida
                        CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                        CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "No Valida")
                    Case Else
                        CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                        CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", mlform.ErrorOcurrido.Descripcion)
                End Select
            Else
                CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "No Carga")
            End If
        Catch ex As Exception
            CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
            CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Excepción: " & ex.Message)
        Finally
            CreaAtributoNodoXml(nXmlLog, x, "Fin", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
        End Try


    End Sub

    ''' <summary>
    ''' Writes nothing to the summary. On a successful load it stores the directory in BatchAbrirDir
    ''' for the caller; failures are shown in a message box.
    ''' </summary>
    Public Sub BatchAbrir(ByVal DirectorioDatos As String)
        Dim nLegalia As Legalizacion

        Try
            nLegalia = New Legalizacion(False, Legalizacion.enumModo.Normal)
            If nLegalia.Carga(DirectorioDatos) Then
                BatchAbrirDir = DirectorioDatos

            Else
                MessageBox.Show("Legalización No Carga")
            End If
        Catch ex As Exception
            ErrorOcurrido.GeneraError(False, IdiomaC.enumMensajes.Excepcion, ex.Message, Nothing)
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' On success, one Fichero child is written per file of every book, with the file name as the
    ''' Nombre attribute and its fingerprint as Huella child text. For example, 2 books with 3 files
    ''' each give 6 Fichero nodes.
    ''' </summary>
    Private Sub BatchGenerarHuellas(ByVal DirectorioDatos As String, ByRef nXmlLog As Xml.XmlDocument, ByRef nodoPadre As Xml.XmlNode)
        Dim nLegalia As Legalizacion
        Dim bResultadoValidaHuella As Boolean
        Dim x As Xml.XmlNode
        Dim z As Xml.XmlNode

        x = CreaNodoXml(nXmlLog, nodoPadre, "Huellas", String.Empty)
        CreaAtributoNodoXml(nXmlLog, x, "Inicio", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
        Try
            nLegalia = New Legalizacion(False, Legalizacion.enumModo.Normal)
            If nLegalia.Carga(DirectorioDatos) Then
                bResultadoValidaHuella = nLegalia.GenerarHuellas
                If bResultadoValidaHuella = True Then
                    CreaAtributoNodoXml(nXmlLog, x, "Resultado", "1")
                    CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Correcto")
                    For Jefecito = 0 To nLegalia.NumeroLibros - 1
                        For Filo = 0 To nLegalia.Libros(Jefecito).NumeroFicheros - 1
                            z = CreaNodoXml(nXmlLog, x, "Fichero", String.Empty)
                            CreaAtributoNodoXml(nXmlLog, z, "Nombre", nLegalia.Libros(Jefecito).Ficheros(Filo).NombreFichero)
                            CreaNodoXml(nXmlLog, z, "Huella", nLegalia.Libros(Jefecito).Ficheros(Filo).Huella)
                        Next
                    Next

                Else
                    CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                    CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Incorrecto")
                End If
            Else
                CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
                CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "No Carga")
            End If
        Catch ex As Exception
            CreaAtributoNodoXml(nXmlLog, x, "Resultado", "0")
            CreaAtributoNodoXml(nXmlLog, x, "TextoResultado", "Excepción: " & ex.Message)
        Finally
            CreaAtributoNodoXml(nXmlLog, x, "Fin", Date.Now.ToString("dd/MM/yyyy HH:mm:ss"))
        End Try

    End Sub

    ''' <summary>
    ''' An empty valor creates an element with no text. A Nothing parent appends the element to the
    ''' document itself, which only works while the document has no root. Any exception yields
    ''' Nothing, and passing that on makes CreaAtributoNodoXml return False.
    ''' </summary>
    Public Function CreaNodoXml(ByRef doc As Xml.XmlDocument, ByRef nodoPadre As Xml.XmlNode, ByVal nombreNodo As String, ByVal valor As String) As Xml.XmlNode
        Dim nodo As Xml.XmlNode
        Try
            nodo = doc.CreateElement(String.Empty, nombreNodo, String.Empty)
            If valor <> String.Empty Then
                nodo.InnerText = valor
            End If

            If nodoPadre Is Nothing Then
                doc.AppendChild(nodo)
            Else
                nodoPadre.AppendChild(nodo)
            End If

            Return nodo
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns False on any failure, for instance a Nothing node. An attribute whose name already
    ''' exists on the node is replaced, not duplicated.
    ''' </summary>
    Public Function CreaAtributoNodoXml(ByRef doc As Xml.XmlDocument, ByRef nodo As Xml.XmlNode, ByVal nombreAttr As String, ByVal valor As String) As Boolean
        Dim Attr As Xml.XmlAttribute

        Try
            Attr = doc.CreateAttribute(nombreAttr)
            Attr.Value = valor
            nodo.Attributes.Append(Attr)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Works in the direction opposite to what the parameter names suggest. Each child of
    ''' XmlDestino's root is deep-imported and appended under XmlOrigen's root, so here the
    ''' summary's Batch node is added to the end of the log. Returns False after reporting if either
    ''' root is missing or an import fails.
    ''' </summary>
    Private Function InsertaXmlenXml(ByRef XmlOrigen As Xml.XmlDocument, ByRef XmlDestino As Xml.XmlDocument) As Boolean
        Dim nManejoXml As New Util.ManejoXml
        Dim bResultado = False

        Try


            Dim lPadre As Xml.XmlNode
            Dim j As Integer

            For j = 0 To XmlDestino.DocumentElement.ChildNodes.Count - 1
                lPadre = XmlOrigen.ImportNode(XmlDestino.DocumentElement.ChildNodes(j), True)
                XmlOrigen.DocumentElement.AppendChild(lPadre)
            Next j


            bResultado = True
        Catch ex As Exception
            ErrorOcurrido.GeneraError(False, IdiomaC.enumMensajes.Excepcion, ex.Message, Nothing)
        End Try

        Return bResultado
    End Function

End Class
