''' <summary>
''' Value type grouping a batch option with two strings, an Integer and a Boolean.
''' </summary>
Structure sBatchParameter
    Public Opcion As enumOpcionBatchParam
    Public Camino As String
    Public Log As String
    Public Ejercicio As Integer
    Public Raiz As Boolean

End Structure
