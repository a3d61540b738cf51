' Wraps remote billing and inventory endpoints in static methods. Each method either packs its
' arguments into an anonymous object or passes an entity as it stands, posts it with Api.ApiPOST
' to a fixed path, and turns ObjetoRes into typed lists, a saved object or a message. Queries
' deserialize with Newtonsoft.Json only when Resultado is ApiEstado.OK. Save and delete calls
' return a fixed confirmation text on OK and the response's DetalleTexto otherwise. No state is
' shared between methods, except that GetProductoBodegaFecha merges product-warehouse rows into
' the local database behind DatabaseActual and publishes the result in ListaExistenciaBodega.
Imports Newtonsoft.Json
Imports VelraRo
Imports BelneLio
Imports PeldenixOffline.DatabaseSesion


Partial Public Class ApiFacturacion
    ''' <summary>
    ''' Every call in this class returns the raw ApiResponse together with its result, and
    ''' ApiEstado.OK is treated as success. The list starts empty, so callers get an empty list
    ''' rather than Nothing on failure, or here when ObjetoRes is Nothing.
    ''' </summary>
    Public Shared Function GetResumenDiarioCompras(fechaDesde As Date, fechaHasta As Date, Optional oficina As Integer = 0) As (ApiResponse, List(Of ResumenDiarioCompras))
        ' The property names of the anonymous object, not the parameter names, are what ApiPOST
        ' receives, so renaming a property changes the posted payload. An oficina left at its
        ' default is still sent as 0; this code drops no filter.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Oficina = oficina}
        ' Every call here passes Nothing and False as ApiPOST's last two arguments, except
        ' GetProductoBodegaFecha, which passes True as the last one.
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetResumenDiarioCompras", Parametros, Nothing, False)
        Dim Lista = New List(Of ResumenDiarioCompras)
        If Response.Resultado = ApiEstado.OK AndAlso Not IsNothing(Response.ObjetoRes) Then
            ' ObjetoRes is turned back into JSON text with ToString and then parsed into the typed
            ' list. A payload that is not a JSON array of this shape makes DeserializeObject
            ' throw, and that exception reaches the caller.
            Lista = JsonConvert.DeserializeObject(Of List(Of ResumenDiarioCompras))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetProductoUbicacion(Optional Producto As String = Nothing) As (ApiResponse, List(Of ProductoUbicacion))
        ' A Producto left as Nothing is still posted as a property with no value. Any narrowing of
        ' the result happens at the endpoint, not here.
        Dim Parametros = New With {.Producto = Producto}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoUbicacion", Parametros, Nothing, False)
        Dim Lista = New List(Of ProductoUbicacion)
        If Response.Resultado = ApiEstado.OK AndAlso Not IsNothing(Response.ObjetoRes) Then
            Lista = JsonConvert.DeserializeObject(Of List(Of ProductoUbicacion))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GuardarUbicacionProducto(prodUbicacionActual As ProductoUbicacion) As (ApiResponse, String)
        ' The ProductoUbicacion entity itself is the request body, not wrapped in a parameter
        ' object, so its public shape is the payload.
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoUbicacion", prodUbicacionActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Ubicacion del Producto Agregado Correctamente"
        Else
            ' On any result other than OK, the server's detail text becomes the message, so
            ' callers can show it without inspecting Response.
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function GetInformeVentasFactura(fechaDesde As Date, fechaHasta As Date, incluirVentas As Boolean, incluirDevoluciones As Boolean, Optional oficina As Integer = 0, Optional vendedor As Integer = 0) As (ApiResponse, List(Of InformeVentasFactura), List(Of DocumentoOtros))
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .IncluirVentas = incluirVentas, .incluirDevoluciones = incluirDevoluciones, .Oficina = oficina, .Vendedor = vendedor}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeVentasFactura", Parametros, Nothing, False)
        Dim Lista = New List(Of InformeVentasFactura)
        Dim ListaOtros = New List(Of DocumentoOtros)
        ' This report comes back as a positional pair. For example, a payload of
        ' [[ventas...],[otros...]] sends element 0 to Lista and element 1 to ListaOtros. A payload
        ' with fewer than two elements fails on the index.
        If Response.Resultado = ApiEstado.OK AndAlso Not IsNothing(Response.ObjetoRes) Then
            Lista = JsonConvert.DeserializeObject(Of List(Of InformeVentasFactura))(Response.ObjetoRes(0).ToString())
            ListaOtros = JsonConvert.DeserializeObject(Of List(Of DocumentoOtros))(Response.ObjetoRes(1).ToString())
        End If
        Return (Response, Lista, ListaOtros)
    End Function

    Public Shared Function GuardarContratoCliente(ClienteContratoAct As Contratos) As (ApiResponse, String)
        ' The Contratos entity is posted unchanged to SetContratoCliente. Only the confirmation
        ' text differs from the other save methods.
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/SetContratoCliente", ClienteContratoAct, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Contrato del Cliente Agregado Correctamente"
        Else
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function GetInformeVentasTipoIva(fechaDesde As Date, fechaHasta As Date, incluirVentas As Boolean, incluirDevoluciones As Boolean, Optional oficina As Integer = 0, Optional tipoImpuesto As Integer = 0, Optional centrocosto As Integer = 0) As (ApiResponse, List(Of InformeVentasTipoIva))
        ' tipoImpuesto and centrocosto default to 0 and are always sent, together with the two
        ' include flags. This report returns a single list, unlike the factura and forma-pago
        ' reports.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .IncluirVentas = incluirVentas, .IncluirDevoluciones = incluirDevoluciones, .Oficina = oficina, .TipoImpuesto = tipoImpuesto, .CentroCosto = centrocosto}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeVentasTipoIva", Parametros, Nothing, False)
        Dim Lista = New List(Of InformeVentasTipoIva)
        If Response.Resultado = ApiEstado.OK AndAlso Not IsNothing(Response.ObjetoRes) Then
            Lista = JsonConvert.DeserializeObject(Of List(Of InformeVentasTipoIva))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetInformeVentasFormaPago(fechaDesde As Date, fechaHasta As Date, incluirVentas As Boolean, incluirDevoluciones As Boolean, Optional oficina As Integer = 0, Optional vendedor As Integer = 0, Optional formaPago As String = Nothing) As (ApiResponse, List(Of InformeVentasFormaPago), List(Of DocumentoOtros))
        ' This payload is the GetInformeVentasFactura payload plus FormaPago, which is posted as
        ' Nothing when it is not given.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .IncluirVentas = incluirVentas, .incluirDevoluciones = incluirDevoluciones, .Oficina = oficina, .Vendedor = vendedor, .FormaPago = formaPago}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeVentasFormaPago", Parametros, Nothing, False)
        Dim Lista = New List(Of InformeVentasFormaPago)
        Dim ListaOtros = New List(Of DocumentoOtros)
        If Response.Resultado = ApiEstado.OK AndAlso Not IsNothing(Response.ObjetoRes) Then
            ' The same positional split as GetInformeVentasFactura applies: element 0 holds the
            ' forma-pago rows and element 1 the DocumentoOtros rows.
            Lista = JsonConvert.DeserializeObject(Of List(Of InformeVentasFormaPago))(Response.ObjetoRes(0).ToString())
            ListaOtros = JsonConvert.DeserializeObject(Of List(Of DocumentoOtros))(Response.ObjetoRes(1).ToString())
        End If
        Return (Response, Lista, ListaOtros)
    End Function

    Public Shared Function GetConsultaSerialesPorProducto(Optional CodOficina As Integer = 0, Optional CodProducto As String = Nothing, Optional Bodega As Integer = 0, Optional NumSerial As String = Nothing, Optional Estado As String = Nothing) As (ApiResponse, List(Of Seriales))
        ' All five filters are optional, so calling this with no arguments posts zeros and Nothing
        ' values and leaves selection to the endpoint.
        Dim Parametros = New With {.CodOficina = CodOficina, .CodProducto = CodProducto, .Bodega = Bodega, .NumSerial = NumSerial, .Estado = Estado}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConsultaSerialesPorProducto", Parametros, Nothing, False)
        Dim Lista = New List(Of Seriales)
        ' Unlike the first queries in this class, this method and the ones after it test only
        ' Resultado before reading ObjetoRes.
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of Seriales))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetInformeSeriales(CodOficina As Integer, Optional Producto As String = Nothing, Optional Bodega As Integer = 0, Optional Estado As String = Nothing) As (ApiResponse, List(Of InformeSerialesProducto))
        ' CodOficina is required here, unlike GetConsultaSerialesPorProducto, which posts to a
        ' different endpoint with a similar filter set.
        Dim Parametros = New With {.CodOficina = CodOficina, .Producto = Producto, .Bodega = Bodega, .Estado = Estado}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetInformeSeriales", Parametros, Nothing, False)
        Dim Lista = New List(Of InformeSerialesProducto)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of InformeSerialesProducto))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetEquipos(Optional serial As String = Nothing) As (ApiResponse, List(Of TallerEquipos))
        ' A serial left as Nothing is posted as is. The list shape, TallerEquipos, is decided by
        ' this method's type argument, not by the endpoint path.
        Dim Parametros = New With {.Serial = serial}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetEquipos", Parametros, Nothing, False)
        Dim Lista = New List(Of TallerEquipos)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of TallerEquipos))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetVentasProductos(TipoMenu As String, MesDesde As Integer, MesHasta As Integer, oficina As Integer, AcumularVendedor As Boolean, Optional calcularVendedorCategoria As Boolean = False, Optional productoDesde As String = Nothing, Optional productoHasta As String = Nothing, Optional categoriaDesde As Integer = 0, Optional categoriaHasta As Integer = 0, Optional marca As Integer = 0, Optional IncluyeDevolucionesVentas As Boolean = False, Optional IncluyeVentas As Boolean = False) As (ApiResponse, List(Of VentasProductos))
        ' Several names change on the way out: AcumularVendedor is posted as AcumularPorVendedor
        ' and IncluyeDevolucionesVentas as IncluyeDevoluciones. Both include flags default to
        ' False, so a caller must set them explicitly. MesDesde and MesHasta are integers, not
        ' dates.
        Dim Parametros = New With {.TipoMenu = TipoMenu, .MesDesde = MesDesde, .MesHasta = MesHasta, .Oficina = oficina, .AcumularPorVendedor = AcumularVendedor, .CalcularVendedorCategoria = calcularVendedorCategoria, .ProductoDesde = productoDesde, .ProductoHasta = productoHasta, .CategoriaDesde = categoriaDesde, .CategoriaHasta = categoriaHasta, .Marca = marca, .IncluyeDevoluciones = IncluyeDevolucionesVentas, .IncluyeVentas = IncluyeVentas}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetVentasProductos", Parametros, Nothing, False)
        Dim Lista = New List(Of VentasProductos)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of VentasProductos))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetNiveles(Optional NumeroNivel As String = Nothing) As (ApiResponse, List(Of Nivel))
        ' NumeroNivel is a string filter, posted as Nothing when it is omitted.
        Dim Parametros = New With {.NumeroNivel = NumeroNivel}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetNiveles", Parametros, Nothing, False)
        Dim Lista = New List(Of Nivel)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of Nivel))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetConversiones(Optional Secuencial As String = Nothing, Optional traerProductos As Boolean = False, Optional traerConceptos As Boolean = False) As (ApiResponse, List(Of Conversion))
        ' The two flags are posted under lowercase names. Whether the Conversion objects carry
        ' products or concepts depends on what the endpoint returns for them.
        Dim Parametros = New With {.Secuencial = Secuencial, .traerProductos = traerProductos, .traerConceptos = traerConceptos}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConversiones", Parametros, Nothing, False)
        Dim Lista = New List(Of Conversion)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of Conversion))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GuardarEnsamble(EnsambleActual As Conversion) As (ApiResponse, String)
        ' The same Conversion type that GetConversiones returns is posted back to SetConversion,
        ' so a loaded item can be edited and saved with this method.
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/SetConversion", EnsambleActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Ensamble Agregado Correctamente"
        Else
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function GetVentasProductosFactura(oficina As Integer, fechaDesde As Date, fechaHasta As Date, incluirVentas As Boolean, incluirDevoluciones As Boolean, Optional productoDesde As String = Nothing, Optional productoHasta As String = Nothing, Optional categoriaDesde As Integer = 0, Optional categoriaHasta As Integer = 0, Optional TodosLosMovimientos As Boolean = False, Optional marca As Integer = 0) As (ApiResponse, List(Of VentasProductosFactura))
        Dim Parametros = New With {.Oficina = oficina, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .IncluirVentas = incluirVentas, .IncluirDevoluciones = incluirDevoluciones, .ProductoDesde = productoDesde, .ProductoHasta = productoHasta, .CategoriaDesde = categoriaDesde, .CategoriaHasta = categoriaHasta, .TodoslosMovimientos = TodosLosMovimientos, .Marca = marca}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetVentasProductosFactura", Parametros, Nothing, False)
        Dim Lista = New List(Of VentasProductosFactura)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of VentasProductosFactura))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function EliminarConversion(secuecial As Integer) As (ApiResponse, String)
        ' The key is an Integer here, while GetConversiones filters by a String Secuencial.
        ' Callers convert between the two.
        Dim Parametros = New With {.Secuencial = secuecial}
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarConversion", Parametros, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Conversion eliminada correctamente"
        Else
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function GetConversionesProducto(CodConversion As Integer, Optional traerExistencias As Boolean = False) As (ApiResponse, List(Of ConversionProducto))
        Dim Parametros = New With {.CodConversion = CodConversion, .TraerExistencias = traerExistencias}
        ' The endpoint path ends in GetConversionesProd, not in the method's name.
        ' TraerExistencias is sent only as a flag.
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConversionesProd", Parametros, Nothing, False)
        Dim Lista = New List(Of ConversionProducto)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of ConversionProducto))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GuardarConversionProducto(ProductoActual As ConversionProducto) As (ApiResponse, String)
        ' Like the other save methods, this posts the ConversionProducto entity directly, and the
        ' confirmation text is fixed.
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/SetConversionProducto", ProductoActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Emsamble Agregado Correctamente"
        Else
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function EliminarConversionProducto(CodProducto As Integer) As (ApiResponse, String)
        ' The delete is keyed by an integer product code and posted to EliminarConversionProducto.
        Dim Parametros = New With {.CodProducto = CodProducto}
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarConversionProducto", Parametros, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Conversion eliminada correctamente"
        Else
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function GetOtrosConceptos(CodConversion As Integer) As (ApiResponse, List(Of ConversionOtros))
        ' The extra concepts of a conversion are fetched by CodConversion. GuardarConceptoEnsamble
        ' and EliminarConceptoEnsamble work on the same ConversionOtros records.
        Dim Parametros = New With {.CodConversion = CodConversion}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetOtrosConceptos", Parametros, Nothing, False)
        Dim Lista = New List(Of ConversionOtros)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of ConversionOtros))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GuardarConceptoEnsamble(ConceptoActual As ConversionOtros) As (ApiResponse, String)
        ' The ConversionOtros entity is posted unchanged to SetConceptoEnsamble.
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/SetConceptoEnsamble", ConceptoActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Concepto Agregado Correctamente"
        Else
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function EliminarConceptoEnsamble(CodConversion As Integer) As (ApiResponse, String)
        ' This delete is keyed by CodConversion, the same value that GetOtrosConceptos filters on.
        Dim Parametros = New With {.CodConversion = CodConversion}
        Dim Response = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarConceptoEnsamble", Parametros, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then
            Mensaje = "Conversion eliminada correctamente"
        Else
            Mensaje = Response.DetalleTexto()
        End If
        Return (Response, Mensaje)
    End Function

    Public Shared Function GetVentasImpactosVendedor(fechaDesde As Date, fechaHasta As Date, Oficina As Integer, agruparPor As String, Optional productoDesde As String = Nothing, Optional productoHasta As String = Nothing, Optional categoriaDesde As Integer = 0, Optional categoriaHasta As Integer = 0, Optional marca As Integer = 0) As (ApiResponse, List(Of VentasImpactosVendedor))
        ' agruparPor is a free string, posted without any check. The date range and the product,
        ' category and marca filters follow the same pattern as GetVentasProductosFactura.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Oficina = Oficina, .AgruparPor = agruparPor, .ProductoDesde = productoDesde, .ProductoHasta = productoHasta, .CategoriaDesde = categoriaDesde, .CategoriaHasta = categoriaHasta, .Marca = marca}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetVentasImpactosVendedor", Parametros, Nothing, False)
        Dim Lista = New List(Of VentasImpactosVendedor)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of VentasImpactosVendedor))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetProductoBodega(Optional producto As String = Nothing, Optional bodega As Integer = 0, Optional oficina As Integer = 0, Optional traerDatosBodega As Boolean = False) As (ApiResponse, List(Of ProductoBodega))
        ' This queries the server directly, unlike GetProductoBodegaFecha, which reads and updates
        ' the local copy.
        Dim Parametros = New With {.Producto = producto, .Bodega = bodega, .Oficina = oficina, .TraerDatosBodega = traerDatosBodega}
        Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoBodega", Parametros, Nothing, False)
        Dim Lista = New List(Of ProductoBodega)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of ProductoBodega))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Performs an incremental sync. It reads the last sync time stored in local row 20 of
    ''' "Tablas", asks the server for rows changed since then, upserts them into
    ''' "DatosProductoBodega", and publishes the whole local table in ListaExistenciaBodega. It
    ''' returns nothing, and any exception is caught, which skips the final assignment and leaves
    ''' ListaExistenciaBodega as it was.
    ''' </summary>
    Public Shared Sub GetProductoBodegaFecha()
        Try
            ' The local table is read first, so ListaExistenciaBodega still receives the existing
            ' rows when the server sends nothing new.
            Dim ListaExistencia As List(Of ProductoBodega) = DatabaseActual.TraerListadeTabla(Of ProductoBodega)("DatosProductoBodega")
            Dim ListaDatosSync = DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' Row 20 of "Tablas" holds this table's sync record. If no such row exists, DatosSync
            ' stays Nothing and FechaBusca keeps its initial value.
            Dim DatosSync = If(ListaDatosSync.Count > 0, ListaDatosSync.FirstOrDefault(Function(x) x.id = 20), Nothing)
            Dim ParamFecha = New With {.FechaBusca = ""}
            If Not IsNothing(DatosSync) Then
                ' The stored time is formatted as day/month/year with 24-hour time before posting.
                ' The endpoint receives text, not a Date.
                ParamFecha.FechaBusca = Format(DatosSync.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim ListaNivel = New List(Of ProductoBodega)
            Dim DatosSincronizar = New DatosSincroniza
            Dim Response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoBodegaFecha", ParamFecha, Nothing, True)
            If Response.Resultado = ApiEstado.OK Then
                ' The payload is nested. ObjetoRes is a DatosSincroniza, whose DatosJson is itself
                ' a JSON string holding the rows, so it is deserialized twice.
                DatosSincronizar = JsonConvert.DeserializeObject(Of DatosSincroniza)(CStr(Response.ObjetoRes))
                ListaNivel = JsonConvert.DeserializeObject(Of List(Of ProductoBodega))(DatosSincronizar.DatosJson)
            End If
            ' The sync record is updated only when rows arrive. An empty or failed response leaves
            ' the last sync time untouched, so the next call asks again from the same point.
            If ListaNivel.Count > 0 Then
                DatabaseActual.GuardarLista_InsertaOactualiza(ListaNivel, "DatosProductoBodega")
                ' The table is reloaded after the upsert, so the published list holds the merged
                ' rows and not just the changed ones.
                ListaExistencia = DatabaseActual.TraerListadeTabla(Of ProductoBodega)("DatosProductoBodega")
                DatosSync = New BdLocalTablas
                DatosSync.id = 20
                ' The server's FechaActualiza is stored, not the local clock, so the next
                ' FechaBusca uses the server's notion of time.
                DatosSync.FechaUltSincronizacion = DatosSincronizar.FechaActualiza
                DatosSync.NombreTabla = "DatosProductoBodega"
                DatabaseActual.GuardaTipo_InsertaOactualiza(DatosSync, "Tablas")
            End If
            ListaExistenciaBodega = ListaExistencia
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Function GetRangoComisionVenta(Optional CodigoConfiguracion As Integer = 0) As (ApiResponse, List(Of RangoComisionVentas))
        ' Both range queries post the same CodigoConfiguracion, which defaults to 0, but they use
        ' different endpoints and result types.
        Dim Parametros = New With {.CodigoConfiguracion = CodigoConfiguracion}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetRangoComisionVenta", Parametros, Nothing, False)
        Dim Lista = New List(Of RangoComisionVentas)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of RangoComisionVentas))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GetRangoConfiguracionVenta(Optional CodigoConfiguracion As Integer = 0) As (ApiResponse, List(Of RangoComisionVentasConfig))
        ' This returns the configuration records (RangoComisionVentasConfig), while
        ' GetRangoComisionVenta returns the ranges themselves.
        Dim Parametros = New With {.CodigoConfiguracion = CodigoConfiguracion}
        Dim Response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetRangoConfiguracionVenta", Parametros, Nothing, False)
        Dim Lista = New List(Of RangoComisionVentasConfig)
        If Response.Resultado = ApiEstado.OK Then
            Lista = JsonConvert.DeserializeObject(Of List(Of RangoComisionVentasConfig))(Response.ObjetoRes.ToString())
        End If
        Return (Response, Lista)
    End Function

    Public Shared Function GuardarRangoComisionVenta(rangoComisionActual As RangoComisionVentas) As (ApiResponse, RangoComisionVentas)
        ' Unlike the other save methods, this one posts to SetFacturacion and returns the saved
        ' object instead of a message.
        Dim Response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetRangoComisionVenta", rangoComisionActual, Nothing, False)
        ' On failure the caller gets a new, default RangoComisionVentas rather than Nothing. Check
        ' Response before trusting its fields.
        Dim RangoGuardado = New RangoComisionVentas
        If Response.Resultado = ApiEstado.OK Then
            ' On OK, the echoed object from the server replaces the default, so it may carry
            ' values the server assigned that the posted object lacked.
            RangoGuardado = JsonConvert.DeserializeObject(Of RangoComisionVentas)(Response.ObjetoRes.ToString())
        End If
        Return (Response, RangoGuardado)
    End Function

End Class
