''' <summary>
''' Holds a numbering sequence with a prefix, two counters and the records issued under it.
''' ProximoNumero reads Prefijo and ProximoConsecutivo, and the class does not keep
''' UltimoConsecutivo in step with ProximoConsecutivo.
''' </summary>
Public Class NumeracionDian
    Public Property Prefijo As String
    Public Property UltimoConsecutivo As Integer
    Public Property ProximoConsecutivo As Integer

    Public ReadOnly Property ProximoNumero As String
        Get
            ' The parts are joined with no separator or padding: prefix "AB" with 42 gives "AB42",
            ' and a Nothing prefix gives just "42".
            Return $"{Prefijo}{ProximoConsecutivo}"
        End Get
    End Property

    ''' <summary>
    ''' The list is created with the instance, so Movimientos starts empty rather than Nothing.
    ''' </summary>
    Public Property Movimientos As New List(Of NumeracionDianDetalle)
End Class

Public Class NumeracionDianDetalle
    Public Property Prefijo As String
    Public Property Consecutivo As Integer
    Public Property Numero As String
    Public Property Liquidacion As Integer
    Public Property Empleado As Long
    Public Property NombreEmpleado As String
    Public Property Periodo As String
    Public Property FechaEnvio As Date
    Public Property Tipo As String
    Public Property Estado As String
    Public Property CuneDian As String
    Public Property MensajeRespuesta As String
End Class
