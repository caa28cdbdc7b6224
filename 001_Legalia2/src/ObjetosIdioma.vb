''' <summary>
''' Public string constants and the TipoMensajesReglas enumeration, with six members each, shared as
''' fixed names and kinds for language-related lookups.
''' </summary>
Public Class ObjetosIdioma
  Public Const Formularios As String = "Formularios"
  Public Const Reportes As String = "Reportes"
  Public Const Menu As String = "Menu"
  Public Const Mensajes As String = "Mensajes"
  Public Const Maestro As String = "Maestro"
  Public Const MensajesReglas As String = "MensajesReglas"

  Public Enum TipoMensajesReglas
    Estructura
    PrimariasCuestionario
    ImplicitasCuestionario
    PrimariasLibros
    PrimariasLibro
    PrimariasFichero
  End Enum
End Class
