''' <summary>
''' A display format offered in frmExogenaColumna: Codigo is its kind (Fecha, Moneda, Numero,
''' Porcentaje) and Nombre the .NET format string shown and applied.
''' </summary>
Public Class FormatosColumna
    Public Property Codigo As String
    Public Property Nombre As String
End Class
