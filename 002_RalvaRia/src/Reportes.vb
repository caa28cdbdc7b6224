''' <summary>
''' Holds the report name rptAcuseEntrada as a string constant that callers can refer to.
''' </summary>
Class Reportes
    public Const rptAcuseEntrada = "rptAcuseEntrada"

End Class
