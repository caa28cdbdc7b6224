''' <summary>
''' Shows the result of validating MGeneral.mlform: on load it scales the form, applies the language
''' texts and lists error-grade and warning-grade rule messages in two list boxes. Double-clicking
''' an item or pressing btnCorregirError passes the item text to VeteAError, which finds the
''' matching rule message and, if it names a field, hands that field to the instance form and
''' closes. The Limpiar flag keeps a selection in only one list at a time.
''' </summary>
Public Class frmComprobarReglas
    Private Limpiar As Boolean = True

    Private Sub frmComprobarReglas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AjustaTamanio()
        MGeneral.Idioma.CargarIdiomaControles(Me)
        Validar()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The lists are filled only when validation does not return Valida; messages of any grade
    ''' other than error or warning are not shown.
    ''' </summary>
    Private Sub Validar()
        If MGeneral.mlform.Valida() <> kLegalizacion.enumResultadoValidacion.Valida Then
            For i As Integer = 0 To MGeneral.mlform.MensajesReglas.Length - 1
                If MGeneral.mlform.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsError Then
                    lstErrores.Items.Add(MGeneral.mlform.MensajesReglas(i).TextoMensaje)
                End If
                If MGeneral.mlform.MensajesReglas(i).Grado = MensajesReglasC.enumGrado.EsAviso Then
                    lstAvisos.Items.Add(MGeneral.mlform.MensajesReglas(i).TextoMensaje)
                End If
            Next

        End If

    End Sub

    Private Sub lstErrores_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstErrores.MouseDoubleClick
        ' For a ListBox, Text is the text of the selected item, so this is the message that was
        ' double-clicked.
        Dim txtControl As Control = DirectCast(sender, Control)
        VeteAError(txtControl.Text)
    End Sub
    Private Sub lstAvisos_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstAvisos.MouseDoubleClick
        Dim txtControl As Control = DirectCast(sender, Control)
        VeteAError(txtControl.Text)
    End Sub
    ''' <summary>
    ''' Messages are matched by text, so with duplicates the first match decides; if that match has
    ''' no CampoFoco the loop stops and the window stays open.
    ''' </summary>
    Public Sub VeteAError(textocontrol As String)
        Dim i As Integer
        If Not Util.Formato.ValorNulo(textocontrol) Then
            For i = 0 To MGeneral.mlform.MensajesReglas.Length - 1
                If MGeneral.mlform.MensajesReglas(i).TextoMensaje = textocontrol Then
                    If Not Util.Formato.ValorNulo(MGeneral.mlform.MensajesReglas(i).CampoFoco) Then
                        Instancia.ObtenerInstanciaForm().campoponerfoco = MGeneral.mlform.MensajesReglas(i).CampoFoco
                        Me.Close()
                        Exit Sub
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub lstErrores_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstErrores.SelectedIndexChanged
        ' Limpiar is dropped while clearing the other list, because clearing raises that list's
        ' SelectedIndexChanged, which would otherwise clear this list in turn.
        If Limpiar Then
            Limpiar = False
            lstAvisos.SelectedItems.Clear()
            Limpiar = True
        End If
    End Sub

    Private Sub lstAvisos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstAvisos.SelectedIndexChanged
        If Limpiar Then
            Limpiar = False
            lstErrores.SelectedItems.Clear()
            Limpiar = True
        End If
    End Sub

    Private Sub btnCorregirError_Click(sender As Object, e As EventArgs) Handles btnCorregirError.Click
        ' With nothing selected in either list there is no message to navigate to.
        If lstErrores.SelectedItems.Count = 0 And lstAvisos.SelectedItems.Count = 0 Then Exit Sub


        If lstErrores.SelectedItems.Count > 0 Then
            Me.VeteAError(lstErrores.SelectedItem.ToString)
        End If
        If lstAvisos.SelectedItems.Count > 0 Then
            Me.VeteAError(lstAvisos.SelectedItem.ToString)
        End If


    End Sub
End Class
