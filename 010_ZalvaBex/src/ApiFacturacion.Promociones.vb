' Client-side wrappers send billing, inventory, promotion, stock-count and report requests to the
' server's web-service endpoints and return typed results. Almost every method follows one path:
' it packs its arguments into an anonymous object (or passes an entity as is), posts it with
' Api.ApiPOST, and, when Resultado is ApiEstado.OK, deserializes ObjetoRes.ToString() with
' Newtonsoft.Json into the declared type. Each method returns the raw ApiResponse together with
' the converted value, which starts as an empty instance, so callers must check Response.Resultado
' to tell a failed call from an empty result. The promotion methods also use the shared
' ListaPromociones list and GetPromocionesFecha, and two long-running calls change the shared
' Api.TimeoutSegundos for the length of one request.
Imports VelraRo
Imports ElreNor
Imports BelneLio

Partial Public Class ApiFacturacion

    Public Shared Function CalcularListaMovimientosInventario(ByVal cliente As Long, ByVal fecha As DateTime, ByVal Oficina As Integer, ByVal listaMovimientosACalcular As List(Of MovimientoInventario),
                                                   Optional ByVal listaMovsEnGrilla As List(Of MovimientoInventario) = Nothing, Optional ByVal TipoDoc As String = "VE",
                                                   Optional ByVal ParametrosInventario As ParametrosGeneralesInv = Nothing,
                                                   Optional ByVal aplicarRedondeo As Boolean = False,
                                                   Optional ByVal Tercero As Cliente = Nothing) As (Response As ApiResponse, respuestaCalculo As RespuestaCalculoMovimientos)

        ' All nine parameters are sent, including optional ones left as Nothing or False, so the
        ' server always receives the full set. VB infers each anonymous-type member name from its
        ' parameter name, so renaming a parameter changes the member name handed to ApiPOST.
        Dim arguments As New With {cliente, fecha, Oficina, listaMovimientosACalcular, listaMovsEnGrilla, TipoDoc, ParametrosInventario, aplicarRedondeo, Tercero}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/CalcularListaMovimientosInventario", arguments)

        ' Starts as a new RespuestaCalculoMovimientos rather than Nothing, so a failed call still
        ' returns an object that callers can read without a null check.
        Dim respuestaCalculo = New RespuestaCalculoMovimientos
        If ApiResponse.Resultado = ApiEstado.OK Then
            ' ObjetoRes is converted back to text and parsed again as JSON into the calculation
            ' result. This only happens on OK; any other result keeps the empty default.
            respuestaCalculo = Newtonsoft.Json.JsonConvert.DeserializeObject(Of RespuestaCalculoMovimientos)(ApiResponse.ObjetoRes.ToString())
        End If

        Return (ApiResponse, respuestaCalculo)
    End Function

    Public Shared Function GetOrdenDetalleConCodBarrasPorOrdenCompra(ByVal NumeroOrden As Integer, Optional ByVal traerFacturado As Boolean? = False) As (Response As ApiResponse, listaDetalles As List(Of OrdenDetalle))
        ' traerFacturado is a nullable Boolean that defaults to False, so omitting it sends False.
        ' A caller can pass Nothing explicitly to send no value.
        Dim arguments As New With {NumeroOrden, traerFacturado}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetOrdenDetalleConCodBarrasPorOrdenCompra", arguments)
        ' An empty list is the result both for a failed call and for an order with no detail
        ' lines, so callers must check Response.Resultado to tell the two apart.
        Dim listaDetalles = New List(Of OrdenDetalle)
        If ApiResponse.Resultado = ApiEstado.OK Then
            listaDetalles = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of OrdenDetalle))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, listaDetalles)
    End Function

#Region "RangoComision"

    Public Shared Function GetRangoComision(Optional ByVal Codigo As Integer = 0) As (Response As ApiResponse, Rangos As List(Of RangoComision))
        ' Codigo defaults to 0, and 0 is sent to the server as is; the method does not filter
        ' locally. The returned list holds whatever ranges the server sends back for that code.
        Dim arguments As New With {Codigo}

        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetRangoComision", arguments)
        Dim Rangos = New List(Of RangoComision)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Rangos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of RangoComision))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, Rangos)
    End Function

