Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports ElreNor
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports PeldenixOffline
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of ElreNor: ApiContabilidad / ApiTesoreria calls through the ERP API
''' stand-in (request sent, reply parsed, error path). DocumentoImg (attachment preview) needs WPF,
''' which Mono lacks, so the attachment test keeps to the calls without it. The log writer is
''' built from 016_SolvoTra's copy and tested there.
''' </summary>
Public Class ApiContabilidadTests
    Implements IDisposable

    ''' <summary>
    ''' One local server serves the whole class, and each constructor call points Api at it.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const GetC = "/Contabilidad/GetContabilidad.asmx/"
    Private Const SetC = "/Contabilidad/SetContabilidad.asmx/"
    Private Const GetT = "/Tesoreria/GetTesoreria.asmx/"
    Private Const SetT = "/Tesoreria/SetTesoreria.asmx/"
    ''' <summary>
    ''' Resultado 1 is read back as ApiEstado.ERROR with "fallo" as detail.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Tests fill these shared ApiContabilidad caches directly. xUnit disposes the class
        ' instance after each test, so clearing them here keeps one test's lists out of the next.
        ApiContabilidad.ListaCuentas = New List(Of PlanDeCuentas)
        ApiContabilidad.ListaCentrosCosto = New List(Of CentroCosto)
        ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
        ApiContabilidad.ListaComprobantesResDian = New List(Of ComprobantesResDian)
    End Sub

    ''' <summary>
    ''' The body is the last one received on that exact route, so it only reflects the call just
    ''' made.
    ''' </summary>
    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    ''' <summary>
    ''' A sync reply as the server sends it: DatosSincroniza as JSON, gzip, base 64.
    ''' </summary>
    Private Shared Function Comprimido(datos As DatosSincroniza) As String
        Using salida As New MemoryStream
            ' The GZipStream is closed by its own Using before ToArray, because it writes its last
            ' compressed block on close. Reading the MemoryStream inside that block would give
            ' incomplete data; ToArray still works on the closed stream.
            Using gzip As New GZipStream(salida, CompressionMode.Compress)
                Dim bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(datos))
                gzip.Write(bytes, 0, bytes.Length)
            End Using
            Return Convert.ToBase64String(salida.ToArray())
        End Using
    End Function

    <Fact>
    Public Sub DocumentosContables()
        Srv.FijarRespuestaOk(GetC & "GetDocumento", {New With {.Secuencial = 7, .TipoComprobante = "CE"}})
        ' The arguments are named, and traeMovimientos goes as TraerMovimientos in the body.
        Assert.Equal(7, ApiContabilidad.GetDocumento(secComp:=7, tipoComp:="CE", traeMovimientos:=True).Item2.Single.Secuencial)
        Dim enviado = Cuerpo(GetC & "GetDocumento")
        Assert.Equal("CE", CStr(enviado("TipoComprobante")))
        Assert.True(CBool(enviado("TraerMovimientos")))
        Srv.FijarRespuestaOk(SetC & "SetDocumentoContable", {New With {.Secuencial = 8}, New With {.Secuencial = 9}})
        ' The save route answers with a list of 8 and 9, and GuardarDocumento gives the first, 8.
        Assert.Equal(8, ApiContabilidad.GuardarDocumento(New RequestDocumento).Item2.Secuencial)
        Srv.FijarRespuestaOk(SetC & "SetMultiplesDocumentosContables", {New With {.Secuencial = 10}})
        Assert.Equal(10, ApiContabilidad.GuardarMultiplesDocumentos(New RequestMultiDocumento).Item2.Single.Secuencial)
        ' After the multi-document save, Api.TimeoutSegundos reads 0.
        Assert.Equal(0, Api.TimeoutSegundos)
        Srv.FijarRespuesta(SetC & "AnularDocumentoContable", Fallo)
        Dim anulado = ApiContabilidad.AnularDocumento("8")
        Assert.Equal(ApiEstado.ERROR, anulado.Item1.Resultado)
        ' On the error reply, Item2 is still a document, with Secuencial 0 rather than Nothing,
        ' and the code "8" goes as SecDocumento text.
        Assert.Equal(0, anulado.Item2.Secuencial)
        Assert.Equal("8", CStr(Cuerpo(SetC & "AnularDocumentoContable")("SecDocumento")))
    End Sub

    <Fact>
    Public Sub HistorialYCambiosDeDocumento()
        Srv.FijarRespuestaOk(GetC & "GetModificacionesPorDocumentoANT", {New With {.Documento = 3, .UsuarioMod = "ana"}})
        Assert.Equal("ana", ApiContabilidad.GetModificacionesPorDocumentoANT(3).Item2.Single.UsuarioMod)
        ' The argument goes as Secuencial.
        Assert.Equal(3, CInt(Cuerpo(GetC & "GetModificacionesPorDocumentoANT")("Secuencial")))
        Srv.FijarRespuesta(SetC & "CambiarFechaDocumentoContabilidad", Fallo)
        Assert.Equal("fallo", ApiContabilidad.CambiarFechaDocumentoContabilidad(3, New Date(2024, 3, 5)).DetalleTexto)
        ' The new date is sent in year-month-day form under FechaNueva, while the error detail
        ' comes back through DetalleTexto.
        Assert.Contains("""FechaNueva"":""2024-03-05", Srv.UltimaPeticion(SetC & "CambiarFechaDocumentoContabilidad").Cuerpo)
    End Sub

    <Fact>
    Public Sub Adjuntos()
        Srv.FijarRespuestaOk(GetC & "GetCantidadAdjuntos", 3)
        ' The reply is a bare number returned as the count. A failed reply makes the count 0.
        Assert.Equal(3, ApiContabilidad.GetCantidadAdjuntos(15))
        Assert.Equal(15, CInt(Cuerpo(GetC & "GetCantidadAdjuntos")("Documento")))
        Srv.FijarRespuesta(GetC & "GetCantidadAdjuntos", Fallo)
        Assert.Equal(0, ApiContabilidad.GetCantidadAdjuntos(15))
        Srv.FijarRespuesta(SetC & "EliminarAdjuntoDocumentoContable", "{""Resultado"":0,""Detalle"":[""Adjunto eliminado""]}")
        ' Resultado 0 is a success, and its detail text comes back as Item2.
        Assert.Equal("Adjunto eliminado", ApiContabilidad.EliminarAdjuntoDocumentoContable(4).Item2)
    End Sub

    <Fact>
    Public Sub ComprobantesYResoluciones()
        ApiContabilidad.ListaComprobantes = New List(Of Comprobante) From {
            New Comprobante With {.Codigo = 1, .TipoComprobante = "FC", .IdComprobante = 1, .Oficina = 1, .Estado = "V"},
            New Comprobante With {.Codigo = 2, .TipoComprobante = "FC", .IdComprobante = 2, .Oficina = 2, .Estado = "V", .NumeroFormato = 3},
            New Comprobante With {.Codigo = 3, .TipoComprobante = "FCX", .IdComprobante = 2, .Oficina = 2, .Estado = "I"}}
        ' The type matches as a whole word without case; the other filters compare the declared fields.
        Assert.Equal(2S, ApiContabilidad.GetComprobante("fc", codOficina:=2).Item2.Single.Codigo)
        ' These lookups read the cache filled above and make no server call. idComp 2 matches
        ' codes 2 and 3, soloVigentes drops code 3 (Estado "I"), and numeroFormato 3 keeps code 2.
        Assert.Equal(2S, ApiContabilidad.GetComprobante(idComp:=2, soloVigentes:=True, numeroFormato:=3).Item2.Single.Codigo)
        ApiContabilidad.ListaComprobantesResDian = New List(Of ComprobantesResDian) From {
            New ComprobantesResDian With {.Comprobante = 1, .Secuencia = 4, .Vigente = True},
            New ComprobantesResDian With {.Comprobante = 1, .Secuencia = 5}}
        ' With the flag True only the row marked Vigente comes back, sequence 4. Asking by
        ' secuencia 5 returns the other row, though it is not in force.
        Assert.Equal(4, ApiContabilidad.GetComprobanteResDian(1, True).Item2.Single.Secuencia)
        Assert.Equal(5, ApiContabilidad.GetComprobanteResDian(secuencia:=5).Item2.Single.Secuencia)
        Srv.FijarRespuestaOk(GetC & "GetComprobanteNumSiguiente", 41)
        ' The next number comes back as a bare value, 41.
        Assert.Equal(41, ApiContabilidad.GetComprobanteNumSiguiente("FC", 1).Item2)
        ' An error text in Detalle means "not in force", not an exception.
        Srv.FijarRespuesta(GetC & "GetExisteComprobanteTipoVigente", "{""Resultado"":1,""Detalle"":[""False""]}")
        Assert.False(ApiContabilidad.GetExisteComprobanteTipoVigente(4).Item2)
        ' The DIAN resolution counter update posts the document's type and voucher number.
        Srv.FijarRespuestaOk(SetC & "ComprobantesDianUpdateByKey", Nothing)
        Assert.Equal(ApiEstado.OK, ApiContabilidad.ComprobantesDianUpdateByKey("FV", 120).Resultado)
        Dim enviado = Cuerpo(SetC & "ComprobantesDianUpdateByKey")
        Assert.Equal("FV", CStr(enviado("TipoDocumento")))
        Assert.Equal(120, CInt(enviado("SecComprobante")))
    End Sub

    <Fact>
    Public Sub PlanDeCuentasSincronizaYFiltra()
        ' A new GUID in ServidorSQL gives each run its own local store. The finally block disposes
        ' it and deletes its files.
        DatabaseSesion.InicializarBaseDatosLocal(New DatabaseSesion With {.ServidorSQL = "ElreNorTests" & Guid.NewGuid().ToString("N")})
        Try
            Dim cuentas = {New With {.Codigo = "1105", .Nivel = 4, .EsdeBancos = True, .Estado = "V", .NaturalezaCuenta = True},
                           New With {.Codigo = "2205", .Nivel = 4, .EsdeBancos = False, .Estado = "V", .NaturalezaCuenta = False}}
            ' The reply is built as the server builds it, compressed, with the stamp 5 March 2024
            ' 12:00.
            Srv.FijarRespuestaOk(GetC & "GetPlandeCuentasFecha", Comprimido(New DatosSincroniza With {
                .FechaActualiza = New Date(2024, 3, 5, 12, 0, 0), .DatosJson = JsonConvert.SerializeObject(cuentas)}))
            Assert.Equal("1105", ApiContabilidad.GetPlanDeCuentas(DeBancos:=True).Item2.Single.Codigo)
            ' On the first sync no stamp is stored yet, so FechaBusca goes empty, and the DeBancos
            ' filter keeps 1105 only.
            Assert.Equal("", CStr(Cuerpo(GetC & "GetPlandeCuentasFecha")("FechaBusca")))
            ' natCuenta "C" picks the row whose NaturalezaCuenta is False, 2205.
            Assert.Equal("2205", ApiContabilidad.GetPlanDeCuentas(natCuenta:="C").Item2.Single.Codigo)
            ' The lookup by code reads the cache the sync just filled.
            Assert.Equal("1105", ApiContabilidad.GetCuentaPorCodigoLocal("1105").PlanCuenta.Codigo)
            ' An empty cache syncs again from the stored server stamp; a failed sync serves the local copy.
            ApiContabilidad.ListaCuentas = New List(Of PlanDeCuentas)
            Srv.FijarRespuesta(GetC & "GetPlandeCuentasFecha", Fallo)
            Assert.Equal(2, ApiContabilidad.GetPlanDeCuentas().Item2.Count)
            ' The stamp stored by the first sync is sent back day first, "05/03/2024", and both
            ' accounts come from the local copy despite the failed reply.
            Assert.StartsWith("05/03/2024", CStr(Cuerpo(GetC & "GetPlandeCuentasFecha")("FechaBusca")))
        Finally
            Dim ruta = DatabaseSesion.SesionActual.RutaDatabaseFile
            DatabaseSesion.DatabaseActual.DisposeDatabase()
            DatabaseSesion.DatabaseActual = Nothing
            ' All files that start with the store's name are removed.
            For Each archivo In Directory.GetFiles(Path.GetDirectoryName(ruta), Path.GetFileNameWithoutExtension(ruta) & "*")
                File.Delete(archivo) ' the store and LiteDB's -log file
            Next
        End Try
    End Sub

    <Fact>
    Public Sub CentrosDeCostoYGrupos()
        ApiContabilidad.ListaCentrosCosto = New List(Of CentroCosto) From {New CentroCosto With {.Codigo = 1, .Estado = "V"}, New CentroCosto With {.Codigo = 2, .Estado = "I"}}
        ' With soloVigentes False only the inactive centre (Estado "I") comes back, not both.
        Assert.Equal(2S, ApiContabilidad.GetCentroCosto(soloVigentes:=False).Item2.Single.Codigo)
        Srv.FijarRespuestaOk(GetC & "GetCentroCostoGrupo", {New With {.Codigo = 5, .Vigente = True, .ListaCentrosCosto = {New With {.CentroCosto = 2, .Nombre = "Sur"}}}})
        Assert.Equal("Sur", ApiContabilidad.GetCentroCostoGrupo(0, False, True).Item2.Single.ListaCentrosCosto.Single.Nombre)
        ' The third argument goes as TraerSubObjetos, and the nested centre list is read from the
        ' reply.
        Assert.True(CBool(Cuerpo(GetC & "GetCentroCostoGrupo")("TraerSubObjetos")))
        ' The member check sends both codes; an error text means "no".
        Srv.FijarRespuesta(GetC & "GetExisteCentroCostoDelGrupo", "{""Resultado"":1,""Detalle"":[""False""]}")
        Assert.False(ApiContabilidad.GetExisteCentroCostoDelGrupo(5, 2).Item2)
        ' The centre code 2 goes as CodCentroCosto.
        Assert.Equal(2, CInt(Cuerpo(GetC & "GetExisteCentroCostoDelGrupo")("CodCentroCosto")))
        Srv.FijarRespuesta(GetC & "GetExisteCentroCostoVigente", "{""Resultado"":1,""Detalle"":[""True""]}")
        ' The detail text "True" with Resultado 1 is read as yes.
        Assert.True(ApiContabilidad.GetExisteCentroCostoVigente(2).Item2)
    End Sub

    <Fact>
    Public Sub ControlesPersonalizados()
        Srv.FijarRespuestaOk(GetC & "GetTipoControlesPersonalizados", {New With {.CodTipo = 2, .NomTipo = "Vehiculo"}})
        Assert.Equal("Vehiculo", ApiContabilidad.GetControlPersonalizadoTipo(2, True).Item2.Single.NomTipo)
        ' The second argument goes as Vigente.
        Assert.True(CBool(Cuerpo(GetC & "GetTipoControlesPersonalizados")("Vigente")))
        Srv.FijarRespuesta(SetC & "SetControlPersonalizado", Fallo)
        Dim r = ApiContabilidad.GuardarControlPersonalizado(New ControlPersonalizado With {.TipoControl = 2, .Codigo = "ABC123"})
        Assert.Equal(ApiEstado.ERROR, r.Item1.Resultado)
        ' On the error reply, Item2 is an empty control, with Codigo Nothing, not the control
        ' sent. The body still carries "ABC123".
        Assert.Null(r.Item2.Codigo)
        Assert.Equal("ABC123", CStr(Cuerpo(SetC & "SetControlPersonalizado")("Codigo")))
    End Sub

    <Fact>
    Public Sub RetencionesEImpuestos()
        Srv.FijarRespuestaOk(GetC & "GetConceptosRetencion", {New With {.Codigo = 1, .NombreConcepto = "Compras"}})
        Assert.Equal("Compras", ApiContabilidad.GetConceptosRetencion(codTipoRetencion:=2, soloVigenteEstado:=True).Item2.Single.NombreConcepto)
        ' The retention type goes as TipoRetencion.
        Assert.Equal(2, CInt(Cuerpo(GetC & "GetConceptosRetencion")("TipoRetencion")))
        Srv.FijarRespuesta(SetC & "EliminarMatrizRetencion", Fallo)
        ' On the error reply, msgRes carries the detail "fallo".
        Assert.Equal("fallo", ApiContabilidad.EliminarMatrizRetencion(9).msgRes)
        Assert.Equal(9, CInt(Cuerpo(SetC & "EliminarMatrizRetencion")("CodMatrizRetencion")))
        ' The sales popup asks for the withholding accounts in force on the document date.
        Srv.FijarRespuestaOk(GetC & "FuncionTraerRetencionesIVARenta", {New With {.Cuenta = "2365", .Concepto = 4}})
        Assert.Equal(4S, ApiContabilidad.FuncionTraerRetencionesIVARenta(99, Nothing, New Date(2024, 3, 5)).Item2.Single.Concepto)
        ' The first argument, 99, goes as TipoRetencion, and the concept comes back as a Short.
        Assert.Equal(99, CInt(Cuerpo(GetC & "FuncionTraerRetencionesIVARenta")("TipoRetencion")))
    End Sub

    <Fact>
    Public Sub BalancesYLibros()
        Srv.FijarRespuestaOk(GetC & "GetBalancePruebaStandar", {New With {.Cuenta = "11", .SF = 1500.5D}})
        Assert.Equal(1500.5D, ApiContabilidad.GetLibroMayorBalance(3, 2).Item2.Single.SF)
        Dim enviado = Cuerpo(GetC & "GetBalancePruebaStandar")
        ' GetLibroMayorBalance(3, 2) posts to GetBalancePruebaStandar with the first argument as
        ' both MesDesde and MesHasta, and the decimal balance keeps its fraction.
        Assert.Equal(3, CInt(enviado("MesDesde")))
        Assert.Equal(3, CInt(enviado("MesHasta")))
        Srv.FijarRespuestaOk(GetC & "GetBalancePruebaMesAcumulado", {New With {.Cuenta = "1105"}})
        Assert.Equal("1105", ApiContabilidad.GetBalancePruebaMesAcumulado(4, 1, "1", "9").Item2.Single.Cuenta)
        ' The fourth argument goes as CuentaHasta.
        Assert.Equal("9", CStr(Cuerpo(GetC & "GetBalancePruebaMesAcumulado")("CuentaHasta")))
        ' A reply that does not parse is caught and reported under the call's own name.
        Srv.FijarRespuestaOk(GetC & "GetInformeResumenIva", "no es json")
        Dim iva = ApiContabilidad.GetInformeResumenIva(Date.Today, Date.Today, "1", "9", 0)
        Assert.Equal(ApiEstado.ERROR, iva.Item1.Resultado)
        ' The message is the last entry of Detalle.
        Assert.StartsWith("CATCH GetInformeResumenIva:", iva.Item1.Detalle.Last)
    End Sub

    <Fact>
    Public Sub NotasYFlujoDeEfectivo()
        Srv.FijarRespuestaOk(GetC & "GetNotasEstadosFinancierosPorCuentas", {New With {.Codigo = "N1", .Mes = 3}})
        ' GetNotasEstadosFinancieros posts to the PorCuentas route with the account text under
        ' Cuentas.
        Assert.Equal("N1", ApiContabilidad.GetNotasEstadosFinancieros("11", 3).NotasEstadosFinancieros.Single.Codigo)
        Assert.Equal("11", CStr(Cuerpo(GetC & "GetNotasEstadosFinancierosPorCuentas")("Cuentas")))
        Srv.FijarRespuesta(SetC & "SetConceptoFlujoEfectivo", Fallo)
        ' On the error reply, Item2 has FE_Codigo 0, not the 4 that was sent.
        Assert.Equal(0S, ApiContabilidad.GuardarConceptoFlujoEfectivo(New FlujoEfectivoConcepto With {.FE_Codigo = 4}).Item2.FE_Codigo)
        Assert.Equal(4, CInt(Cuerpo(SetC & "SetConceptoFlujoEfectivo")("FE_Codigo")))
    End Sub

    <Fact>
    Public Sub CarteraPorTercero()
        Srv.FijarRespuestaOk(GetC & "GetSaldosDetallesAcumulados", {New With {.NumDoc = "F1", .DiasMora = 5, .dir = "Cra 1", .bar = "Centro", .T1 = "111", .cel = "300"}})
        Dim saldo = ApiContabilidad.GetCPCPorTercero("C", "1", "9", "13", "13", 0, True, False, False, False, 3, "2024-03-31").Item2.Single
        ' The call sends TipoAcumulado "terceros". DiasMora 5 gives TextoVencido "VENCIDA", and
        ' the address text joins dir, bar, T1 and cel after their labels, with two spaces before
        ' "Cel".
        Assert.Equal("terceros", CStr(Cuerpo(GetC & "GetSaldosDetallesAcumulados")("TipoAcumulado")))
        Assert.Equal("VENCIDA", saldo.TextoVencido)
        Assert.Equal("Dirección: Cra 1 Barr: Centro Tel: 111  Cel: 300", saldo.TxtDirecionCompleta)
        Srv.FijarRespuestaOk(GetC & "GetDatosCuentasCP", {New With {.NumDoc = "F2"}})
        Assert.Equal("F2", ApiContabilidad.GetDatosCuentasCP(12, "VE", True).Item2.Single.NumDoc)
        ' The third argument goes as CxC.
        Assert.True(CBool(Cuerpo(GetC & "GetDatosCuentasCP")("CxC")))
    End Sub

    <Fact>
    Public Sub DeterioroDeCartera()
        Srv.FijarRespuestaOk(SetC & "ContabilizarDeterioroCartera", {New With {.CtaCartera = "1305", .RangoAntiguedad = "91-180"}})
        Assert.Equal("91-180", ApiContabilidad.ContabilizarDeterioroCartera(New Date(2024, 3, 31), "ND", 1, 2, "ana", True).ResuDeterioCartera.Single.RangoAntiguedad)
        ' The last argument goes as SoloSimular.
        Assert.True(CBool(Cuerpo(SetC & "ContabilizarDeterioroCartera")("SoloSimular")))
        Srv.FijarRespuesta(GetC & "GetConfiguracionDeterioro", Fallo)
        ' A failed read gives an empty DeterioroConfig list.
        Assert.Empty(ApiContabilidad.GetConfiguracionDeterioro().DeterioroConfig)
    End Sub

    <Fact>
    Public Sub Traslados()
        Srv.FijarRespuestaOk(GetC & "GetTrasladosTipoBusqueda", {New With {.Clase = "Inventario", .CodigoClase = 2, .Tipo = 1, .Confirma = True}})
        Dim tipo = ApiContabilidad.GetTrasladosTipoBusqueda().Item2.Single
        Assert.Equal(2, tipo.CodigoClase)
        Assert.True(tipo.Confirma)
        Srv.FijarRespuestaOk(SetC & "SetTrasladoConDocumento", New With {.CodigoTraslado = 12})
        ' The transfer, the documents and the transfer type go in one body. Tipo 3 of the third
        ' argument appears under TrasladoTipo, and the documents under
        ' ListadoDocumentos.Documentos.
        Assert.Equal(12, ApiContabilidad.GuardarTrasladoConDocumentos(New Traslados With {.Tipo = 1}, New RequestMultiDocumento, New TrasladosTipo With {.Tipo = 3}).Item2.CodigoTraslado)
        Dim enviado = Cuerpo(SetC & "SetTrasladoConDocumento")
        Assert.Equal(3, CInt(enviado("TrasladoTipo")("Tipo")))
        Assert.NotNull(enviado("ListadoDocumentos")("Documentos"))
        Srv.FijarRespuesta(SetC & "SetAnulaTraslado", Fallo)
        ' On the error reply the void gives an empty string, not the detail "fallo" that
        ' GuardarBanco hands on below.
        Assert.Equal("", ApiContabilidad.AnulaTraslado(New Traslados).Item2)
    End Sub

    <Fact>
    Public Sub ChequerasEInterfaces()
        Srv.FijarRespuestaOk(GetC & "GetChequera", New Object() {})
        ' An empty array in the reply gives Nothing, and the bank account code goes as
        ' CuentaBancaria.
        Assert.Null(ApiContabilidad.GetChequera(codigoCuentaBancaria:="001").Item2)
        Assert.Equal("001", CStr(Cuerpo(GetC & "GetChequera")("CuentaBancaria")))
        Srv.FijarRespuestaOk(GetC & "GetVentasSiec", {New With {.CUENTA_CONTABLE = "4135"}})
        ' The SIEC sales rows come back in IntVentasSiec.
        Assert.Equal("4135", ApiContabilidad.GetInterfazVentasSiec().IntVentasSiec.Single.CUENTA_CONTABLE)
    End Sub

    <Fact>
    Public Sub MaestrosDeTesoreria()
        Srv.FijarRespuestaOk(GetT & "GetBancos", {New With {.NumBanco = 7, .NombreBanco = "Bancolombia"}})
        Assert.Equal("Bancolombia", ApiTesoreria.GetBancos().Item2.Single.NombreBanco)
        Srv.FijarRespuestaOk(GetT & "GetTiposDocumento", New With {.Data = {New With {.Codigo = "NC", .Nombre = "Nota crédito"}}})
        ' This route wraps its list in a Data object, which CargarTiposDocumento unwraps.
        Assert.Equal("NC", ApiTesoreria.CargarTiposDocumento().Item2.Single.Codigo)
        Srv.FijarRespuesta(SetT & "SetBanco", Fallo)
        ' On the error reply GuardarBanco gives the detail text "fallo".
        Assert.Equal("fallo", ApiTesoreria.GuardarBanco(New Banco With {.NumBanco = 7}).Item2)
        Assert.Equal(7, CInt(Cuerpo(SetT & "SetBanco")("NumBanco")))
    End Sub

    <Fact>
    Public Sub DocumentosDeTesoreria()
        Srv.FijarRespuestaOk(SetT & "GuardarDocumentoTesoreria", Nothing)
        Assert.Equal(ApiEstado.OK, ApiTesoreria.SetInsertarDocumentoTesoreria(New List(Of DocumentoTesoreria) From {New DocumentoTesoreria With {.NumDocumento = "RC-1"}}).Resultado)
        ' The list goes under the lower-case key "documentos".
        Assert.Equal("RC-1", CStr(Cuerpo(SetT & "GuardarDocumentoTesoreria")("documentos")(0)("NumDocumento")))
        Srv.FijarRespuestaOk(GetT & "ConsultarDocTesoreria", {New With {.NumDocumento = "RC-1", .ValorTotal = 50000}})
        ' The query is passed as JSON text and becomes the request body, so IdOficina 2 arrives as
        ' sent. The whole-number 50000 in the reply is read as a decimal.
        Assert.Equal(50000D, ApiTesoreria.ConsultarDocTesoreria("{""IdOficina"":2}").Item2.Single.ValorTotal)
        Assert.Equal(2, CInt(Cuerpo(GetT & "ConsultarDocTesoreria")("IdOficina")))
        ' A failed voucher lookup hands on what came with the error: here nothing.
        Srv.FijarRespuesta(SetT & "GetComprobantePorSec", "{""Resultado"":1,""Detalle"":[""x""]}")
        Assert.Null(ApiTesoreria.GetComprobanteSec(5).Item2)
        ' The lookup posts to the Set route GetComprobantePorSec, with the code under
        ' secComprobante.
        Assert.Equal(5, CInt(Cuerpo(SetT & "GetComprobantePorSec")("secComprobante")))
    End Sub

    <Fact>
    Public Sub ObligacionesExtrajudiciales()
        Srv.FijarRespuestaOk(GetT & "GetTiposObligacion", New With {.Data = {New With {.Codigo = "EM", .Nombre = "Embargo"}}})
        ' This route also wraps its list in Data.
        Assert.Equal("Embargo", ApiTesoreria.CargarTiposObligacion().Item2.Single.Nombre)
        Srv.FijarRespuesta(SetT & "SetObligacionExrajudicial", Fallo)
        ' The save reports failure through the text Estado "ERROR", and the list goes under
        ' Obligaciones.
        Assert.Equal("ERROR", ApiTesoreria.GuardarObligacionExt(New List(Of ObligacionExtrajudicial) From {New ObligacionExtrajudicial With {.CodTipoObligacion = "EM"}}).Estado)
        Assert.Equal("EM", CStr(Cuerpo(SetT & "SetObligacionExrajudicial")("Obligaciones")(0)("CodTipoObligacion")))
    End Sub

    <Fact> ' the voucher of an offline sale, asked for by sale code and number
    Public Sub ComprobantePorCodigoYNumeroDeVenta()
        Srv.FijarRespuestaOk(GetC & "ComprobantesGetByCodigoYSecVenta", New With {.SecComprobante = 31})
        Assert.Equal(31, ApiContabilidad.ComprobantesGetByCodigoYSecVenta(21, 1001).Item2.SecComprobante)
        Dim enviado = Cuerpo(GetC & "ComprobantesGetByCodigoYSecVenta")
        ' The sale code 21 and the internal number 1001 go as CodVenta and NumeroInterno.
        Assert.Equal("21|1001", CStr(enviado("CodVenta")) & "|" & CStr(enviado("NumeroInterno")))
    End Sub

    <Fact> ' a failed existence check (error text in Detalle) reads "no", not an exception
    Public Sub ExisteCentroCostoYTipo_ConErrorDelServidorDanFalso()
        Srv.FijarRespuesta(GetC & "GetExisteCentroCostoVigente", Fallo)
        ' Each of the three checks gives False on the Fallo reply.
        Assert.False(ApiContabilidad.GetExisteCentroCostoVigente(2).Item2)
        Srv.FijarRespuesta(GetC & "GetExisteCentroCostoGrupo", Fallo)
        Assert.False(ApiContabilidad.GetExisteCentroCostoGrupo(2).Item2)
        Srv.FijarRespuesta(GetC & "GetExisteComprobanteTipoVigente", Fallo)
        Assert.False(ApiContabilidad.GetExisteComprobanteTipoVigente(4).Item2)
    End Sub

    <Fact> ' a payable row whose document number holds letters
    Public Sub CuentasCP_NumDocConLetras_NoFalla()
        Assert.Null(Record.Exception(Function() New CuentasCP With {.NumDoc = "F2", .TerceroPrimerNombre = "Ana"}.TerceroNombreCompleto))
        ' With a numeric NumDoc, the full name joins first name and surname with one space.
        Assert.Equal("Ana Ruiz", New CuentasCP With {.NumDoc = "12", .TerceroPrimerNombre = "Ana", .TerceroPrimerApellido = "Ruiz"}.TerceroNombreCompleto)
    End Sub
End Class
