''' <summary>
''' Holds one employee's pre-payroll totals for a period and derives two read-only values from them:
''' a Spanish month-and-year label and the net amount to pay. Neither value is stored, so each read
''' recomputes it from the current Mes, Año and totals.
''' </summary>
Public Class EmpleadoResumenPreNomina
    Public Property Identificacion As Long
    Public Property NombreEmpleado As String
    Public Property PeriodoId As Integer
    Public Property Mes As Integer
    Public Property Año As Integer
    Public Property PeriodoPago As String
    Public Property TotalDevengado As Decimal
    Public Property TotalDeducido As Decimal
    Public Property LiquidacionId As Integer
    Public Property TipoContrato As String
    Public Property Sueldo As Decimal
    Public Property Dias As Decimal

    Public ReadOnly Property PeriodoNombre As String
        Get
            Dim meses = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio",
                         "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
            ' Months outside 1–12, including 0, fall back to the numeric form, e.g. Mes 13 gives
            ' "13/" followed by the year.
            If Mes >= 1 AndAlso Mes <= 12 Then
                Return $"{meses(Mes - 1)} {Año}"
            Else
                Return $"{Mes}/{Año}"
            End If
        End Get
    End Property

    Public ReadOnly Property NetoPagar As Decimal
        Get
            ' For example, 1,500,000 earned minus 200,000 deducted gives 1,300,000; the result
            ' goes negative when deductions exceed earnings.
            Return TotalDevengado - TotalDeducido
        End Get
    End Property
End Class