#End Region

    Public Shared Function GetContratos(Optional ByVal Oficina As Integer = 0, Optional ByVal Cliente As Long = 0, Optional ByVal NumeroContrato As String = Nothing, Optional ByVal soloVigentes As Boolean? = Nothing) As (Response As ApiResponse, contratosList As List(Of Contratos))
        ' Every filter is optional; the defaults (0, 0, Nothing, Nothing) are sent unchanged, and
        ' the server decides how to read them. soloVigentes is nullable, so "not given" travels
        ' separately from False.
        Dim arguments As New With {Oficina, Cliente, NumeroContrato, soloVigentes}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetContratos", arguments)
        Dim contratosList = New List(Of Contratos)
        If ApiResponse.Resultado = ApiEstado.OK Then
            contratosList = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Contratos))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, contratosList)
    End Function

#Region "Consultar Remisiones"

    Public Shared Function GetConsultarRemisiones(ByVal Oficina As Integer, ByVal FechaDesde As DateTime, ByVal FechaHasta As DateTime, ByVal Estado As String, Optional Cliente As Long = 0, Optional Contrato As String = Nothing, Optional ByVal Producto As String = Nothing) As (Response As ApiResponse, Remisiones As List(Of RemisionesInforme))
        ' Oficina, the date range and Estado are required; Cliente defaults to 0 and Contrato and
        ' Producto default to Nothing, and all seven values are sent on every call.
        Dim arguments As New With {Oficina, FechaDesde, FechaHasta, Estado, Cliente, Contrato, Producto}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetConsultarRemisiones", arguments)
        Dim Remisiones = New List(Of RemisionesInforme)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Remisiones = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of RemisionesInforme))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, Remisiones)
    End Function

#End Region

#Region "Informe Producto Individualizado"

    Public Shared Function GetInformeProductoIndividualizado(ByVal oficina As Integer, ByVal estado As String, Optional ByVal producto As String = Nothing) As (Response As ApiResponse, Listado As List(Of ProductoIndividualizadoInforme))
        ' Parameter names here are lower-case, so the anonymous members are named oficina, estado
        ' and producto. VB member names are case-insensitive, but the spelling of the names passed
        ' to ApiPOST follows these parameters.
        Dim arguments As New With {oficina, estado, producto}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetInformeProductoIndividualizado", arguments)
        Dim Listado = New List(Of ProductoIndividualizadoInforme)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Listado = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ProductoIndividualizadoInforme))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, Listado)
    End Function

