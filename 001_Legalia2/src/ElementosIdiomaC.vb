''' <summary>
''' Three string constants naming text categories: control texts, tooltips, form text.
''' </summary>
Module ElementosIdiomaC
    Public Const TextControles As String = "TextControles"
    Public Const TextToolTips As String = "ToolTipControles"
    Public Const TextFormulario As String = "Text"

End Module
