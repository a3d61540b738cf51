Imports Newtonsoft.Json.Linq
Imports ObsaFen
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of the future-year budget part, through the ERP API stand-in.
''' </summary>
Public Class ApiVigenciaTests
    ''' <summary>
    ''' One server is shared by every test in the class; each test sets the reply for a route first,
    ''' then reads back the last request sent to that route.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    ''' <summary>
    ''' Query routes; writes go under the Set_ prefix below.
    ''' </summary>
    Private Const Get_ = "/Vigencia/GetVigencia.asmx/"
    Private Const Set_ = "/Vigencia/SetVigencia.asmx/"
    ''' <summary>
    ''' An error reply with Resultado 1 and the single detail "fallo"; the tests expect it mapped to
    ''' ApiEstado.ERROR, DetalleTexto "fallo" and an empty list.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"
    ''' <summary>
    ''' A fixed Guid lets a test compare what was sent with what it passed.
    ''' </summary>
    Private Shared ReadOnly Rubro As Guid = Guid.Parse("6f1c2a4e-0000-4000-8000-000000000001")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the API is pointed at the server's URL before
    ''' every test.
    ''' </summary>
    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    ''' <summary>
    ''' Parses the JSON body of the last request to a route, so tests check field names and values
    ''' exactly as serialized.
    ''' </summary>
    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub ReservaPresupuestal()
        Srv.FijarRespuestaOk(Get_ & "GetRubrosConSaldoParaAsignar", {New With {.Id = Rubro.ToString, .CodCtaPto = "2.1.1", .SaldoDisponibleParaReservar = 800D}})
        ' The Boolean argument False is what the test later finds sent as ConReservas.
        Assert.Equal(800D, ApiVigencia.GetRubrosConSaldoParaAsignar(False, Nothing).Item2.Single.SaldoDisponibleParaReservar)
        Assert.False(CBool(Cuerpo(Get_ & "GetRubrosConSaldoParaAsignar")("ConReservas")))
        Srv.FijarRespuestaOk(Get_ & "GetSaldosRubroPresupuestoInicial", New With {.CuentaPresupuesto = "2.1.1", .PresupuestoAprobado = 5000D})
        Assert.Equal(5000D, ApiVigencia.GetSaldosRubroPresupuestoInicial("2.1.1").Item2.PresupuestoAprobado)
        Srv.FijarRespuestaOk(Set_ & "SetReservaPresupuestal", Nothing)
        ' Enum values go out as upper-case names: Aprobado becomes "APROBADO" and
        ' Reserva_Presupuestal becomes "RESERVA_PRESUPUESTAL".
        Dim doc As New DocumentoPresupuestoFuturo With {.EstadoDocumentoEnum = EstadoDocumento.Aprobado, .TipoDocumentoEnum = TipoDocumentoPresupuestoFuturo.Reserva_Presupuestal}
        doc.MovimientoPresupuestalFuturo.Add(New MovimientoPresupuestalFuturo With {.IdRubroPresupuestoActual = Rubro, .VigenciaFutura = 2026, .ValorMovimiento = 300D})
        Assert.Equal(ApiEstado.OK, ApiVigencia.SetReservaPresupuestal(doc).Resultado)
        Dim c = Cuerpo(Set_ & "SetReservaPresupuestal")
        Assert.Equal("APROBADO", CStr(c("Estado")))
        Assert.Equal("RESERVA_PRESUPUESTAL", CStr(c("TipoDocumento")))
        ' The movement list is serialized in place under MovimientoPresupuestalFuturo, keeping
        ' ValorMovimiento at 300.
        Assert.Equal(300D, CDec(c("MovimientoPresupuestalFuturo")(0)("ValorMovimiento")))
        ' The same document is sent again after the reply is switched to the failure, and the
        ' detail text comes back.
        Srv.FijarRespuesta(Set_ & "SetReservaPresupuestal", Fallo)
        Assert.Equal("fallo", ApiVigencia.SetReservaPresupuestal(doc).DetalleTexto)
    End Sub

    <Fact>
    Public Sub AsignacionDesdeReservas()
        Srv.FijarRespuestaOk(Get_ & "GetReservasDisponiblesAsignar", {New With {.VigenciaFutura = 2026, .SaldoDisponible = 700D, .Detalles = {New With {.NumeroDocumento = "R-3"}}}})
        ' The string form of the Guid is the one argument, and the nested Detalles list is parsed
        ' as well.
        Dim s = ApiVigencia.GetReservasDisponiblesAsignar(Rubro.ToString).Item2.Single
        Assert.Equal("R-3", s.Detalles.Single.NumeroDocumento)
        Assert.Equal(Rubro.ToString, CStr(Cuerpo(Get_ & "GetReservasDisponiblesAsignar")("IdRubroPresupuestoActual")))
        Srv.FijarRespuestaOk(Get_ & "GetAñosVigenciasFuturasRubro", {New With {.Vigencia = 2026}, New With {.Vigencia = 2027}})
        ' Years come back in the order the server sent them.
        Assert.Equal({2026, 2027}, ApiVigencia.GetAñosVigenciasFuturasRubro(Rubro).Item2.Select(Function(a) a.Vigencia))
        ' The Guid overload still sends the id as a string that parses back to the same Guid.
        Assert.Equal(Rubro, Guid.Parse(CStr(Cuerpo(Get_ & "GetAñosVigenciasFuturasRubro")("IdRubroPresupuestoActual"))))
        Srv.FijarRespuesta(Set_ & "SetAsignacionPresupuestalFutura", Fallo)
        ' Even when the reply is an error, the request body with NumeroOrigen was sent.
        Assert.Equal(ApiEstado.ERROR, ApiVigencia.SetAsignacionPresupuestalFutura(New DocumentoPresupuestoFuturo With {.NumeroOrigen = "R-3"}).Resultado)
        Assert.Equal("R-3", CStr(Cuerpo(Set_ & "SetAsignacionPresupuestalFutura")("NumeroOrigen")))
    End Sub

    <Fact>
    Public Sub CompromisosSobreAsignaciones()
        Srv.FijarRespuestaOk(Get_ & "GetTraerAsignacionesDisponibles", {New With {.NumeroDocumento = "A-1", .Bloqueada = True}})
        Dim r = ApiVigencia.GetTraerAsignacionesDisponibles(Rubro.ToString)
        ' A blocked assignment still comes back with Estado "OK" and gains the Validacion text
        ' "Contrato ya Comprometido".
        Assert.Equal("OK", r.Item1.Estado)
        Assert.Equal("Contrato ya Comprometido", r.Item2.Single.Validacion)
        Srv.FijarRespuestaOk(Set_ & "SetCompromisoPresupuestal", Nothing)
        Dim comp As New CompromisoPresupuestalFuturoInput With {.NumeroContrato = "C-9", .MovimientoPresupuestalFuturo = New List(Of MovimientoCompromisoPresupuestalFuturo) From {New MovimientoCompromisoPresupuestalFuturo With {.ValorMovimiento = 120D}}}
        ' The list of commitments is sent wrapped under ListaCompromisos.
        ApiVigencia.SetCompromisoPresupuestal(New List(Of CompromisoPresupuestalFuturoInput) From {comp})
        Dim c = Cuerpo(Set_ & "SetCompromisoPresupuestal")("ListaCompromisos")(0)
        Assert.Equal("C-9", CStr(c("NumeroContrato")))
        Assert.Equal(120D, CDec(c("MovimientoPresupuestalFuturo")(0)("ValorMovimiento")))
        Srv.FijarRespuesta(Get_ & "GetTraerAsignacionesDisponibles", Fallo)
        ' On the failure reply the list part is empty, not Nothing.
        Assert.Empty(ApiVigencia.GetTraerAsignacionesDisponibles(Rubro.ToString).Item2)
    End Sub

    <Fact>
    Public Sub LiberacionDeCompromisos()
        Srv.FijarRespuestaOk(Get_ & "GetAsignacionesConCompromisos", {New With {.DocumentoAsignacion = "A-1", .Compromisos = {New With {.Compromiso = "C-1", .Estado = "LIBERADO"}, New With {.Compromiso = "C-2", .Estado = "ACTIVO"}}}})
        Dim a = ApiVigencia.GetAsignacionesConCompromisos(New ConsultarCompromisosAsignacionesRequest With {.IdRubroPresupuestoActual = Rubro, .VigenciaFutura = 2026, .SoloConCompromisos = True}).Item2.Single
        ' A commitment in Estado "LIBERADO" gets Anular False; one in "ACTIVO" gets True.
        Assert.Equal({False, True}, a.Compromisos.Select(Function(x) x.Anular))
        Assert.True(CBool(Cuerpo(Get_ & "GetAsignacionesConCompromisos")("SoloConCompromisos")))
        Srv.FijarRespuesta(Set_ & "SetLiberarCompromiso", Fallo)
        Dim req As New LiberacionCompromisoRequest With {.IdCompromisoPresupuestalFuturo = "c2"}
        ' ValorMovimiento is a string here and is sent as the string "50".
        req.MovimientoPresupuestalFuturo.Add(New MovimientoPresupuestal With {.ValorMovimiento = "50"})
        Assert.Equal("fallo", ApiVigencia.SetLiberarCompromiso(req).DetalleTexto)
        Assert.Equal("50", CStr(Cuerpo(Set_ & "SetLiberarCompromiso")("MovimientoPresupuestalFuturo")(0)("ValorMovimiento")))
    End Sub

    <Fact>
    Public Sub LiberacionDeReservasYAsignaciones()
        Srv.FijarRespuestaOk(Get_ & "GetConsultarReservasParaLiberacion", {New With {.NumeroDocumento = "R-3", .AsignacionesActivas = 0, .Asignaciones = {New With {.NumeroDocumento = "A-1"}}}})
        Dim r = ApiVigencia.GetConsultarReservasParaLiberacion(New ConsultarReservasAsignacionesRequest With {.IdIdRubroPresupuestoActual = Rubro.ToString, .VigenciaBase = "2025"}).Item2.Single
        ' A reservation with 0 active assignments comes back with Anular True.
        Assert.True(r.Anular)
        Assert.Equal("A-1", r.Asignaciones.Single.NumeroDocumento)
        Assert.Equal("2025", CStr(Cuerpo(Get_ & "GetConsultarReservasParaLiberacion")("VigenciaBase")))
        Dim lib_ As New LiberacionObservacion With {.IdDocumentoOriginal = "d1", .UsuarioCrea = "ana"}
        Srv.FijarRespuestaOk(Set_ & "SetLiberarReservaPresupuestalFutura", Nothing)
        Assert.Equal(ApiEstado.OK, ApiVigencia.SetLiberarReservaPresupuestalFutura(lib_).Resultado)
        Srv.FijarRespuesta(Set_ & "LiberarAsignacion", Fallo)
        ' The same observation object is sent to both liberation routes; only the second gets the
        ' failure reply.
        Assert.Equal(ApiEstado.ERROR, ApiVigencia.LiberarAsignacion(lib_).Resultado)
        Assert.Equal("d1", CStr(Cuerpo(Set_ & "LiberarAsignacion")("IdDocumentoOriginal")))
    End Sub

    <Fact>
    Public Sub SaldosPorVigenciaFutura()
        Srv.FijarRespuestaOk(Get_ & "GetSaldosVigenciaFuturas", {New With {.VigenciaFutura = 2026, .ValorReservado = 900D, .SaldoDisponible = 400D}})
        ' The arguments are rubro, base year, then 0 and 3; the base year is sent as VigenciaBase
        ' and 3 as Disponibilidad.
        Assert.Equal(400D, ApiVigencia.GetSaldosVigenciaFuturas(Rubro, 2025, 0, 3).Item2.Single.SaldoDisponible)
        Dim c = Cuerpo(Get_ & "GetSaldosVigenciaFuturas")
        Assert.Equal(2025, CInt(c("VigenciaBase")))
        Assert.Equal(3, CInt(c("Disponibilidad")))
        Srv.FijarRespuesta(Get_ & "GetVigenciasFuturasRubro", Fallo)
        Dim v = ApiVigencia.GetVigenciasFuturasRubro(Rubro)
        ' On failure the first tuple item carries the detail text and the second is an empty list.
        Assert.Equal("fallo", v.Item1.DetalleTexto)
        Assert.Empty(v.Item2)
    End Sub
End Class
