''' <summary>
''' Holds one product's sales figures for a Sucursal and a Vendedor as twelve numbered groups, each
''' with a sales value, a cost and a quantity, followed by a final group of the same three. Every
''' numbered group follows one naming pattern, Vent, Cost and Cant plus a two-digit index from 01 to
''' 12, so any code that reaches them by name must build that zero-padded suffix. Sucursal is a
''' Byte, so it holds only 0 to 255, and nothing here derives the final values.
''' </summary>
Public Class ProductoVentas
    Public Property Producto As String
    Public Property Sucursal As Byte
    Public Property Vendedor As Short

    Public Property Vent01 As Decimal
    Public Property Cost01 As Decimal
    Public Property Cant01 As Decimal

    Public Property Vent02 As Decimal
    Public Property Cost02 As Decimal
    Public Property Cant02 As Decimal

    Public Property Vent03 As Decimal
    Public Property Cost03 As Decimal
    Public Property Cant03 As Decimal

    Public Property Vent04 As Decimal
    Public Property Cost04 As Decimal
    Public Property Cant04 As Decimal

    Public Property Vent05 As Decimal
    Public Property Cost05 As Decimal
    Public Property Cant05 As Decimal

    Public Property Vent06 As Decimal
    Public Property Cost06 As Decimal
    Public Property Cant06 As Decimal

    Public Property Vent07 As Decimal
    Public Property Cost07 As Decimal
    Public Property Cant07 As Decimal

    Public Property Vent08 As Decimal
    Public Property Cost08 As Decimal
    Public Property Cant08 As Decimal

    Public Property Vent09 As Decimal
    Public Property Cost09 As Decimal
    Public Property Cant09 As Decimal

    Public Property Vent10 As Decimal
    Public Property Cost10 As Decimal
    Public Property Cant10 As Decimal

    Public Property Vent11 As Decimal
    Public Property Cost11 As Decimal
    Public Property Cant11 As Decimal

    Public Property Vent12 As Decimal
    Public Property Cost12 As Decimal
    Public Property Cant12 As Decimal

    Public Property VentFinal As Decimal
    Public Property CostFinal As Decimal
    Public Property CantFinal As Decimal
End Class
