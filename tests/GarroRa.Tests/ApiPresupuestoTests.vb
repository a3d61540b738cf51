Imports GarroRa
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of GarroRa: ApiPresupuesto calls through the ERP API stand-in (request sent,
''' reply parsed, error path) and the budget rules under the screens.
''' </summary>
Public Class ApiPresupuestoTests
    ''' <summary>
    ''' One server instance serves every test in the class, so each test sets the reply for a route
    ''' before the call that uses it, and reads back the last request sent to that route.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const Get_ = "/Presupuesto/GetPresupuesto.asmx/"
    Private Const Set_ = "/Presupuesto/SetPresupuesto.asmx/"
    ''' <summary>
    ''' A reply whose Resultado is 1 and that carries a detail message. The tests use it to drive
    ''' each call's error path.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this points Api at the server's URL before
    ''' every test runs.
    ''' </summary>
    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    ''' <summary>
    ''' Parses the body of the last request made to the route as JSON, so a test can check what
    ''' ApiPresupuesto actually sent.
    ''' </summary>
    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub PlanDeRubros()
        Srv.FijarRespuestaOk(Get_ & "GetCuentasPto", {New With {.CodCtaPto = "2.1", .NomCtaPto = "Gastos", .CodTipoCatPT = "2"}})
        Assert.Equal("Gastos", ApiPresupuesto.GetCuentasPto(True).ListaCuentas.Single.NomCtaPto)
        ' The True argument reaches the server as traerSoloMovimiento.
        Assert.True(CBool(Cuerpo(Get_ & "GetCuentasPto")("traerSoloMovimiento")))
        ' On a failed save the result's Estado is "ERROR", yet the request still carried the whole
        ' account list.
        Srv.FijarRespuesta(Set_ & "SetCuentasPt", Fallo)
        Dim r = ApiPresupuesto.SetGuardarCuentasPto(New List(Of CuentaPto) From {New CuentaPto With {.CodCtaPto = "2.1.1"}})
        Assert.Equal("ERROR", r.Estado)
        Assert.Equal("2.1.1", CStr(Cuerpo(Set_ & "SetCuentasPt")("CuentasPto")(0)("CodCtaPto")))
    End Sub

    <Fact>
    Public Sub CatalogoDeResolucion()
        Srv.FijarRespuestaOk(Get_ & "GetCuentasResPto", New With {.TituloResolucion = "CCPET", .CuentasPresupuestales = {New With {.CodCtaPto = "1", .CodTipoCatPT = 2, .NomCtaPto = "Ingresos"}}})
        Dim r = ApiPresupuesto.GetCuentasResPto(3)
        ' The numeric argument is sent under the key "codigo".
        Assert.Equal(3, CInt(Cuerpo(Get_ & "GetCuentasResPto")("codigo")))
        Assert.Equal("CCPET", r.RespPto.TituloResolucion)
        ' The catalogue row becomes a chart row; its Byte CodTipoCatPT turns into the chart's text code.
        Dim cuenta = r.RespPto.CuentasPresupuestales.Single.ToCuentaPto()
        Assert.Equal("2", cuenta.CodTipoCatPT)
        Assert.Equal("Ingresos", cuenta.NomCtaPto)
    End Sub

    <Fact>
    Public Sub DatosDeReferencia()
        Srv.FijarRespuestaOk(Get_ & "GetTipoDocumentos", {New With {.IDTipoDoc = 1}, New With {.IDTipoDoc = 8, .NombreTipoMov = "CDP"}})
        ' With the default argument only the row with IDTipoDoc 8 comes back; passing False keeps
        ' both rows.
        Assert.Equal("CDP", ApiPresupuesto.CargarTipoDocumentos().ListaTiposDocumento.Single.NombreTipoMov)
        Assert.Equal(2, ApiPresupuesto.CargarTipoDocumentos(False).ListaTiposDocumento.Count)
        Srv.FijarRespuestaOk(Get_ & "GetNumeroDocumentoSiguiente", 15)
        Assert.Equal(15, ApiPresupuesto.GetNumeroDocumentoSiguiente(8).NumeroDoc)
        Assert.Equal(8, CInt(Cuerpo(Get_ & "GetNumeroDocumentoSiguiente")("IdTipoDocumento")))
        ' A failed reply yields NumeroDoc 0, not an exception.
        Srv.FijarRespuesta(Get_ & "GetNumeroDocumentoSiguiente", Fallo)
        Assert.Equal(0, ApiPresupuesto.GetNumeroDocumentoSiguiente(8).NumeroDoc)
    End Sub

    <Fact>
    Public Sub DocumentosDePresupuesto()
        Srv.FijarRespuestaOk(Set_ & "SetDocumento", Nothing)
        Dim doc As New DocumentoPresupuesto With {.IDSysTipo = 8, .Valor = 1000, .ValorAfectado = 250}
        doc.Movimientos.Add(New MovimientoPresupuesto With {.Item = 1, .CtaPto = "2.1", .ValorD = 1000})
        ' The True argument travels as GuardarEnAuditoria, next to the document and its movements
        ' under DocumentoActual.
        Assert.Equal(ApiEstado.OK, ApiPresupuesto.SetDocumentoPresupuesto(doc, True).Resultado)
        Dim enviado = Cuerpo(Set_ & "SetDocumento")
        Assert.True(CBool(enviado("GuardarEnAuditoria")))
        Assert.Equal("2.1", CStr(enviado("DocumentoActual")("Movimientos")(0)("CtaPto")))
        ' SaldoDisponible is Valor minus ValorAfectado: 1000 - 250 = 750.
        Assert.Equal(750D, doc.SaldoDisponible)
        ' Two documents come back, and the first one (5, annulled) is taken. Its EstadoDocumento
        ' reads "Anulado".
        Srv.FijarRespuestaOk(Get_ & "GetPresupuestoInicialGenerado", {New With {.IdDocumento = 5, .Anulado = True}, New With {.IdDocumento = 6}})
        Dim inicial = ApiPresupuesto.GetPresupuestoInicialGenerado("C").documento
        Assert.Equal(5L, inicial.IdDocumento)
        Assert.Equal("Anulado", inicial.EstadoDocumento)
        Assert.Equal(1, CInt(Cuerpo(Get_ & "GetPresupuestoInicialGenerado")("IDSysTipo")))
        ' On failure the documento is Nothing rather than an empty object.
        Srv.FijarRespuesta(Get_ & "GetPresupuestoInicialGenerado", Fallo)
        Assert.Null(ApiPresupuesto.GetPresupuestoInicialGenerado("C").documento)
    End Sub

    <Fact>
    Public Sub EjecucionPresupuestal()
        Srv.FijarRespuestaOk(Get_ & "GetEjecucionPresupuestalDetalle", {New With {.CtaPto = "2.1"}})
        ' The stage of the CDP-reducing type yields the document types of that stage. They are
        ' sent joined with commas, as "8,9,10", and that type's sign is -1.
        Dim tipos = EtapaEjecucionHelper.TiposDeEtapa(EtapaEjecucionHelper.EtapaDe(EtapaEjecucionHelper.TipoReduceCDP))
        Assert.Single(ApiPresupuesto.GetEjecucionPresupuestalDetalle(#1/1/2024#, #12/31/2024#, "2.1", tipos).Ejecucion)
        Assert.Equal("8,9,10", CStr(Cuerpo(Get_ & "GetEjecucionPresupuestalDetalle")("TiposDocumento")))
        Assert.Equal(-1, EtapaEjecucionHelper.SignoDe(EtapaEjecucionHelper.TipoReduceCDP))
        ' Expense rows measure commitments, income rows (Orden 1) net collections, against the final appropriation.
        Dim gasto As New EjecucionPresupuestalReporte With {.Orden = 2, .Inicial = 100, .Adiciones = 20, .Reducciones = 5, .Creditos = 10, .Contracreditos = 3, .Compromisos = 61, .Recaudo = 30}
        ' The final appropriation is Inicial + Adiciones - Reducciones + Creditos - Contracreditos
        ' = 100 + 20 - 5 + 10 - 3 = 122.
        Assert.Equal(122D, gasto.ApropiacionDefinitiva)
        ' Expense: 61 / 122 gives 50%.
        Assert.Equal(50D, gasto.PorcentajeEjecucion)
        gasto.Orden = 1
        ' Income: 30 / 122 = 0.2459..., reported as 24.59.
        Assert.Equal(24.59D, gasto.PorcentajeEjecucion)
        ' With a zero appropriation the percentage is 0 instead of a division failure.
        Assert.Equal(0D, New EjecucionPresupuestalReporte With {.Compromisos = 5}.PorcentajeEjecucion)
    End Sub

    <Fact>
    Public Sub TrasladosPorParejas()
        Dim pares As New List(Of ParTraslado) From {
            New ParTraslado With {.CtaPtoOrigen = "2.1", .CtaPtoDestino = "2.2", .FuentePto = "F1", .Valor = 500},
            New ParTraslado With {.CtaPtoOrigen = "1.1", .CtaPtoDestino = "1.2", .EsIngreso = True, .Valor = 40}}
        ' Each pair becomes two movements, origin then destination. An expense pair puts its value
        ' in the origin's ValorD (500, 0), while an income pair puts it in the destination's
        ' ValorD (0, 40). Items are numbered 1 to 4 in that order.
        Dim movs = TrasladoPresupuestalHelper.AMovimientos(pares)
        Assert.Equal({500D, 0D, 0D, 40D}, movs.Select(Function(m) m.ValorD))
        Assert.Equal(CShort(4), movs(3).Item)
        ' Reading the movements back restores both pairs, including the income flag, and
        ' ValorTrasladado adds their values: 500 + 40 = 540.
        Dim vuelta = TrasladoPresupuestalHelper.DesdeMovimientos(movs)
        Assert.True(vuelta.Exito)
        Assert.True(vuelta.Pares(1).EsIngreso AndAlso vuelta.Pares(1).MismaPareja(pares(1)))
        Assert.Equal(540D, TrasladoPresupuestalHelper.ValorTrasladado(vuelta.Pares))
        ' A destination that does not carry the origin's amount makes the document unreadable as pairs.
        movs(1).ValorC = 400
        Dim doc As New DocumentoPresupuesto With {.Movimientos = movs}
        ' Because of that mismatch, the report leaves the document out and counts it in
        ' DocumentosOmitidos.
        Assert.Equal(1, TrasladoPresupuestalHelper.ArmarInformeTraslados(New List(Of DocumentoPresupuesto) From {doc}).DocumentosOmitidos)
    End Sub

    <Fact>
    Public Sub RubrosConVigenciasFuturas()
        Srv.FijarRespuestaOk(Get_ & "GetRubrosConAsignacionesDisponibles", {New With {.CodCtaPto = "2.3", .SaldoDisponible = 12.5D, .Vigencias = {New With {.VigenciaFutura = "2026"}}}})
        Dim r = ApiPresupuesto.GetRubrosConAsignacionesDisponibles().ListaRubros.Single
        Assert.Equal(12.5D, r.SaldoDisponible)
        Assert.Equal("2026", r.Vigencias.Single.VigenciaFutura)
        ' Called with no arguments, the request body is an empty JSON object.
        Assert.Equal("{}", Srv.UltimaPeticion(Get_ & "GetRubrosConAsignacionesDisponibles").Cuerpo)
        Srv.FijarRespuesta(Get_ & "GetRubrosConAsignacionesDisponibles", Fallo)
        ' On failure ListaRubros is an empty list, not Nothing.
        Assert.Empty(ApiPresupuesto.GetRubrosConAsignacionesDisponibles().ListaRubros)
    End Sub
End Class
