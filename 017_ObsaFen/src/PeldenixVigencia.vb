Imports Newtonsoft.Json
Imports VelraRo

''' <summary>
''' One future-year allocation for a budget item, together with the commitments charged against
''' it. The saldo fields are carried as received and are not recomputed here: nothing ties
''' SaldoDisponible to SaldoInicialAsignado minus ComprometidoActivo, nor CantidadCompromisos to
''' the size of Compromisos. Unlike the list properties in the other classes, Compromisos has no
''' initializer, so it stays Nothing until it is assigned or deserialized. Callers must check it
''' before iterating or adding.
''' </summary>
Public Class AsignacionConCompromisosResponse
    ''' <summary>
    ''' Obtiene informacion de compromisos
    ''' </summary>
    Public Property DocumentoAsignacion As String
    ''' <summary>
    ''' Obtiene o establece lo que se almacena IdAsignacionPresupuestalFutura por rubro
    ''' </summary>
    ''' <returns>Guid</returns>
    Public Property IdAsignacionPresupuestalFutura As Guid
    ''' <summary>
    ''' Obtiene o establece IdAsignacionPresupuestalFuturaDetalle
    ''' </summary>
    Public Property IdAsignacionPresupuestalFuturaDetalle As Guid
    ''' <summary>
    ''' Obtiene o establece CodigoRubroSnapshot
    ''' </summary>
    Public Property CodigoRubroSnapshot As String
    ''' <summary>
    ''' Obtiene o establece NombreRubroSnapshot
    ''' </summary>
    Public Property NombreRubroSnapshot As String
    ''' <summary>
    ''' Obtiene o establere Vigencia Futura
    ''' </summary>
    Public Property VigenciaFutura As Short
    ''' <summary>
    ''' Obtiene o establece SaldoInicialAsignado
    ''' </summary>
    Public Property SaldoInicialAsignado As Decimal
    ''' <summary>
    ''' Obtiene o eStablece ComprometidoActivo
    ''' </summary>
    Public Property ComprometidoActivo As Decimal
    ''' <summary>
    ''' Obtiene o establece SaldoDisponible
    ''' </summary>
    Public Property SaldoDisponible As Decimal
    ''' <summary>
    ''' Obtiene o establece CantidadCompromisos 
    ''' </summary>
    Public Property CantidadCompromisos As Integer
    ''' <summary>
    ''' Obtiene o establere Estado de compromiso
    ''' </summary>
    Public Property Estado As String
    ''' <summary>
    ''' Obtiene o establece Compromiso
    ''' </summary>
    ''' <returns>Listado de Compromisos</returns>
    Public Property Compromisos As List(Of CompromisoAsignacion)

End Class


