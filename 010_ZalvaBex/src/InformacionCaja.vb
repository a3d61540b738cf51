''' <summary>
''' Six settable string properties, with no behavior; even subtotal is held as text, not a number.
''' </summary>
Public Class InformacionCaja
    Public Property plate_number As String
    Public Property location As String
    Public Property cashier As String
    Public Property cash_type As String
    Public Property sales_code As String
    Public Property subtotal As String
End Class
