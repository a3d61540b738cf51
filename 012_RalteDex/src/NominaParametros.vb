''' <summary>
''' Holds one set of payroll settings as plain read-write properties with no logic of their own:
''' year, period interval, currency, percentages, transport subsidy, monthly hours, rounding and
''' payslip choices, and minimum wage.
''' </summary>
Public Class NominaParametros
    Public Property Año As Integer
    Public Property IntervaloPeriodo As Integer
    Public Property TipoMoneda As String
    Public Property PorcentajeInteresCesantias As Decimal
    Public Property ValorSubsidioTransporte As Decimal
    Public Property PorcentajeSaludEmpleado As Decimal
    Public Property PorcentajePensionEmpleado As Decimal
    Public Property HorasLaboralesMes As Integer
    Public Property RedondearNomina As Integer
    Public Property ModeloDesprendible As Integer
    Public Property ValorSalarioMinimo As Decimal
End Class