''' <summary>
''' Obtiene o establece listado de compromisos ya sea consultando el compromiso por Asignacion
''' </summary>
Public Class CompromisoAsignacion
    ''' <summary>
    ''' Obtiene o establece el ID del Compromiso
    ''' </summary>
    ''' <returns>Guid del Compromiso</returns>
    Public Property IdCompromisoPresupuestalFuturo As Guid
    ''' <summary>
    ''' Obtiene o establece el Detalle Compromiso del compromiso segun el Id
    ''' </summary>
    ''' <returns>Guid del detalle del compromiso</returns>
    Public Property IdCompromisoPresupuestalFuturoDetalle As Guid
    ''' <summary>
    ''' Obtiene o establece el compromiso 
    ''' </summary>
    ''' <returns>CMP0000000</returns>
    Public Property Compromiso As String
    ''' <summary>
    ''' Obtiene o establece contrato interadminisrativo
    ''' </summary>
    ''' <returns>Cadena de caracteres de un contrato off : CNS-XXXX</returns>
    Public Property Contrato As String
    ''' <summary>
    ''' Obtiene o establece el nombre de Tercero
    ''' </summary>
    Public Property Tercero As String
    ''' <summary>
    ''' Obtiene o establece el Documento de Tercero
    ''' </summary>
    Public Property DocumentoTercero As String
    ''' <summary>
    ''' Obtiene o establece la VigenciaBase
    ''' </summary>
    Public Property VigenciaBase As Short
    ''' <summary>
    ''' Obtiene o establece la VigenciaFutura del compromiso
    ''' </summary>
    Public Property Vigencia As Short
    ''' <summary>
    ''' Obtiene o establece el Valor Comprometido del compromiso
    ''' </summary>
    Public Property ValorComprometido As Decimal
    ''' <summary>
    ''' Obtiene o establece el liberado del compromiso
    ''' </summary>
    Public Property Liberado As Decimal
    ''' <summary>
    ''' Otniene o eestablece el SaldoCompromise
    ''' </summary>
    Public Property SaldoCompromiso As Decimal
    ''' <summary>
    ''' Obtiene o establece el Estado del Compromiso
    ''' </summary>
    Public Property Estado As String

    ''' <summary>
    ''' Establece si el compromiso se puede anular segun el estado que se encuentra
    ''' </summary>
    Public ReadOnly Property Anular As Boolean
        Get
            ' Any state other than exactly "LIBERADO" makes the commitment cancellable,
            ' including an empty or unset Estado, since Nothing compared with "LIBERADO" is
            ' unequal. Under the default Option Compare Binary the test is case-sensitive, so
            ' "Liberado" or "liberado" still counts as cancellable. The flag ignores the
            ' amounts: a commitment whose SaldoCompromiso is already zero is still cancellable
            ' unless its state says so. Being read-only, it is recomputed on every read and
            ' follows any later change to Estado. Json.NET includes it in serialized output
            ' but never reads it back.
            Return Estado <> "LIBERADO"
        End Get
    End Property


End Class

