''' <summary>
''' Summarises one employee's pay for a period and settlement: base value, days worked and their
''' value, increments, deductions and the amount to pay, plus health, pension and transport figures.
''' It also nests the period, the employee and lists of earned and deducted details. It only holds
''' data and computes nothing.
''' </summary>
Public Class NominaBasicoConsulta
    Public Property PrimerNombre As String
    Public Property PrimerApellido As String
    Public Property Identificacion As Long
    Public Property Periodo As Integer
    Public Property Liquidacion As Integer
    Public Property ValorBase As Decimal
    Public Property DiasLaborados As Decimal
    Public Property ValorDias As Decimal
    Public Property ValorIncrementos As Decimal
    Public Property ValorDeducciones As Decimal
    Public Property ValorPagar As Decimal
    Public Property SaludValor As Decimal
    Public Property SaludPorcentaje As Decimal
    Public Property PensionValor As Decimal
    Public Property PensionPorcentaje As Decimal
    Public Property TransporteValor As Decimal
    Public Property NombreEmpleado As String
    Public Property DatosPeriodo As NominaPeriodo
    Public Property DetalleDevengados As List(Of NominaDevengados)
    Public Property DetalleDeducciones As List(Of NominaDeducciones)
    Public Property DatosEmpleado As NominaEmpleado
End Class
