''' <summary>
''' Holds one named payroll deduction and its amount for an employee within a settlement.
''' </summary>
Public Class NominaLibranza
    Public Property Id As Integer
    Public Property Liquidacion() As Integer
    Public Property Empleado() As Int64
    Public Property Descripcion() As String
    Public Property ValorDescuento() As Decimal
End Class