#End Region

    Public Shared Function GetConsultarPedidos(fechaDesde As DateTime, fechaHasta As DateTime, Optional Tercero As Long = 0, Optional serie As String = Nothing, Optional estado As String = Nothing) As (Response As ApiResponse, Pedidos As List(Of ConsultaPedidos))
        ' Tercero defaults to 0 and serie and estado default to Nothing; the date range is always
        ' required.
        Dim arguments As New With {fechaDesde, fechaHasta, Tercero, serie, estado}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConsultarPedidos", arguments)
        Dim Pedidos = New List(Of ConsultaPedidos)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Pedidos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ConsultaPedidos))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, Pedidos)
    End Function

    Public Shared Function GuardarTrasladoInventarioDocumentos(ByVal TrasladoActual As Traslados, ByVal DocumentoOrigen As DocumentoInventario, Optional ByVal DocumentoDestino As DocumentoInventario = Nothing) As (Response As ApiResponse, TrasladoInventario As Traslados)
        ' The traslado is sent under the explicit member name Traslado rather than the parameter
        ' name TrasladoActual. DocumentoDestino may be Nothing and is still included.
        Dim arguments As New With {.Traslado = TrasladoActual, DocumentoOrigen, DocumentoDestino}

        Dim ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetTrasladoInventarioDocumentos", arguments)
        Dim TrasladoInventario = New Traslados
        If ApiResponse.Resultado = ApiEstado.OK Then
            ' Unlike most methods here, this one also checks that ObjetoRes is not Nothing before
            ' parsing. An OK reply without a payload therefore returns a new, empty Traslados
            ' instead of calling ToString on Nothing.
            If Not IsNothing(ApiResponse.ObjetoRes) Then
                TrasladoInventario = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Traslados)(ApiResponse.ObjetoRes.ToString())
            End If
        End If
        Return (ApiResponse, TrasladoInventario)
    End Function

    Public Shared Function AnularTrasladoInventario(ByVal traslado As Traslados) As ApiResponse
        ' The Traslados entity itself is posted, not wrapped in an anonymous object, and no
        ' payload is parsed. The caller reads the outcome only from the ApiResponse.
        Dim ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/AnularTrasladoInventario", traslado)
        Return ApiResponse
    End Function

    Public Shared Function GetMovimientosTrasladoInventario(SecuencialDocumento As Integer) As (Response As ApiResponse, MovimientoInv As List(Of TrasladoInventario))
        ' SecuencialDocumento is the only argument. The server's reply is parsed as a list of
        ' TrasladoInventario movements when the call returns OK.
        Dim arguments As New With {SecuencialDocumento}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetMovimientosTrasladoInventario", arguments)
        Dim MovimientoInv = New List(Of TrasladoInventario)
        If ApiResponse.Resultado = ApiEstado.OK Then
            MovimientoInv = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of TrasladoInventario))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, MovimientoInv)
    End Function

#Region "Promociones Inventario"
    Public Shared Function GetPromociones(Producto As String) As (Response As ApiResponse, Promociones As List(Of Promocion))
        ' Producto is the only filter; an OK reply is parsed into a list of Promocion, otherwise
        ' the list stays empty.
        Dim arguments As New With {Producto}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetPromociones", arguments)
        Dim Promociones = New List(Of Promocion)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Promociones = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Promocion))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, Promociones)
    End Function

    Public Shared Function ObtenerPromocionxCodProdxCodTercero(Producto As String, Tercero As Long?) As (Response As ApiResponse, Promociones As List(Of Promocion))
        ' Tercero is a nullable Long, so a call without a third party can pass Nothing instead of
        ' a sentinel number. Both values are always sent.
        Dim arguments As New With {Producto, Tercero}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/ObtenerPromocionxCodProdxCodTercero", arguments)
        Dim Promociones = New List(Of Promocion)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Promociones = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Promocion))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, Promociones)
    End Function

    Public Shared Function EliminarPromocion(CodigoProductoPromocion As String, CodigoSubProductoPromocion As String) As (Response As ApiResponse, ResMensaje As String)
        ' The parameters are renamed to CodigoProducto and CodigoSubProducto for the request.
        ' These two names, not the parameter names, are what ApiPOST receives.
        Dim arguments As New With {.CodigoProducto = CodigoProductoPromocion, .CodigoSubProducto = CodigoSubProductoPromocion}
        Dim ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarPromocion", arguments)
        ' On success a fixed confirmation text is returned. Otherwise the server's DetalleTexto is
        ' passed back as the message, so the string is always meant for display and never holds
        ' data.
        If ApiResponse.Resultado = ApiEstado.OK Then
            Return (ApiResponse, "Promocion eliminada correctamente")
        End If

        Return (ApiResponse, ApiResponse.DetalleTexto)
    End Function

#End Region

    Public Shared Function ActualizarCodigoBarras(ListaProducto As List(Of Producto), campoModificar As String) As ApiResponse
        ' The product list goes under the member name ListaProductos. campoModificar keeps its own
        ' name and tells the server which product field to change; no payload is read back.
        Dim arguments As New With {.ListaProductos = ListaProducto, campoModificar}
        Dim ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/ActualizarCodigoBarras", arguments)
        Return ApiResponse
    End Function

