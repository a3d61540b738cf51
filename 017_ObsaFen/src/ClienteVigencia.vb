Imports VelraRo
Imports Newtonsoft.Json

''' <summary>
''' Detalle de documento suficiencia o disponibilidad a comprometer
''' </summary>
Public Class CompromisoPresupuestalDetalle

    Public Property CodigoRubroSnapshot As String
    Public Property VigenciaFutura As Short
    Public Property NumeroDocumento As String
    Public Property NumeroContrato As String
    Public Property NombreContratista As String
    Public Property ValorAComprometer As Decimal
    Public Property SaldoQuedaria As Decimal
    Public Property IdAsignacionPresupuestalFutura As Guid
    Public Property IdAsignacionPresupuestalFuturaDetalle As Guid

End Class
''' <summary>
''' Detalle de documento suficiencia o disponibilidad a comprometer
''' </summary>
Public Class CompromisoPresupuestalFuturoInput

    ''' <summary>
    ''' Each attribute fixes the JSON name to the current property name, so renaming a property here
    ''' does not change the wire format.
    ''' </summary>
    <JsonProperty("TipoDocumento")>
    Public Property TipoDocumento As String

    <JsonProperty("NumeroDocumento")>
    Public Property NumeroDocumento As String

    ''' <summary>
    ''' Nullable dates serialize as null until set.
    ''' </summary>
    <JsonProperty("FechaDocumento")>
    Public Property FechaDocumento As DateTime?

    <JsonProperty("VigenciaBase")>
    Public Property VigenciaBase As Short

    <JsonProperty("Estado")>
    Public Property Estado As String

    <JsonProperty("EstadoCompromiso")>
    Public Property EstadoCompromiso As String

    <JsonProperty("Observacion")>
    Public Property Observacion As String

    <JsonProperty("UsuarioCrea")>
    Public Property UsuarioCrea As String

    <JsonProperty("FechaCrea")>
    Public Property FechaCrea As DateTime?

    <JsonProperty("UsuarioAprueba")>
    Public Property UsuarioAprueba As String

    <JsonProperty("FechaAprueba")>
    Public Property FechaAprueba As DateTime?

    <JsonProperty("IdAsignacionPresupuestalFutura")>
    Public Property IdAsignacionPresupuestalFutura As Guid

    <JsonProperty("TipoOrigenContrato")>
    Public Property TipoOrigenContrato As String

    <JsonProperty("IdContrato")>
    Public Property IdContrato As String

    <JsonProperty("NumeroContrato")>
    Public Property NumeroContrato As String

    <JsonProperty("ObjetoContrato")>
    Public Property ObjetoContrato As String

    <JsonProperty("IdContratista")>
    Public Property IdContratista As Integer

    <JsonProperty("IdentificacionContratista")>
    Public Property IdentificacionContratista As String

    <JsonProperty("NombreContratista")>
    Public Property NombreContratista As String

    ''' <summary>
    ''' Unlike the release request, this list starts as Nothing, so it must be assigned before lines
    ''' are added.
    ''' </summary>
    <JsonProperty("MovimientoPresupuestalFuturo")>
    Public Property MovimientoPresupuestalFuturo As List(Of MovimientoCompromisoPresupuestalFuturo)

End Class

''' <summary>
''' Without JsonProperty attributes, property names are the JSON names. The Boolean filters are sent
''' as False when not set.
''' </summary>
Public Class ConsultarCompromisosAsignacionesRequest
    Public Property IdRubroPresupuestoActual As Guid
    Public Property VigenciaFutura As Short
    Public Property TipoOrigen As String
    Public Property SoloConCompromisos As Boolean
    Public Property SoloSinSaldoDisponible As Boolean
End Class

Public Class ConsultarReservasAsignacionesRequest
    ''' <summary>
    ''' No JsonProperty pins this name, so it goes on the wire exactly as spelled; renaming it
    ''' changes the request contract.
    ''' </summary>
    Public Property IdIdRubroPresupuestoActual As String
    ''' <summary>
    ''' Sent as a JSON string here, whereas other models carry the base year as Short.
    ''' </summary>
    Public Property VigenciaBase As String
    Public Property Estado As String

