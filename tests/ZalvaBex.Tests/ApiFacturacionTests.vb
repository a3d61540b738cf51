Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports PeldenixOffline
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per library job of ZalvaBex through the ERP API stand-in: request sent,
''' reply parsed, error path; cached masters are filtered on the client.
''' </summary>
Public Class ApiFacturacionTests
    Implements IDisposable

    ''' <summary>
    ''' One server shared by all tests in the class; replies are set per path right before each
    ''' call.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const GetF = "/Facturacion/GetFacturacion.asmx/"
    Private Const SetF = "/Facturacion/SetFacturacion.asmx/"
    Private Const GetI = "/Inventario/GetInventario.asmx/"
    Private Const SetI = "/Inventario/SetInventario.asmx/"
    ''' <summary>
    ''' An ERROR envelope (Resultado 1) with one detail line, "fallo", reused for every failure
    ''' path.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    ''' <summary>
    ''' The cached masters are shared, and tests fill them to exercise client-side filtering.
    ''' Emptying them after each test keeps later tests from filtering stale data, and lets a
    ''' cache-first call such as GetListaPromociones reach the server.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ApiFacturacion.ListaProductos = New List(Of Producto)
        ApiFacturacion.ListaBodegas = New List(Of Bodegas)
        ApiFacturacion.ListaIvaTipos = New List(Of IvaTipo)
        ApiFacturacion.ListaVendedores = New List(Of Vendedor)
        ApiFacturacion.ListaFormasPago = New List(Of FormaPago)
        ApiFacturacion.ListaPromociones = New List(Of PrecioPromocion)
        ApiFacturacion.ListaListaPrecios = New List(Of ListaPrecios)
    End Sub

    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub DocumentosDeInventario()
        ' The reply is a one-element array; Item2 is the single document read from it.
        Srv.FijarRespuestaOk(SetF & "SetDocumentoInventario", {New With {.Secuencial = 55, .TipoDocumento = "VE"}})
        ' Lines stay out: MovimientoInventario has a WPF image property, which Mono cannot reflect.
        Dim req As New RequestDocumentoInventario With {.Documento = New DocumentoInventario With {.TipoDocumento = "VE", .Movimientos = Nothing}}
        Assert.Equal(55, ApiFacturacion.GuardarDocumento(req).Item2.Secuencial)
        Dim enviado = Cuerpo(SetF & "SetDocumentoInventario")("Documento")
        Assert.Equal("VE", CStr(enviado("TipoDocumento")))
        ' MaquinaFacturadora is in the sent document even though the test never sets it.
        Assert.True(enviado.Children(Of JProperty).Any(Function(p) p.Name = "MaquinaFacturadora"))
        Srv.FijarRespuestaOk(GetF & "GetDocumentoPorSecuencial", New With {.Secuencial = 55, .NombreTercero = "ANA"})
        Assert.Equal("ANA", ApiFacturacion.GetDocumentoPorSecuencial(55, "VE").Item2.NombreTercero)
        Assert.Equal("VE", CStr(Cuerpo(GetF & "GetDocumentoPorSecuencial")("TipoDoc")))
        ' GetDocumento with no type posts to the same route, so the reply set for
        ' GetDocumentoPorSecuencial answers it.
        Assert.Equal("ANA", ApiFacturacion.GetDocumento(Nothing, 55).Item2.NombreTercero)
        ' Documents of the year after a date come from a named server query.
        Srv.FijarRespuestaOk(GetF & "Consultar", {New With {.Secuencial = 56}})
        ' The second argument is omitted. The filter is sent as its integer enum value, and the
        ' date goes as Fecha.
        Assert.Equal(56, ApiFacturacion.Consultar(DocumentoInventarioConsulta.FiltroConsultaSQL.AñoSiguiente, , New Date(2024, 12, 31)).Item2.Single.Secuencial)
        Assert.Equal(New Date(2024, 12, 31), CDate(Cuerpo(GetF & "Consultar")("Fecha")))
        Assert.Equal(CInt(DocumentoInventarioConsulta.FiltroConsultaSQL.AñoSiguiente), CInt(Cuerpo(GetF & "Consultar")("Filtro")))
        Srv.FijarRespuesta(SetF & "AnularDocumentoInventario", Fallo)
        Assert.Equal("fallo", ApiFacturacion.AnularDocumentoInventario(55).DetalleTexto)
        Assert.Equal(55, CInt(Cuerpo(SetF & "AnularDocumentoInventario")("SecuencialDocumento")))
        ' After the annulment, TimeoutSegundos reads 0.
        Assert.Equal(0, Api.TimeoutSegundos)
    End Sub

    <Fact>
    Public Sub NumeroDelDocumentoPorTipoYEmpresa()
        ' The session supplies the cKeyEmpresa that every numbering call adds to its body.
        Dim sesion As New SesionFacturacion With {.cKeyEmpresa = "E-GUID"}
        Srv.FijarRespuesta(GetF & "ValidarNumeroDocumento", Fallo)
        ' The first value of DatosNumeroComprobante travels as Secuencial.
        Assert.Equal("fallo", ApiFacturacion.ValidarNumeroDocumento("CO", New DatosNumeroComprobante("40", "3", "FC", sesion)).DetalleTexto)
        Assert.Equal({"40", "E-GUID"}, {CStr(Cuerpo(GetF & "ValidarNumeroDocumento")("Secuencial")), CStr(Cuerpo(GetF & "ValidarNumeroDocumento")("cKeyEmpresa"))})
        Srv.FijarRespuestaOk(GetF & "GetSecuencial", 41)
        Assert.Equal(41, ApiFacturacion.GetSecuencial("CO", "3", "FC", sesion).Item2)
        Dim enviado = Cuerpo(GetF & "GetSecuencial")
        Assert.Equal({"CO", "3", "FC", "E-GUID"}, {CStr(enviado("TipoDoc")), CStr(enviado("Comprobante")), CStr(enviado("Prefijo")), CStr(enviado("cKeyEmpresa"))})
        Srv.FijarRespuesta(GetF & "ValidaNumeroUnicoTercero", Fallo)
        Assert.Equal("fallo", ApiFacturacion.ValidaNumeroUnicoTercero(900, "77", "CO", sesion).DetalleTexto)
        enviado = Cuerpo(GetF & "ValidaNumeroUnicoTercero")
        Assert.Equal({"900", "77", "CO", "E-GUID"}, {CStr(enviado("Tercero")), CStr(enviado("NumComprobante")), CStr(enviado("TipoDoc")), CStr(enviado("cKeyEmpresa"))})
        Srv.FijarRespuestaOk(GetF & "ValidaPrefijoNumeroUnicoTercero", Nothing)
        ' This validation takes the company key as a string, not from a session.
        Assert.Equal(ApiEstado.OK, ApiFacturacion.ValidaPrefijoNumeroUnicoTercero("FC", "77", "DS", "E-GUID").Resultado)
        enviado = Cuerpo(GetF & "ValidaPrefijoNumeroUnicoTercero")
        Assert.Equal({"FC", "77", "DS", "E-GUID"}, {CStr(enviado("Prefijo")), CStr(enviado("NumeroComprobante")), CStr(enviado("TipoDoc")), CStr(enviado("cKeyEmpresa"))})
    End Sub

    <Fact>
    Public Sub MaestroDeProductos()
        Srv.FijarRespuestaOk(SetI & "SetProducto", New With {.Codigo = "A1", .Nombre = "AZUCAR"})
        ' Item2 is the product the server returned (now with a name), not the one that was sent.
        Assert.Equal("AZUCAR", ApiFacturacion.GuardarProducto(New Producto With {.Codigo = "A1"}).Item2.Nombre)
        Assert.Equal("A1", CStr(Cuerpo(SetI & "SetProducto")("Codigo")))
        Srv.FijarRespuestaOk(GetI & "GetUnidadMedida", {New With {.CodigoUnidadMedida = 4, .SiglaUnidadMedida = "KG"}})
        ' The second argument travels as SoloVigentes.
        Assert.Equal("KG", ApiFacturacion.GetUnidadMedida(Nothing, True).Item2.Single.SiglaUnidadMedida)
        Assert.True(CBool(Cuerpo(GetI & "GetUnidadMedida")("SoloVigentes")))
        Srv.FijarRespuesta(GetI & "GetDatosProducto", Fallo)
        ' On failure Item2 is an empty Producto, not Nothing, so callers can read its members
        ' without a null check.
        Dim fallido = ApiFacturacion.GetDatosProducto("A1")
        Assert.Equal(ApiEstado.ERROR, fallido.Item1.Resultado)
        Assert.Null(fallido.Item2.Codigo)
        ' The cached list is filtered on the client by code, category, serial and individual control.
        ApiFacturacion.ListaProductos = New List(Of Producto) From {
            New Producto With {.Codigo = "A1", .Categoria = 5, .ManejaSerie = True, .Individualizado = True},
            New Producto With {.Codigo = "B2", .Categoria = 6}}
        ' All four queries are answered from ListaProductos; no reply is set for a products route.
        ' They filter by code, category, serial handling, and individual control at level 1.
        Assert.Equal("B2", ApiFacturacion.GetProductos("B2").Item2.Single.Codigo)
        Assert.Equal("A1", ApiFacturacion.GetProductos(categoria:=5).Item2.Single.Codigo)
        Assert.Equal("A1", ApiFacturacion.GetProductos(ManejaSerial:=True).Item2.Single.Codigo)
        Assert.Equal("A1", ApiFacturacion.GetProductos(nivel:=1, EsIndividualizado:=True).Item2.Single.Codigo)
    End Sub

    <Fact>
    Public Sub BodegasYSaldos()
        Srv.FijarRespuestaOk(GetI & "GetSaldosProductos", {New With {.Codigo = "A1", .Cantidad = 4}})
        ' Warehouse 3 is given by name. ExcluirProductosenCero, not given, goes out as an explicit
        ' null.
        Assert.Equal(4D, ApiFacturacion.GetSaldosProductos("A1", "A1", BodegaDesde:=3).Item2.Single.Cantidad)
        Dim enviado = Cuerpo(GetI & "GetSaldosProductos")
        Assert.Equal({"A1", "3"}, {CStr(enviado("ProductoDesde")), CStr(enviado("BodegaDesde"))})
        Assert.Equal(JTokenType.Null, enviado("ExcluirProductosenCero").Type)
        Srv.FijarRespuesta(GetI & "GetSaldosProductos", Fallo)
        ' A failed balance query yields an empty list.
        Assert.Empty(ApiFacturacion.GetSaldosProductos("A1").Item2)
        ' The cost check of a sales line and the stock search of the line's office.
        Srv.FijarRespuestaOk(GetI & "GetSaldosProductos", {New With {.Codigo = "A1", .Valor = 800}})
        ' Code and warehouse are each sent as both ends of the range: A1 to A1 and 3 to 3.
        Assert.Equal(800D, Informes.ObtenerCostoProducto("A1", 9, 3).Item2.Single.Valor)
        enviado = Cuerpo(GetI & "GetSaldosProductos")
        Assert.Equal({"A1", "A1", "3", "3"}, {CStr(enviado("ProductoDesde")), CStr(enviado("ProductoHasta")), CStr(enviado("BodegaDesde")), CStr(enviado("BodegaHasta"))})
        ' No balance in that warehouse: the product's row at zero, which the sales line reads with First().
        Srv.FijarRespuestaOk(GetI & "GetSaldosProductos", New Object() {})
        ' An empty reply still yields one row, with the code, warehouse 3 and value 0.
        Dim sinSaldo = Informes.ObtenerCostoProducto("A1", 9, 3).Item2.Single
        Assert.Equal({"A1", "3", "0"}, {sinSaldo.Codigo, CStr(sinSaldo.Bodega), CStr(sinSaldo.Valor)})
        Srv.FijarRespuesta(GetI & "BusquedaProductos", Fallo)
        ' The failure yields an empty listprods. The first two arguments travel as Bodega and
        ' Oficina.
        Assert.Empty(ApiFacturacion.GetProductosConExistencia(3, 2, New Date(2024, 5, 1)).listprods)
        enviado = Cuerpo(GetI & "BusquedaProductos")
        Assert.Equal({"3", "2"}, {CStr(enviado("Bodega")), CStr(enviado("Oficina"))})
        Assert.Equal(New Date(2024, 5, 1), CDate(enviado("FechaInicio")))
        ApiFacturacion.ListaBodegas = New List(Of Bodegas) From {New Bodegas With {.Codigo = 1, .Estado = "A"}, New Bodegas With {.Codigo = 2, .Estado = "I"}}
        ' Warehouse 1 is "A" and 2 is "I". With vigente:=False only warehouse 2 comes back, so
        ' False selects the inactive ones rather than all.
        Assert.Equal(2S, ApiFacturacion.GetBodegas(vigente:=False).Item2.Single.Codigo)
    End Sub

    <Fact>
    Public Sub PreciosYPromociones()
        Srv.FijarRespuestaOk(GetF & "GetPrecioProducto", New With {.ValorUnidad = 1190})
        ' The fifth argument travels as ClienteDoc.
        Assert.Equal(1190D, ApiFacturacion.GetPrecioProducto("A1", 2, New Date(2024, 5, 1), 1, 900).Item2.ValorUnidad)
        Assert.Equal(900L, CLng(Cuerpo(GetF & "GetPrecioProducto")("ClienteDoc")))
        ' Promotions come from the cache: office 0 is any office, expired ones and excluded clients are skipped.
        Dim hoy = New Date(2024, 5, 1)
        ' Porcentaje equals Secuencial, so the percentage returned shows which promotion won.
        ' Client 0 is included and client 15 excluded.
        Dim promo = Function(sec As Integer, fin As Date) New PrecioPromocion With {.Secuencial = sec, .Oficina = "0", .FechaFin = fin,
            .TerceroIncluye = "{""incluye"":[0],""excluye"":[15]}",
            .Productos = New List(Of PrecioPromoConfig) From {New PrecioPromoConfig With {.Secuencial = sec, .TipoPromo = "P", .Codigo = "A1", .Porcentaje = sec}}}
        ' Promotion 5 ends on the query day and promotion 9 the day before. Only 5 qualifies, so a
        ' promotion is still valid on its end date.
        ApiFacturacion.ListaPromociones = New List(Of PrecioPromocion) From {promo(5, hoy), promo(9, hoy.AddDays(-1))}
        Dim prod = New Producto With {.Codigo = "A1"}
        Dim pres = New Presentacion With {.CodigoPresentacion = 2}
        ' Client 20 is not excluded, so the cached promotion 5 applies.
        Assert.Equal(5D, ApiFacturacion.ConsultarPrecioPromocion(1, 1, hoy, prod, pres, 20, True).res.Porcentaje)
        Srv.FijarRespuesta(GetF & "ConsultarPrecioPromocion", Fallo)
        ' Client 15 is excluded, so the cache has no match and the call goes to the server. The
        ' failed reply leaves res as Nothing, and the body shows Tercero 15.
        Dim excluido = ApiFacturacion.ConsultarPrecioPromocion(1, 1, hoy, prod, pres, 15, True)
        Assert.Null(excluido.res)
        Assert.Equal(15L, CLng(Cuerpo(GetF & "ConsultarPrecioPromocion")("Tercero")))
        ' The sales line asks for the price of a promotion already applied by its code.
        Srv.FijarRespuestaOk(GetF & "GetPrecioProductoEnPromocion", New With {.codPromoConfg = 3, .Porcentaje = 10})
        ' The last argument travels as CodPromo.
        Assert.Equal(3, ApiFacturacion.GetPrecioProductoEnPromocion("A1", 2, 6, 1, hoy, 1, 3).res.codPromoConfg)
        Assert.Equal(3, CInt(Cuerpo(GetF & "GetPrecioProductoEnPromocion")("CodPromo")))
        ' Each row the promotion import sends back is saved as a price configuration.
        Srv.FijarRespuesta(SetF & "SetProductoPromocion", Fallo)
        ' On failure the detail text comes back in resMensaje.
        Assert.Equal("fallo", ApiFacturacion.GuardarPrecioPromoConfig(New PrecioPromoConfig With {.Secuencial = 5, .Codigo = "A1"}).resMensaje)
        Assert.Equal("A1", CStr(Cuerpo(SetF & "SetProductoPromocion")("Codigo")))
    End Sub

    <Fact>
    Public Sub ConfiguracionDeImpuestos()
        Srv.FijarRespuestaOk(SetF & "SetTipoIva", New With {.CodIva = 7, .PorceIva = 19})
        Assert.Equal(7S, ApiFacturacion.GuardarTipoIva(New IvaTipo With {.NomIva = "IVA"}).Item2.CodIva)
        Assert.Equal("IVA", CStr(Cuerpo(SetF & "SetTipoIva")("NomIva")))
        Srv.FijarRespuesta(SetF & "SetTipoIva", Fallo)
        ' A failed save yields an IvaTipo with CodIva 0, not Nothing.
        Assert.Equal(0S, ApiFacturacion.GuardarTipoIva(New IvaTipo).Item2.CodIva)
        ApiFacturacion.ListaIvaTipos = New List(Of IvaTipo) From {New IvaTipo With {.CodIva = 1, .EstadoIva = "V"}, New IvaTipo With {.CodIva = 2, .EstadoIva = "I"}}
        ' Looking up code 2 returns it even though its state is "I". Vigente:=True keeps only the
        ' "V" entry.
        Assert.Equal(2S, ApiFacturacion.GetIvaTipo(2).Item2.Single.CodIva)
        Assert.Equal(1S, ApiFacturacion.GetIvaTipo(Vigente:=True).Item2.Single.CodIva)
    End Sub

    <Fact>
    Public Sub MaestrosDeVenta()
        Srv.FijarRespuestaOk(GetF & "GetZonaVentas", {New With {.Codigo = 3, .Nombre = "NORTE", .NombreMunicipio = "MEDELLIN"}})
        ' Zones come from the server, with the municipality name read from the reply.
        Assert.Equal("MEDELLIN", ApiFacturacion.GetZonaVentas(0, True).Item2.Single.NombreMunicipio)
        Srv.FijarRespuestaOk(SetI & "SetTransportador", New With {.CodTrans = 8, .Identificacion = 900})
        Assert.Equal(8, ApiFacturacion.GuardarTransportador(New Transportador With {.Identificacion = 900, .Nombre = "TX"}).Item2.CodTrans)
        Assert.Equal(900L, CLng(Cuerpo(SetI & "SetTransportador")("Identificacion")))
        Srv.FijarRespuesta(SetI & "EliminarTransportador", Fallo)
        ' On failure Item2 holds the detail text.
        Assert.Equal("fallo", ApiFacturacion.EliminarTransportador(8).Item2)
        ' Cached masters: sellers by identification, payment methods by office in a comma list.
        ApiFacturacion.ListaVendedores = New List(Of Vendedor) From {New Vendedor With {.CodVendedor = 1, .Identificacion = 77}, New Vendedor With {.CodVendedor = 2, .Identificacion = 78}}
        ' Identification 78 selects seller 2.
        Assert.Equal(2S, ApiFacturacion.GetVendedores(Identificacion:=78).Item2.Single.CodVendedor)
        ApiFacturacion.ListaFormasPago = New List(Of FormaPago) From {New FormaPago With {.Codigo = 1, .OficinasAsignadas = "1,2"}, New FormaPago With {.Codigo = 2, .OficinasAsignadas = "12"}}
        ' Office 2 matches "1,2" but not "12", so offices are compared as list items, not as
        ' substrings.
        Assert.Equal(1S, ApiFacturacion.GetFormaPago(oficina:=2).Item2.Single.Codigo)
    End Sub

    <Fact>
    Public Sub ListasDePreciosPorControlDeOficinaYTipo()
        ' Office control is the ControlOficina flag and the fixed-value lists are TipoLista "0".
        ApiFacturacion.ListaListaPrecios = New List(Of ListaPrecios) From {
            New ListaPrecios With {.NumeroLista = 1, .Estado = "A", .ControlOficina = 1, .TipoLista = "1"},
            New ListaPrecios With {.NumeroLista = 2, .Estado = "A", .ControlOficina = 0, .TipoLista = "0"}}
        ' With office control True, only list 1 (ControlOficina 1) passes; with False, only list
        ' 2. With Nothing there, a fourth argument of 0 and a fifth of True, list 2 is picked as
        ' the TipoLista "0" list.
        Assert.Equal(1, ApiFacturacion.GetListaPrecios(0, True, True).Item2.Single.NumeroLista)
        Assert.Equal(2, ApiFacturacion.GetListaPrecios(0, True, False).Item2.Single.NumeroLista)
        Assert.Equal(2, ApiFacturacion.GetListaPrecios(0, True, Nothing, 0, True).Item2.Single.NumeroLista)
    End Sub

    <Fact>
    Public Sub CotizacionesConTextoRtf()
        Srv.FijarRespuestaOk(SetF & "SetCotizacion", New With {.Secuencial = 31})
        Assert.Equal(31, ApiFacturacion.GuardarCotizacion(New Cotizacion With {.Asunto = "OFERTA"}).Item2.Secuencial)
        Assert.Equal("OFERTA", CStr(Cuerpo(SetF & "SetCotizacion")("Asunto")))
        Srv.FijarRespuesta(SetF & "FacturarCotizacion", Fallo)
        ' The quote number travels as SecuencialDocumento.
        Assert.Equal(ApiEstado.ERROR, ApiFacturacion.FacturarCotizacion(31).Resultado)
        Assert.Equal(31, CInt(Cuerpo(SetF & "FacturarCotizacion")("SecuencialDocumento")))
        ' The quote template gets its fields and an RTF table of the lines.
        Dim cot As New CotizacionConsulta With {.Asunto = "OFERTA", .NombreCliente = "ANA", .Movimientos = New List(Of CotizacionMovimiento) From {
            New CotizacionMovimiento With {.Item = 1, .Producto = "A1", .Nombre = "AZÚCAR", .CantidadPresentacion = 2, .ValorUnidad = 500}}}
        Dim texto = HelpersFacturacion.ReemplazarDatosPlantillaCotizacion("{\rtf1 [CotizacionAsunto] [TerceroNombre] [ProductosLista]}", cot)
        Assert.StartsWith("{\rtf1 OFERTA ANA {\rtf1", texto)
        Assert.Contains("\trowd\trqc", texto)
        Assert.Contains("{AZ\u218?CAR}\cell", texto)
        ' The pattern matches only "\row", not "\trowd", and finds two row ends for one line item.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(texto, "\\row").Count)
    End Sub

    <Fact>
    Public Sub Suscripciones()
        Srv.FijarRespuestaOk(SetF & "SetSuscripcion", New With {.Id = 4})
        ' Movimientos is Nothing, so the save posts no lines; Item2.Id is read from the reply.
        Assert.Equal(4, ApiFacturacion.GuardarSuscripcion(New Suscripcion With {.Plantilla = 7, .Movimientos = Nothing}).Item2.Id)
        Srv.FijarRespuestaOk(GetF & "CalcularPeriodosPorFacturar", {New With {.Cliente = 900, .Valor = 35000}})
        Assert.Equal(35000D, ApiFacturacion.GetCalcularPeriodosPorFacturar(7, True).Item2.Single.Valor)
        Dim enviado = Cuerpo(GetF & "CalcularPeriodosPorFacturar")
        ' The keys are lowercase and the Boolean goes out as True.
        Assert.Equal({"7", "True"}, {CStr(enviado("plantilla")), CStr(enviado("agrupado"))})
        Srv.FijarRespuesta(GetF & "CalcularPeriodosPorFacturar", Fallo)
        ' The second argument is optional, and a failure yields an empty list.
        Assert.Empty(ApiFacturacion.GetCalcularPeriodosPorFacturar(7).Item2)
    End Sub

    <Fact>
    Public Sub FacturaElectronicaYXmlDian()
        Srv.FijarRespuestaOk(SetF & "EnviarFacturaElectronica", "CUFE123")
        Assert.Equal(ApiEstado.OK, ApiFacturacion.EnviarFacturaElectronica(12, "nadie", "VE").Resultado)
        Dim enviado = Cuerpo(SetF & "EnviarFacturaElectronica")
        ' SubirAdjuntos goes out as False; the test does not check where the second argument ends
        ' up.
        Assert.Equal({"12", "VE", "False"}, {CStr(enviado("SecuencialDocumento")), CStr(enviado("TipoDocumento")), CStr(enviado("SubirAdjuntos"))})
        ' TimeoutSegundos reads 0 after the send.
        Assert.Equal(0, Api.TimeoutSegundos)
        ' The approval check that follows the send posts the same sequence.
        Srv.FijarRespuesta(SetF & "VerificarFacturaElectronica", Fallo)
        Assert.Equal("fallo", ApiFacturacion.VerificarFacturaElectronica(12).DetalleTexto)
        Assert.Equal(12, CInt(Cuerpo(SetF & "VerificarFacturaElectronica")("SecuencialDocumento")))
        Assert.Equal(0, Api.TimeoutSegundos)
        ' Namespaces of OASIS UBL 2, which the parser looks up elements by.
        Const Cbc = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
        Const Cac = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"
        ' One line of 2 units at 50.00: a line amount of 100.00 plus 19.00 tax, with 119.00
        ' payable.
        Dim xml = $"<Invoice xmlns:cbc='{Cbc}' xmlns:cac='{Cac}'><cbc:ID>FE-9</cbc:ID><cbc:IssueDate>2024-05-01</cbc:IssueDate>" &
            "<cbc:InvoiceTypeCode>01</cbc:InvoiceTypeCode><cac:AccountingSupplierParty><cbc:CompanyID>900</cbc:CompanyID><cbc:RegistrationName>PROV</cbc:RegistrationName></cac:AccountingSupplierParty>" &
            "<cac:LegalMonetaryTotal><cbc:PayableAmount>119.00</cbc:PayableAmount></cac:LegalMonetaryTotal>" &
            "<cac:InvoiceLine><cbc:ID>1</cbc:ID><cbc:InvoicedQuantity>2</cbc:InvoicedQuantity><cbc:LineExtensionAmount>100.00</cbc:LineExtensionAmount>" &
            "<cac:TaxTotal><cac:TaxSubtotal><cbc:TaxAmount>19.00</cbc:TaxAmount><cac:TaxCategory><cbc:Percent>19</cbc:Percent><cac:TaxScheme><cbc:ID>01</cbc:ID></cac:TaxScheme></cac:TaxCategory></cac:TaxSubtotal></cac:TaxTotal>" &
            "<cac:Item><cbc:Description>AZUCAR</cbc:Description></cac:Item><cac:Price><cbc:PriceAmount>50.00</cbc:PriceAmount></cac:Price></cac:InvoiceLine></Invoice>"
        ' The invoice looked up by CUFE comes back as the XML text itself (a String), as the RADIAN screen loads it.
        Srv.FijarRespuestaOk(GetF & "ConsultarXmlDian", xml)
        Dim dian = ApiFacturacion.ConsultarXmlDian("CUFE123")
        Assert.Equal("CUFE123", CStr(Cuerpo(GetF & "ConsultarXmlDian")("Cufe")))
        ' ObjetoRes is the XML String itself, not a JToken, so it goes straight into
        ' CargarDesdeXML.
        Assert.Equal(xml, Assert.IsType(Of String)(dian.ObjetoRes))
        Dim fe As New FacturaElectronicaDianXml
        Assert.True(fe.CargarDesdeXML(dian.ObjetoRes))
        ' InvoiceTypeCode 01 is read as "FACTURA_VENTA".
        Assert.Equal({"FACTURA_VENTA", "FE-9", "PROV"}, {fe.TipoDocumento, fe.Encabezado.NumeroFactura, fe.Encabezado.ProveedorRazonSocial})
        ' TotalLinea is the line amount plus its tax: 100 + 19 = 119.
        Assert.Equal(119D, fe.Detalles.Single.TotalLinea)
        ' A root that is not an invoice throws; Assert.Throws requires exactly Exception, not a
        ' subtype.
        Assert.Throws(Of Exception)(Function() fe.CargarDesdeXML("<Pedido/>"))
    End Sub

    <Fact>
    Public Sub ImpuestoAlConsumoNoEsRetencion()
        ' DIAN code 04 is the national consumption tax (INC); only 05 to 07 are withholdings.
        Dim xml = "<Invoice xmlns:cbc='urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2' xmlns:cac='urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2'>" &
            "<cbc:ID>FE-10</cbc:ID><cbc:IssueDate>2024-05-01</cbc:IssueDate><cac:TaxTotal><cac:TaxSubtotal><cbc:TaxAmount>8.00</cbc:TaxAmount><cac:TaxCategory><cac:TaxScheme><cbc:ID>04</cbc:ID></cac:TaxScheme></cac:TaxCategory></cac:TaxSubtotal>" &
            "<cac:TaxSubtotal><cbc:TaxAmount>2.50</cbc:TaxAmount><cac:TaxCategory><cac:TaxScheme><cbc:ID>06</cbc:ID></cac:TaxScheme></cac:TaxCategory></cac:TaxSubtotal></cac:TaxTotal>" &
            "<cac:InvoiceLine><cbc:ID>1</cbc:ID><cbc:InvoicedQuantity>1</cbc:InvoicedQuantity><cbc:LineExtensionAmount>100.00</cbc:LineExtensionAmount>" &
            "<cac:TaxTotal><cac:TaxSubtotal><cbc:TaxAmount>8.00</cbc:TaxAmount><cac:TaxCategory><cac:TaxScheme><cbc:ID>04</cbc:ID></cac:TaxScheme></cac:TaxCategory></cac:TaxSubtotal></cac:TaxTotal></cac:InvoiceLine></Invoice>"
        Dim fe As New FacturaElectronicaDianXml
        Assert.True(fe.CargarDesdeXML(xml))
        ' The header taxes are read in document order: code 04 (8.00) is not a withholding, code
        ' 06 (2.50) is.
        Assert.Equal({False, True}, fe.Encabezado.Impuestos.Select(Function(i) i.EsRetencion))
        Assert.False(fe.Detalles.Single.Impuestos.Single.EsRetencion)
    End Sub

    <Fact>
    Public Sub InformesDeVentas()
        Srv.FijarRespuestaOk(GetF & "GetInformeVentas", {New With {.Oficina = 1}})
        ' The third argument travels as Oficina.
        Assert.Single(ApiFacturacion.GetInformeVentas(New Date(2024, 5, 1), New Date(2024, 5, 31), 1).listado)
        Assert.Equal(1, CInt(Cuerpo(GetF & "GetInformeVentas")("Oficina")))
        Srv.FijarRespuesta(GetF & "GetInformeVentas", Fallo)
        ' Without an office the call still posts, and a failure yields an empty listado.
        Assert.Empty(ApiFacturacion.GetInformeVentas(New Date(2024, 5, 1), New Date(2024, 5, 31)).listado)
    End Sub

    <Fact>
    Public Sub MesasYAforos()
        Srv.FijarRespuestaOk("/Restaurante/GetRestaurante.asmx/GetMesas", {New With {.Numero = 3, .Puestos = 4}})
        ' Tables are read from the restaurant service, with Puestos as a Short.
        Assert.Equal(4S, ApiFacturacion.GetMesas(3, 1).Item2.Single.Puestos)
        Srv.FijarRespuestaOk(SetI & "SetAforo", New With {.Secuencial = 6, .Transportadora = 8})
        Assert.Equal(6, ApiFacturacion.GuardarAforo(New Aforos With {.Transportadora = 8}).Item2.Secuencial)
        Srv.FijarRespuesta(GetI & "GetAforos", Fallo)
        ' A failure yields an empty list, yet the body still carries the carrier 8.
        Assert.Empty(ApiFacturacion.GetAforos(Transportadora:=8).Item2)
        Assert.Equal(8, CInt(Cuerpo(GetI & "GetAforos")("Transportadora")))
    End Sub

    <Fact>
    Public Sub SerialSinVenderSeLee()
        ' A serial not sold yet comes with DocSale, ItemSale and FechaSale null.
        Srv.FijarRespuestaOk(GetI & "GetConsultaSerialesPorProducto", {New With {.Producto = "6713", .Serial = "ASD555", .Bodega = "1100", .ItemEntra = 1, .DocSale = CStr(Nothing), .ItemSale = CType(Nothing, Integer?), .FechaSale = CType(Nothing, Date?)}})
        Dim serial = ApiFacturacion.GetConsultaSerialesPorProducto(CodProducto:="6713").Item2.Single
        ' Id joins product, serial and warehouse with hyphens.
        Assert.Equal("6713-ASD555-1100", serial.Id)
        Assert.Null(serial.ItemSale)
    End Sub

    ''' <summary>
    ''' Builds the same base-64 GZip JSON the server sends for a sync.
    ''' </summary>
    Private Shared Function Comprimido(datos As DatosSincroniza) As String
        ' The inner Using closes the GZipStream first, so its final block is in salida before
        ' ToArray reads it.
        Using salida As New MemoryStream
            Using gzip As New GZipStream(salida, CompressionMode.Compress)
                Dim bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(datos))
                gzip.Write(bytes, 0, bytes.Length)
            End Using
            Return Convert.ToBase64String(salida.ToArray())
        End Using
    End Function

    <Fact>
    Public Sub ProductosSincronizadosConSuPropiaMarca()
        ' A GUID in the name gives each run its own local database files.
        DatabaseSesion.InicializarBaseDatosLocal(New DatabaseSesion With {.ServidorSQL = "ZalvaBexTests" & Guid.NewGuid().ToString("N")})
        Try
            ' Row 1 of Tablas is the chart-of-accounts stamp; products keep theirs in row 2.
            DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(New BdLocalTablas With {.id = 1, .FechaUltSincronizacion = New Date(2020, 1, 1)}, "Tablas")
            Srv.FijarRespuestaOk(GetI & "GetProductosFecha", Comprimido(New DatosSincroniza With {.FechaActualiza = New Date(2024, 3, 5, 12, 0, 0),
                .DatosJson = JsonConvert.SerializeObject({New With {.Codigo = "A1"}, New With {.Codigo = "B2"}})}))
            ' Decompresses the payload, fills ListaProductos from DatosJson and saves
            ' FechaActualiza as the product stamp.
            ApiFacturacion.GetProductosFecha()
            Assert.Equal("", CStr(Cuerpo(GetI & "GetProductosFecha")("FechaBusca")))
            Assert.Equal({"A1", "B2"}, ApiFacturacion.ListaProductos.Select(Function(p) p.Codigo))
            ' The next sync asks from the product stamp; a failed one keeps the local copy.
            Srv.FijarRespuesta(GetI & "GetProductosFecha", Fallo)
            ApiFacturacion.GetProductosFecha()
            ' The second request starts from that stamp, written day first. StartsWith leaves the
            ' time part unchecked.
            Assert.StartsWith("05/03/2024", CStr(Cuerpo(GetI & "GetProductosFecha")("FechaBusca")))
            ' The failed sync leaves the two products already loaded.
            Assert.Equal(2, ApiFacturacion.ListaProductos.Count)
        Finally
            ' The path is read before the database is disposed. Disposal comes before deletion,
            ' since open files could not be deleted.
            Dim ruta = DatabaseSesion.SesionActual.RutaDatabaseFile
            DatabaseSesion.DatabaseActual.DisposeDatabase()
            DatabaseSesion.DatabaseActual = Nothing
            ' Deletes every file whose name begins with the database file's base name.
            For Each archivo In Directory.GetFiles(Path.GetDirectoryName(ruta), Path.GetFileNameWithoutExtension(ruta) & "*")
                File.Delete(archivo)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub InformacionDeCajaYEquipo()
        ' The program builds the path with "\" (a folder on Windows, part of the file name elsewhere).
        Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Config")
        ' The file name is the cashier name followed by "_InformacionCaja.json".
        Dim archivo = AppDomain.CurrentDomain.BaseDirectory & "Config\cajero1_InformacionCaja.json"
        File.WriteAllText(archivo, "{""PlacaCaja"":""CAJA-7"",""Cajero"":""ANA""}")
        Try
            Assert.Equal("CAJA-7", HelpersFacturacion.ObtieneInformacionCajaJson("cajero1").PlacaCaja)
            ' A cashier with no file gets Nothing, not an exception.
            Assert.Null(HelpersFacturacion.ObtieneInformacionCajaJson("otro"))
        Finally
            File.Delete(archivo)
        End Try
    End Sub

    <Fact> ' 034 (PeldenixModulo: FacturaLatam unit of measure created with its table entry)
    Public Sub UnidadDeMedidaLatamSeGuardaConSuCodigo()
        Srv.FijarRespuestaOk(SetF & "SetUnidadMedidaFacturaLatam", Nothing)
        Assert.Equal(ApiEstado.OK, ApiFacturador.GuardarEditarUnidadesLatam(New UnidadMedidaFl With {.idFl = 42}, 0).Resultado)
        ' idFl travels as CodigoTabla.
        Assert.Equal(42, CInt(Cuerpo(SetF & "SetUnidadMedidaFacturaLatam")("CodigoTabla")))
    End Sub

    <Fact>
    Public Sub ListaDePromocionesLeidaDelServidor()
        ' With no promotions cached yet, the list comes from the server.
        Srv.FijarRespuestaOk(GetF & "GetListaPromociones", {New With {.Secuencial = 5}, New With {.Secuencial = 9}})
        ' The second argument travels as traerSubObjetos, and the server's order is kept.
        Assert.Equal({5, 9}, ApiFacturacion.GetListaPromociones(0, True).promociones.Select(Function(p) p.Secuencial))
        Assert.True(CBool(Cuerpo(GetF & "GetListaPromociones")("traerSubObjetos")))
    End Sub

    <Fact>
    Public Sub ProductosDeUnProveedor()
        ' A provider is asked of the server even when the product cache is filled.
        ApiFacturacion.ListaProductos = New List(Of Producto) From {New Producto With {.Codigo = "A1"}, New Producto With {.Codigo = "B2"}}
        Srv.FijarRespuestaOk(GetI & "GetProductos", {New With {.Codigo = "B2"}})
        ' The server's reply, B2 only, is returned rather than the two cached products, and the
        ' provider is sent as ProveedorId.
        Assert.Equal("B2", ApiFacturacion.GetProductos(proveedorId:=8).Item2.Single.Codigo)
        Assert.Equal(8, CInt(Cuerpo(GetI & "GetProductos")("ProveedorId")))
    End Sub

End Class
