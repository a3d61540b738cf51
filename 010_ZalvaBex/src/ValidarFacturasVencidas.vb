Imports System.Data.SqlClient
''' <summary>
''' Despite the SqlClient import, this class only holds one invoice's data and runs no query or
''' check. FechaDoc and FechaVence are non-nullable, so missing dates read as Date.MinValue.
''' </summary>
Public Class ValidarFacturasVencidas
    ''' <summary>
    ''' Sucursal
    ''' </summary>
    ''' <returns></returns>
    Public Property Sucursal As Integer

    ''' <summary>
    ''' Numero de la cuenta del cliente
    ''' </summary>
    ''' <returns></returns>
    Public Property Cuenta As String

    ''' <summary>
    ''' Numero del documento de factura
    ''' </summary>
    ''' <returns></returns>
    Public Property NumDoc As String

    ''' <summary>
    ''' Fecha del documento de factura
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaDoc As Date

    ''' <summary>
    ''' Fecha de vencimiento de la factura
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaVence As Date

    ''' <summary>
    ''' Saldo final de la factura
    ''' </summary>
    ''' <returns></returns>
    Public Property SaldoFinal As Decimal

    ''' <summary>
    ''' Detalle
    ''' </summary>
    ''' <returns></returns>
    Public Property Detalla As String

    ''' <summary>
    ''' Observaciones
    ''' </summary>
    ''' <returns></returns>
    Public Property Observaciones As String

    ''' <summary>
    ''' Monto
    ''' </summary>
    ''' <returns></returns>
    Public Property Monto As Decimal

End Class
