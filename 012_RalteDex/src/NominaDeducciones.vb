''' <summary>
''' Breaks deductions into health, pension, unpaid leave, Libranzas, advances and custom concepts,
''' with a stored Total that nothing here computes.
''' </summary>
Public Class NominaDeducciones
    Public Property Salud As Decimal
    Public Property Pension As Decimal
    Public Property LicenciaNR As Decimal
    Public Property Libranzas As Decimal
    Public Property Anticipos As Decimal
    Public Property ConceptosPersonalizados As List(Of NominaConceptoPersonalizadoValor)
    Public Property Total As Decimal
End Class
