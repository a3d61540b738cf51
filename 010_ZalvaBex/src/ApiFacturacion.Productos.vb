' Wraps web-service calls for payment methods, products, categories, units of measure, brands and
' presentations in the shared ApiFacturacion class. Each call posts an anonymous parameter object
' or entity through Api.ApiPOST and returns a tuple of the raw ApiResponse and a deserialized
' result. When the response is not OK, the result is an empty object or list rather than Nothing.
' Payment methods and products are also kept in a local store. GetFormaPagoFecha and
' GetProductosFecha request only rows changed since the timestamp kept in the local Tablas table,
' merge them locally, advance that timestamp and refresh the shared ListaFormasPago and
' ListaProductos. GetProductos and GetPresentaciones read those shared lists, syncing first when a
' list is empty, and filter them in memory.
Imports VelraRo

Partial Public Class ApiFacturacion

#Region "Formas de Pago"

    ''' <summary>
    ''' Se traen todas las formas de pago con DateModifica mayor a la de la tabla tablas segun almacen 
    ''' </summary>
    Public Shared Sub GetFormaPagoFecha()
        Try
            ' Reads the local table first, so ListaFormasPago can still be filled from it when the
            ' server returns nothing new.
            Dim formas = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of FormaPago)("DatosFormaPago")

            Dim listatBL = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim tBLocal = If(listatBL.Count > 0, listatBL.FirstOrDefault(Function(x) x.id = 15), Nothing)
            Dim param = New With {.FechaBusca = ""}
            If Not IsNothing(tBLocal) Then
                ' In .NET custom formats, '/' and ':' are culture separators, so the sent text
                ' follows the current culture. With no stored row, FechaBusca is sent as an empty
                ' string.
                param.FechaBusca = Format(tBLocal.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If

            Dim datosDeserial As New List(Of FormaPago)
            Dim resulSincroniza As New DatosSincroniza
            Dim response = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetFormasPagoFecha", param)
            If response.Resultado = ApiEstado.OK Then
                ' The payload is decoded in two stages. ObjetoRes is Base64 text of a compressed
                ' string, which is decompressed into a DatosSincroniza. That object's DatosJson
                ' holds a second JSON document with the actual list.
                resulSincroniza = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(response.ObjetoRes.ToString)))
                datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of FormaPago))(resulSincroniza.DatosJson)
            End If

            If datosDeserial.Count > 0 Then
                'Guardar información
                PeldenixOffline.DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(datosDeserial, "DatosFormaPago")
                ' Reloads the whole table after the upsert, so the shared list holds both old and
                ' merged rows, not just the delta.
                formas = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of FormaPago)("DatosFormaPago")
                tBLocal = New BdLocalTablas With {.id = 15, .FechaUltSincronizacion = resulSincroniza.FechaActualiza, .NombreTabla = "DatosFormaPago"}
                PeldenixOffline.DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(tBLocal, "Tablas")
            End If
            ' Runs only if nothing above threw. On an exception ListaFormasPago keeps its previous
            ' value, whereas GetProductosFecha always overwrites its list.
            ListaFormasPago = formas
        Catch ex As Exception
            ' Errors are logged under the table name and not rethrown, so callers get no signal of
            ' failure.
            Helper.GuardarErroresOffline(ex.Message, "DatosFormaPago")
        End Try
    End Sub

    ''' <summary>
    ''' An Integer optional with default Nothing is 0, so an omitted numFormaPago is sent as 0.
    ''' </summary>
    Public Shared Function GetFormaPagoDescuento(Optional numFormaPago As Integer = Nothing, Optional numSecuencial As Integer = 0, Optional IdentTercero As String = Nothing, Optional soloIncluyeIva As Boolean? = Nothing, Optional soloVigente As Boolean? = Nothing) As (ApiResponse As ApiResponse, FormasPagoDescuento As List(Of FormaPagoDescuento))
        Dim param = New With {.FormaPago = numFormaPago, .Secuencial = numSecuencial, .Tercero = IdentTercero, .IncluyeIva = soloIncluyeIva, .Vigente = soloVigente}
        Dim respuesta = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetFormasPagoDescuento", param)
        Dim datosDeserial As New List(Of FormaPagoDescuento)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim listaDescuentos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of FormaPagoDescuento))(respuesta.ObjetoRes.ToString)
            ' An empty server list leaves datosDeserial as the fresh empty list, so callers get an
            ' empty list in both the not-OK case and the no-rows case.
            If listaDescuentos.Count > 0 Then
                datosDeserial = listaDescuentos
            End If
        End If
        ' Callers must check ApiResponse to tell a failed call from an empty result.
        Return (respuesta, datosDeserial)
    End Function

    Public Shared Function GetFormaPagoOficina(Optional numFormaPago As Integer = Nothing, Optional numOfi As Integer = Nothing, Optional numCuenta As String = Nothing) As (ApiResponse As ApiResponse, ListaFormasPagoOficina As List(Of FormaPagoOficina))
        Dim param = New With {.FormaPago = numFormaPago, .Oficina = numOfi, .Cuenta = numCuenta}
        Dim respuesta = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetFormasPagoOficina", param)
        Dim datosDeserial As New List(Of FormaPagoOficina)
        If respuesta.Resultado = ApiEstado.OK Then
            ' Unlike GetFormaPagoDescuento, the deserialized list is taken as is, with no count
            ' check.
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of FormaPagoOficina))(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

    Public Shared Function GuardarFormaPago(formaPagoActual As FormaPago) As (ApiResponse As ApiResponse, FormaPagoSet As FormaPago)
        ' Posts the entity itself as the request body, with no wrapper object.
        Dim respuesta = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetFormaPago", formaPagoActual)
        ' On a non-OK response a new blank FormaPago is returned, not the object passed in.
        Dim datosDeserial As New FormaPago
        If respuesta.Resultado = ApiEstado.OK Then
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of FormaPago)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

    Public Shared Function GuardarFormaPagoOficina(formaPagoOficinaActual As FormaPagoOficina) As (ApiResponse As ApiResponse, FormaPagoOficinaSet As FormaPagoOficina)
        Dim respuesta = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetFormaPagoOficina", formaPagoOficinaActual)
        ' On a non-OK response the caller gets a blank FormaPagoOficina, so the ApiResponse must
        ' be checked before using it.
        Dim datosDeserial As New FormaPagoOficina
        If respuesta.Resultado = ApiEstado.OK Then
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of FormaPagoOficina)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

