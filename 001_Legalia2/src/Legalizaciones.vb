''' <summary>
''' Loads the data of every legalization stored as a subfolder of a directory into a cDatos array,
''' filtered by year and send state. Each subfolder is read through a temporary Legalizacion, and
''' only records that load and pass every filter are appended in folder order.
''' </summary>
Friend Class Legalizaciones

    Public Sub New()

    End Sub


    Public Function CargaDirectorio(PathDirectorio As String, ByRef ArrayDatos() As cDatos, Optional QueEjercicio As Integer = 0, Optional IncluirNoEnviados As Boolean = True, Optional IncluirEnviadosDirecto As Boolean = True, Optional IncluirEnviadosPortal As Boolean = True) As Boolean

        'Esta función se usa para cargar los ficheros de datos de las legalizaciones
        Dim pRetorno As Boolean = False
        Dim pnumeroFicheros As Integer = 0

        Try

            ' Cleared first so the caller gets Nothing when the directory is missing or no folder
            ' qualifies.
            ArrayDatos = Nothing

            If System.IO.Directory.Exists(PathDirectorio) = False Then
                Exit Function
            End If

            For Each DIRECTORIO As String In System.IO.Directory.GetDirectories(PathDirectorio)
                Dim pLegalizacionTmp As New Legalizacion(False, Legalizacion.enumModo.Normal)
                If pLegalizacionTmp.CargaDatosLegalias(DIRECTORIO) = True Then
                    Dim pCargarLegalizacion As Boolean = True
                    ' A year of 0 turns this filter off; with 2017, only records whose Ejercicio
                    ' is 2017 are kept.
                    If QueEjercicio > 0 AndAlso pLegalizacionTmp.Datos.Ejercicio <> QueEjercicio Then pCargarLegalizacion = False

                    If IncluirNoEnviados = False Then
                        Select Case pLegalizacionTmp.Datos.EstadoeEnvio
                            ' This state counts as not sent.
                            Case cDatos.eEstadoEnvio.SinEnviar
                                pCargarLegalizacion = False
                            Case Else
                                'No se hace nada
                        End Select
                    End If
                    ' Each send-state flag works on its own; a record is dropped if its state
                    ' matches any excluded one.
                    If IncluirEnviadosDirecto = False AndAlso pLegalizacionTmp.Datos.EstadoeEnvio = cDatos.eEstadoEnvio.EnviadaPorServicioCorrectamente Then pCargarLegalizacion = False
                    If IncluirEnviadosPortal = False AndAlso pLegalizacionTmp.Datos.EstadoeEnvio = cDatos.eEstadoEnvio.EnvidaPorPortal Then pCargarLegalizacion = False

                    If pCargarLegalizacion = True Then
                        pnumeroFicheros += 1
                        ' Grows the array by one per kept record, so the third record lands at
                        ' index 2.
                        ReDim Preserve ArrayDatos(pnumeroFicheros - 1)
                        ArrayDatos(pnumeroFicheros - 1) = pLegalizacionTmp.Datos
                    End If
                End If
            Next
            ' False on a missing directory, no matches or an exception.
            If pnumeroFicheros > 0 Then
                pRetorno = True
            End If
        Catch ex As Exception
            ' The error is shown, not rethrown, and records added before it stay in ArrayDatos.
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
        Return pRetorno
    End Function


End Class
