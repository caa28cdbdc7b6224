' Runs one sign-and-send request end to end: it validates the input eDoc, lets the user pick
' certificates, asks the service for a tramite and a confirmation, then a cProgreso background
' worker signs, zips, size-checks and sends. After that it saves the response files and always
' builds a response XML. Steps share state through the global Tramite and Configuracion objects
' and through this instance's flags, which the DoWork handler writes and the public methods read
' once the progress window is finished. Each public entry point must call Inicializa first, and
' Reenvio reuses the same worker but sets _esreenvio so signing and zipping are skipped.
Option Strict On
Option Explicit On


Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports RalvaRia.Util

''' <summary>
''' Instances hold only per-run flags and the progress window; input parameters, paths, presenter
''' data and the response code all live in the global Tramite object.
''' </summary>
Public Class FirmaEnvio
    ''' <summary>
    ''' Set only after CargaGlobales succeeds, so a failed load is tried again on the next call to
    ''' any public entry point.
    ''' </summary>
    Private _claseinicializada As Boolean
    ''' <summary>
    ''' Written by the DoWork handler and passed to GenerarXmlRespuesta as DprZipGenerado, which
    ''' decides whether NombreFicheroDPRZip is filled.
    ''' </summary>
    Private _zipgeneradocorrectamente As Boolean = False
    ''' <summary>
    ''' True only when EnviarTramite returned True; it gates Id_Tramite and the NE and acuse file
    ''' names in the response XML.
    ''' </summary>
    Private _zipenvidadocorrectamente As Boolean = False
    Private _ficherosrespuestageneradoscorrectamente As Boolean = False
    ''' <summary>
    ''' True only while Reenvio runs; the DoWork handler then sends the stored ZIP instead of
    ''' signing and zipping. Reenvio's Finally resets it on every outcome.
    ''' </summary>
    Private _esreenvio As Boolean = False
    ''' <summary>
    ''' WithEvents is what attaches _vprogreso_DoWork. A new instance is built for each run and set
    ''' to Nothing after FinalizarProgreso, so the Finally blocks only finalize it when a run left
    ''' it open. The same object is passed to signing, zipping and sending for progress and
    ''' cancellation.
    ''' </summary>
    Private WithEvents _vprogreso As cProgreso = Nothing 'cProgreso

