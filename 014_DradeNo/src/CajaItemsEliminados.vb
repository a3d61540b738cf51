' Holds one record's values with no logic. Both DateTime properties stay DateTime.MinValue until
' set, and the string properties stay Nothing.
Option Strict On
Option Explicit On




Public Class CajaItemsEliminados

    Public Property Secuencial As Long

    Public Property Login As String

    Public Property Caja As Integer

    Public Property Cajero As Integer

    Public Property Terminal As String

    Public Property FechaVentas As DateTime

    Public Property FechaSrv As DateTime

    Public Property Aprobo As String

    Public Property Producto As String

    Public Property Cantidad As Decimal

    Public Property Valor As Decimal

    Public Property NombreCajero As String

    Public Property NombreCaja As String

End Class