#Region "Promociones"

    Public Shared Function GetListaPromociones(Optional ByVal Codigo As Integer = 0, Optional ByVal traerSubObjetos As Boolean = False) As (Response As ApiResponse, promociones As List(Of PrecioPromocion))
        ' Built before the branch but only used when a request is actually made.
        Dim arguments As New With {Codigo, traerSubObjetos}

        Dim ApiResponse = New ApiResponse
        ' When the shared ListaPromociones already holds items, no request is made:
        ' GetPromocionesFecha is called and the returned ApiResponse is a freshly constructed
        ' object, not a server reply. That branch returns ListaPromociones; the request branch
        ' returns the fetched Promociones list.
        If ListaPromociones.Count > 0 Then
            ' The value GetPromocionesFecha returns is not used here. This branch returns
            ' ListaPromociones afterwards, as it stands once that call completes.
            GetPromocionesFecha()
        Else
            ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetListaPromociones", arguments)
            Dim Promociones = New List(Of PrecioPromocion)
            If ApiResponse.Resultado = ApiEstado.OK Then
                Promociones = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PrecioPromocion))(ApiResponse.ObjetoRes.ToString())
            End If
            ' Returning here keeps the freshly fetched list from being replaced by
            ' ListaPromociones; the request result is not copied into ListaPromociones in this
            ' method.
            Return (ApiResponse, Promociones)
        End If
        Return (ApiResponse, ListaPromociones)
    End Function

    Public Shared Function GetListaProductosPromociones(Optional ByVal secuencial As Integer = 0, Optional ByVal codPromocion As Integer = 0) As (Response As ApiResponse, productospromociones As List(Of PrecioPromoConfig))
        ' secuencial keeps its name while codPromocion is sent as CodigoPromocion. Both default to
        ' 0 when not given.
        Dim arguments As New With {secuencial, .CodigoPromocion = codPromocion}

        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetListaProductosPromociones", arguments)
        Dim productospromociones = New List(Of PrecioPromoConfig)
        If ApiResponse.Resultado = ApiEstado.OK Then
            productospromociones = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PrecioPromoConfig))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, productospromociones)
    End Function

    Public Shared Function GuardarPromocion(promActual As PrecioPromocion) As (Response As ApiResponse, resMensaje As String)

        ' The PrecioPromocion entity is posted directly. The reply payload is ignored and only a
        ' message is produced: a fixed text on OK, otherwise DetalleTexto.
        Dim ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetPromocion", promActual)

        If ApiResponse.Resultado = ApiEstado.OK Then
            Return (ApiResponse, "Promocion Agregada Correctamente")
        End If

        Return (ApiResponse, ApiResponse.DetalleTexto)
    End Function

    Public Shared Function EliminarPrecioPromocion(secuecial As Integer) As (Response As ApiResponse, resMensaje As String)
        ' The misspelled parameter secuecial is sent under the member name Secuencial. The same
        ' value is then used as the code for the local delete below.
        Dim arguments As New With {.Secuencial = secuecial}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarPromocion", arguments)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Try
                ' After the server confirms the delete, the matching promotion data is also
                ' removed through PeldenixOffline.DatabaseSesion.DatabaseActual. Any exception
                ' from this local step is caught and ignored, so the method still reports success.
                PeldenixOffline.DatabaseSesion.DatabaseActual.BorrarDatosPromocionPorCodigo(secuecial)
            Catch ex As Exception

            End Try
            ' GetPromocionesFecha is called only on the success path and after the local delete,
            ' so it runs once the promotion is gone from both places.
            GetPromocionesFecha()
            Return (ApiResponse, "Promocion eliminada correctamente")
        End If

        Return (ApiResponse, ApiResponse.DetalleTexto)
    End Function

    Public Shared Function GuardarProductoPromocion(productoPromoActual As PrecioPromoConfig) As (Response As ApiResponse, resMensaje As String)

        ' The PrecioPromoConfig entity is posted as is. GuardarPrecioPromoConfig also comes
        ' through here, so both save paths share this endpoint and these messages.
        Dim ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetProductoPromocion", productoPromoActual)

        If ApiResponse.Resultado = ApiEstado.OK Then
            Return (ApiResponse, "Producto Agregado Correctamente")
        End If

        Return (ApiResponse, ApiResponse.DetalleTexto)
    End Function

    ''' <summary>
    ''' Saves one price configuration of a promotion (a row the product import sent back), as a product
    ''' of the promotion.
    ''' </summary>
    Public Shared Function GuardarPrecioPromoConfig(precioPromoConfig As PrecioPromoConfig) As (Response As ApiResponse, resMensaje As String)
        Return GuardarProductoPromocion(precioPromoConfig)
    End Function

    Public Shared Function EliminarProductoPromocion(codPromocion As Integer, tipoPromo As String, codProducto As String) As (Response As ApiResponse, resMensaje As String)
        ' codPromocion is sent as CodigoPromo; tipoPromo and codProducto keep their parameter
        ' names. All three together identify the product row to remove from the promotion.
        Dim arguments As New With {.CodigoPromo = codPromocion, tipoPromo, codProducto}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarProductoPromocion", arguments)
        If ApiResponse.Resultado = ApiEstado.OK Then
            Return (ApiResponse, "Producto de la Promoción eliminado correctamente")
        End If

        Return (ApiResponse, ApiResponse.DetalleTexto)
    End Function

    Public Shared Function SetImportarProductosPromocion(CodPromo As Long, ListaProductosProm As List(Of PrecioPromoConfig)) As (Response As ApiResponse, ListaProductosPromoImportados As List(Of PrecioPromoConfig))
        ' The promotion code is sent as CodPromo and the product rows under the member name
        ' Productos.
        Dim arguments As New With {CodPromo, .Productos = ListaProductosProm}
        ' Changes a shared setting of Api before the import request. Any other request that runs
        ' before the Finally resets it sees the same value.
        Api.TimeoutSegundos = -1
        Dim ApiResponse As ApiResponse
        Try
            ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetImportarProductosPromocion", arguments)
        Finally
            ' Putting the reset in Finally sets TimeoutSegundos back to 0 even when ApiPOST
            ' throws. Without it, the changed value would stay for every later call.
            Api.TimeoutSegundos = 0
        End Try
        Dim ListaProductosPromoImportados = New List(Of PrecioPromoConfig)
        ' Only ObjetoRes is checked here, not Resultado, so a reply that is not OK but carries a
        ' payload is still parsed. The caller gets back the rows the server returned for the
        ' import.
        If Not IsNothing(ApiResponse.ObjetoRes) Then
            ListaProductosPromoImportados = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PrecioPromoConfig))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, ListaProductosPromoImportados)
    End Function

