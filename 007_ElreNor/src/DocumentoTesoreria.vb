' Holds a treasury document: header fields such as office, third party, dates, total value and
' annulment details, plus its list of movements.
Imports Newtonsoft.Json

Public Class DocumentoTesoreria
    Property Id As String
    Property NumDocumento As String
    Property IdOficina As Integer
    Property IdTipoConfigDoc As String
    Property Tercero As Integer
    Property UsuarioCrea As String
    Property FechaDoc As DateTime
    Property ValorTotal As Decimal
    Property Estado As Boolean
    Property SecDocContable As Integer
    Property SecDocPresupuestal As Integer
    Property UsuarioAnula As String
    ''' <summary>
    ''' Like the other DateTime fields here, this is DateTime.MinValue until it is set.
    ''' </summary>
    Property FechaAnula As DateTime
    Property MotivoAnula As String
    Property Observaciones As String
    Property Terminal As String
    Property FechaUlActualizacion As DateTime
    ''' <summary>
    ''' The list starts as Nothing, so a caller must assign it before adding movements.
    ''' </summary>
    Property Movimientos As List(Of MovimientosTesoreria)
    Property NumCuenta As String
    Property FechaVence As DateTime
    Property CentroCosto As Integer
    ''' <summary>
    ''' This is set on its own; nothing here keeps it equal to Movimientos.Count.
    ''' </summary>
    Property TotalMovimientos As Integer
End Class
