''' <summary>
''' Pairs a decimal final cost with a list of tax entries; the constructor leaves the list Nothing.
''' </summary>
Public Class ResultadoImpuestoMovimiento
    Public Sub New()
    End Sub

    Public Property CostoFinal As Decimal
    Public Property Impuestos As List(Of ZalvaBex.MovimientoInventarioImpuesto)
End Class
