''' <summary>
''' Holds one leave entry in a payroll settlement, with optional dates, day count, paid value and a
''' Tipo code that the two read-only properties interpret.
''' </summary>
Public Class NominaLicencia
    Public Property Id As Integer
    Public Property Liquidacion() As Integer
    Public Property FechaInicio As Nullable(Of Date)
    Public Property FechaFin As Nullable(Of Date)
    Public Property CantidadDias As Integer
    Public Property ValorPago As Decimal
    Public Property Empleado() As Int64
    Public Property Tipo() As String

    ReadOnly Property TipoNombre() As String
        Get
            ' Codes "1" to "4" map to maternity, paternity, paid and unpaid leave; any other
            ' value, null included, gives "No definida".
            Select Case Tipo
                Case "1"
                    Return "Maternidad"
                Case "2"
                    Return "Paternidad"
                Case "3"
                    Return "Remunerada"
                Case "4"
                    Return "No remunerada"
                Case Else
                    Return "No definida"
            End Select
        End Get
    End Property

    ReadOnly Property EsNoRemunerada() As Boolean
        Get
            ' True only for code "4", the same code named "No remunerada" above.
            If Tipo = "4" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
End Class
