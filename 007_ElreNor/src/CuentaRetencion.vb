''' <summary>
''' Links a Cuenta to a retention Concepto, marking the default, with the concept's name and data.
''' </summary>
Public Class CuentaRetencion

    Public Property Cuenta As String
    Public Property Concepto As Short
    Public Property Predeterminado As Boolean

    Public Property ConceptoNombre As String
    Public Property DatosConcepto As RetencionConceptos

End Class
