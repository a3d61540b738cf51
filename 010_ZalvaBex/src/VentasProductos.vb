''' <summary>
''' Carries one product's sales row, with its category, brand and seller, twelve numbered value and
''' quantity pairs, overall totals, and sale and return amounts split into base and tax. The two
''' read-only properties compute net figures from those last four amounts on each read, so they
''' reflect whatever values were last assigned.
''' </summary>
Public Class VentasProductos
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Referencia As String
    Public Property Categoria As Integer
    Public Property NombreCategoria As String
    Public Property Marca As Integer
    Public Property NombreMarca As String
    Public Property Codvendedor As Integer
    Public Property Vendedor As String
    Public Property Venta1 As Decimal
    Public Property Cantidad1 As Decimal
    Public Property Venta2 As Decimal
    Public Property Cantidad2 As Decimal
    Public Property Venta3 As Decimal
    Public Property Cantidad3 As Decimal
    Public Property Venta4 As Decimal
    Public Property Cantidad4 As Decimal
    Public Property Venta5 As Decimal
    Public Property Cantidad5 As Decimal
    Public Property Venta6 As Decimal
    Public Property Cantidad6 As Decimal
    Public Property Venta7 As Decimal
    Public Property Cantidad7 As Decimal
    Public Property Venta8 As Decimal
    Public Property Cantidad8 As Decimal
    Public Property Venta9 As Decimal
    Public Property Cantidad9 As Decimal
    Public Property Venta10 As Decimal
    Public Property Cantidad10 As Decimal
    Public Property Venta11 As Decimal
    Public Property Cantidad11 As Decimal
    Public Property Venta12 As Decimal
    Public Property Cantidad12 As Decimal
    Public Property Ventatotal As Decimal
    Public Property CantidadTotal As Decimal
    Public Property ValorVenta As Decimal
    Public Property ValorIva As Decimal
    Public Property DevValor As Decimal
    Public Property DevIva As Decimal

    ReadOnly Property BaseCalculo() As Decimal
        Get
            ' Adds sale base and tax, then subtracts returned base and tax; e.g. 1000 + 190 - (100
            ' + 19) gives 1071.
            Return ValorVenta + ValorIva - (DevValor + DevIva)
        End Get
    End Property

    ReadOnly Property BaseCalculoSinIva() As Decimal
        Get
            ' Nets out returns on the base only, ignoring tax: with 1000 sold and 100 returned
            ' this gives 900.
            Return ValorVenta - DevValor
        End Get
    End Property
End Class
