''' <summary>
''' Holds a request's budget data, keeping both the budget item's identifier and its code, plus
''' numeric amounts.
''' </summary>
Public Class SolicitudPresupuestoDto
    Public Property RubroPresupuestalId As String
    Public Property CodigoRubroPresupuestal As String
    Public Property IdDocumentoCDP As Integer
    Public Property Vigencia As Integer
    Public Property ValorEstimado As Decimal
    Public Property Observaciones As String

End Class
