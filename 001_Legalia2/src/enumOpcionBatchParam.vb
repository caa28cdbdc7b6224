''' <summary>
''' Six Integer codes, 0 to 5, for the batch option held in sBatchParameter.Opcion.
''' </summary>
Enum enumOpcionBatchParam As Integer
    oa = 0
    ov = 1
    oh = 2
    oz = 3
    oe = 4
    ob = 5
End Enum