''' <summary>
''' Clase que representa una reserva presupuestal futura con información completa
''' de asignaciones y sus detalles, para efectos de liberación presupuestal
''' </summary>
Public Class ReservaParaLiberacionItem
    ''' <summary>
    ''' Obtiene o establece el identificador único de la reserva presupuestal futura
    ''' </summary>
    Public Property IdReservaPresupuestalFutura As Guid

    ''' <summary>
    ''' Obtiene o establece el identificador del documento de la reserva
    ''' </summary>
    Public Property IdDocumentoReservaPresupuestal As Guid

    ''' <summary>
    ''' Obtiene o establece el número del documento
    ''' </summary>
    Public Property NumeroDocumento As String

    ''' <summary>
    ''' Obtiene o establece el identificador del rubro presupuestal actual
    ''' </summary>
    Public Property IdRubroPresupuestoActual As Guid

    ''' <summary>
    ''' Obtiene o establece el código del rubro (snapshot al momento de la reserva)
    ''' </summary>
    Public Property CodigoRubroSnapshot As String

    ''' <summary>
    ''' Obtiene o establece el nombre del rubro (snapshot al momento de la reserva)
    ''' </summary>
    Public Property NombreRubroSnapshot As String

    ''' <summary>
    ''' Obtiene o establece la vigencia base de la reserva (vigencia presente)
    ''' </summary>
    Public Property VigenciaBase As Short

    ''' <summary>
    ''' Obtiene o establece la lista de vigencias futuras disponibles para esta reserva
    ''' </summary>
    Public Property VigenciasFuturas As String

    ''' <summary>
    ''' Obtiene o establece el valor total reservado para esta reserva
    ''' </summary>
    Public Property ValorReservado As Decimal

    ''' <summary>
    ''' Obtiene o establece el valor total asignado (suma de todas las asignaciones activas)
    ''' </summary>
    Public Property ValorAsignado As Decimal

    ''' <summary>
    ''' Obtiene o establece el valor ya liberado de la reserva (liberaciones a través de asignaciones)
    ''' </summary>
    Public Property ValorLiberadoReserva As Decimal

    ''' <summary>
    ''' Obtiene o establece el valor ya liberado de las asignaciones
    ''' </summary>
    Public Property ValorLiberadoAsignacion As Decimal

    ''' <summary>
    ''' Obtiene o establece el saldo asignado activo (asignado - ya liberado)
    ''' </summary>
    Public Property SaldoAsignadoActivo As Decimal

    ''' <summary>
    ''' Obtiene o establece el saldo disponible para liberación en la reserva
    ''' (reservado - liberado_reserva - asignaciones_liberadas)
    ''' </summary>
    Public Property SaldoDisponible As Decimal

    ''' <summary>
    ''' Obtiene o establece la cantidad de asignaciones activas (no liberadas) asociadas
    ''' </summary>
    Public Property AsignacionesActivas As Integer

    ''' <summary>
    ''' Obtiene o establece el estado actual de la reserva
    ''' </summary>
    Public Property Estado As String

    ''' <summary>
    ''' Obtiene o establece el detalle de las asignaciones asociadas
    ''' </summary>
    Public Property Asignaciones As New List(Of AsignacionParaLiberacionItem)

    ''' <summary>
    ''' Determina si la reserva debe ser anulada (sin asignaciones activas)
    ''' </summary>
    Public ReadOnly Property Anular As Boolean
        Get
            ' The flag reads only the AsignacionesActivas count and never looks at the
            ' Asignaciones list, so the two are filled separately and can disagree. A reserve
            ' whose list still holds items but whose count is zero is flagged for
            ' cancellation. Zero or any negative count counts as having no active allocations.
            ' Integer defaults to 0, so a freshly built instance, or one deserialized without
            ' that field, reads as cancellable until the count is set. Unlike
            ' AsignacionParaLiberacionItem and AsignacionDetalleParaLiberacionItem, where
            ' Anular is a plain settable property, this value is always derived and cannot be
            ' assigned. Json.NET writes it on serialization and skips it on deserialization
            ' because it has no setter.
            Return AsignacionesActivas <= 0
        End Get
    End Property
End Class

''' <summary>
''' Clase que representa una asignación presupuestal futura dentro de una reserva
''' </summary>
Public Class AsignacionParaLiberacionItem
    ''' <summary>
    ''' Obtiene o establece el identificador de la asignación
    ''' </summary>
    Public Property IdAsignacionPresupuestalFutura As String

    ''' <summary>
    ''' Obtiene o establece el identificador del documento de la asignación
    ''' </summary>
    Public Property IdDocumentoPresupuestoFuturo As String

    ''' <summary>
    ''' Obtiene o establece el número del documento de asignación
    ''' </summary>
    Public Property NumeroDocumento As String

    ''' <summary>
    ''' Obtiene o establece el tipo de origen del documento (ej: "Asignación Vigencias Futuras")
    ''' </summary>
    Public Property TipoOrigen As String

    ''' <summary>
    ''' Obtiene o establece el número del documento origen
    ''' </summary>
    Public Property NumeroOrigen As String

    ''' <summary>
    ''' Obtiene o establece la descripción de la asignación
    ''' </summary>
    Public Property Descripcion As String

    ''' <summary>
    ''' Obtiene o establece el estado de la asignación
    ''' </summary>
    Public Property Estado As String

    ''' <summary>
    ''' Obtiene o establece el valor total asignado en esta asignación
    ''' </summary>
    Public Property ValorTotalAsignado As Decimal

    ''' <summary>
    ''' Obtiene o establece si esta asignación debe ser anulada
    ''' </summary>
    Public Property Anular As Boolean

    ''' <summary>
    ''' Obtiene o establece el listado de detalles de esta asignación
    ''' </summary>
    Public Property Detalles As New List(Of AsignacionDetalleParaLiberacionItem)
End Class