#Region "Informe Ventas Promociones"

    Public Shared Function GetInformeVentasPromociones(ByVal FechaDesde As DateTime, ByVal FechaHasta As DateTime, Optional ByVal CodPrecio As Integer = 0, Optional ByVal CodPromocion As Integer = 0) As (Response As ApiResponse, ListaInforme As List(Of VentasProductoPromocionesInforme))
        ' CodPrecio and CodPromocion default to 0; both are sent as filters together with the
        ' required date range.
        Dim arguments As New With {FechaDesde, FechaHasta, CodPrecio, CodPromocion}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeVentasPromociones", arguments)
        Dim ListaInforme = New List(Of VentasProductoPromocionesInforme)
        If ApiResponse.Resultado = ApiEstado.OK Then
            ListaInforme = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of VentasProductoPromocionesInforme))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, ListaInforme)
    End Function

#End Region
#End Region

    Public Shared Function GenerarSaldosConteos(conteoActual As ConteoNew) As ApiResponse
        ' The ConteoNew entity is posted directly and only the ApiResponse is returned; no payload
        ' is parsed.
        Dim ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/GenerarSaldosConteos", conteoActual)
        Return ApiResponse
    End Function

    Public Shared Function GetConteoMovimientos(Optional ByVal codigo As Integer = 0, Optional Bodega As Integer = 0, Optional Producto As String = Nothing, Optional Zona As Integer = 0) As (Response As ApiResponse, ConteoMovimientos As List(Of ConteoMovimientos))
        ' The members are sent in the order codigo, Bodega, Zona, Producto, which differs from the
        ' parameter order. All four defaults (0, 0, Nothing, 0) are sent when not given.
        Dim arguments As New With {codigo, Bodega, Zona, Producto}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConteoMov", arguments)
        Dim ConteoMovimientos = New List(Of ConteoMovimientos)
        If ApiResponse.Resultado = ApiEstado.OK Then
            ConteoMovimientos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ConteoMovimientos))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, ConteoMovimientos)
    End Function

    Public Shared Function GuardarMovimientoConteo(ConteoMovActual As ConteoMovimientos) As ApiResponse
        ' The ConteoMovimientos entity is posted as is, and the outcome is read only from the
        ' returned ApiResponse.
        Dim ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetMovimientoConteo", ConteoMovActual)
        Return ApiResponse
    End Function

