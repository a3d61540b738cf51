''' <summary>
''' Pairs a custom payroll concept name with its amount.
''' </summary>
Public Class NominaConceptoPersonalizadoValor
    Public Property Concepto As String
    Public Property Valor As Decimal
End Class
