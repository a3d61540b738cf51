' Client-side wrappers that post inventory, billing and subscription requests to the
' GetInventario, SetInventario, GetFacturacion and SetFacturacion endpoints through Api.ApiPOST,
' building each request as an anonymous object from the method's parameters. Queries return a
' tuple of the raw ApiResponse and a list that Json.NET reads from ObjetoRes; the list stays empty
' unless Resultado is OK. Commands return only the ApiResponse. GetSerialesFecha works
' differently: it asks for serials changed since the last sync recorded in the local Tablas table,
' merges them into the local DatosSeriales table and publishes the result through ListaSeriales
' instead of returning it. Several long-running commands change the Shared Api.TimeoutSegundos
' setting for one call and reset it afterwards, so any concurrent call would see the changed
' value.
Imports Newtonsoft.Json
Imports VelraRo

Partial Public Class ApiFacturacion

    ''' <summary>
    ''' Incremental sync of serials. The Tablas row with id 19 holds the time of the last pull, and
    ''' that time is sent as FechaBusca. The outcome goes to ListaSeriales rather than being
    ''' returned. On any exception the error is logged offline and ListaSeriales keeps its previous
    ''' value, because the assignment to it is the last statement inside the Try.
    ''' </summary>
    Public Shared Sub GetSerialesFecha()
        Try
            ' Loaded first so that, when the server call fails or brings no rows, ListaSeriales
            ' still receives the serials already stored locally.
            Dim datosseriales As List(Of Seriales) = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Seriales)("DatosSeriales")
            Dim tablas As IList(Of BdLocalTablas) = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' Row 19 is the sync record for DatosSeriales. The Count check avoids searching an
            ' empty list, and a missing row leaves tb as Nothing, so FechaBusca is never filled.
            Dim tb As BdLocalTablas = If(tablas.Count > 0, tablas.FirstOrDefault(Function(x) x.id = 19), Nothing)
            ' VB anonymous type properties declared without Key are writable, which is why
            ' FechaBusca can be assigned below instead of building a second object.
            Dim request = New With {.FechaBusca = ""}
            If Not IsNothing(tb) Then
                ' Two-digit day and month, four-digit year and a 24-hour clock, so a last sync at
                ' 2:07:09 PM is sent with the time part 14:07:09.
                request.FechaBusca = Format(tb.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim dataseriales As List(Of Seriales) = New List(Of Seriales)
            ' Declared outside the If so its FechaActualiza is still available when the sync
            ' record is rewritten further down.
            Dim datasince As New DatosSincroniza
            Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetSerialesFecha", request)
            If res.Resultado = ApiEstado.OK Then
                ' The payload is packed twice. ObjetoRes is Base64 text, which is decoded to bytes
                ' and decompressed by Helper.DecompressString into DatosSincroniza JSON. Its
                ' DatosJson property is itself the JSON text of the serial list, hence the second
                ' DeserializeObject.
                datasince = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(res.ObjetoRes.ToString())))
                dataseriales = JsonConvert.DeserializeObject(Of List(Of Seriales))(datasince.DatosJson)
            End If
            ' The sync record only moves forward when rows arrive. An empty reply or a failed call
            ' keeps the previous FechaBusca for the next attempt.
            If dataseriales.Count > 0 Then
                ' The insert-or-update merges the changed rows into the local table instead of
                ' replacing it. Reading the table again afterwards makes ListaSeriales the full
                ' merged table rather than just the rows that arrived.
                PeldenixOffline.DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(dataseriales, "DatosSeriales")
                datosseriales = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Seriales)("DatosSeriales")
                ' The new sync time is the server's FechaActualiza, not the local clock, so the
                ' next FechaBusca comes from the same clock the server used.
                tb = New BdLocalTablas With {
                    .id = 19,
                    .FechaUltSincronizacion = datasince.FechaActualiza,
                    .NombreTabla = "DatosSeriales"
                }
                PeldenixOffline.DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(tb, "Tablas")
            End If
            ListaSeriales = datosseriales
        Catch ex As Exception
            ' The error is recorded with the table name so offline logs show which sync step
            ' failed.
            Helper.GuardarErroresOffline(ex.Message, "DatosSeriales")
        End Try
    End Sub

    ''' <summary>
    ''' Like the other queries here, this returns the raw response with the list so callers can tell
    ''' a failed call (Resultado not OK, empty list) from an empty result.
    ''' </summary>
    Public Shared Function GetProductoBodegaLote(Optional Lote As String = Nothing, Optional Producto As String = Nothing) As (res As ApiResponse, listprods As List(Of ProductoBodegaLote))
        ' Both filters are optional Strings and are posted as null when the caller leaves them
        ' out.
        Dim preq = New With {.Lote = Lote, .Producto = Producto}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoBodegaLote", preq)
        Dim lst As New List(Of ProductoBodegaLote)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of ProductoBodegaLote))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    ''' <summary>
    ''' Omitted Integer and Byte filters are Nothing, which VB turns into 0. So an unset BodegaDesde
    ''' is posted exactly like an explicit 0. ExcluirProductosEnCero is the only nullable filter and
    ''' goes as null when left out.
    ''' </summary>
    Public Shared Function GetSaldosProductos(Optional ProductoD As String = Nothing, Optional ProductoH As String = Nothing, Optional ConsultaPorTalla As Boolean = False, Optional ConsultaPorLote As Boolean = False, Optional BodegaDesde As Integer = Nothing, Optional Bodegahasta As Integer = Nothing,
                                              Optional Dia As Byte = Nothing, Optional Mes As Byte = Nothing, Optional Oficina As Integer = Nothing, Optional Nivel As Byte = Nothing, Optional Categoria As Integer = Nothing, Optional ExcluirProductosEnCero? As Boolean = Nothing, Optional Uso As String = Nothing,
                                              Optional Marca As Integer = Nothing, Optional EstadoProducto As String = Nothing, Optional ProveedorProd As String = Nothing, Optional talla As String = Nothing, Optional JsonCategorias As String = Nothing, Optional TraeNumeroMovimientos As Boolean = False) _
        As (res As ApiResponse, listSaldos As List(Of InformeSaldoProductos))

        ' Some request field names differ from the parameter names: ProductoD becomes
        ' ProductoDesde, ExcluirProductosEnCero becomes ExcluirProductosenCero, and
        ' TraeNumeroMovimientos becomes TraeNumeroMovimiento. Renaming a property here changes the
        ' field that is posted.
        Dim preq = New With {.ProductoDesde = ProductoD, .ProductoHasta = ProductoH, .ConsultaPorTalla = ConsultaPorTalla, .ConsultaPorLote = ConsultaPorLote, .BodegaDesde = BodegaDesde, .BodegaHasta = Bodegahasta, .Dia = Dia, .Mes = Mes, .Oficina = Oficina, .Nivel = Nivel, .Categoria = Categoria, .ExcluirProductosenCero = ExcluirProductosEnCero, .Uso = Uso, .Marca = Marca, .EstadoProducto = EstadoProducto, .ProveedorProd = ProveedorProd, .Talla = talla, .JsonCategorias = JsonCategorias, .TraeNumeroMovimiento = TraeNumeroMovimientos}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetSaldosProductos", preq)
        Dim listasaldos As New List(Of InformeSaldoProductos)
        If res.Resultado = ApiEstado.OK Then
            listasaldos = JsonConvert.DeserializeObject(Of List(Of InformeSaldoProductos))(res.ObjetoRes.ToString())
        End If
        Return (res, listasaldos)
    End Function

    ''' <summary>
    ''' Returns False both when the product has no movements and when the call fails or the reply is
    ''' not a boolean. Callers must read res.Resultado to tell these cases apart.
    ''' </summary>
    Public Shared Function ProductoTieneMovimientos(codigo As String) As (res As ApiResponse, TieneMovimientos As Boolean)
        Dim req = New With {.Codigo = codigo}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/ProductoTieneMovimientos", req)
        Dim TieneMovimientos As Boolean = False
        If res.Resultado = ApiEstado.OK AndAlso Not IsNothing(res.ObjetoRes) Then
            ' TryParse accepts True or False text in any letter case. It leaves False for anything
            ' else, including numeric text such as 1.
            Boolean.TryParse(res.ObjetoRes.ToString(), TieneMovimientos)
        End If
        Return (res, TieneMovimientos)
    End Function

    Public Shared Function GetProductoTalla(Optional producto As String = Nothing, Optional agruparTallas As Boolean = False) As (res As ApiResponse, listtallas As List(Of ProductoTalla))
        ' agruparTallas is always sent, as False unless the caller sets it; producto goes as null
        ' when omitted.
        Dim req = New With {.Producto = producto, .agruparTallas = agruparTallas}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoTalla", req)
        Dim lst As New List(Of ProductoTalla)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of ProductoTalla))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function EliminarProductoTalla(CodigoTalla As String, CodigoProducto As String) As (res As ApiResponse, mensaje As String)
        Dim req = New With {.CodigoTalla = CodigoTalla, .CodigoProducto = CodigoProducto}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarProductoTalla", req)
        Dim mensaje As String
        ' The success text is fixed on the client. On failure the text comes from
        ' res.DetalleTexto(), so callers can show mensaje in either case and still check res for
        ' the outcome.
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Talla eliminada correctamente"
        Else
            mensaje = res.DetalleTexto()
        End If
        Return (res, mensaje)
    End Function

    ''' <summary>
    ''' Months, warehouses, categories, Aplicacion and Marca default to 0 through Nothing.
    ''' fechaDesde and fechaHasta are nullable and go as null when omitted.
    ''' </summary>
    Public Shared Function GetBalanceInventario(Oficina As Integer, Optional mesDesde As Integer = Nothing, Optional mesHasta As Integer = Nothing, Optional BodegaDesde As Integer = Nothing, Optional BodegaHasta As Integer = Nothing,
                                                Optional productoDesde As String = Nothing, Optional productoHasta As String = Nothing, Optional categoriaDesde As Integer = Nothing, Optional categoriaHasta As Integer = Nothing,
                                                Optional Aplicacion As Integer = Nothing, Optional Marca As Integer = Nothing, Optional fechaDesde As Date? = Nothing, Optional fechaHasta As Date? = Nothing,
                                                Optional incluirMovimientos As Boolean = False, Optional EsConsultaMovimientoTallas As Boolean = False, Optional talla As String = Nothing, Optional EsConsultaMovimientoLotes As Boolean = False, Optional lote As String = Nothing, Optional mostrarDetallesMov As Boolean = False) As (res As ApiResponse, lista As List(Of BalanceInventario))

        Dim req = New With {.Oficina = Oficina, .MesDesde = mesDesde, .MesHasta = mesHasta, .BodegaDesde = BodegaDesde, .BodegaHasta = BodegaHasta, .ProductoDesde = productoDesde, .ProductoHasta = productoHasta,
                            .CategoriaDesde = categoriaDesde, .CategoriaHasta = categoriaHasta, .Aplicacion = Aplicacion, .Marca = Marca, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .IncluirMovimientos = incluirMovimientos, .EsConsultaMovimientoTallas = EsConsultaMovimientoTallas, .Talla = talla, .EsConsultaMovimientoLotes = EsConsultaMovimientoLotes, .Lote = lote, .mostrarDetallesMov = mostrarDetallesMov}
        ' This is the only call here that passes a fourth argument, True, to ApiPOST, leaving the
        ' third at its default.
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetBalanceInventario", req, , True)
        Dim lst As New List(Of BalanceInventario)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of BalanceInventario))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function FacturarLiquidacionPeriodos(periodos As List(Of PeriodoFacturable)) As ApiResponse
        Dim req = New With {.Periodos = periodos}
        ' Api.TimeoutSegundos is Shared, so it is set to -1 only around this call. The Finally
        ' puts it back to 0, so a POST that throws does not leave -1 in place for every later
        ' request.
        Api.TimeoutSegundos = -1
        Dim res As ApiResponse
        Try
            res = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/FacturarLiquidacionPeriodos", req)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return res
    End Function

    Public Shared Function GetTransaccionesDocumento(Optional secuencial As Integer = Nothing, Optional tipoComp As String = Nothing, Optional idComp As Integer = Nothing, Optional numComp As Integer = Nothing, Optional fechaDesde As Date? = Nothing, Optional fechaHasta As Date? = Nothing, Optional fechaSistema As Boolean? = Nothing) As (res As ApiResponse, tran As List(Of DocumentoInventarioTran))
        ' secuencial, idComp and numComp default to 0. The two dates and fechaSistema are nullable
        ' and go as null when omitted.
        Dim req = New With {.Secuencial = secuencial, .TipoComprobante = tipoComp, .IdComprobante = idComp, .NumeroComprobante = numComp, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .FechaSistema = fechaSistema}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetTransaccionesDocumento", req)
        Dim trans As New List(Of DocumentoInventarioTran)
        If res.Resultado = ApiEstado.OK Then
            trans = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioTran))(res.ObjetoRes.ToString())
        End If
        Return (res, trans)
    End Function

    Public Shared Function ActualizarDocumentoInventario(secuencial As Integer) As ApiResponse
        ' Document commands identify the document only by its sequence number, sent as
        ' SecuencialDocumento.
        Dim req = New With {.SecuencialDocumento = secuencial}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/ActualizarDocumentoInventario", req)
    End Function

    Public Shared Function AnularDocumentoInventario(secuencial As Integer) As ApiResponse
        Dim req = New With {.SecuencialDocumento = secuencial}
        ' Same timeout pattern as FacturarLiquidacionPeriodos: the value is lifted to -1 for this
        ' call and reset to 0 in Finally, even if the POST throws.
        Api.TimeoutSegundos = -1
        Dim res As ApiResponse
        Try
            res = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/AnularDocumentoInventario", req)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return res
    End Function

    Public Shared Function RecuperarDocumentoInventario(secuencial As Integer) As ApiResponse
        Dim req = New With {.SecuencialDocumento = secuencial}
        ' Unlike AnularDocumentoInventario, this call runs under whatever TimeoutSegundos is
        ' currently set.
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/RecuperarDocumentoInventario", req)
    End Function

    Public Shared Function GetDocumentosPorAprobar(Optional fechaDesde? As Date = Nothing, Optional fechaHasta? As Date = Nothing, Optional tipoComprobante As String = Nothing, Optional idTipoComprobante As Integer = 0, Optional tercero As Long = 0) As (res As ApiResponse, docs As List(Of DocumentoInventarioConsulta))
        Dim req = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .TipoComprobante = tipoComprobante, .IdTipoComprobante = idTipoComprobante, .Tercero = tercero}
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentosPorAprobar", req)
        Dim docs As New List(Of DocumentoInventarioConsulta)
        ' This query guards more than the others. It accepts a Nothing response, a Nothing
        ' ObjetoRes and blank text, and returns an empty list in each of those cases.
        If Not IsNothing(res) Then
            If res.Resultado = ApiEstado.OK AndAlso Not IsNothing(res.ObjetoRes) Then
                Dim json As String = res.ObjetoRes.ToString()
                If Not String.IsNullOrWhiteSpace(json) Then
                    docs = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioConsulta))(json)
                End If
            End If
        End If
        ' Json.NET returns Nothing for the literal JSON null, so this check ensures callers always
        ' receive a list instance.
        If IsNothing(docs) Then
            docs = New List(Of DocumentoInventarioConsulta)
        End If
        Return (res, docs)
    End Function

    Public Shared Function AprobarDocumentoInventario(secuencial As Integer, otros As List(Of DocumentoOtros), adjuntos As List(Of DocumentoInventarioAdjunto), Optional formaPago As String = Nothing, Optional fechaDocumento? As DateTime = Nothing) As ApiResponse
        ' The extra data, attachments, payment form and optional date travel with the document in
        ' one request. fechaDocumento goes as null when not given.
        Dim req = New With {.SecuencialDocumento = secuencial, .Otros = otros, .Adjuntos = adjuntos, .FormaPago = formaPago, .FechaDocumento = fechaDocumento}
        ' The timeout is lifted to -1 and restored to 0 in Finally, as in
        ' AnularDocumentoInventario.
        Api.TimeoutSegundos = -1
        Dim res As ApiResponse
        Try
            res = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/AprobarDocumentoInventario", req)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return res
    End Function

    Public Shared Function RechazarDocumentoInventario(secuencial As Integer, motivo As String) As ApiResponse
        Dim req = New With {.SecuencialDocumento = secuencial, .Motivo = motivo}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/RechazarDocumentoInventario", req)
    End Function

    Public Shared Function ContabilizarDocumentoInventario(secuencial As Integer, Optional recontabilizarOpcion As ContabilizaDocTipo = Nothing) As ApiResponse
        ' An omitted option is Nothing, which for the ContabilizaDocTipo enum is its zero value,
        ' so that value is what gets posted.
        Dim req = New With {.SecuencialDocumento = secuencial, .ContabilizarOpcion = recontabilizarOpcion}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/ContabilizarDocumentoInventario", req)
    End Function

    Public Shared Function ReContabilizarDocumentoInventario(secuencial As Integer, Optional recontabilizarOpcion As ContabilizaDocTipo = Nothing) As ApiResponse
        ' Same shape as ContabilizarDocumentoInventario. Only the endpoint and the option's field
        ' name differ: RecontabilizarOpcion here, ContabilizarOpcion there.
        Dim req = New With {.SecuencialDocumento = secuencial, .RecontabilizarOpcion = recontabilizarOpcion}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/ReContabilizarDocumentoInventario", req)
    End Function

    Public Shared Function CambiarTerceroDocumentoInventario(secuencial As Integer, terceroNuevo As Long) As ApiResponse
        ' The new third party is identified by a Long, the same type the other methods here use
        ' for Tercero.
        Dim req = New With {.SecuencialDocumento = secuencial, .TerceroNuevo = terceroNuevo}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/CambiarTerceroDocumentoInventario", req)
    End Function

    Public Shared Function CambiarFechaDocumentoInventario(secuencial As Integer, fechaNueva As Date) As ApiResponse
        ' fechaNueva is a required Date, so a date is always posted.
        Dim req = New With {.SecuencialDocumento = secuencial, .FechaNueva = fechaNueva}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/CambiarFechaDocumentoInventario", req)
    End Function

    ''' <summary>
    ''' Has the server set the sales date of the office (0 for the whole company) from its own clock.
    ''' </summary>
    Public Shared Function ValidarFechaServidor(idOficina As Integer) As ApiResponse
        Dim req = New With {.IdOficina = idOficina}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/ValidarFechaServidor", req)
    End Function

    Public Shared Function GetSuscripcionesLiquidaciones(Optional codigo As Integer = Nothing) As (res As ApiResponse, lista As List(Of SuscripcionLiquidacion))
        ' codigo defaults to 0 through Nothing, so an omitted code and an explicit 0 produce the
        ' same request.
        Dim req = New With {.Codigo = codigo}
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetSuscripcionesLiquidaciones", req)
        Dim lst As New List(Of SuscripcionLiquidacion)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of SuscripcionLiquidacion))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function GetSuscripcionesPeriodos(Optional codigo As Integer = Nothing, Optional liquidacion As Integer = Nothing) As (res As ApiResponse, listPeriodos As List(Of SuscripcionPeriodo))
        ' Both filters default to 0 when omitted, in the same way as
        ' GetSuscripcionesLiquidaciones.
        Dim req = New With {.Codigo = codigo, .Liquidacion = liquidacion}
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetSuscripcionesPeriodos", req)
        Dim lst As New List(Of SuscripcionPeriodo)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of SuscripcionPeriodo))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function GetDocumentosElectronicos(tipoDocumento As String, fechaDesde As String, fechaHasta As String, fechaHabilitacion As String) As (res As ApiResponse, listConsultaDocumentoElectronico As List(Of ConsultaDocumentoElectronico))
        ' All four filters, including the dates, are Strings that are posted without parsing or
        ' formatting. Their text must already be in the form the server reads.
        Dim preq = New With {.TipoDocumento = tipoDocumento, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .FechaHabilitacion = fechaHabilitacion}
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentosElectronicos", preq)
        Dim listvalores As New List(Of ConsultaDocumentoElectronico)
        If res.Resultado = ApiEstado.OK Then
            listvalores = JsonConvert.DeserializeObject(Of List(Of ConsultaDocumentoElectronico))(res.ObjetoRes.ToString())
        End If
        Return (res, listvalores)
    End Function

    Public Shared Function GetErrorDocumento(Optional codigo As String = Nothing) As (res As ApiResponse, listerrores As List(Of DocumentoInventarioError))
        ' codigo is a String here, so when omitted it goes as null rather than 0.
        Dim preq = New With {.Codigo = codigo}
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetErrorDocumento", preq)
        Dim lst As New List(Of DocumentoInventarioError)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioError))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function GetEntradaSalidaProductoIND(fechaDesde As Date, fechaHasta As Date, tipoMovimiento As String, estado As String, Optional producto As String = Nothing) As (res As ApiResponse, list As List(Of ProductoIndividualEntradaSalida))
        ' Both dates, the movement type and the state are required; only producto is optional.
        Dim req = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .TipoMovimiento = tipoMovimiento, .Estado = estado, .Producto = producto}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetEntradaSalidaProductoIND", req)
        Dim lst As New List(Of ProductoIndividualEntradaSalida)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of ProductoIndividualEntradaSalida))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function GetProductosIndividualizados(Optional secuencial As Integer = Nothing, Optional codigoInd As Integer = Nothing, Optional producto As String = Nothing, Optional bodega As Integer = Nothing, Optional oficina As Integer = Nothing, Optional estado As String = Nothing, Optional traerSubObjetos? As Boolean = Nothing, Optional configuracion As Integer = Nothing) As (res As ApiResponse, list As List(Of ProductoIndividualizado))
        ' traerSubObjetos is nullable and goes as null when omitted, while the Integer filters
        ' become 0.
        Dim req = New With {.Secuencial = secuencial, .CodigoInd = codigoInd, .Producto = producto, .Bodega = bodega, .Oficina = oficina, .Estado = estado, .TraerSubobjetos = traerSubObjetos, .Configuracion = configuracion}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductosIndividualizados", req)
        Dim lst As New List(Of ProductoIndividualizado)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of ProductoIndividualizado))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function GetInformeRentabilidad(Oficina As Integer, FechaDesde As Date, FechaHasta As Date, Optional Tercero As Long = Nothing, Optional Vendedor As Long = Nothing, Optional OptProducto As Boolean? = Nothing, Optional OptDerivado As Boolean? = Nothing, Optional PorProducto As Boolean? = Nothing, Optional PorFactura As Boolean? = Nothing,
                                                  Optional PorCategoria As Boolean? = Nothing, Optional IncluirDevVentas As Boolean? = Nothing _
                                                  ) As (res As ApiResponse, listinforme As List(Of InformeRentabilidad))
        ' Tercero and Vendedor are Long values whose Nothing default is 0. The Boolean? options go
        ' as null when unset, not False.
        Dim req = New With {.Oficina = Oficina, .FechaDesde = FechaDesde, .FechaHasta = FechaHasta, .Tercero = Tercero, .Vendedor = Vendedor, .OptProducto = OptProducto, .OptDerivado = OptDerivado, .PorProducto = PorProducto, .PorFactura = PorFactura, .PorCategoria = PorCategoria, .IncluirDevVentas = IncluirDevVentas}
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeRentabilidad", req)
        Dim lst As New List(Of InformeRentabilidad)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of InformeRentabilidad))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function ValidarFacturasVencidasTercero(tercero As Long, CobrarOPagar As String, Optional Establecimiento As Integer = Nothing) As (res As ApiResponse, listfacturasvencidas As List(Of ValidarFacturasVencidas))
        ' Establecimiento defaults to 0; tercero and CobrarOPagar are required and are passed
        ' through as given.
        Dim req = New With {.Tercero = tercero, .CobrarOPagar = CobrarOPagar, .Establecimiento = Establecimiento}
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ValidarFacturasVencidasTercero", req)
        Dim lst As New List(Of ValidarFacturasVencidas)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of ValidarFacturasVencidas))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function BusquedaProductos(Oficina As Integer, fechaInicio As Date, Optional bodega As Integer = Nothing, Optional filtro As String = "") As (res As ApiResponse, listprods As List(Of BusquedaProductosOficina))
        Dim req = New With {.Oficina = Oficina, .FechaInicio = fechaInicio, .Bodega = bodega, .Filtro = filtro}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/BusquedaProductos", req)
        Dim lst As New List(Of BusquedaProductosOficina)
        ' Like GetDocumentosPorAprobar, this call also checks ObjetoRes for Nothing before
        ' deserializing, and returns an empty list in that case.
        If res.Resultado = ApiEstado.OK AndAlso Not IsNothing(res.ObjetoRes) Then
            lst = JsonConvert.DeserializeObject(Of List(Of BusquedaProductosOficina))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    ''' <summary>
    ''' Products with their stock in one warehouse of the office, at the date.
    ''' </summary>
    Public Shared Function GetProductosConExistencia(bodega As Integer, Oficina As Integer, fecha As Date) As (res As ApiResponse, listprods As List(Of BusquedaProductosOficina))
        ' The parameter order differs from BusquedaProductos, where the office comes first, so
        ' this call reorders the arguments. The text filter is left at its default.
        Return BusquedaProductos(Oficina, fecha, bodega)
    End Function

    Public Shared Function ConsultaProductosExistenciaBodega(producto As String) As (res As ApiResponse, listExsbod As List(Of ProductosExistenciaBodega))
        ' Only the product code is sent, and the reply is read as a list of
        ' ProductosExistenciaBodega.
        Dim req = New With {.Producto = producto}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/ConsultaProductosExistenciaBodega", req)
        Dim lst As New List(Of ProductosExistenciaBodega)
        If res.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of ProductosExistenciaBodega))(res.ObjetoRes.ToString())
        End If
        Return (res, lst)
    End Function

    Public Shared Function FacturarCotizacion(secuencial As Integer) As ApiResponse
        Dim req = New With {.SecuencialDocumento = secuencial}
        ' Takes only the document sequence and runs under the current TimeoutSegundos, unlike the
        ' approval and annulment commands, which lift it.
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/FacturarCotizacion", req)
    End Function

    Public Shared Function FacturarOrdenCompra(secuencial As Integer) As ApiResponse
        ' Same request shape as FacturarCotizacion, aimed at the FacturarOrdenCompra endpoint.
        Dim req = New With {.SecuencialDocumento = secuencial}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/FacturarOrdenCompra", req)
    End Function

End Class
