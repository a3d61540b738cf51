''' <summary>
''' Holds one disability-leave entry in an employee's payroll settlement, with its dates, day count
''' and paid value, and turns the stored Tipo code into a readable name.
''' </summary>
Public Class NominaIncapacidad
    Public Property Id() As Integer
    Public Property Liquidacion() As Integer
    Public Property FechaInicio() As Date
    Public Property FechaFin() As Date
    Public Property Cantidad() As Integer
    Public Property ValorPago() As Decimal
    Public Property Empleado() As Int64

    Public Property Tipo() As String
    'Tipo -> Descripcion
    '------------------------
    '1 -> Comun
    '2 -> Profesional
    '3 -> Laboral

    ReadOnly Property TipoIncapacidadNombre() As String
        Get
            ' The default stays when Tipo is null, blank or any code other than "1", "2" or "3".
            Dim tipoIncapacidad = "No Definido"

            If Not String.IsNullOrWhiteSpace(Tipo) Then
                Select Case Tipo
                    Case "1"
                        tipoIncapacidad = "Común"
                    Case "2"
                        tipoIncapacidad = "Profesional"
                    Case "3"
                        tipoIncapacidad = "Laboral"
                End Select
            End If

            Return tipoIncapacidad
        End Get
    End Property
End Class
