''' <summary>
''' Data classes for a payroll period and its bonus and vacation records, which hold values and
''' derive display text from them. NominaPeriodo formats its date range into a title. NominaPrima
''' mirrors Cantidad into a read-only day count. NominaVacacion maps its flag and type code to
''' Spanish labels, and each derived property reads current values on every get.
''' </summary>
Public Class NominaPeriodo
    Public Property Id As Integer
    Public Property Año As Integer
    Public Property Mes As Integer
    Public Property Periodo As Integer
    Public Property FechaDesde As Date
    Public Property FechaHasta As Date
    Public Property DiasCalendario As Integer
    Public Property ListaEmpleados As List(Of NominaEmpleado)

    Public ReadOnly Property NombrePeriodo As String
        Get
            ' Only the day of FechaDesde appears, while FechaHasta adds the month name and year in
            ' the current culture; a start on day 1 and an end on day 15 give "1 - 15" followed by
            ' that month and year.
            Return $"Nomina del Periodo: {FechaDesde.Day} - {FechaHasta.ToString("dd MMMM yyyy")}"
        End Get
    End Property

End Class

Public Class NominaPrima
    Public Property Id As Integer
    Public Property Liquidacion As Integer
    Public Property Cantidad As Integer
    Public Property ValorPago As Decimal
    Public Property ValorPagoNoSalarial As Decimal
    ''' <summary>The days of the bonus, as frmPrimasRegistrar shows them (the same value as Cantidad; not sent).</summary>
    <Newtonsoft.Json.JsonIgnore>
    Public ReadOnly Property CantidadDias As Integer
        Get
            ' With no setter, this value changes only through Cantidad.
            Return Cantidad
        End Get
    End Property
End Class

Public Class NominaVacacion
    Public Property Id As Integer
    Public Property Liquidacion As Integer
    Public Property FechaInicio As DateTime?
    Public Property FechaFin As DateTime?
    Public Property Cantidad As Integer
    Public Property ValorPago As Decimal
    Public Property Compensada As Boolean
    Public Property Tipo As String
    Public Property Empleado As Long

    Public ReadOnly Property ModalidadNombre As String
        Get
            ' A new instance has Compensada False, so it gets the "Disfrutadas" label until the
            ' flag is set.
            If Me.Compensada Then
                Return "Compensadas en dinero"
            Else
                Return "Disfrutadas"
            End If
        End Get
    End Property

    Public ReadOnly Property TipoNombre As String
        Get
            ' Only these four exact codes get a label; any other value, including Nothing, falls
            ' through to an empty string instead of failing.
            Select Case Me.Tipo
                Case "SALEENTRA"
                    Return "Salió y entró"
                Case "SALE"
                    Return "Salió a vacaciones"
                Case "ENTRA"
                    Return "Entró de vacaciones"
                Case "CONTINUA"
                    Return "Continúa en vacaciones"
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property
End Class