#Region " Funciones Privadas "

    ''' <summary>
    ''' Idempotent: after the first success it returns True without touching caderror; on failure
    ''' caderror carries CargaGlobales' message and the flag stays False.
    ''' </summary>
    Private Function Inicializa(ByRef caderror As String) As Boolean
        If _claseinicializada Then Return True

        If CargaGlobales(caderror) Then
            _claseinicializada = True
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' The outcome is read from the shared RetornoFormulario.Retorno after the modal dialog closes,
    ''' not from ShowDialog's result. False is recorded as SeleccionCertificadosCancelado (100) and
    ''' an exception as ErrorSeleccionCertificados (6).
    ''' </summary>
    Private Function SeleccionarCertificados() As Boolean
        Try
            Using frm = New frmSeleccionCertificados
                frm.WindowState = FormWindowState.Normal
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.ShowDialog()
                frm.Dispose()
            End Using
            If RetornoFormulario.Retorno Then
                Return True
            Else
                Tramite.AsignaRespuesta(eCodigoRespuesta.SeleccionCertificadosCancelado)
                Return False
            End If
        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorSeleccionCertificados, ex.Message)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Same dialog pattern as certificate selection, run after SolicitarTramite; a refusal becomes
    ''' ConfirmacionEnvioCancelado (101) and an exception ErrorConfirmacionEnvio (7).
    ''' </summary>
    Private Function ConfirmarEnvio() As Boolean
        Try
            Using frm = New frmConfirmarEnvio
                frm.WindowState = FormWindowState.Normal
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.ShowDialog()
                frm.Dispose()
            End Using
            If RetornoFormulario.Retorno Then
                Return True
            Else
                Tramite.AsignaRespuesta(eCodigoRespuesta.ConfirmacionEnvioCancelado)
                Return False
            End If
        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorConfirmacionEnvio, ex.Message)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Checks run in order and stop at the first failure. Parameter and file problems are thrown so
    ''' the catch records them as ErrorParametrosEntrada (1) with the message. eDoc content errors
    ''' are recorded as ErroreDocEntrada (2) and size errors as ErrorTamanioMaximoSuperado (3), both
    ''' without throwing.
    ''' </summary>
    Private Function ValidarEntrada() As Boolean
        Dim caderror As String = String.Empty

        Try

            'Comprobar parámetros de entrada

            If Formato.ValorNulo(Tramite.ParametrosEntrada.CodigoAplicacion) Then Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.ParametroVacio, "CodigoAplicacion"))
            If Formato.ValorNulo(Tramite.ParametrosEntrada.VersionAplicacion) Then Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.ParametroVacio, "VersionAplicacion"))
            If Formato.ValorNulo(Tramite.ParametrosEntrada.TipoSolicitud) Then Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.ParametroVacio, "TipoSolicitud"))
            If Formato.ValorNulo(Tramite.ParametrosEntrada.PathFicheroeDoc) Then Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.ParametroVacio, "PathFicheroeDoc"))
            If Not File.Exists(Tramite.ParametrosEntrada.PathFicheroeDoc) Then Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.FicheroNoExiste, Tramite.ParametrosEntrada.PathFicheroeDoc))
            ' The comparison is case-insensitive through ToUpper: "a.xml" and "a.Xml" pass, while
            ' "a.txt" or a name with no extension (GetExtension gives "") fails.
            If Path.GetExtension(Tramite.ParametrosEntrada.PathFicheroeDoc).ToUpper <> ".XML" Then Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.ErrorFormatoFicheroEntrada, ".XML"))
            If Not Util.Ficheros.FicheroHayAccesoLectura(Tramite.ParametrosEntrada.PathFicheroeDoc, 5000) Then Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.NoHayAccesoDeLecturaAlFichero, Tramite.ParametrosEntrada.PathFicheroeDoc))

            ' Content validation comes before the size check, so the size check below runs only on
            ' an eDoc that Validar accepted.
            If Not Tramite.eDocEntrada.Validar(Tramite.ParametrosEntrada.PathFicheroeDoc, caderror) Then
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErroreDocEntrada, caderror)
                Return False
            End If

            If Not ValidarTamanioMaximoFicherosEntrada() Then Return False

            ' A failure here is rethrown with its message, so it also ends as
            ' ErrorParametrosEntrada.
            If Not Tramite.AsignaFicherosSalida(caderror) Then Throw New Exception(caderror)

        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorParametrosEntrada, ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Checks the ZIP that GeneraZip just wrote, before anything is sent. A missing path or file
    ''' returns False without recording a new response. A limit of zero or less disables the check.
    ''' </summary>
    Private Function ValidarTamanioMaximoEnvio() As Boolean

        Try

            ' Validar tamaño máximo envío

            If Formato.ValorNulo(Tramite.PathFicheroZip) Then Return False
            If Not File.Exists(Tramite.PathFicheroZip) Then Return False

            If Configuracion.Servicio.MegaBytesMaximosEnvio <= 0 Then Return True

            ' The size is truncated to whole megabytes: a 11,429,478-byte file is about 10.9 MB
            ' and becomes 10, so it passes a limit of 10. Only 11 MB or more fails that limit.
            Dim intTamanio As Integer = CInt(Math.Truncate(FileLen(Tramite.PathFicheroZip) / 1024 / 1024))
            If intTamanio > Configuracion.Servicio.MegaBytesMaximosEnvio Then
                ' The measured and maximum megabytes are passed as message arguments; an exception
                ' in this method is recorded as ErrorGenerarZip (12).
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorTamanioMaximoSuperado, , intTamanio, Configuracion.Servicio.MegaBytesMaximosEnvio)
                Return False
            End If

        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorGenerarZip, ex.Message)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' The same limit, MegaBytesMaximosEnvio, is applied early to the eDoc's TamanioFicherosZip, so
    ''' oversize input is rejected before certificates are chosen or anything is signed.
    ''' </summary>
    Private Function ValidarTamanioMaximoFicherosEntrada() As Boolean

        Try

            ' Validar tamaño máximo de los ficheros de entrada

            If Configuracion.Servicio.MegaBytesMaximosEnvio <= 0 Then Return True

            ' Example: TamanioFicherosZip of 5,242,880 bytes is exactly 5 MB, so with a limit of 4
            ' it fails with arguments 5 and 4; 5,000,000 bytes truncates to 4 and passes.
            Dim intTamanio As Integer = CInt(Math.Truncate(Tramite.eDocEntrada.TamanioFicherosZip / 1024 / 1024))
            If intTamanio > Configuracion.Servicio.MegaBytesMaximosEnvio Then
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorTamanioMaximoSuperado, , intTamanio, Configuracion.Servicio.MegaBytesMaximosEnvio)
                Return False
            End If

        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorParametrosEntrada, ex.Message)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Sends Tramite.PathFicheroZip with the message certificate and the selected presenter. On
    ''' success it stores the returned NE XML in Tramite. A cancel becomes EnviarTramiteCancelado
    ''' (104) and any other failure ErrorEnviarTramite (13). The Finally disposes the communications
    ''' object on every return from the loop.
    ''' </summary>
    Private Function EnviarTramite() As Boolean
        Dim cComunicaciones As New cComunicaciones(Tramite.CertificadoMensaje.Certificate2)
        Try
            Dim strXmleDocRespuestaNE As String = String.Empty
            Dim strNombre As String = String.Empty
            Dim strPrimerApellido As String = String.Empty
            Dim strCorreoElectronico As String = String.Empty
            Dim blnCargarDPRTramite As Boolean = False
            Dim strmensajeerror As String = String.Empty
            Dim ocDocIdentificacionPresentante As New ceDocIdentificacionPresentante
            ' Replaces the instance created just above. An out-of-range index throws and is caught
            ' below as ErrorEnviarTramite.
            ocDocIdentificacionPresentante = Tramite.Lista_Identificacion_Presentante(Tramite.IndiceListaIdentificacion_Presentante_Seleccionado)


            ' Name fields are sent only for a presenter flagged as pending. Tipo_Personalidad "1"
            ' sends name and first surname, "2" sends only the name, and any other value sends
            ' neither.
            If ocDocIdentificacionPresentante.PendienteCompletarNombre Then

                If ocDocIdentificacionPresentante.Tipo_Personalidad = "1" Then
                    strNombre = Tramite.PresentanteNombreConfirmado
                    strPrimerApellido = Tramite.PresentanteApellidosConfirmados
                End If
                If ocDocIdentificacionPresentante.Tipo_Personalidad = "2" Then
                    strNombre = Tramite.PresentanteNombreConfirmado
                End If

            End If

            ' The email is sent only when flagged pending; otherwise the empty string goes to the
            ' service.
            If ocDocIdentificacionPresentante.PendienteCompletarCorreoElectronico Then
                strCorreoElectronico = Tramite.PresentanteCorreoElectronicoConfirmado
            End If

            ' The loop ends only through a Return or an exception. Every pass reuses the same
            ' cComunicaciones object and output variables.
            Do While True


                Dim blnEnviado As Boolean = cComunicaciones.EnviarTramite(Tramite.Id_Tramite,
                                                 ocDocIdentificacionPresentante.COD_ACCESONIF,
                                                 Configuracion.eDocCabecera.Tipo_Registro,
                                                 Tramite.eDocEntrada.Codigo_Registro,
                                                 Tramite.PathFicheroZip,
                                                 Tramite.eDocEntrada.Numero_Documento,
                                                 Tramite.eDocEntrada.Fecha_Documento,
                                                 strNombre, strPrimerApellido, strCorreoElectronico,
                                                 _vprogreso,
                                                 strXmleDocRespuestaNE,
                                                 blnCargarDPRTramite)
                ' Overwritten after every attempt, so it reflects the latest one.
                ' GenerarXmlRespuesta combines it with ErrorEnviarTramite to fill
                ' EnvioReintentable.
                Tramite.EnvioTramiteCompletado = blnCargarDPRTramite

                If blnEnviado Then

                    'Si se envio correctamente

                    Tramite.strXmleDocRespuestaNE = strXmleDocRespuestaNE
                    Return True
                Else
                    ' A cancel always returns. Any other failure records code 13 with the
                    ' service's description, and then returns unless the service reported
                    ' blnCargarDPRTramite as True.
                    Select Case cComunicaciones.CodigoRespuesta
                        Case cComunicaciones.eCodigoRespuesta.EnvioCancelado
                            Tramite.AsignaRespuesta(eCodigoRespuesta.EnviarTramiteCancelado)
                            Return False
                        Case Else
                            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorEnviarTramite, cComunicaciones.DescripcionError)
                            ' When blnCargarDPRTramite is True the code falls through to the retry
                            ' question with code 13 already recorded, so answering No leaves that
                            ' code in place.
                            If Not blnCargarDPRTramite Then
                                Return False
                            End If
                    End Select

                End If

                ' Yes repeats the send with identical arguments; the service's error description
                ' is shown as the message argument.
                If Idioma.MostrarMensaje(cIdioma.enumMensajes.DeseaReintentarElEnvio, MessageBoxIcon.Question, MessageBoxButtons.YesNo, cComunicaciones.DescripcionError) = DialogResult.No Then
                    Return False
                End If

            Loop

        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorEnviarTramite, ex.Message)
            Return False

        Finally
            cComunicaciones.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Runs only after a successful send. It writes the NE XML to PathFicheroNE, Base64-decodes its
    ''' Contenido node into the acuse XML, and stores that in Tramite for the report service. Any
    ''' failure, including the report fallback, is recorded as
    ''' ErrorProcesarRespuestaEnvioTramiteCorrecto (14).
    ''' </summary>
    Private Function GenerarFicherosRespuestaCorrecta() As Boolean
        Dim trans As New Util.XmlTexto
        Dim strContenido As String = String.Empty
        Dim strXmlAcuseEntrada As String = String.Empty
        Dim ut64 As New Util.Base64
        Dim strmensajeerror As String = String.Empty

        Try

            ' In Visual Basic a Nothing string also equals String.Empty here, so a missing NE is
            ' reported as ErrorEnvioTramiteCorrectoSinNE (15) too.
            If Tramite.strXmleDocRespuestaNE = String.Empty Then
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorEnvioTramiteCorrectoSinNE)
                Return False
            End If

            ' Guardar el eDocRespuestaNE, si existe

            trans.Contenido = Tramite.strXmleDocRespuestaNE
            If Not trans.GuardarEnFichero(Tramite.PathFicheroNE) Then
                Throw New Exception(Idioma.ObtenerMensaje(cIdioma.enumMensajes.ErrorAlCrearFichero, Tramite.PathFicheroNE))
            End If

            trans.LeeNodo(Tramite.strXmleDocRespuestaNE, "Contenido", strContenido)
            strXmlAcuseEntrada = ut64.CadenaBase64ACadena(strContenido)
            Tramite.strXmlAcuseEntrada = strXmlAcuseEntrada

            Dim servicioreportes As New ReportePreviewService
            ' If the report cannot be built, the acuse file is deleted and the decoded XML is
            ' saved in its place, and the method still fails with the report's error message.
            If Not servicioreportes.GenerarReporteAcuseEntrada(strmensajeerror) Then

                'Si no se puede generar el rdlc

                Util.Ficheros.FicheroBorra(Tramite.PathFicheroAcuseEntrada)
                trans.Contenido = strXmlAcuseEntrada
                ' The new path is kept in Tramite. A file named Acuse with any extension becomes
                ' Acuse.Xml inside ParametrosEntrada.PathFicheros, and the response XML lists that
                ' name if the file was written.
                Tramite.PathFicheroAcuseEntrada = Path.Combine(
                                                Tramite.ParametrosEntrada.PathFicheros,
                                                Path.GetFileNameWithoutExtension(Tramite.PathFicheroAcuseEntrada) & ".Xml")
                If Not trans.GuardarEnFichero(Tramite.PathFicheroAcuseEntrada, "ISO-8859-1") Then 'No vale en UTF-8 por los caracteres especiales.
                    strmensajeerror = strmensajeerror & Environment.NewLine &
                        Idioma.ObtenerMensaje(cIdioma.enumMensajes.ErrorAlCrearFichero, Tramite.PathFicheroAcuseEntrada)
                End If
                ' The throw happens even when the fallback XML was saved. If saving failed too,
                ' the file error is appended to the report error.
                Throw New Exception(strmensajeerror)
            End If

            Return True
        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorProcesarRespuestaEnvioTramiteCorrecto, ex.Message)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds the response text node by node, one tab-indented line per element, in a fixed element
    ''' order. Fields for stages not reached are written as empty elements rather than left out, so
    ''' every response has the same shape.
    ''' </summary>
    Private Function GenerarXmlRespuesta(DprZipGenerado As Boolean, TramiteEnviado As Boolean) As String
        Dim Xml As New Util.XmlTexto
        Dim strNombreFicheroNE As String = String.Empty
        Dim strNombreFicheroAcuseEntrada As String = String.Empty

        Xml.EscribeInicioXml("UTF-8")
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeInicioNodo("RalvaRia-Respuesta", True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)
        ' The enum is written as its integer: EnviarTramiteCancelado becomes "104" and Correcta
        ' becomes "0".
        Xml.EscribeNodo("CodigoRespuesta", CInt(Tramite.CodigoRespuesta).ToString, True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)
        Xml.EscribeNodo("DescripcionRespuesta", Tramite.DescripcionRespuesta, False)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)

        If TramiteEnviado Then
            Xml.EscribeNodo("Id_Tramite", Tramite.Id_Tramite, True)
        Else
            Xml.EscribeNodo("Id_Tramite", String.Empty, True)
        End If
        Xml.EscribeTexto(Environment.NewLine)

        If DprZipGenerado Then

            Xml.EscribeTexto(vbTab)
            Xml.EscribeNodo("NombreFicheroDPRZip", Path.GetFileName(Tramite.PathFicheroZip), True)
            Xml.EscribeTexto(Environment.NewLine)

        Else

            Xml.EscribeTexto(vbTab)
            Xml.EscribeNodo("NombreFicheroDPRZip", String.Empty, True)
            Xml.EscribeTexto(Environment.NewLine)

        End If

        ' NE and acuse names are reported only after a successful send and only for files that
        ' exist on disk. This covers the case where the report path was switched to the .Xml
        ' fallback.
        If TramiteEnviado Then

            If File.Exists(Tramite.PathFicheroNE) Then
                strNombreFicheroNE = Path.GetFileName(Tramite.PathFicheroNE)
            End If
            If File.Exists(Tramite.PathFicheroAcuseEntrada) Then
                strNombreFicheroAcuseEntrada = Path.GetFileName(Tramite.PathFicheroAcuseEntrada)
            End If

        Else

            strNombreFicheroNE = String.Empty
            strNombreFicheroAcuseEntrada = String.Empty

        End If

        Xml.EscribeTexto(vbTab)
        Xml.EscribeNodo("NombreFicheroNE", strNombreFicheroNE, True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)
        Xml.EscribeNodo("NombreFicheroAcuseEntrada", strNombreFicheroAcuseEntrada, True)
        Xml.EscribeTexto(Environment.NewLine)
        ' Lo que Legalia2 guarda para un reenvío: si el envío falló después de salir el ZIP
        ' entero, el presentante elegido y los datos suyos que el usuario completó.
        Dim strCodAccesoNif As String = String.Empty
        ' The bounds check keeps CodAccesoNif empty when no presenter is selected, for example an
        ' index of -1. This matters because this XML is built in the Finally block even for
        ' failures before the tramite was requested.
        Dim intPresentante As Integer = Tramite.IndiceListaIdentificacion_Presentante_Seleccionado
        If intPresentante >= 0 AndAlso intPresentante < Tramite.Lista_Identificacion_Presentante.Count Then
            strCodAccesoNif = Tramite.Lista_Identificacion_Presentante(intPresentante).COD_ACCESONIF
        End If
        Xml.EscribeTexto(vbTab)
        ' "True" only when the final code is ErrorEnviarTramite (13) and the last attempt reported
        ' the upload as completed. For example, the user answers No to a retry after such a
        ' failure. In every other case the element is empty.
        Xml.EscribeNodo("EnvioReintentable", If(Tramite.CodigoRespuesta = eCodigoRespuesta.ErrorEnviarTramite AndAlso Tramite.EnvioTramiteCompletado, "True", String.Empty), True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)
        Xml.EscribeNodo("CodAccesoNif", strCodAccesoNif, True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)
        ' The confirmed presenter data are written whatever the outcome, so a caller can pass them
        ' back to Reenvio.
        Xml.EscribeNodo("PresentanteNombreConfirmado", Tramite.PresentanteNombreConfirmado, True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)
        Xml.EscribeNodo("PresentanteApellidosConfirmados", Tramite.PresentanteApellidosConfirmados, True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeTexto(vbTab)
        Xml.EscribeNodo("PresentanteCorreoElectronicoConfirmado", Tramite.PresentanteCorreoElectronicoConfirmado, True)
        Xml.EscribeTexto(Environment.NewLine)
        Xml.EscribeFinNodo("RalvaRia-Respuesta")
        Return Xml.Contenido

    End Function

    ''' <summary>
    ''' Zips the single file Tramite.PathFicheroDPR into Tramite.PathFicheroZip. A user cancel
    ''' becomes GenerarZipCancelado (103) and an Excepcion return becomes ErrorGenerarZip (12) with
    ''' caderror. Any other return code counts as success.
    ''' </summary>
    Private Function GeneraZip() As Boolean
        Dim Zip As New cZipUtil
        Dim caderror As String = String.Empty
        Try

            Dim ArrayPathficheros(0) As String
            ArrayPathficheros(0) = Tramite.PathFicheroDPR

            Dim cr As cZipUtil.eCodigoRetorno = Zip.CreaZip(ArrayPathficheros,
                                                  Tramite.PathFicheroZip,
                                                  _vprogreso,
                                                  caderror
                                                  )

            Select Case cr
                Case cZipUtil.eCodigoRetorno.CanceladoPorElUsuario
                    Tramite.AsignaRespuesta(eCodigoRespuesta.GenerarZipCancelado)
                    Return False
                Case cZipUtil.eCodigoRetorno.Excepcion
                    Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorGenerarZip, caderror)
                    Return False
                Case Else
                    Return True
            End Select
        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorGenerarZip, ex.Message)
            Return False

        Finally
            Zip.Dispose()

        End Try
    End Function

    ''' <summary>
    ''' Asks the service for a tramite using the application code, version and request type. The
    ''' reply is loaded into Tramite, where later steps read presenter data and Id_Tramite. A call
    ''' failure or exception records ErrorSolicitarTramite (4), and a reply that fails to load
    ''' records ErroreDocRespuestaSolicitarTramite (5).
    ''' </summary>
    Private Function SolicitarTramite() As Boolean
        Dim Servicio As cComunicaciones = Nothing
        Dim strXmleDocRespuestaSolicitud As String = String.Empty
        Dim caderror As String = String.Empty

        Try

            Servicio = New cComunicaciones(Tramite.CertificadoMensaje.Certificate2)
            If Not Servicio.SolicitarTramite(Tramite.ParametrosEntrada.CodigoAplicacion, Tramite.ParametrosEntrada.VersionAplicacion, Tramite.ParametrosEntrada.TipoSolicitud, strXmleDocRespuestaSolicitud) Then
                Dim cr As cComunicaciones.eCodigoRespuesta = Servicio.CodigoRespuesta
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorSolicitarTramite, Servicio.DescripcionError)
                Return False
            End If


            If Not Tramite.CargareDocRespuestaSolicitud(strXmleDocRespuestaSolicitud, caderror) Then
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErroreDocRespuestaSolicitarTramite, caderror)
                Return False
            End If

            Return True

        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorSolicitarTramite, ex.Message)

        Finally
            ' Servicio stays Nothing if the constructor throws, hence the check before Dispose.
            ' After the catch, control reaches the final Return False.
            If Servicio IsNot Nothing Then Servicio.Dispose()

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Called from FirmaEnvio's Finally on every outcome, including failures before any DPR file
    ''' was written. Reenvio does not call it.
    ''' </summary>
    Private Sub BorraXmlTemporal()
        If Not Util.Ficheros.FicheroBorra(Tramite.PathFicheroDPR) Then
            Try
                ' If deletion fails, the file is truncated to zero bytes. Errors are swallowed so
                ' the Finally in FirmaEnvio can still build the response.
                Using fs As New FileStream(Tramite.PathFicheroDPR, FileMode.Create, FileAccess.Write)
                End Using
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region


#Region " Trabajo en segundo plano "
    ''' <summary>
    ''' Runs the steps in a fixed order: sign, zip, check size, send. Each failing step records its
    ''' own response, and the handler sets e.Cancel and stops. Any unexpected exception becomes
    ''' ErrorNoContemplado (999).
    ''' </summary>
    Private Sub _vprogreso_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles _vprogreso.DoWork


        Try
            ' Both flags are cleared first, so a failure in an early step leaves them False for
            ' the response XML.
            _zipgeneradocorrectamente = False
            _zipenvidadocorrectamente = False

            ' A resend sends the ZIP already built and signed.
            If _esreenvio Then
                ' Marking the ZIP as generated makes the response XML name Tramite.PathFicheroZip
                ' on a resend; the size check is not repeated on this path.
                _zipgeneradocorrectamente = True
                _zipenvidadocorrectamente = EnviarTramite()
                e.Cancel = Not _zipenvidadocorrectamente
                Return
            End If

            Dim DocFirmaeFirmado As New cFirmaeDoc
            ' The signer is disposed on both branches; when signing fails, no ZIP is built and
            ' nothing is sent.
            If Not DocFirmaeFirmado.FirmareDoc(_vprogreso) Then
                DocFirmaeFirmado.Dispose()
                e.Cancel = True
                Return
            Else
                DocFirmaeFirmado.Dispose()
            End If

            _zipgeneradocorrectamente = GeneraZip()
            If Not _zipgeneradocorrectamente Then
                e.Cancel = True
                Return
            End If

            ' Measured on the built ZIP rather than the input, because signing and compression
            ' change the size.
            If Not ValidarTamanioMaximoEnvio() Then
                e.Cancel = True
                Return
            End If

            _zipenvidadocorrectamente = EnviarTramite()
            If Not _zipenvidadocorrectamente Then
                e.Cancel = True
                Return
            End If


        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorNoContemplado, ex.Message)
            e.Cancel = True

        End Try

    End Sub
