''' <summary>
''' Plain data record for a component: product, warehouse, name, quantity, reference, cost, and a
''' remission number and item.
''' </summary>
Public Class OtrosComponentes
    Public Property Producto As String

    Public Property Bodega As Integer

    Public Property Nombre As String

    Public Property cantidad As Decimal

    Public Property Referencia As String

    Public Property Costo As Decimal

    Public Property Remision As Integer

    Public Property ItemRemision As Short
End Class
