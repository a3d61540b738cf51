Imports Newtonsoft.Json.Linq
Imports RalteDex
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of RalteDex: ApiNomina calls through the ERP API stand-in (request
''' sent, reply parsed, error path) and the yearly certificate 220 builder.
''' </summary>
Public Class ApiNominaTests
    ''' <summary>
    ''' One server instance is shared by every test in the class, so a reply set for a path stays
    ''' until it is set again; each test sets the replies it needs before making the call.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const GetN = "/Nomina/GetNomina.asmx/"
    Private Const SetN = "/Nomina/SetNomina.asmx/"
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this points the Api client at the shared
    ''' server's URL before every test runs.
    ''' </summary>
    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    ''' <summary>
    ''' Parses the last request body sent to the given path as JSON, so a test can check what the
    ''' client sent as well as how it read the reply.
    ''' </summary>
    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub EmpleadosYBancos()
        ' FijarRespuestaOk is given a payload object, while the error paths use FijarRespuesta
        ' with the raw Fallo text, whose Resultado of 1 reads back as ApiEstado.ERROR.
        Srv.FijarRespuestaOk(GetN & "GetEmpleados", {New With {.Identificacion = 10, .PrimerNombre = "ANA"}})
        Assert.Equal("ANA", ApiNomina.GetEmpleados(10, True).Item2.Single.PrimerNombre)
        ' The second argument of GetEmpleados goes into the request as Vigente.
        Assert.True(CBool(Cuerpo(GetN & "GetEmpleados")("Vigente")))
        Srv.FijarRespuestaOk(SetN & "SetEmpleado", Nothing)
        Assert.Equal(ApiEstado.OK, ApiNomina.SetEmpleado(New NominaEmpleado With {.Identificacion = 10}).Resultado)
        Assert.Equal(10, CLng(Cuerpo(SetN & "SetEmpleado")("Identificacion")))
        ' A failed bank-list reply still gives a usable tuple: the detail text from the reply and
        ' an empty list rather than Nothing.
        Srv.FijarRespuesta(GetN & "GetEntidadesBancarias", Fallo)
        Dim bancos = ApiNomina.GetEntidadesBancarias()
        Assert.Equal("fallo", bancos.Item1.DetalleTexto)
        Assert.Empty(bancos.Item2)
    End Sub

    <Fact>
    Public Sub PeriodosYParametros()
        ' GetPeriodo(2024, 2) sends the month in the body, and the test reads back a Mes of 2.
        Srv.FijarRespuestaOk(GetN & "GetPeriodo", {New With {.Id = 3, .Año = 2024, .Mes = 2, .Periodo = 1}})
        Assert.Equal(3, ApiNomina.GetPeriodo(2024, 2).Item2.Single.Id)
        Assert.Equal(2, CInt(Cuerpo(GetN & "GetPeriodo")("Mes")))
        ' GetParametros returns one object, not a list, so Item2 is read directly.
        Srv.FijarRespuestaOk(GetN & "GetParametros", New With {.Año = 2024, .ValorSalarioMinimo = 1300000})
        Assert.Equal(1300000D, ApiNomina.GetParametros(2024).Item2.ValorSalarioMinimo)
        ' Even when the server refuses, the request body still carries the year that was asked
        ' for.
        Srv.FijarRespuesta(SetN & "GenerarPeriodosAño", Fallo)
        Assert.Equal(ApiEstado.ERROR, ApiNomina.GenerarPeriodosAño(2025).Resultado)
        Assert.Equal(2025, CInt(Cuerpo(SetN & "GenerarPeriodosAño")("Año")))
    End Sub

    <Fact>
    Public Sub LiquidacionDelPeriodo()
        Srv.FijarRespuestaOk(GetN & "GetLiquidacion", {New With {.Id = 5, .Periodo = 3, .Empleado = 10}})
        Assert.Equal(5, ApiNomina.GetLiquidacion(3).Item2.Single.Id)
        ' CalcularNomina posts to the CalcularLiquidacion path with the settlement's Id in the
        ' body.
        Srv.FijarRespuestaOk(SetN & "CalcularLiquidacion", Nothing)
        Assert.Equal(ApiEstado.OK, ApiNomina.CalcularNomina(New NominaLiquidacion With {.Id = 5}).Resultado)
        Assert.Equal(5, CInt(Cuerpo(SetN & "CalcularLiquidacion")("Id")))
        ' A detail reply that does not parse gives an empty list, not an exception.
        Srv.FijarRespuestaOk(GetN & "GetNominaDetallado", "no es json")
        Assert.Empty(ApiNomina.GetNominaDetallado(periodo:=3).Item2)
        ' For EliminarLiquidacion, Item2 is the detail text of the reply, so a failure shows up as
        ' "fallo".
        Srv.FijarRespuesta(SetN & "EliminarLiquidacion", Fallo)
        Assert.Equal("fallo", ApiNomina.EliminarLiquidacion(5).Item2)
    End Sub

    <Fact>
    Public Sub NovedadesDeLaLiquidacion()
        Srv.FijarRespuestaOk(SetN & "SetHorasExtraLote", Nothing)
        ' The batch goes out as a HorasExtra array, one element for each overtime entry in the
        ' list.
        ApiNomina.GuardarHorasExtraLote(New List(Of NominaHoraExtra) From {New NominaHoraExtra With {.Liquidacion = 5, .Cantidad = 4}})
        Assert.Equal(4, CInt(Cuerpo(SetN & "SetHorasExtraLote")("HorasExtra")(0)("Cantidad")))
        Srv.FijarRespuesta(SetN & "EliminarHoraExtra", Fallo)
        Assert.Equal("fallo", ApiNomina.EliminarHoraExtra(New NominaHoraExtra With {.Id = 1}).Item2)
        ' A successful reply with no payload gives Nothing for the bonus rather than an empty
        ' object.
        Srv.FijarRespuestaOk(GetN & "GetPrimaPorLiquidacion", Nothing)
        Assert.Null(ApiNomina.GetPrimaPorLiquidacion(5).Item2)
        Assert.Equal(5, CInt(Cuerpo(GetN & "GetPrimaPorLiquidacion")("Liquidacion")))
        ' Leaves of absence answer like any other path: only the vendor-licence paths are refused.
        Srv.FijarRespuestaOk(GetN & "GetLicencia", {New With {.Id = 7, .Liquidacion = 5, .CantidadDias = 3}})
        Assert.Equal(3, ApiNomina.GetLicencia(5).Item2.Single.CantidadDias)
        Srv.FijarRespuestaOk(SetN & "SetLicencia", Nothing)
        Assert.Equal(ApiEstado.OK, ApiNomina.GuardarLicencia(New NominaLicencia With {.Liquidacion = 5}).Resultado)
    End Sub

    <Fact>
    Public Sub ConceptosYContabilizacion()
        Srv.FijarRespuestaOk(GetN & "GetConceptosNomina", {New With {.Id = 1, .CodigoDian = "HED", .ConceptoDian = New With {.Codigo = "HED", .Tipo = "DEVENGADOS"}}})
        ' The named codigoDian argument goes into the request body as CodigoDian, and the nested
        ' ConceptoDian of the reply is filled in.
        Assert.Equal("DEVENGADOS", ApiNomina.GetConceptosNomina(True, codigoDian:="HED").Item2.Single.ConceptoDian.Tipo)
        Assert.Equal("HED", CStr(Cuerpo(GetN & "GetConceptosNomina")("CodigoDian")))
        Srv.FijarRespuestaOk(GetN & "GetContabilizacionNomina", {New With {.Cuenta = "5105"}})
        ' The fourth argument, "NM", is the one sent as TipoComp.
        Assert.Equal("5105", ApiNomina.GetContabilizacionNomina(3, 1, 0, "NM", 1, "Nomina", "5105", "2505").Item2.Single.Cuenta)
        Assert.Equal("NM", CStr(Cuerpo(GetN & "GetContabilizacionNomina")("TipoComp")))
    End Sub

    <Fact>
    Public Sub NominaElectronica()
        Srv.FijarRespuestaOk(GetN & "GetNumeracionNominaDian", New With {.Prefijo = "NE", .ProximoConsecutivo = 15, .Movimientos = {New With {.Numero = "NE14"}}})
        ' Only the prefix is passed, yet the request also carries a MaximoFilas of 50.
        Dim numeracion = ApiNomina.GetNumeracionNominaDian("NE").Item2
        ' ProximoNumero puts the prefix and the next sequence number together: "NE" and 15 give
        ' "NE15".
        Assert.Equal("NE15", numeracion.ProximoNumero)
        Assert.Equal("NE14", numeracion.Movimientos.Single.Numero)
        Assert.Equal(50, CInt(Cuerpo(GetN & "GetNumeracionNominaDian")("MaximoFilas")))
        Srv.FijarRespuesta(SetN & "EnviarNominaElectronica", Fallo)
        Assert.Equal(ApiEstado.ERROR, ApiNomina.EnviarNominaElectronica(5).Resultado)
        Assert.Equal(5, CInt(Cuerpo(SetN & "EnviarNominaElectronica")("SecuencialLiquidacion")))
        ' The test also checks that Api.TimeoutSegundos is 0 after this call.
        Assert.Equal(0, Api.TimeoutSegundos)
    End Sub

    <Fact>
    Public Sub Certificado220()
        ' The company's name becomes EmpresaRazonSocial on each certificate built with these
        ' options.
        Dim opciones = OpcionesCertificado.DesdeSesion(New Empresa With {.Nit = 900123, .Nombre = "ACME SAS", .NombreGerente = "LUIS"}, Nothing, 2024)
        Dim linea = Function(id As Long, nombre As String, mes As Integer, concepto As String, valor As Decimal, deduccion As Boolean) _
            New ConsultaNominaDetallado With {.Identificacion = id, .NombreEmpleado = nombre, .Mes = mes, .Concepto = concepto, .ValorPago = valor, .EsDeduccion = deduccion}
        ' Employee 1 has lines in months 1 and 2. Only the first line carries the name, the salary
        ' concept is written in two letter cases, there is one pension deduction, and there is one
        ' small VIATICOS payment.
        Dim detalle As New List(Of ConsultaNominaDetallado) From {
            linea(2, "BETO", 1, "SUELDO", 1000000D, False),
            linea(1, "ANA MARIA PEREZ GOMEZ", 1, "SUELDO", 3000000D, False), linea(1, "", 2, "Sueldo", 2000001D, False),
            linea(1, "", 2, "PENSIÓN", 160000D, True), linea(1, "", 2, "VIATICOS", 1499D, False)}
        ' Only employee 2 is in this list, so that employee's name and contract date come from
        ' here, while employee 1 is built from the payroll detail alone.
        Dim empleados As New List(Of NominaEmpleado) From {New NominaEmpleado With {.Identificacion = 2, .PrimerNombre = "ALBERTO", .FechaContrato = New Date(2024, 3, 15)}}
        Dim certs = CertificadoIngresosRetenciones.ArmarCertificados(detalle, empleados, opciones)
        ' Numbered by name; an employee not found splits the name from the payroll detail.
        Dim ana = certs(0)
        Assert.Equal({"1", "2"}, certs.Select(Function(c) c.NumeroFormulario))
        Assert.Equal("PEREZ", ana.EmpleadoPrimerApellido)
        Assert.Equal("ACME SAS", ana.EmpresaRazonSocial)
        Assert.Equal(5000000D, ana.PagosSalarios) ' 5,000,001 to the thousand
        Assert.Equal(160000D, ana.AportesPension)
        ' The 1,499 of VIATICOS is reported as 1,000, which is the same thousand rounding applied
        ' to the salary.
        Assert.Equal(1000D, ana.OtrosPagos)
        Assert.Equal({"VIATICOS"}, ana.ConceptosEnOtrosPagos)
        ' The expected 2,500,000 is the 5,000,000 of salary spread over the two months in which
        ' Ana has pay lines.
        Assert.Equal(2500000D, ana.IngresoLaboralPromedio)
        ' The contract date of 15 March 2024 becomes PeriodoDesde for the employee who was found
        ' in the list.
        Assert.Equal(New Date(2024, 3, 15), certs(1).PeriodoDesde)
        Assert.Equal("ALBERTO", certs(1).EmpleadoPrimerNombre)
        ' A saved adjustment overrides the boxes and marks the certificate.
        Dim ajuste = NominaCertificado220.DesdeCertificado(ana, 2024, "ana")
        ajuste.RetencionFuente = 12000D
        ajuste.AplicarSobre(ana)
        Assert.Equal(12000D, ana.RetencionFuente)
        Assert.True(ana.Ajustado)
        ' The reply to the save is a list of ids, and the single 77 comes back as Item2.
        Srv.FijarRespuestaOk(SetN & "SetCertificados220", {77L})
        Assert.Equal(77L, ApiNomina.GuardarCertificados220(New List(Of NominaCertificado220) From {ajuste}).Item2.Single)
        ' The edited withholding is sent inside the Lista array of the request body.
        Assert.Equal(12000D, CDec(Cuerpo(SetN & "SetCertificados220")("Lista")(0)("RetencionFuente")))
    End Sub

    <Fact> ' a detail reply that does not parse is reported as an error, not as no rows
    Public Sub NominaDetallada_RespuestaIlegible_EsError()
        ' This reply is marked as a success but cannot be parsed, so the result should be ERROR
        ' instead of an OK with no rows.
        Srv.FijarRespuestaOk(GetN & "GetNominaDetallado", "no es json")
        Dim r = ApiNomina.GetNominaDetallado(periodo:=3)
        Assert.Equal(ApiEstado.ERROR, r.Item1.Resultado)
        Assert.Empty(r.Item2)
        Srv.FijarRespuestaOk(GetN & "GetNominaBasicoPersonalizado", "no es json")
        ' The custom basic query posts to the GetNominaBasicoPersonalizado path and treats a reply
        ' it cannot parse the same way.
        Assert.Equal(ApiEstado.ERROR, ApiNomina.GetNominaBasicoConsultaPersonalizado(3).Item1.Resultado)
    End Sub
End Class
