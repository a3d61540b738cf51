''' <summary>
''' Query row for a client or one of its establishments. NombreTercero adds an "Estab: n - " prefix
''' only when Establecimiento is above zero, so 2 with "Norte" gives "Estab: 2 - Norte", while zero
''' returns Nombre unchanged. Id joins the identification and establishment, giving "900-2" or
''' "900-0".
''' </summary>
Public Class ClientesEstabConsulta

    Public Property Identificacion As Long

    Public Property Establecimiento As Integer

    Public Property Nombre As String

    Public Property TerceroEstablecimientoNombre As String

    Public Property NombreCliente As String

    Public ReadOnly Property NombreTercero As String
        Get
            If Establecimiento > 0 Then
                Return "Estab: " & Establecimiento & " - " & Nombre
            End If
            Return Nombre
        End Get
    End Property


    Public ReadOnly Property Id As String
        Get
            Return Identificacion.ToString & "-" & Establecimiento.ToString
        End Get
    End Property

End Class
