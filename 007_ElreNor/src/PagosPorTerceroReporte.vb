''' <summary>
''' Groups ObligacionConPagosReporte rows under one Identificacion with a count and Decimal totals.
''' No code here keeps those totals matching the Obligaciones list.
''' </summary>
Public Class PagosPorTerceroReporte
    Public Property Identificacion As Integer
    Public Property NombreTercero As String
    Public Property TotalObligaciones As Integer
    Public Property TotalPagadoGeneral As Decimal
    Public Property TotalPendienteGeneral As Decimal
    Public Property TotalValorObligaciones As Decimal
    Public Property Obligaciones As List(Of ObligacionConPagosReporte)
End Class