#End Region

#Region " Funciones Publicas "


    ''' <summary>
    ''' Main entry point. The ByRef outputs start at ErrorNoContemplado and empty, and the Finally
    ''' fills them from Tramite on every path, early returns included. It returns True only after
    ''' sending and saving the response files succeed, when the code is Correcta (0).
    ''' </summary>
    Public Function FirmaEnvio(CodigoAplicacion As String,
                      VersionAplicacion As String,
                      TipoSolicitud As String,
                      PathFicheroeDoc As String,
                      DobleCertificado As Boolean,
                      ByRef CodigoRespuesta As eCodigoRespuesta,
                      ByRef XmlRespuesta As String) As Boolean

        Dim caderror As String = String.Empty
        Try

            'Inicializar  valores por defecto
            CodigoRespuesta = eCodigoRespuesta.ErrorNoContemplado
            XmlRespuesta = String.Empty

            If Not Inicializa(caderror) Then
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorNoContemplado, caderror)
                Return False
            End If

            ' The shared response code is reset so a code left from an earlier run on the same
            ' Tramite is not reported.
            Tramite.CodigoRespuesta = eCodigoRespuesta.ErrorNoContemplado

            'Cargar parámetros de entrada
            Tramite.ParametrosEntrada.CodigoAplicacion = CodigoAplicacion?.ToUpper
            Tramite.ParametrosEntrada.VersionAplicacion = VersionAplicacion
            Tramite.ParametrosEntrada.TipoSolicitud = TipoSolicitud?.ToUpper
            Tramite.ParametrosEntrada.PathFicheroeDoc = PathFicheroeDoc
            Tramite.ParametrosEntrada.DobleCertificado = DobleCertificado

            If Not ValidarEntrada() Then Return False

            ' Configuracion en desarrollo

            If Configuracion.EnDesarrollo Then

                Dim msgdev As String = "Se está utilizando configuración en desarrollo" & Environment.NewLine & Environment.NewLine
                If Not Formato.ValorNulo(Configuracion.Desarrollo.ForzarCodigoRegistro) Then
                    msgdev = msgdev & "Se fuerza el código de registro destino:" & Environment.NewLine &
                        Configuracion.Desarrollo.ForzarCodigoRegistro & Environment.NewLine & Environment.NewLine
                End If
                If Not Formato.ValorNulo(Configuracion.Desarrollo.ForzarUrlBase) Then
                    msgdev = msgdev & "Se fuerza la url base del servicio:" & Environment.NewLine &
                        Configuracion.Desarrollo.ForzarUrlBase & Environment.NewLine & Environment.NewLine
                End If
                If Not Formato.ValorNulo(Configuracion.Desarrollo.ForzarLDAP_Host) Then
                    msgdev = msgdev & "Se fuerza LDAP_Host:" & Environment.NewLine &
                        Configuracion.Desarrollo.ForzarLDAP_Host & Environment.NewLine & Environment.NewLine
                End If

                Idioma.MostrarMensajeCadena(msgdev, MessageBoxIcon.Exclamation)

            End If

            'Selección de certificados

            If Not SeleccionarCertificados() Then Return False

            ' Assigns only TLS 1.2 for the whole process, replacing earlier protocol settings,
            ' before the first service call.
            ServicePointManager.SecurityProtocol = CType(System.Net.SecurityProtocolType.Tls12, SecurityProtocolType)

            'Solicitud del trámite
            If Not SolicitarTramite() Then Return False

            'Confirmación del envío
            If Not ConfirmarEnvio() Then Return False

            Dim intMsTamanioeDocZip As Long = CLng(Tramite.eDocEntrada.TamanioFicheros * 1.1)
            ' Example: with TamanioFicheros 1,000,000 and ratios 2 and 0.5, the inner CLng gives
            ' 2,000,000 and the result is 1,000,000. CLng rounds halves to even, so 2.5 becomes 2.
            Dim intMsZip As Long = CLng(CLng(Tramite.eDocEntrada.TamanioFicheros * Configuracion.RatioFicheosAeDoc) * Configuracion.RatioeDocAZip)

            Dim intMsEstimacio As Integer
            Dim intMsProgreso As Long
            Tramite.EstimarEsperaRespuesta(intMsZip, intMsEstimacio, intMsProgreso)
            ' The flags written by the DoWork handler are read right after these calls. Setting
            ' _vprogreso to Nothing stops the Finally from finalizing it a second time.
            _vprogreso = New cProgreso(True, True)
            _vprogreso.Iniciar(Idioma.ObtenerMensaje(cIdioma.enumMensajes.FirmaYEnvio))
            _vprogreso.FinalizarProgreso()
            _vprogreso = Nothing

            ' When either step failed, the step has already recorded its response code.
            If Not _zipgeneradocorrectamente Or Not _zipenvidadocorrectamente Then Return False

            ' Generar los ficheros eDocRespuestaNE y XML
            _ficherosrespuestageneradoscorrectamente = GenerarFicherosRespuestaCorrecta()
            If Not _ficherosrespuestageneradoscorrectamente Then Return False

            ' Se completado el proceso correctamente

            Tramite.AsignaRespuesta(eCodigoRespuesta.Correcta)
            Return True

        Catch ex As Exception
            ' An exception outside the handled steps is recorded as ErrorFirmaEnvio (8).
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorFirmaEnvio, ex.Message)

        Finally

            BorraXmlTemporal()

            If Not _vprogreso Is Nothing Then _vprogreso.FinalizarProgreso()

            CodigoRespuesta = Tramite.CodigoRespuesta
            ' The XML reflects how far the run got, through the two flags, plus the response code
            ' in Tramite.
            XmlRespuesta = GenerarXmlRespuesta(_zipgeneradocorrectamente, _zipenvidadocorrectamente)


        End Try

        Return False
    End Function

    ''' <summary>
    ''' Stores the forced settings in the global Configuracion.Desarrollo and then runs FirmaEnvio.
    ''' EnDesarrollo is only ever set to True here, and the forced values stay in place for later
    ''' calls in the same process.
    ''' </summary>
    Public Function FirmaEnvioDesarrollo(CodigoAplicacion As String,
                                         VersionAplicacion As String,
                                         TipoSolicitud As String,
                                         PathFicheroeDoc As String,
                                         DobleCertificado As Boolean,
                                         ByRef CodigoRespuesta As eCodigoRespuesta,
                                         ByRef XmlRespuesta As String,
                                         CodigoRegistroForzado As String,
                                         UrlBaseServicioForzada As String,
                                         LDAP_HostForzada As String) As Boolean

        Dim caderror As String = String.Empty

        CodigoRespuesta = eCodigoRespuesta.ErrorNoContemplado
        XmlRespuesta = String.Empty

        If Not Inicializa(caderror) Then
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorNoContemplado, caderror)
            ' FirmaEnvio is not reached on this path, so the response XML is built here.
            XmlRespuesta = GenerarXmlRespuesta(False, False)
            Return False
        End If

        Tramite.CodigoRespuesta = eCodigoRespuesta.ErrorNoContemplado
        Configuracion.Desarrollo.ForzarCodigoRegistro = CodigoRegistroForzado
        If UrlBaseServicioForzada IsNot Nothing AndAlso UrlBaseServicioForzada.EndsWith("/") Then UrlBaseServicioForzada = UrlBaseServicioForzada.Substring(0, UrlBaseServicioForzada.Length - 1)
        Configuracion.Desarrollo.ForzarUrlBase = UrlBaseServicioForzada
        Configuracion.Desarrollo.ForzarLDAP_Host = LDAP_HostForzada
        ' Any one non-empty forced value turns development mode on; all three checks are
        ' evaluated.
        If Not Formato.ValorNulo(CodigoRegistroForzado) Or Not Formato.ValorNulo(UrlBaseServicioForzada) Or Not Formato.ValorNulo(LDAP_HostForzada) Then
            Configuracion.EnDesarrollo = True
        End If

        Return FirmaEnvio(CodigoAplicacion,
                 VersionAplicacion,
                 TipoSolicitud,
                 PathFicheroeDoc,
                 DobleCertificado,
                 CodigoRespuesta,
                 XmlRespuesta)

    End Function

    ''' <summary>
    ''' Vuelve a enviar el ZIP ya firmado de un envío anterior que falló después de salir entero,
    ''' con el mismo Id_Tramite y los datos del presentante guardados entonces.
    ''' </summary>
    Public Function Reenvio(CodigoAplicacion As String,
                            PathFicheroEnviado As String,
                            CodAccesoNif As String,
                            PresentanteNombreConfirmado As String,
                            PresentanteApellidosConfirmados As String,
                            PresentanteCorreoElectronicoConfirmado As String,
                            ByRef CodigoRespuesta As eCodigoRespuesta,
                            ByRef XmlRespuesta As String) As Boolean
        ' Skips input validation, the tramite request and the confirmation dialog. It loads a
        ' previously sent ZIP, rebuilds a single presenter from the saved values, selects
        ' certificates, and sends through the same DoWork handler.
        Dim caderror As String = String.Empty
        Try
            CodigoRespuesta = eCodigoRespuesta.ErrorNoContemplado
            XmlRespuesta = String.Empty

            If Not Inicializa(caderror) Then
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorNoContemplado, caderror)
                Return False
            End If
            Tramite.CodigoRespuesta = eCodigoRespuesta.ErrorNoContemplado
            ' Set before the worker starts so _vprogreso_DoWork takes the resend branch.
            _esreenvio = True

            ' A ZIP that cannot be loaded is recorded as ErrorParametrosEntrada (1).
            If Not Tramite.CargarZipEnviado(PathFicheroEnviado, caderror) Then
                Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorParametrosEntrada, caderror)
                Return False
            End If

            ' The presenter of the first attempt; the data the user completed then go again.
            Dim presentante As New ceDocIdentificacionPresentante
            presentante.COD_ACCESONIF = CodAccesoNif
            ' Empty surnames give "2" (name only), otherwise "1". The pending flags are True only
            ' for non-empty values, so only saved values are sent. If a surname is given but the
            ' name is empty, neither is sent, because the name flag stays False.
            presentante.Tipo_Personalidad = If(Formato.ValorNulo(PresentanteApellidosConfirmados), "2", "1")
            presentante.PendienteCompletarNombre = Not Formato.ValorNulo(PresentanteNombreConfirmado)
            presentante.PendienteCompletarCorreoElectronico = Not Formato.ValorNulo(PresentanteCorreoElectronicoConfirmado)
            Tramite.Lista_Identificacion_Presentante = New List(Of ceDocIdentificacionPresentante) From {presentante}
            Tramite.IndiceListaIdentificacion_Presentante_Seleccionado = 0
            ' Nothing is turned into empty strings, so the response XML writes empty elements
            ' instead of null values.
            Tramite.PresentanteNombreConfirmado = If(PresentanteNombreConfirmado, String.Empty)
            Tramite.PresentanteApellidosConfirmados = If(PresentanteApellidosConfirmados, String.Empty)
            Tramite.PresentanteCorreoElectronicoConfirmado = If(PresentanteCorreoElectronicoConfirmado, String.Empty)

            If Not SeleccionarCertificados() Then Return False

            ServicePointManager.SecurityProtocol = CType(System.Net.SecurityProtocolType.Tls12, SecurityProtocolType)

            _vprogreso = New cProgreso(True, True)
            _vprogreso.Iniciar(Idioma.ObtenerMensaje(cIdioma.enumMensajes.FirmaYEnvio))
            _vprogreso.FinalizarProgreso()
            _vprogreso = Nothing

            ' Only the send flag is checked, because the resend branch of DoWork always marks the
            ' ZIP as generated.
            If Not _zipenvidadocorrectamente Then Return False

            _ficherosrespuestageneradoscorrectamente = GenerarFicherosRespuestaCorrecta()
            If Not _ficherosrespuestageneradoscorrectamente Then Return False

            Tramite.AsignaRespuesta(eCodigoRespuesta.Correcta)
            Return True

        Catch ex As Exception
            Tramite.AsignaRespuesta(eCodigoRespuesta.ErrorFirmaEnvio, ex.Message)

        Finally
            _esreenvio = False
            ' Unlike FirmaEnvio, there is no temporary DPR file to delete here; only the progress
            ' window and the outputs are finalized.
            If Not _vprogreso Is Nothing Then _vprogreso.FinalizarProgreso()
            CodigoRespuesta = Tramite.CodigoRespuesta
            XmlRespuesta = GenerarXmlRespuesta(_zipgeneradocorrectamente, _zipenvidadocorrectamente)

        End Try

        Return False
    End Function

