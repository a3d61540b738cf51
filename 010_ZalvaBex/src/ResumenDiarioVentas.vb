''' <summary>
''' One row of a daily sales summary, keyed by document type and VAT kind and rate, holding a count
''' and money totals.
''' </summary>
Public Class ResumenDiarioVentas
    Public Property Tipodoc As String

    Public Property TipoDEIva As String

    Public Property porceiva AS Decimal
    Public Property cantidad As Integer
    Public Property Descuento As Decimal
    Public Property VrVenta As Decimal
    Public Property VrIva As Decimal
    Public Property VrImp As Decimal
    ''' <summary>
    ''' Stored as assigned, not computed from the other amounts.
    ''' </summary>
    Public Property ValorTotal As Decimal
    Public Property VrNoBase As Decimal

End Class
