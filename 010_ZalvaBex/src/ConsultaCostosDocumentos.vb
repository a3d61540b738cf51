''' <summary>
''' Row holder for document cost lookups that pairs each product line's quantity and current cost
''' with a NuevoCosto value, alongside update and posting flags.
''' </summary>
Public Class ConsultaCostosDocumentos
    Property SecDoc As Integer
    Property Oficina As Integer
    Property Tipodoc As String
    Property DC As String
    Property Actualizado As Boolean
    Property Contabilizado As Boolean
    Property Fechadoc As Date
    Property Producto As String
    Property Bodega As Integer
    Property Item As Integer
    Property Cantidad As Decimal
    Property Costo As Decimal
    Property NuevoCosto As Decimal
End Class
