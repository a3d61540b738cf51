Imports VelraRo
Imports Newtonsoft.Json

''' <summary>
''' Client of the future-year budget service (/Vigencia/GetVigencia.asmx reads,
''' /Vigencia/SetVigencia.asmx writes): reservations, allocations, commitments, their releases and
''' the balances per rubro and future year. Lists are never Nothing and are filled only when
''' Resultado is OK; writes return the ApiResponse alone.
''' </summary>
Public Class ApiVigencia

#Region "RESERVAS"
    ''' <summary>
    ''' Rubros with their balances; ConReservas brings those holding reservations to allocate,
    ''' otherwise those with approved budget to reserve. CodCtaPto Nothing brings every rubro.
    ''' </summary>
    Public Shared Function GetRubrosConSaldoParaAsignar(ConReservas As Boolean, CodCtaPto As String) As (ApiResponse, List(Of RubroSaldoAsignacion))
        ' The anonymous type takes its member names from the parameters, so the body carries
        ' ConReservas and CodCtaPto. Renaming either parameter renames the member that is sent.
        Dim Req = New With {ConReservas, CodCtaPto}
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetRubrosConSaldoParaAsignar", Req)
        Dim Lista As New List(Of RubroSaldoAsignacion)
        ' The payload is parsed only on OK. On any other result, the empty list created above is
        ' returned, so a caller that gets zero rubros must read Response to tell "none found" from
        ' a failed call.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of RubroSaldoAsignacion))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GetSaldosRubroPresupuestoInicial(CodCtaPto As String) As (ApiResponse, SaldoRubroPresupuestal)
        Dim Req = New With {CodCtaPto}
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetSaldosRubroPresupuestoInicial", Req)
        ' A single balance starts as a new default object rather than Nothing. On a failed call
        ' the caller gets zeros and empty fields, not a null, and must check Response before
        ' trusting them.
        Dim Saldo As New SaldoRubroPresupuestal
        If Response.Resultado = ApiEstado.OK Then Saldo = JsonConvert.DeserializeObject(Of SaldoRubroPresupuestal)(Response.ObjetoRes.ToString)
        Return (Response, Saldo)
    End Function
    Public Shared Function SetReservaPresupuestal(Documento As DocumentoPresupuestoFuturo) As ApiResponse
        ' The document is posted as the body itself, not wrapped. SetAsignacionPresupuestalFutura
        ' sends the same DocumentoPresupuestoFuturo type, and only the endpoint decides whether it
        ' is stored as a reservation or an allocation.
        Return Api.ApiPOST("/Vigencia/SetVigencia.asmx/SetReservaPresupuestal", Documento)
    End Function
#End Region

#Region "ASIGNACIONES"
    Public Shared Function GetReservasDisponiblesAsignar(IdRubroPresupuestoActual As String) As (ApiResponse, List(Of SaldoPresupuestalFuturo))
        ' Here the rubro id goes as a String. GetAñosVigenciasFuturasRubro and the balance queries
        ' take a Guid under the same member name IdRubroPresupuestoActual.
        Dim Req = New With {IdRubroPresupuestoActual}
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetReservasDisponiblesAsignar", Req)
        Dim Lista As New List(Of SaldoPresupuestalFuturo)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of SaldoPresupuestalFuturo))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GetAñosVigenciasFuturasRubro(IdRubroPresupuestoActual As Guid) As (ApiResponse, List(Of AñoVigenciaFutura))
        Dim Req = New With {IdRubroPresupuestoActual}
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetAñosVigenciasFuturasRubro", Req)
        Dim Lista As New List(Of AñoVigenciaFutura)
        ' On OK the server's year rows replace the empty list. Otherwise callers filling a year
        ' picker get no entries.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of AñoVigenciaFutura))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function SetAsignacionPresupuestalFutura(Documento As DocumentoPresupuestoFuturo) As ApiResponse
        ' Same body shape as SetReservaPresupuestal. Swapping the two calls would file the
        ' document under the wrong stage.
        Return Api.ApiPOST("/Vigencia/SetVigencia.asmx/SetAsignacionPresupuestalFutura", Documento)
    End Function
#End Region

