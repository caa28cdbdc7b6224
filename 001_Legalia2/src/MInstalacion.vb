''' <summary>
''' Prepares the machine for the application by detecting the Code 128 barcode font, registering it
''' through gdi32 on Windows XP or older and recording that in Configuracion so later runs skip it,
''' and then notifying windows of the font change. Separately, it reads the .NET Framework Setup
''' registry keys and maps the 4.x Release value to a version name, with 4.5.2 as the minimum
''' accepted.
''' </summary>
Module MInstalacion
  Private Const kNombreFuente As String = "Code 128"
  Private Const kNombreFicheroFuente As String = "code128.ttf"
  Private Const HWND_BROADCAST As Integer = &HFFFF&
  Private Const WM_FONTCHANGE As Integer = &H1D
  Private Declare Function AddFontResource Lib "gdi32.dll" (ByVal lpszFilename As String) As Integer
  Private Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

  Private Function SOEsWindowsXP() As Boolean
    SOEsWindowsXP = False
    ' Major version 5 or lower counts as XP, so any earlier Windows also takes the registration
    ' path.
    If Environment.OSVersion.Version.Major <= 5 Then
      Return True
    End If
  End Function

  Private Function SOEsWindowsVista() As Boolean
    Dim os As OperatingSystem

    SOEsWindowsVista = False

    os = System.Environment.OSVersion
    ' Matches version 6.0 only; 6.1 and later are not matched.
    If os.Version.Major = 6 And os.Version.Minor = 0 Then
      Return True
    End If

  End Function

  Public Function EstaFuenteCodigoBarrasInstalada() As Boolean
    Dim MisFuentes As System.Drawing.Text.InstalledFontCollection
    Dim LasFuentes() As System.Drawing.FontFamily
    Dim i As Integer

    EstaFuenteCodigoBarrasInstalada = False

    MisFuentes = New System.Drawing.Text.InstalledFontCollection
    LasFuentes = MisFuentes.Families
    i = LasFuentes.Length

    ' Compares family names case-insensitively against Code 128 and needs the whole name to match,
    ' so a family whose name adds a suffix is not found.
    For i = 0 To LasFuentes.Length - 1
      If LasFuentes(i).Name.ToUpper = kNombreFuente.ToUpper Then
        Return True
      End If
    Next

  End Function

  '   Windows XP no detecta correctamente las fuentes en C:\Windows\Fonts
  Public Function RegistraFuenteCodigoBarras() As Boolean
    Dim AuxFuente As String

    Try
      RegistraFuenteCodigoBarras = False

      ' Only XP or earlier needs manual registration; on any other system it reports success at
      ' once.
      If SOEsWindowsXP() = False Then
        Return True
      End If

      If Configuracion.RegistradaFuenteCodigoBarrasXP = True Then
        Return True
      End If

      AuxFuente = Environment.GetEnvironmentVariable("SystemRoot") & "\Fonts\" & kNombreFicheroFuente
      If System.IO.File.Exists(AuxFuente) = False Then
        Idioma.MostrarMensaje(IdiomaC.enumMensajes.FuenteCodigoBarrarDesinstalada, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
        Exit Function
      End If

      ' AddFontResource returns the number of fonts added, so 0 means the file could not be
      ' loaded.
      If AddFontResource(AuxFuente) = 0 Then
        Idioma.MostrarMensaje(IdiomaC.enumMensajes.FuenteCodigoBarrarDesinstalada, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
        Exit Function
      End If

      ' The flag is saved before the broadcast; if saving fails, the function returns False even
      ' though the font is already added for the current session.
      Configuracion.RegistradaFuenteCodigoBarrasXP = True
      If Configuracion.GuardaConfiguracion() = False Then
        Return False
      End If

      SendMessage(New IntPtr(HWND_BROADCAST), WM_FONTCHANGE, IntPtr.Zero, IntPtr.Zero)

      Return True
    Catch ex As Exception
      ' After an exception the message is shown and the function returns the False set at its
      ' start.
      Idioma.MostrarMensaje(IdiomaC.enumMensajes.Excepcion, MessageBoxIcon.Error, MessageBoxButtons.OK, Nothing, Nothing, Nothing)
    End Try

  End Function

  Public Function ComprobarVersionFrameWork() As Boolean
    Dim UltimaVersionFW As String

    UltimaVersionFW = ""
    Return Framework452Instalado(UltimaVersionFW)
  End Function

  Private Function Framework35SP1Instalado() As Boolean
    Dim SP As String
    Dim NumSP As Integer
    Dim Clave As Microsoft.Win32.RegistryKey
    Try
      ' An empty machine name opens the local registry; if the NDP key is missing, OpenSubKey
      ' returns Nothing, the chained call throws, and the Catch turns that into False.
      Clave = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "").OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\").OpenSubKey("v3.5")
      If Clave Is Nothing Then
        Return False
      End If

      SP = Clave.GetValue("SP", "").ToString()
      If Clave.GetValue("Install", "").ToString() <> "" Then
        If SP = "" Then
          '   SP NO instalado.
          NumSP = 0
        Else
          ' A non-numeric SP value makes CInt throw, which also ends in False.
          NumSP = CInt(SP)
        End If

        If NumSP < 1 Then
          Return False
        End If
      End If

      Return True

    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Function Framework452Instalado(ByRef CadUltimaVersion As String) As Boolean
    Dim Release As Integer = 0

    CadUltimaVersion = ""
    Using ndpKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\")
      ' A missing key or Release value leaves Release at 0, which reports "no detectada" and
      ' returns False.
      If ndpKey IsNot Nothing AndAlso ndpKey.GetValue("Release") IsNot Nothing Then
        Release = CInt(ndpKey.GetValue("Release"))
      End If
    End Using

    CadUltimaVersion = CheckFor45PlusVersion(Release)
    ' 379893 is the lowest Release that CheckFor45PlusVersion names 4.5.2, so 394802 (4.6.2)
    ' returns True and 378675 (4.5.1) returns False.
    If Release >= 379893 Then
      Return True
    End If

    Return False
  End Function

  ''' <summary>
  ''' Tests thresholds from highest to lowest, so the first match is the greatest version reached.
  ''' </summary>
  Private Function CheckFor45PlusVersion(releaseKey As Integer) As String
    If releaseKey >= 460798 Then
      Return "4.7 o superior"
    ElseIf releaseKey >= 394802 Then
      Return "4.6.2"
    ElseIf releaseKey >= 394254 Then
      Return "4.6.1"
    ElseIf releaseKey >= 393295 Then
      Return "4.6"
    ElseIf releaseKey >= 379893 Then
      Return "4.5.2"
    ElseIf releaseKey >= 378675 Then
      Return "4.5.1"
    ElseIf releaseKey >= 378389 Then
      Return "4.5"
    End If
    Return "4.5 o superior no detectada"
  End Function
End Module