#Region "Informe Precios Productos"

    Public Shared Function GetInformePreciosProductos(ByVal tercero As Long, ByVal fecha As DateTime, incluirPreciosMinMax As Boolean, excluirEnCero As Boolean, Optional ByVal lista As Integer = 0, Optional ByVal marcas As String = Nothing, Optional categorias As String = Nothing) As (Response As ApiResponse, ListaePreciosProducto As List(Of InformePreciosProductos))
        ' All seven values are sent; marcas and categorias are plain strings that default to
        ' Nothing. lista defaults to 0.
        Dim arguments As New With {tercero, fecha, incluirPreciosMinMax, excluirEnCero, lista, marcas, categorias}
        ' Same shared-timeout pattern as the promotion import. The value is changed only for this
        ' request and restored to 0 in Finally, even if the call fails.
        Api.TimeoutSegundos = -1
        Dim ApiResponse As ApiResponse
        Try
            ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformePreciosProductos", arguments)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim ListaePreciosProducto = New List(Of InformePreciosProductos)
        ' Unlike the import, this report is parsed only when Resultado is OK; a failed report
        ' returns an empty list.
        If ApiResponse.Resultado = ApiEstado.OK Then
            ListaePreciosProducto = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of InformePreciosProductos))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, ListaePreciosProducto)
    End Function

#End Region

#Region "Producto Individualizado"
    Public Shared Function GetProductosIndividualizadosDatos(Optional ByVal NumeroSecuencial As Integer = 0, Optional ByVal CodConfiguracion As Integer = 0, Optional CodCampo As Integer = 0, Optional ByVal RangoSecuencialProductoInd As String = Nothing) As (Response As ApiResponse, DatosProductoInd As List(Of ProductoIndividualizadoDatos))
        ' Three members are renamed for the request: NumeroSecuencial becomes Secuencial and
        ' RangoSecuencialProductoInd becomes RangoSecuenciales, while CodConfiguracion and
        ' CodCampo keep their names.
        Dim arguments As New With {.Secuencial = NumeroSecuencial, CodConfiguracion, CodCampo, .RangoSecuenciales = RangoSecuencialProductoInd}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductosIndividualizadosDatos", arguments)

        Dim DatosProductoInd = New List(Of ProductoIndividualizadoDatos)
        If ApiResponse.Resultado = ApiEstado.OK Then
            DatosProductoInd = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ProductoIndividualizadoDatos))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, DatosProductoInd)
    End Function

    Public Shared Function GuardarProductoIndividualizado(productoINDActual As ProductoIndividualizado) As (Response As ApiResponse, RangoProductoIndividualizado As String)
        Dim ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoIndividualizado", productoINDActual)
        ' An empty string is the result when the call fails or the payload is Nothing, so callers
        ' cannot tell "no range" from a failed save without checking Response.
        Dim RangoProductoIndividualizado = ""
        If ApiResponse.Resultado = ApiEstado.OK AndAlso Not IsNothing(ApiResponse.ObjetoRes) Then
            ' The payload is parsed as a JSON string rather than a list, giving the range text the
            ' server returns for the saved individualized product.
            RangoProductoIndividualizado = Newtonsoft.Json.JsonConvert.DeserializeObject(Of String)(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, RangoProductoIndividualizado)

    End Function

