''' <summary>
''' Carries one movement row for cost recalculation: document and movement keys, product, warehouse,
''' quantity, old and new cost, and accounting accounts. Most values are strings, so callers must
''' parse quantities and costs themselves.
''' </summary>
Public Class RecalculaCostos

    Property ID As String
    Property SecDoc As String
    Property SecMov As String
    Property Oficina As String
    Property tipodoc As String
    Property DC As String
    Property Actualizado As Boolean
    Property contabilizado As Boolean
    Property fechadoc As Date
    Property producto As String
    Property Bodega As String
    Property Item As String
    Property Cantidad As String
    Property costo As String
    Property NuevoCosto As String
    Property BdOrigen As String
    Property SEcTrasDestino As String
    Property DocContab As String
    Property CtaInventario As String
    Property CtaCosto As String
    Property CC As String
    Property CostoUtilizo As String

End Class
