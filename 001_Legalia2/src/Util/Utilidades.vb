' Shared helpers for Windows Forms code: removing an array element, moving focus on Enter or Tab,
' filtering key presses, checking a combo's text against its list, opening documents on Windows
' and elsewhere, finding a control by name at any depth, and computing scale factors from screen
' size and DPI. No method keeps state. evSoloNumeros and evVerificarContenidoCombo have
' event-handler signatures, so they can be attached to control events.
Namespace Util

    Friend Class Utilidades


        'Elimina el elemento del array situado en el indice indicado
        'VALOR DEVUELTO = True si se ha eliminado, False si el indice esta fuera de rango
        Public Shared Function ArrayRemoveAt(Of T)(ByRef arr() As T, ByVal index As Integer) As Boolean
            ' For a zero-based array of 5, uBound is 4 and arrLen is 4, so newArray(arrLen - 1)
            ' has 4 slots. An empty array has uBound -1, so every index is rejected and False is
            ' returned.
            Dim uBound As Integer = arr.GetUpperBound(0)
            Dim lBound As Integer = arr.GetLowerBound(0)
            Dim arrLen As Integer = uBound - lBound
            If index < lBound OrElse index > uBound Then
                Return False
            Else
                'Crea un array temporal que en su inicializacion tiene una dimension menos
                Dim newArray((arrLen - 1)) As T

                'Si el indice esta en medio del array...
                System.Array.Copy(arr, 0, newArray, 0, index)
                ' With index 2 in 5 elements, the first copy takes items 0 and 1, and this one
                ' moves uBound - index = 2 items (3 and 4) into slots 2 and 3.
                System.Array.Copy(arr, index + 1, newArray, index, uBound - index)

                ' The caller's variable now points to the shorter array, while other references
                ' still see the old one.
                arr = newArray

                Return True
            End If

        End Function

        Public Shared Sub AvanceControlesForm(ByVal f As Form, ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
                f.SelectNextControl(sender, True, True, True, True)
            End If
        End Sub
        ''' <summary>
        ''' Digits, control characters such as Backspace, and separators such as space pass through;
        ''' anything else, e.g. '-' or a letter, is swallowed by setting Handled.
        ''' </summary>
        Public Shared Sub evSoloNumeros(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If Char.IsDigit(e.KeyChar) Then
                e.Handled = False
                Exit Sub
            End If
            If Char.IsControl(e.KeyChar) Then
                e.Handled = False
                Exit Sub
            End If
            If Char.IsSeparator(e.KeyChar) Then
                e.Handled = False
                Exit Sub
            End If
            e.Handled = True
        End Sub

        Public Shared Sub evVerificarContenidoCombo(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim cbo As New ComboBox

            cbo = sender
            'cbo.DropDownStyle debe estar puesto como dropdownlist
            If cbo.Text = String.Empty Then Exit Sub
            ' FindStringExact gives -1 when no item matches the whole text, so the user is warned
            ' and focus returns to the combo.
            If cbo.FindStringExact(cbo.Text) < 0 Then
                Idioma.MostrarMensaje(IdiomaC.enumMensajes.VerificarElementoLista, MessageBoxIcon.Warning, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
                cbo.Focus()
            End If
        End Sub

        ''' <summary>
        ''' Opens a document, folder or URL with the program the system associates with it, or starts a
        ''' program. Outside Windows, where Mono cannot open a document by itself,
        ''' documents, folders and URLs are handed to xdg-open (the URL as it is, a path with "/").
        ''' </summary>
        Public Shared Function AbrirDocumento(ByVal Fichero As String) As Process
            ' Executables are started directly on every platform; on Win32NT anything else goes to
            ' Process.Start, which opens it with its associated program.
            If Environment.OSVersion.Platform = PlatformID.Win32NT OrElse
                Fichero.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
                Return Process.Start(Fichero)
            End If
            ' Backslashes become slashes, e.g. "docs\a b.pdf" becomes "docs/a b.pdf", which the
            ' quotes below keep as one argument; text containing "://" is left as a URL.
            If Not Fichero.Contains("://") Then Fichero = Fichero.Replace("\", "/")
            Return Process.Start("xdg-open", """" & Fichero & """")
        End Function

        Public Shared Sub CursorEspera(ByVal f As Form, ByVal EnEspera As Boolean)
            If EnEspera Then
                f.Cursor = Windows.Forms.Cursors.WaitCursor
            Else
                f.Cursor = Windows.Forms.Cursors.Default
            End If

        End Sub

        Public Shared Sub ControlHabilitado(ByVal c As Control, ByVal Habilitado As Boolean)
            c.Enabled = Habilitado
        End Sub


        ''' <summary>
        ''' The search is depth-first: each top-level control and all its descendants are searched
        ''' before the next one, so the first match in Controls order wins. The form's own Name is
        ''' not compared, and Nothing is returned on no match or on an exception.
        ''' </summary>
        Public Shared Function BuscaControlPorNombre(ByVal Formulario As Form, ByVal NombreControlBuscado As String) As Control

            Dim objSubControl As Control
            Dim objControlEncontrado As Control = Nothing

            Try

                For Each objControl As Control In Formulario.Controls
                    objSubControl = BuscaSubControlPorNombre(objControl, NombreControlBuscado)
                    If objSubControl IsNot Nothing Then
                        objControlEncontrado = objSubControl
                        Exit For
                    End If
                Next

            Catch ex As Exception

            End Try

            Return objControlEncontrado

        End Function

        Private Shared Function BuscaSubControlPorNombre(ByVal Control As Control, ByVal NombreControlBuscado As String) As Control

            Dim objControlEncontrado As Control = Nothing

            Try
                If Control.Name = NombreControlBuscado Then
                    Return Control
                End If
                For Each subControl As Control In Control.Controls
                    Dim objSubControl = BuscaSubControlPorNombre(subControl, NombreControlBuscado)
                    If objSubControl IsNot Nothing Then
                        objControlEncontrado = objSubControl
                        Exit For
                    End If
                Next

            Catch ex As Exception
            End Try

            Return objControlEncontrado

        End Function

        ''' <summary>
        ''' The factors are the screen size over 1280x768, multiplied by (100 - (dpi - 96)) / 100.
        ''' At 1920x1080 and 144 DPI, X = 1.5 and Y = 1.40625; 144 exceeds 125, so it becomes 129,
        ''' the difference is 33, and both factors shrink by 0.67 to 1.005 and about 0.942.
        ''' </summary>
        Public Shared Sub ObtenerFactoresEscala(ByVal F As System.Windows.Forms.Form, ByRef mFactorDeEscalaX As Single,
                                                ByRef mFactorDeEscalaY As Single)
            Dim nResolucionX As Integer
            Dim nResolucionY As Integer
            Dim nDpi As Integer
            Dim nDif As Integer

            Try

                mFactorDeEscalaX = 1.0F
                mFactorDeEscalaY = 1.0F

                nResolucionX = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Size.Width
                nResolucionY = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Size.Height

                mFactorDeEscalaX = CSng(nResolucionX / 1280.0F)
                mFactorDeEscalaY = CSng(nResolucionY / 768.0F)   ' era 1024

                ' no tocar los factorDeEscala porque parece que  a los clientes les gustan todas las letras grandes


                Using g As Drawing.Graphics = F.CreateGraphics()
                    nDpi = CType(g.DpiX, Integer)
                End Using

                If nDpi > 125 Then
                    nDpi = nDpi - 15
                End If




                nDif = nDpi - 96

                ' Below 96 DPI the same formula enlarges the factors, e.g. 72 DPI multiplies them
                ' by 1.24; exactly 96 leaves them as they are.
                If nDif > 0 Then
                    mFactorDeEscalaX = (mFactorDeEscalaX * (100 - nDif)) / 100.0F
                    mFactorDeEscalaY = (mFactorDeEscalaY * (100 - nDif)) / 100.0F
                ElseIf nDif < 0 Then
                    mFactorDeEscalaX = (mFactorDeEscalaX * (100 - nDif)) / 100.0F
                    mFactorDeEscalaY = (mFactorDeEscalaY * (100 - nDif)) / 100.0F
                End If

            Catch

                ' Any failure resets both factors to 1 instead of leaving partly computed values.
                mFactorDeEscalaX = 1.0F
                mFactorDeEscalaY = 1.0F

            End Try

        End Sub

    End Class

End Namespace
