' Carries one future budget assignment line, with its origin, budget item snapshot, VigenciaBase
' and VigenciaFutura years and its money amounts, in a shape Newtonsoft.Json reads and writes
' under the names in the attributes. The amounts are kept as supplied and no balance is computed
' in the class. The only derived value is a status text read from the Bloqueada flag.
Imports Newtonsoft.Json

Public Class AsignacionPresupuestalDisponible

    <JsonProperty("NumeroDocumento")>
    Property NumeroDocumento As String
    <JsonProperty("IdAsignacionPresupuestalFutura")>
    Property IdAsignacionPresupuestalFutura As Guid
    <JsonProperty("IdAsignacionPresupuestalFuturaDetalle")>
    Property IdAsignacionPresupuestalFuturaDetalle As Guid
    <JsonProperty("TipoOrigen")>
    Property TipoOrigen As String
    <JsonProperty("NumeroOrigen")>
    Property NumeroOrigen As String
    <JsonProperty("Descripcion")>
    Property Descripcion As String

    <JsonProperty("IdRubroPresupuestoActual")>
    Property IdRubroPresupuestoActual As Guid
    <JsonProperty("CodigoRubroSnapshot")>
    Property CodigoRubroSnapshot As String
    <JsonProperty("NombreRubroSnapshot")>
    Property NombreRubroSnapshot As String
    <JsonProperty("VigenciaBase")>
    Property VigenciaBase As Int16
    <JsonProperty("VigenciaFutura")>
    Property VigenciaFutura As Int16
    <JsonProperty("ValorAsignado")>
    Property ValorAsignado As Decimal
    <JsonProperty("ValorComprometido")>
    Property ValorComprometido As Decimal
    <JsonProperty("ValorLiberadoCompromiso")>
    Property ValorLiberadoCompromiso As Decimal
    ''' <summary>
    ''' Stored as given; nothing here keeps it in step with ValorAsignado, ValorComprometido or
    ''' ValorLiberadoCompromiso.
    ''' </summary>
    <JsonProperty("SaldoAsignadoDisponible")>
    Property SaldoAsignadoDisponible As Decimal
    <JsonProperty("ValorAComprometer")>
    Property ValorAComprometer As Decimal
    <JsonProperty("SaldoQuedaria")>
    Property SaldoQuedaria As Decimal
    <JsonProperty("Bloqueada")>
    Property Bloqueada As Boolean

    ''' <summary>
    ''' Derived from Bloqueada: False, the default on a new instance, gives "Disponible", and True
    ''' gives "Contrato ya Comprometido". Having only a getter, it is written by Newtonsoft.Json but
    ''' skipped when reading.
    ''' </summary>
    Public ReadOnly Property Validacion As String
        Get
            If Not Bloqueada Then
                Return "Disponible"
            Else
                Return "Contrato ya Comprometido"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Has no JsonProperty attribute, yet with default Newtonsoft.Json settings it is still
    ''' serialized under its own name.
    ''' </summary>
    Property Agregar As Boolean

End Class
