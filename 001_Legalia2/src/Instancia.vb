Module Instancia

    Private frmEntradaDat As frmEntradaDatos


    Public Function ObtenerNuevaInstanciaForm() As frmEntradaDatos
        frmEntradaDat = New frmEntradaDatos
        Return frmEntradaDat
    End Function
    Public Function ObtenerInstanciaForm() As frmEntradaDatos
        Return frmEntradaDat
    End Function
    Public Sub CerrarInstanciaForm()
        frmEntradaDat = Nothing
    End Sub


    Public Sub Estado(ByVal TextoEstado As String)
        Try
            ' After CerrarAplicacion no form is open: the status has no window to go to, and DoEvents
            ' would take the message that ends the application.
            If Application.OpenForms.Count = 0 Then Exit Sub
            frmMDIPrincipal.ToolStripStatusLabel.Text = TextoEstado
            ' DoEvents lets the status label repaint while the caller keeps the UI thread busy.
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub


    Public Sub CerrarAplicacion()
        Try
            Dim frmEntrada As frmEntradaDatos

            frmEntrada = ObtenerInstanciaForm()
            If frmEntrada IsNot Nothing Then
                ' A False result aborts the whole shutdown and leaves every form open. Only after
                ' it succeeds are the remaining forms closed and the application exited.
                If Not frmEntrada.CerrarForzando() Then
                    Exit Sub
                End If
            End If

            ' A copy: each form closed leaves OpenForms, which may not change while it is walked.
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                frm.Close()
            Next

            Application.Exit()

        Catch ex As Exception
            Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Hand, MessageBoxButtons.OK, ex.Message, Nothing, Nothing)
        End Try
    End Sub
End Module
