''' <summary>
''' ValorCompra excludes IVA, so compare it with pre-tax prices, not with totals that include tax.
''' </summary>
Public Class UltValCompraProducto
    ''' <summary>
    ''' Fecha de la última compra
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaCompra As Date

    ''' <summary>
    ''' Valor de la última compra sin IVA
    ''' </summary>
    ''' <returns></returns>
    Public Property ValorCompra As Decimal

    ''' <summary>
    ''' Nombre del Proveedor
    ''' </summary>
    ''' <returns></returns>
    Public Property NombreProveedor As String

End Class
