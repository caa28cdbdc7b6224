Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Certificado del almacén "My" del usuario que tiene clave privada y es válido hoy.
''' </summary>
Friend Class cCertificado
    ''' <summary>
    ''' The certificate used for signing; cFirmaeDoc passes this object's certificate to its CMS and
    ''' XML signatures.
    ''' </summary>
    Public Property Certificate2 As X509Certificate2
    ''' <summary>Nombre común (CN) del titular, o el sujeto entero si no tiene.</summary>
    Public Property Nombre As String = String.Empty
    Public Property CN As String = String.Empty
    Public Property DescripcionDetallada As String = String.Empty

    ''' <summary>
    ''' Certificados utilizables para firmar, ordenados por nombre.
    ''' </summary>
    Public Function ObtenerListaCertificados() As List(Of cCertificado)
        Dim lista As New List(Of cCertificado)
        ' The personal ("My") store of the current Windows user, opened read-only, so nothing in
        ' the store changes.
        Dim almacen As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        almacen.Open(OpenFlags.ReadOnly)
        Try
            For Each certificado As X509Certificate2 In almacen.Certificates
                ' A certificate is kept only if it has a private key and the current local time
                ' falls inside NotBefore..NotAfter, with both ends included.
                If certificado.HasPrivateKey AndAlso certificado.NotBefore <= Date.Now AndAlso Date.Now <= certificado.NotAfter Then
                    Dim c As New cCertificado
                    c.Certificate2 = certificado
                    c.CN = certificado.GetNameInfo(X509NameType.SimpleName, False)
                    ' A subject with no simple name falls back to the full Subject string, so
                    ' Nombre is never left empty.
                    c.Nombre = If(ValorNulo(c.CN), certificado.Subject, c.CN)
                    c.DescripcionDetallada = "Titular: " & certificado.Subject & vbCrLf &
                                             "Emisor: " & certificado.Issuer & vbCrLf &
                                             "Válido desde " & certificado.NotBefore.ToString("dd/MM/yyyy") & " hasta " & certificado.NotAfter.ToString("dd/MM/yyyy") & vbCrLf &
                                             "Número de serie: " & certificado.SerialNumber
                    lista.Add(c)
                End If
            Next
        Finally
            ' In Finally, so the store is closed even if reading a certificate throws.
            almacen.Close()
        End Try
        ' The sort is culture-aware and ignores case; the order of two certificates with the same
        ' Nombre is not fixed.
        lista.Sort(Function(a, b) String.Compare(a.Nombre, b.Nombre, StringComparison.CurrentCultureIgnoreCase))
        Return lista
    End Function
End Class