#End Region

#Region "Informe Compras"

    Public Shared Function GetInformeCompras(fechaDesde As DateTime, fechaHasta As DateTime, Optional oficina As Integer = 0) As (Response As ApiResponse, datos As List(Of InformeDiarioCompras))
        ' oficina defaults to 0 and is sent alongside the required date range.
        Dim arguments As New With {fechaDesde, fechaHasta, oficina}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeCompras", arguments)
        Dim datos = New List(Of InformeDiarioCompras)
        ' Both OK and a non-Nothing ObjetoRes are required here, so an OK reply with no payload
        ' returns an empty list instead of failing in ToString.
        If ApiResponse.Resultado = ApiEstado.OK AndAlso Not IsNothing(ApiResponse.ObjetoRes) Then
            datos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of InformeDiarioCompras))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, datos)
    End Function
    Public Shared Function GetResumenComprasTercero(fechaDesde As DateTime, fechaHasta As DateTime, Optional oficina As Integer = 0) As (Response As ApiResponse, datos As List(Of ResumenComprasTercero))
        ' Takes the same three arguments as GetInformeCompras but posts to a separate endpoint
        ' that returns per-third-party purchase summaries.
        Dim arguments As New With {fechaDesde, fechaHasta, oficina}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetResumenComprasTercero", arguments)
        Dim datos = New List(Of ResumenComprasTercero)
        If ApiResponse.Resultado = ApiEstado.OK AndAlso Not IsNothing(ApiResponse.ObjetoRes) Then
            datos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ResumenComprasTercero))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, datos)
    End Function
    Public Shared Function GetListaProductosUbicacion(Optional ConUbicacion As Boolean = False, Optional SinUbicacion As Boolean = False) As (Response As ApiResponse, ListaProductos As List(Of ListaProductoUbicacion))
        ' The two flags are independent Booleans that both default to False; the method sends them
        ' as given and leaves their combination to the server.
        Dim arguments As New With {ConUbicacion, SinUbicacion}
        Dim ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetListaProductosUbicacion", arguments)
        Dim ListaProductos = New List(Of ListaProductoUbicacion)
        If ApiResponse.Resultado = ApiEstado.OK AndAlso Not IsNothing(ApiResponse.ObjetoRes) Then
            ListaProductos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ListaProductoUbicacion))(ApiResponse.ObjetoRes.ToString())
        End If
        Return (ApiResponse, ListaProductos)
    End Function

#End Region

#Region "Informe Compra Factura"

    Public Shared Function GetInformeCompraFactura(fechaDesde As DateTime, fechaHasta As DateTime, incluirCompras As Boolean, incluirDevoluciones As Boolean, Optional oficina As Integer = 0) As (Response As ApiResponse, datos As List(Of InformeCompraFactura), Otros As List(Of DocumentoOtros))
        ' Both inclusion flags are required and sent with the date range and the optional oficina.
        Dim arguments As New With {fechaDesde, fechaHasta, incluirCompras, incluirDevoluciones, oficina}
        Dim ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeCompraFactura", arguments)
        Dim datos = New List(Of InformeCompraFactura)
        ' Two lists start empty, so a failed call returns two empty lists alongside the response.
        Dim Otros As New List(Of DocumentoOtros)
        If ApiResponse.Resultado = ApiEstado.OK AndAlso Not IsNothing(ApiResponse.ObjetoRes) Then
            ' ObjetoRes is indexed here and must hold at least two elements: element 0 is parsed
            ' as the invoice rows and element 1 as DocumentoOtros. Both are returned together in
            ' one three-part tuple.
            datos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of InformeCompraFactura))(ApiResponse.ObjetoRes(0).ToString())
            Otros = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DocumentoOtros))(ApiResponse.ObjetoRes(1).ToString())
        End If
        Return (ApiResponse, datos, Otros)
    End Function

#End Region

End Class