#End Region

    ''' <summary>
    ''' Codes returned through CodigoRespuesta and written as integers into the response XML. 0 is
    ''' success, 1 to 15 are errors of specific steps, 100 to 104 are user cancellations, and 999 is
    ''' the default until a step records something more specific.
    ''' </summary>
    Public Enum eCodigoRespuesta As Integer
        Correcta = 0

        ErrorParametrosEntrada = 1
        ErroreDocEntrada = 2
        ErrorTamanioMaximoSuperado = 3
        ErrorSolicitarTramite = 4
        ErroreDocRespuestaSolicitarTramite = 5
        ErrorSeleccionCertificados = 6
        ErrorConfirmacionEnvio = 7
        ErrorFirmaEnvio = 8
        ErrorFirmareDocMemoriaInsuficiente = 9
        ErrorFirmareDocSolicitarTimeStamp = 10
        ErrorFirmareDocOtro = 11
        ErrorGenerarZip = 12

        ErrorEnviarTramite = 13
        ErrorProcesarRespuestaEnvioTramiteCorrecto = 14
        ErrorEnvioTramiteCorrectoSinNE = 15


        SeleccionCertificadosCancelado = 100
        ConfirmacionEnvioCancelado = 101
        FirmareDocCancelada = 102
        GenerarZipCancelado = 103
        EnviarTramiteCancelado = 104
        ErrorNoContemplado = 999
    End Enum

End Class
