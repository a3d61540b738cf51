''' <summary>
''' Plain auto-property container for one order search row, holding header values such as date,
''' party, total, void and invoiced flags, item count, and table and waiter fields.
''' </summary>
Public Class BusquedaOrdenCompra
    Property Secuencial As Integer
    Property Vendedor As Integer
    Property Documento As String
    Property Fecha As Date
    Property Tercero As String
    Property Nombre As String
    Property Total As Decimal
    Property Anulado As Boolean
    Property Facturado As Boolean
    Property Items As Integer
    Property Bodega As Integer
    Property Comentario As String
    Property NumMesa As Short
    Property MeseroNombre As String
    Property EsDeRestaurante As Boolean

End Class