#Region "COMPROMISOS"
    Public Shared Function GetTraerAsignacionesDisponibles(IdRubroPresupuestoActual As String) As (ApiResponse, List(Of AsignacionPresupuestalDisponible))
        Dim Req = New With {IdRubroPresupuestoActual}
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetTraerAsignacionesDisponibles", Req)
        Dim Lista As New List(Of AsignacionPresupuestalDisponible)
        ' The allocations listed here are the ones a commitment can be taken against. The chosen
        ' ones then go to SetCompromisoPresupuestal as CompromisoPresupuestalFuturoInput items.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of AsignacionPresupuestalDisponible))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' The commitments go wrapped as ListaCompromisos, not as a bare array.
    ''' </summary>
    Public Shared Function SetCompromisoPresupuestal(ListaCompromisos As List(Of CompromisoPresupuestalFuturoInput)) As ApiResponse
        Dim Req = New With {ListaCompromisos}
        ' An empty list is still sent as a ListaCompromisos member holding an empty array. The
        ' method itself does not stop it.
        Return Api.ApiPOST("/Vigencia/SetVigencia.asmx/SetCompromisoPresupuestal", Req)
    End Function
#End Region

#Region "LIBERACIONES"
    Public Shared Function GetAsignacionesConCompromisos(Request As ConsultarCompromisosAsignacionesRequest) As (ApiResponse, List(Of AsignacionConCompromisosResponse))
        ' The request object is posted unchanged, so its own public properties form the body. This
        ' differs from the other queries here, which build an anonymous object from loose
        ' parameters.
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetAsignacionesConCompromisos", Request)
        Dim Lista As New List(Of AsignacionConCompromisosResponse)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of AsignacionConCompromisosResponse))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function SetLiberarCompromiso(Request As LiberacionCompromisoRequest) As ApiResponse
        ' Writes return only the ApiResponse. A caller that needs the updated balances must query
        ' again, for example with GetAsignacionesConCompromisos.
        Return Api.ApiPOST("/Vigencia/SetVigencia.asmx/SetLiberarCompromiso", Request)
    End Function
    Public Shared Function GetConsultarReservasParaLiberacion(Request As ConsultarReservasAsignacionesRequest) As (ApiResponse, List(Of ReservaParaLiberacionItem))
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetConsultarReservasParaLiberacion", Request)
        Dim Lista As New List(Of ReservaParaLiberacionItem)
        ' Like the other list queries, a failed call leaves the empty list, not Nothing.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ReservaParaLiberacionItem))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function SetLiberarReservaPresupuestalFutura(Liberacion As LiberacionObservacion) As ApiResponse
        ' This call and LiberarAsignacion take the same LiberacionObservacion. Only the endpoint
        ' decides whether a reservation or an allocation is released.
        Return Api.ApiPOST("/Vigencia/SetVigencia.asmx/SetLiberarReservaPresupuestalFutura", Liberacion)
    End Function
    Public Shared Function LiberarAsignacion(Liberacion As LiberacionObservacion) As ApiResponse
        ' Posts the release object as it stands, with no wrapping. The result carries no payload
        ' the method reads.
        Return Api.ApiPOST("/Vigencia/SetVigencia.asmx/LiberarAsignacion", Liberacion)
    End Function
#End Region

#Region "SALDOS"
    ''' <summary>
    ''' Balances of the rubro per future year from VigenciaBase on.
    ''' </summary>
    Public Shared Function GetSaldosVigenciaFuturas(IdRubroPresupuestoActual As Guid, VigenciaBase As Integer, CantHoy As Integer, Disponibilidad As Integer) As (ApiResponse, List(Of SaldoPresupuestalFuturo))
        ' The four values are sent as given. No check is made here, so a zero or negative CantHoy
        ' or Disponibilidad reaches the service unchanged.
        Dim Req = New With {IdRubroPresupuestoActual, VigenciaBase, CantHoy, Disponibilidad}
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetSaldosVigenciaFuturas", Req)
        Dim Lista As New List(Of SaldoPresupuestalFuturo)
        ' Rows come back as SaldoPresupuestalFuturo, the same type GetReservasDisponiblesAsignar
        ' and GetVigenciasFuturasRubro return. One grid type can show all three.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of SaldoPresupuestalFuturo))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GetVigenciasFuturasRubro(IdRubroPresupuestoActual As Guid) As (ApiResponse, List(Of SaldoPresupuestalFuturo))
        ' Only the rubro Guid is sent. Unlike GetSaldosVigenciaFuturas, there is no base year,
        ' count or availability to narrow the rows.
        Dim Req = New With {IdRubroPresupuestoActual}
        Dim Response As ApiResponse = Api.ApiPOST("/Vigencia/GetVigencia.asmx/GetVigenciasFuturasRubro", Req)
        Dim Lista As New List(Of SaldoPresupuestalFuturo)
        ' The parsed list replaces the empty one only on OK. Any other result returns no rows
        ' alongside the failing Response.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of SaldoPresupuestalFuturo))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
#End Region

End Class