End Class

Public Class LiberacionCompromisoRequest

    Public Property TipoDocumento As String
    Public Property NumeroDocumento As String
    Public Property VigenciaBase As String
    Public Property Observacion As String
    Public Property IdCompromisoPresupuestalFuturo As String
    ''' <summary>
    ''' Created with the object, so callers can add lines without allocating it first.
    ''' Newtonsoft.Json by default fills this existing list on deserialization rather than replacing
    ''' it.
    ''' </summary>
    Public Property MovimientoPresupuestalFuturo As New List(Of MovimientoPresupuestal)
End Class


''' <summary>
''' One line of a release request; all fields are strings.
''' </summary>
Public Class MovimientoPresupuestal

    Public Property IdCompromisoPresupuestalFuturoDetalle As String
    ''' <summary>
    ''' The amount travels as text, so its number format is whatever the caller puts in; compare the
    ''' Decimal amount in MovimientoCompromisoPresupuestalFuturo.
    ''' </summary>
    Public Property ValorMovimiento As String
    Public Property Observacion As String

End Class

Public Class LiberacionObservacion

    Public Property IdDocumentoOriginal As String


    Public Property UsuarioCrea As String

End Class


Public Class MovimientoCompromisoPresupuestalFuturo

    ''' <summary>
    ''' Non-nullable, so a missing value deserializes to the type default instead of failing.
    ''' </summary>
    <JsonProperty("IdAsignacionPresupuestalFuturaDetalle")>
    Public Property IdAsignacionPresupuestalFuturaDetalle As Guid

    ''' <summary>
    ''' Nullable, so these may be omitted and go out as null.
    ''' </summary>
    <JsonProperty("IdRubroPresupuestoActual")>
    Public Property IdRubroPresupuestoActual As Guid?

    <JsonProperty("VigenciaFutura")>
    Public Property VigenciaFutura As Short?

    <JsonProperty("ValorMovimiento")>
    Public Property ValorMovimiento As Decimal

    <JsonProperty("Observacion")>
    Public Property Observacion As String

End Class

Public Class ReservaPresupuestalFutura

    'Identificador único de la reserva presupuestal futura
    Public Property IdReservaPresupuestalFutura As Guid

    'Identificador del documento de presupuesto futuro origen
    Public Property IdDocumentoPresupuestoFuturo As Guid

    'Vigencia base desde la cual se ejecuta el presupuesto
    Public Property VigenciaBase As Short

    Public Property Descripcion As String

    'Valor total reservado en la reserva
    Public Property ValorTotalReservado As Decimal

    'Estado administrativo de la reserva
    Public Property Estado As String

    'Usuario que crea la reserva
    Public Property UsuarioCrea As String

    'Fecha y hora de creación de la reserva
    Public Property FechaCrea As Date

End Class


Public Class ReservaPresupuestalFuturaDetalle


    'Identificador único del detalle de la reserva presupuestal futura
    Public Property IdReservaPresupuestalFuturaDetalle As Guid

    'Identificador de la reserva presupuestal futura a la que pertenece
    Public Property IdReservaPresupuestalFutura As Guid

    'Identificador interno del rubro de presupuesto de la vigencia actual
    Public Property IdRubroPresupuestoActual As Guid

    'Código del rubro presupuestal tomado como snapshot
    Public Property CodigoRubroSnapshot As String

    'Nombre del rubro presupuestal tomado como snapshot
    Public Property NombreRubroSnapshot As String

    'Vigencia de origen desde la cual se reserva el presupuesto
    Public Property VigenciaBase As Short

    'Vigencia futura hacia la cual se realiza la reserva
    Public Property VigenciaFutura As Short

    'Valor total reservado en la vigencia futura
    Public Property ValorReservado As Decimal

    'Valor asignado dentro de la reserva
    Public Property ValorAsignado As Decimal

    'Valor liberado sobre la reserva
    Public Property ValorLiberado As Decimal

    'Saldo disponible del detalle de la reserva
    Public Property SaldoDisponible As Decimal

    'Estado administrativo del detalle
    Public Property Estado As String

End Class