#End Region

#Region "Productos"

    ''' <summary>
    ''' Follows the same incremental sync as GetFormaPagoFecha. The difference is that
    ''' ListaProductos is assigned after the Try, so it is always replaced.
    ''' </summary>
    Public Shared Sub GetProductosFecha()

        Dim respuesta As New ApiResponse
        Dim productosNuevos As New List(Of Producto)
        Dim productos = New List(Of Producto)

        ' Any exception here is logged under DatosProducto and not thrown to the caller.
        Try
            ' If this first read throws, productos stays the empty list created above, and
            ' ListaProductos becomes empty.
            productos = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Producto)("DatosProducto")

            Dim listatBL = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim tBLocal = If(listatBL.Count > 0, listatBL.FirstOrDefault(Function(x) x.id = BelneLio.ApiGeneral.TablasSincroniza.Productos), Nothing)

            Dim param = New With {.FechaBusca = ""}
            If Not IsNothing(tBLocal) Then
                param.FechaBusca = Format(tBLocal.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If

            Dim resulSincroniza As DatosSincroniza = Nothing
            respuesta = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductosFecha", param)

            If respuesta.Resultado = ApiEstado.OK Then
                ' Same two-stage decode as the payment methods: Base64, then decompression, then
                ' DatosSincroniza, whose DatosJson holds the product list.
                resulSincroniza = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(respuesta.ObjetoRes.ToString)))
                productosNuevos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Producto))(resulSincroniza.DatosJson)
            End If

            If productosNuevos.Count > 0 Then
                ' A failure while saving or reloading is logged here. productos then keeps the
                ' table read before the save.
                Try
                    'Guardar información 
                    PeldenixOffline.DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(productosNuevos, "DatosProducto")
                    ' The table is reloaded whole after the upsert, so ListaProductos reflects
                    ' every stored product, not only the new ones.
                    productos = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Producto)("DatosProducto")

                    ' The timestamp is written last. A failure in the save or the reload leaves
                    ' the old sync date in place.
                    tBLocal = New BdLocalTablas With {.id = BelneLio.ApiGeneral.TablasSincroniza.Productos, .FechaUltSincronizacion = resulSincroniza.FechaActualiza, .NombreTabla = "DatosProducto"}

                    PeldenixOffline.DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(tBLocal, "Tablas")
                Catch ex As Exception
                    Helper.GuardarErroresOffline(ex.Message, "DatosProducto")
                End Try
            End If
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosProducto")
        End Try
        ' This line is outside the Try, so ListaProductos is always replaced. After a failure it
        ' gets the local table if that read worked, else an empty list. The error is logged.
        ListaProductos = productos
    End Sub

    ''' <summary>
    ''' Trae los productos del sistema
    ''' </summary>
    Public Shared Function GetProductos(Optional codigo As String = Nothing, Optional soloVigentes As Boolean? = Nothing, Optional tipoProducto As String = Nothing, Optional parametroBusqueda As String = Nothing, Optional proveedorId As Integer = Nothing, Optional categoria As Integer = Nothing, Optional marca As Integer = Nothing, Optional nivel As Integer = Nothing, Optional EsIndividualizado As Boolean? = Nothing, Optional ManejaSerial As Boolean? = Nothing, Optional IncluirPresentaciones As Boolean? = Nothing) As (ApiResponse As ApiResponse, ListaProductos As List(Of Producto))
        ' The anonymous object is also the request body for the server search, so its property
        ' names form the fields the service receives.
        Dim param = New With {.Codigo = codigo, .SoloVigentes = soloVigentes, .TipoProducto = tipoProducto, .ParametroBusqueda = parametroBusqueda, .ProveedorId = proveedorId, .Categoria = categoria, .Marca = marca, .Nivel = nivel, .EsIndividualizado = EsIndividualizado, .ManejaSerial = ManejaSerial, .IncluirPresentaciones = IncluirPresentaciones}
        Dim respuesta As New ApiResponse
        Dim datosDeserial As New List(Of Producto)
        ' An empty cache triggers a sync first. If that still yields nothing, the else branch
        ' below runs and syncs a second time.
        If ApiFacturacion.ListaProductos.Count <= 0 Then
            GetProductosFecha()
        End If

        ' The cached list is used only when there is no search text and no provider. With search
        ' text or a provider the server is queried.
        If (ApiFacturacion.ListaProductos.Count > 0 And String.IsNullOrWhiteSpace(param.ParametroBusqueda)) And proveedorId = 0 Then
            ' No request is made on this path. The ApiResponse is built locally with Estado "OK".
            respuesta = New ApiResponse With {.Estado = "OK"}
            ' The list is assigned by reference. When no filter below applies, the caller receives
            ' the shared ListaProductos itself, and changes to it alter the cache. Each applied
            ' filter produces a new list through ToList.
            datosDeserial = ApiFacturacion.ListaProductos


            'Aplicamos filtros 
            If Not IsNothing(param.Codigo) Then
                ' String.Equals is an exact, case-sensitive match on the product code.
                datosDeserial = datosDeserial.Where(Function(p) p.Codigo.Equals(param.Codigo)).ToList
            End If

            'Si soloVigente se envia y es true entonces filtramos solo activos
            If Not IsNothing(param.SoloVigentes) Then
                If param.SoloVigentes Then
                    ' Only "A" counts as active. SoloVigentes set to False applies no filter, the
                    ' same as Nothing.
                    datosDeserial = datosDeserial.Where(Function(c) c.Estado = "A").ToList
                End If
            End If

            If Not IsNothing(param.TipoProducto) Then
                datosDeserial = datosDeserial.Where(Function(p) p.TipoProducto.Equals(param.TipoProducto)).ToList
            End If

            ' Categoria and Marca filter only when greater than 0. The default 0 means no filter.
            If param.Categoria > 0 Then
                datosDeserial = datosDeserial.Where(Function(p) p.Categoria = param.Categoria).ToList
            End If

            If param.Marca > 0 Then
                datosDeserial = datosDeserial.Where(Function(p) p.Marca = param.Marca).ToList
            End If

            ' The individualized filter applies only when Nivel is above 0 and EsIndividualizado
            ' is True. For example, Nivel 0 with EsIndividualizado True does not filter.
            If If(param.Nivel > 0, param.EsIndividualizado, False) Then
                datosDeserial = datosDeserial.Where(Function(p) p.Individualizado = param.EsIndividualizado).ToList
            End If


            ' A nullable Boolean that is Nothing counts as False here, so only an explicit True
            ' keeps products whose ManejaSerie is True.
            If param.ManejaSerial Then
                datosDeserial = datosDeserial.Where(Function(p) p.ManejaSerie = param.ManejaSerial).ToList
            End If
        Else
            'Revisamos si se debe traer uno solo producto
            If Not String.IsNullOrEmpty(param.ParametroBusqueda) OrElse param.ProveedorId <> 0 Then
                'Hacemos llamado al servicio API, se envían los parametros de busqueda
                respuesta = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductos", param)
                ' A non-OK search returns the server's response with an empty list. The cache is
                ' not touched on this path.
                If respuesta.Resultado = ApiEstado.OK Then
                    'Convierte respuesta a objeto JSON 
                    datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Producto))(respuesta.ObjetoRes.ToString)
                End If
            Else
                'Traemos todos los productos
                GetProductosFecha()
                ' Reached when the cache stayed empty after the first sync and there is no search
                ' text or provider, so the list may still be empty.
                datosDeserial = ApiFacturacion.ListaProductos
            End If
        End If
        Return (respuesta, datosDeserial)
    End Function

    ''' <summary>
    ''' Always goes to the server and never uses the cached ListaProductos.
    ''' </summary>
    Public Shared Function GetProductosSimple(Optional soloVigentes As Boolean? = Nothing) As (ApiResponse As ApiResponse, listProductos As List(Of Producto))
        Dim param = New With {.SoloVigentes = soloVigentes}
        Dim respuesta = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductosSimple", param)
        Dim datosDeserial As New List(Of Producto)
        If respuesta.Resultado = ApiEstado.OK Then
            ' Unlike GetProductos, this endpoint returns Base64 of compressed JSON, which is
            ' decompressed before parsing.
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Producto))(Helper.DecompressString(Convert.FromBase64String(respuesta.ObjetoRes.ToString)).ToString)

        End If
        Return (respuesta, datosDeserial)
    End Function

    ''' <summary>
    ''' Trae un producto por el codigo 
    ''' </summary>
    ''' <param name="codigo">Codigo del Producto</param>
    ''' <returns></returns>
    Public Shared Function GetDatosProducto(codigo As String) As (ApiResponse As ApiResponse, producto As Producto)
        Dim param = New With {.Codigo = codigo}
        Dim respuesta = Api.ApiPOST("/Inventario/GetInventario.asmx/GetDatosProducto", param)
        Dim datosDeserial As New Producto
        If respuesta.Resultado = ApiEstado.OK Then
            ' An OK response with no ObjetoRes returns a blank Producto. Callers need more than
            ' the status to know whether the code was found.
            If Not IsNothing(respuesta.ObjetoRes) Then
                datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Producto)(respuesta.ObjetoRes.ToString)
            End If
        End If
        Return (respuesta, datosDeserial)
    End Function


    ''' <summary>
    ''' Guarda un nuevo producto
    ''' </summary>
    Public Shared Function GuardarProducto(productoActual As Producto) As (ApiResponse As ApiResponse, ProductoSet As Producto)
        ' On success the server's version of the product is returned, which may differ from
        ' productoActual.
        Dim respuesta = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProducto", productoActual)
        Dim datosDeserial As New Producto
        If respuesta.Resultado = ApiEstado.OK Then
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Producto)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

    ''' <summary>
    ''' Guarda nuevos productos
    ''' </summary>
    ''' Si no exite el producto por codigoBarras o el codigo de producto lo crea
    ''' Si existe el codigo barras actualiza el producto y crea la presentacion
    ''' Si existe el codigo de producto actualiza el producto(omite la presentacion)
    Public Shared Function SetImportaProductos(listaProductos As List(Of DatosImportarProductoPresentacion)) As (ApiResponse As ApiResponse, errores As DataTable)
        Dim param = New With {.listaProductos = listaProductos}
        ' The timeout is set to -1 only around this long import. The Finally block puts it back to
        ' 0 even if ApiPOST throws.
        Api.TimeoutSegundos = -1
        Dim respuesta As ApiResponse
        Try
            respuesta = Api.ApiPOST("/Inventario/SetInventario.asmx/SetImportarProductos", param)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim datosDeserial As New DataTable
        If respuesta.Resultado = ApiEstado.OK Then
            ' Newtonsoft builds the DataTable of rejected rows from the JSON, so its columns
            ' follow the server's fields.
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

    ''' <summary>
    ''' Guarda multiples presentaciones
    ''' </summary>
    ''' <param name="listaPresentaciones">Lista de presentaciones a importar</param>
    ''' <returns></returns>
    ''' La planilla de excel ya debe estar validado en el cliente
    ''' Las presetnaciones que ya existan seran actualizadas
    ''' Las presentaciones que no existan se crean
    Public Shared Function SetImportarPresentaciones(listaPresentaciones As List(Of Presentacion)) As (ApiResponse As ApiResponse, errores As List(Of Presentacion))
        Dim param = New With {.listaPresentaciones = listaPresentaciones}
        ' Same timeout change and Finally restore as SetImportaProductos.
        Api.TimeoutSegundos = -1
        Dim respuesta As ApiResponse
        Try
            respuesta = Api.ApiPOST("/Inventario/SetInventario.asmx/SetImportaPresentacion", param)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim datosDeserial As New List(Of Presentacion)
        ' The list is read only when the result is Error, because the rejected presentations come
        ' in the failure response. An OK result returns an empty list.
        If respuesta.Resultado = ApiEstado.Error Then
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Presentacion))(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

#End Region

#Region "Categorias"

    ''' <summary>
    ''' Trae las categorias solo vigentes por default
    ''' </summary>
    Public Shared Function GetCategorias(Optional codigo As String = Nothing, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse As ApiResponse, ListaCategorias As List(Of Categorias))
        Dim param = New With {.Codigo = codigo, .SoloVigentes = soloVigentes}
        ' Filtering by code and validity happens on the server. Nothing is cached here.
        Dim respuesta = Api.ApiPOST("/Inventario/GetInventario.asmx/GetCategorias", param)
        Dim datosDeserial As New List(Of Categorias)
        If respuesta.Resultado = ApiEstado.OK Then
            'Convierte respuesta a objeto JSON 
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Categorias))(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

#End Region

#Region "UnidadMedida"

    Public Shared Function GetUnidadMedida(Optional codigo As String = Nothing, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse As ApiResponse, ListaUnidades As List(Of UnidadMedida))
        Dim param = New With {.Codigo = codigo, .SoloVigentes = soloVigentes}
        ' Same request shape as GetCategorias. Codigo and SoloVigentes go to the server unchanged.
        Dim respuesta = Api.ApiPOST("/Inventario/GetInventario.asmx/GetUnidadMedida", param)
        Dim datosDeserial As New List(Of UnidadMedida)
        If respuesta.Resultado = ApiEstado.OK Then
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of UnidadMedida))(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

    Public Shared Function GuardarUnidadMedida(UnidadMedidaActual As UnidadMedida) As (ApiResponse As ApiResponse, UnidadMedidaSet As UnidadMedida)
        ' The unit is sent as the body, and on success the server's stored version is returned.
        Dim respuesta = Api.ApiPOST("/Inventario/SetInventario.asmx/SetUnidadMedida", UnidadMedidaActual)
        Dim datosDeserial As New UnidadMedida
        If respuesta.Resultado = ApiEstado.OK Then
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of UnidadMedida)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

#End Region

#Region "Marcas"

    ''' <summary>
    ''' Trae las marcas
    ''' </summary>
    Public Shared Function GetMarcas(Optional codigo As String = Nothing, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse As ApiResponse, ListaMarcas As List(Of Marcas))
        Dim param = New With {.Codigo = codigo, .SoloVigentes = soloVigentes}
        ' Like the other catalog reads, this always queries the server.
        Dim respuesta = Api.ApiPOST("/Inventario/GetInventario.asmx/GetMarcas", param)
        Dim datosDeserial As New List(Of Marcas)
        If respuesta.Resultado = ApiEstado.OK Then
            'Convierte respuesta a objeto JSON 
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Marcas))(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

    ''' <summary>
    ''' Guarda o actualiza una nueva marca 
    ''' </summary>
    ''' <param name="MarcaActual"></param>
    ''' <returns></returns>
    ''' Si el Id es vacio o igual a 0 se creará
    ''' Si el Id NO pertenece a esta empresa se creará
    ''' En estos dos casos el Id devuelto será siguiente disponible
    ''' Si el Id existe se actualizará y se devolverá el Id ingresado 
    Public Shared Function GuardarMarcas(MarcaActual As Marcas) As (ApiResponse As ApiResponse, MarcaSet As Marcas)
        ' On a non-OK response a blank Marcas is returned. Its Id must not be taken as the one the
        ' server assigned.
        Dim respuesta = Api.ApiPOST("/Inventario/SetInventario.asmx/SetMarcas", MarcaActual)
        Dim datosDeserial As New Marcas
        If respuesta.Resultado = ApiEstado.OK Then
            datosDeserial = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Marcas)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, datosDeserial)
    End Function

#End Region

#Region "Presentaciones"

    Public Shared Function GetPresentaciones(Optional codigo As String = Nothing, Optional soloVigentes As Boolean? = Nothing, Optional codProducto As String = Nothing) As (ApiResponse As ApiResponse, ListaPresentaciones As List(Of Presentacion))
        Dim param = New With {.Codigo = codigo, .SoloVigentes = soloVigentes, .CodProducto = codProducto}

        ' In the sync branch respuesta stays this default ApiResponse. Only the cached branch sets
        ' Estado to "OK".
        Dim respuesta As New ApiResponse
        Dim datosDeserial As New List(Of Presentacion)
        Try
            If ApiFacturacion.ListaPresentaciones.Count > 0 Then
                respuesta = New ApiResponse With {.Estado = "OK"}
                ' The shared list is passed by reference. With no filters, the caller receives
                ' ListaPresentaciones itself.
                datosDeserial = ApiFacturacion.ListaPresentaciones
            Else
                GetPresentacionesFecha()
                datosDeserial = ApiFacturacion.ListaPresentaciones
            End If

            'Si soloVigente se envia y es true entonces filtramos solo activos
            If param.SoloVigentes.HasValue Then
                If param.SoloVigentes Then
                    ' Active presentations are marked by Activo = "1", unlike products, which use
                    ' Estado = "A".
                    datosDeserial = datosDeserial.Where(Function(p) p.Activo = "1").ToList
                End If
            End If

            If param.Codigo > 0 Then
                datosDeserial = datosDeserial.Where(Function(p) p.CodigoPresentacion = param.Codigo).ToList
            End If

            ' Matches presentations by their Producto field against the given product code.
            If Not String.IsNullOrWhiteSpace(param.CodProducto) Then
                datosDeserial = datosDeserial.Where(Function(p) p.Producto = param.CodProducto).ToList
            End If
        Catch ex As Exception
            ' The error is logged and not rethrown. The method then returns whatever datosDeserial
            ' held at that point, which may be unfiltered or only partly filtered.
            Helper.GuardarErroresOffline(ex.Message, "DatosPresentacion")
        End Try

        Return (respuesta, datosDeserial)
    End Function

#End Region


End Class
