' Decides at startup how the program runs, from its command-line arguments: an "o=" argument sets
' the global batch mode, globals are loaded, and any run with arguments is passed to a Batch
' object instead of starting normally.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            For Each argumento As String In My.Application.CommandLineArgs
                ' Set for every argument, so any argument at all, not just "o=", cancels normal
                ' startup.
                e.Cancel = True
                If argumento.ToLower().StartsWith("o=") Then
                    ' For example, "O=OA" becomes "oa", which matches the enum name and turns
                    ' batch mode off, while "o=xyz" turns it on.
                    Dim opcion As String = argumento.ToLower().Remove(0, "o=".Length)
                    If opcion = enumOpcionBatchParam.oa.ToString() Then
                        MGeneral.ModoBatch = False
                    ElseIf opcion = enumOpcionBatchParam.ob.ToString() Then
                        MGeneral.ModoBatch = False
                    Else
                        MGeneral.ModoBatch = True
                    End If
                End If
            Next

            If Not MGeneral.CargaGlobales() Then
                e.Cancel = True
                Return
            End If

            ' Cancel can only be true here because arguments were given, since a failed load has
            ' already returned.
            If e.Cancel Then
                Dim oBatch As New Batch()
                oBatch.ManejaCommandLineArgs(e.Cancel)
            End If
        End Sub

    End Class

End Namespace