''' <summary>
''' Clase que representa el detalle de una asignación presupuestal futura
''' </summary>
Public Class AsignacionDetalleParaLiberacionItem
    ''' <summary>
    ''' Obtiene o establece el identificador del detalle de asignación
    ''' </summary>
    Public Property IdAsignacionPresupuestalFuturaDetalle As String

    ''' <summary>
    ''' Obtiene o establece el identificador de la asignación padre
    ''' </summary>
    Public Property IdAsignacionPresupuestalFutura As String

    ''' <summary>
    ''' Obtiene o establece el identificador de la reserva presupuestal futura origen
    ''' </summary>
    Public Property IdReservaPresupuestalFuturaDetalle As String

    ''' <summary>
    ''' Obtiene o establece el identificador del rubro presupuestal
    ''' </summary>
    Public Property IdRubroPresupuestoActual As Guid

    ''' <summary>
    ''' Obtiene o establece la vigencia base del rubro (vigencia presente)
    ''' </summary>
    Public Property VigenciaBase As Short

    ''' <summary>
    ''' Obtiene o establece la vigencia futura a la que se proyecta la asignación
    ''' </summary>
    Public Property VigenciaFutura As Short

    ''' <summary>
    ''' Obtiene o establece el valor originalmente asignado
    ''' </summary>
    Public Property ValorAsignado As Decimal

    ''' <summary>
    ''' Obtiene o establece el valor ya liberado de esta asignación
    ''' </summary>
    Public Property ValorLiberadoAsignacion As Decimal

    ''' <summary>
    ''' Obtiene o establece el saldo restante de la asignación (asignado - liberado)
    ''' </summary>
    Public Property SaldoAsignacion As Decimal

    ''' <summary>
    ''' Obtiene o establece el estado del detalle de asignación
    ''' </summary>
    Public Property Estado As String

    ''' <summary>
    ''' Obtiene o establece si este detalle de asignación debe ser anulado
    ''' </summary>
    Public Property Anular As Boolean
End Class

''' <summary>
''' Clase que representa el saldo de un rubro-vigencia futura
''' </summary>
Public Class SaldoPresupuestalFuturo
    ''' <summary>
    ''' Identificador único del saldo
    ''' </summary>
    Public Property IdSaldoPresupuestalFuturo As Guid

    ''' <summary>
    ''' Identificador del rubro presupuestal actual
    ''' </summary>
    Public Property IdRubroPresupuestoActual As Guid

    ''' <summary>
    ''' Código del rubro (snapshot al momento de la operación)
    ''' </summary>
    Public Property CodigoRubroSnapshot As String

    ''' <summary>
    ''' Nombre del rubro (snapshot al momento de la operación)
    ''' </summary>
    Public Property NombreRubroSnapshot As String

    ''' <summary>
    ''' Vigencia base del saldo
    ''' </summary>
    Public Property VigenciaBase As Short

    ''' <summary>
    ''' Vigencia futura saldo
    ''' </summary>
    Public Property VigenciaFutura As Short

    ''' <summary>
    ''' Valor total reservado en esta vigencia
    ''' </summary>
    Public Property ValorReservado As Decimal

    ''' <summary>
    ''' Valor asignado disponible en esta vigencia
    ''' </summary>
    Public Property ValorAsignado As Decimal

    ''' <summary>
    ''' Valor ya liberado de esta vigencia
    ''' </summary>
    Public Property ValorLiberado As Decimal

    ''' <summary>
    ''' Saldo disponible total para la asignación (reservado + asignado - liberado)
    ''' </summary>
    Public Property SaldoDisponible As Decimal

    ''' <summary>
    ''' Fecha del último movimiento de este saldo
    ''' </summary>
    Public Property FechaUltimoMovimiento As Date
    ''' <summary>
    ''' Obtiene o establece el numero del documento
    ''' </summary>
    Public Property NumeroDocumento As String

    ''' <summary>
    ''' Auxiliar para asignación: valor máximo a asignar en el detalle actual
    ''' (No se persiste en BD, se usa para cálculos temporales)
    ''' </summary>
    Public Property ValorAsignar As Decimal

    ''' <summary>
    ''' Detalles del saldo presupuestal futuro
    ''' </summary>
    Public Property Detalles As New List(Of SaldoPresupuestalFuturo)
End Class

''' <summary>
''' The year is held as Int32 here, while the other models in this file use Short for
''' VigenciaBase, VigenciaFutura and Vigencia. Copying it into those properties needs a
''' narrowing conversion, which throws OverflowException for any value above 32767 or below
''' -32768.
''' </summary>
Public Class AñoVigenciaFutura
    ''' <summary>
    ''' Obtiene o establece la vigencia para productividad limitada segun los ultimos 3 años con menos 1
    ''' </summary>
    Public Property Vigencia As Int32
End Class
