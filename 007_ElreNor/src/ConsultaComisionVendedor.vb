''' <summary>
''' Holds one row of a salesperson commission query: a payment applied to a receivable, with its
''' voucher, client, collector and account details, plus a commission derived from a base amount and
''' a percentage.
''' </summary>
Public Class ConsultaComisionVendedor

    Public Property Oficina As Integer
    Public Property Tipo As String
    Public Property IdComprobante As Integer
    Public Property NumeroComprobante As Integer
    ''' <summary>
    ''' Has no setter, so the voucher can only be changed through Tipo, IdComprobante and
    ''' NumeroComprobante.
    ''' </summary>
    ReadOnly Property ComprobanteCompleto As String
        Get
            ' Joins as Tipo-IdComprobante-NumeroComprobante, e.g. "FV-3-120"; a Nothing Tipo gives
            ' "-3-120".
            Return Me.Tipo + "-" + CStr(Me.IdComprobante) + "-" + CStr(Me.NumeroComprobante)
        End Get
    End Property
    Public Property FechadeAbono As Date
    Public Property CuentaAbono As String
    Public Property Cliente As Long
    Public Property NombreCliente As String
    Public Property DetalleMovimiento As String
    Public Property DocumentoCxC As String
    Public Property Cuota As Integer
    Public Property ValorAbono As Decimal
    Public Property FechaDocumentoCxC As Date
    Public Property FechaVencimientoCxC As Date
    Public Property Cobrador As Long
    Public Property BaseComision As Decimal
    Public Property DiasVencido As Integer
    Public Property PorcentajeComision As Decimal
    ''' <summary>
    ''' Only BaseComision and PorcentajeComision need setting; the Decimal result is left unrounded.
    ''' </summary>
    ReadOnly Property ValorComision As Decimal
        Get
            ' Percentage is on a 0-100 scale and recomputed on each read: base 2,000 at 5 gives
            ' 100.
            Return (Me.BaseComision * Me.PorcentajeComision) / 100
        End Get
    End Property
    Public Property NombreCuenta As String
    Public Property NombreCobrador As String

End Class
