''' <summary>
''' Holds one discount rule for a payment-method code: sequence number, description, ledger account,
''' third party's tax id, percentage, whether VAT is included, rounding setting, cost center and
''' whether it is in force.
''' </summary>
Public Class FormaPagoDescuento
    Public Property FormaPago As Integer
    Public Property Secuencial As Integer
    Public Property Descripcion As String
    Public Property CtaContable As String
    Public Property Tercero As String 'nit del tercero
    Public Property Porc As Decimal
    Public Property IncluyeIva As Boolean
    Public Property Redondea As Byte
    ''' <summary>
    ''' maneja el centro de costo
    ''' </summary>
    Public Property CentroCosto As Integer
    Public Property Vigente As Boolean
    Public Property TerEstab() As Short
End Class
