' Describes one row of a sales report on products sold under promotions, with unit price,
' promotion amounts, quantity, VAT and totals; it has no logic.
Imports System.Collections.Generic

Public Class VentasProductoPromocionesInforme
    Public Property TipoDoc As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Presenta As String
    Public Property codpres As Integer
    Public Property ListaPrecio As Decimal
    Public Property PrecioUnidad As Decimal
    Public Property Promocion As Decimal
    Public Property PorcPromo As Decimal
    Public Property Cantidad As Decimal
    Public Property VrVenta As Decimal
    Public Property VrIva As Decimal
    Public Property Vrtotal As Decimal
    Public Property PrecioSinPromo As Decimal
    Public Property TotalDescuento As Decimal
    Public Property Cuantos As Integer
    Public Property TipoComp As String
    ''' <summary>
    ''' Holds rows of this same type, so one instance can group others; it is not created here and
    ''' starts as Nothing.
    ''' </summary>
    Public Property registros As List(Of VentasProductoPromocionesInforme)
End Class
