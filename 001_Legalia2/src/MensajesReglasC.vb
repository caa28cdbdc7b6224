''' <summary>
''' Carries one message produced by a rule check: whether it is an error or a warning, its text, the
''' field to put focus on, a return code, and which group of checks produced it.
''' </summary>
Class MensajesReglasC
    Enum enumGrado
        EsError = 1
        EsAviso = 2
    End Enum
    Enum enumOrigen
        Estructura = 1
        PrimariasCuestionario = 2
        PrimariasLibros = 3
        ImplicitasCuestionario = 4
    End Enum

    ''' <summary>
    ''' Grado and Origen start at 0 until they are set, and 0 is not a member of either enum.
    ''' </summary>
    Private _Grado As enumGrado
    ''' <summary>
    ''' The text fields start empty rather than Nothing, so readers can compare them with
    ''' String.Empty without a null check.
    ''' </summary>
    Private _TextoMensaje As String = String.Empty
    Private _CampoFoco As String = String.Empty
    Private _CodigoRetorno As String = String.Empty

    Public Property Grado() As enumGrado
        Get
            Return _Grado
        End Get
        Set(ByVal value As enumGrado)
            _Grado = value
        End Set
    End Property

    Public Property TextoMensaje() As String
        Get
            Return _TextoMensaje
        End Get
        Set(ByVal value As String)
            _TextoMensaje = value
        End Set
    End Property

    Public Property CampoFoco() As String
        Get
            Return _CampoFoco
        End Get
        Set(ByVal value As String)
            _CampoFoco = value
        End Set
    End Property

    Public Property CodigoRetorno() As String
        Get
            Return _CodigoRetorno
        End Get
        Set(ByVal value As String)
            _CodigoRetorno = value
        End Set
    End Property

    Private _Origen As enumOrigen
    Public Property Origen() As enumOrigen
        Get
            Return _Origen
        End Get
        Set(ByVal value As enumOrigen)
            _Origen = value
        End Set
    End Property

End Class
