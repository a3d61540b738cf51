''' <summary>
''' String-only record of a cash register's plate, location, cashier, type, sale code and subtotal.
''' </summary>
Public Class InformacionCajaDIAN
    Public Property PlacaCaja As String
    Public Property UbicacionCaja As String
    Public Property Cajero As String
    Public Property TipoCaja As String
    Public Property CodigoVenta As String
    Public Property SubTotal As String
End Class
