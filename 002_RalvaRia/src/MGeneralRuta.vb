''' <summary>
''' Builds the resource name of xRecursosApp.xml by prefixing it with the executing assembly's name.
''' </summary>
Module MGeneralRuta
    Public RecursosApp As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".xRecursosApp.xml"

End Module
