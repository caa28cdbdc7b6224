''' <summary>
''' Builds manifest resource names by prefixing the executing assembly's name to each embedded file,
''' and the help folder path beside the executable.
''' </summary>
Module MGeneralRuta
  Public RecursosApp As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".RecursosApp.xml"

  Public rptPresentacionDatos As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".rptPresentacionDatos.rdlc"
  Public rptHojaDiagnostico As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".rptHojaDiagnostico.rdlc"

  Public DirectorioAyuda As String = System.AppDomain.CurrentDomain.BaseDirectory & "Ayuda"
End Module
