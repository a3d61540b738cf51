' Wraps remote billing and inventory endpoints as shared functions covering purchase orders,
' quotations, remissions, subscription templates and subscriptions, client price lists, stock
' counts and serials. Most methods follow one path: build a request (an anonymous object or the
' entity itself), post it through VelraRo.Api.ApiPOST to an .asmx path, and, when Resultado is OK,
' parse ObjetoRes's ToString text with Newtonsoft.Json into the expected type. Query and save
' methods return a tuple of the raw ApiResponse and the payload. When the call is not OK, the
' payload is a freshly constructed empty object or list, so callers must test the response, not
' the payload, to detect failure. GetSeriales differs: it filters ListaSeriales in memory, calling
' GetSerialesFecha to refresh that list when it is empty. EnviarFacturaCsa218 temporarily changes
' the shared VelraRo.Api.TimeoutSegundos.
Imports VelraRo
Partial Public Class ApiFacturacion

    ''' <summary>
    ''' Every filter is sent exactly as given, so 0 and Nothing defaults reach the endpoint
    ''' unchanged. The method drops no filter itself, and which values count as "no filter" is left
    ''' to the server. On a non-OK response the caller gets the response plus an empty list.
    ''' </summary>
    Public Shared Function GetBusquedaOrdenCompra(Optional ByVal esCliente As Integer = 0, Optional ByVal fechaDesde As Date? = Nothing, Optional ByVal fechaHasta As Date? = Nothing, Optional ByVal facturado As Boolean? = Nothing, Optional ByVal anulado As Boolean? = Nothing, Optional ByVal activo As Boolean? = Nothing, Optional ByVal tercero As Long = 0, Optional ByVal bodega As Integer = 0) As (VelraRo.ApiResponse, List(Of BusquedaOrdenCompra))
        Dim objEnviar As New With {.EsCliente = esCliente, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Facturado = facturado, .Anulado = anulado, .Activo = activo, .Tercero = tercero, .Bodega = bodega}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/GetInventario.asmx/GetBusquedaOrdenCompra", objEnviar, Nothing, False)
        Dim res As New List(Of BusquedaOrdenCompra)
        ' The empty list is replaced only when Resultado is OK. The payload is read through
        ' ObjetoRes.ToString and parsed as JSON into BusquedaOrdenCompra items.
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of BusquedaOrdenCompra))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' traerDetallesFacturados is nullable and defaults to Nothing. GetRemisionPorSecuencial uses a
    ''' plain Boolean defaulting to True for the same flag, so the two lookups send different values
    ''' when the caller omits it.
    ''' </summary>
    Public Shared Function GetOrdenPorSecuencial(ByVal Secuencial As Integer, Optional ByVal traerDetallesFacturados As Boolean? = Nothing) As (VelraRo.ApiResponse, OrdenCompraConsulta)
        Dim objEnviar As New With {.Secuencial = Secuencial, .TraerDetallesFacturados = traerDetallesFacturados}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/GetInventario.asmx/GetOrdenPorSecuencial", objEnviar, Nothing, False)
        Dim res As New OrdenCompraConsulta
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of OrdenCompraConsulta)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' The returned Cotizacion is the copy parsed from SetCotizacion's reply, not the argument.
    ''' This method does not update the object passed in.
    ''' </summary>
    Public Shared Function GuardarCotizacion(ByVal cotizacion As Cotizacion) As (VelraRo.ApiResponse, Cotizacion)
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetCotizacion", cotizacion, Nothing, False)
        Dim res As New Cotizacion
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Cotizacion)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GuardarOrden(ByVal orden As OrdenCompra) As (VelraRo.ApiResponse, OrdenCompra)
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetOrden", orden, Nothing, False)
        Dim res As New OrdenCompra
        ' Both checks are needed: an OK reply whose ObjetoRes is Nothing keeps the empty
        ' OrdenCompra instead of calling ToString on Nothing.
        If apiRes.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiRes.ObjetoRes) Then
            ' SetOrden answers with a list, and only its first element is kept. A reply of two
            ' orders returns the first, and an empty list leaves the new OrdenCompra in place.
            Dim lista As List(Of OrdenCompra) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of OrdenCompra))(apiRes.ObjetoRes.ToString)
            If lista.Count > 0 Then
                res = lista(0)
            End If
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' Only the response is returned, so the outcome must be read from its Resultado.
    ''' </summary>
    Public Shared Function AnularOrdenCompra(ByVal orden As OrdenCompra) As VelraRo.ApiResponse
        Return VelraRo.Api.ApiPOST("/Inventario/SetInventario.asmx/AnularOrdenCompra", orden, Nothing, False)
    End Function

    ''' <summary>
    ''' The flag defaults to True, so callers who omit it ask for invoiced details.
    ''' </summary>
    Public Shared Function GetRemisionPorSecuencial(ByVal Secuencial As Integer, Optional ByVal traerDetallesFacturados As Boolean = True) As (VelraRo.ApiResponse, RemisionConsulta)
        Dim objEnviar As New With {.Secuencial = Secuencial, .TraerDetallesFacturados = traerDetallesFacturados}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetRemisionPorSecuencial", objEnviar, Nothing, False)
        Dim res As New RemisionConsulta
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of RemisionConsulta)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' Same shape as GetBusquedaOrdenCompra but without EsCliente, Tercero or Bodega. Unset dates
    ''' and flags go out as Nothing.
    ''' </summary>
    Public Shared Function GetBusquedaRemision(Optional ByVal fechaDesde As Date? = Nothing, Optional ByVal fechaHasta As Date? = Nothing, Optional ByVal facturado As Boolean? = Nothing, Optional ByVal anulado As Boolean? = Nothing, Optional ByVal activo As Boolean? = Nothing) As (VelraRo.ApiResponse, List(Of BusquedaRemision))
        Dim objEnviar As New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Facturado = facturado, .Anulado = anulado, .Activo = activo}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetBusquedaRemision", objEnviar, Nothing, False)
        Dim res As New List(Of BusquedaRemision)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of BusquedaRemision))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GuardarRemision(ByVal remision As Remision) As (VelraRo.ApiResponse, Remision)
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetRemision", remision, Nothing, False)
        Dim res As New Remision
        ' Both the response payload and the parsed object are checked. An OK reply whose payload
        ' is missing, or parses to Nothing (JSON null), still returns the empty Remision.
        If apiRes.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiRes.ObjetoRes) Then
            Dim resultado As Remision = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Remision)(apiRes.ObjetoRes.ToString)
            If Not IsNothing(resultado) Then
                res = resultado
            End If
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function EnviarFacturaCsa218(ByVal secuencial As Integer) As VelraRo.ApiResponse
        Dim objEnviar As New With {.SecuencialDocumento = secuencial}
        ' TimeoutSegundos is shared by every ApiPOST call. While this request runs, any other call
        ' made through VelraRo.Api also sees 10000.
        VelraRo.Api.TimeoutSegundos = 10000
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EnviarDocumentoCSA218", objEnviar, Nothing, False)
        ' Set back to 0 once ApiPOST returns. If ApiPOST throws, this line is not reached and the
        ' 10000 value stays in place.
        VelraRo.Api.TimeoutSegundos = 0
        Return apiRes
    End Function

    Public Shared Function AnularRemision(ByVal remision As Remision) As VelraRo.ApiResponse
        Return VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/AnularRemision", remision, Nothing, False)
    End Function

    ''' <summary>
    ''' Parameter names differ from the request fields: cliente is sent as IdentificacionCliente and
    ''' idTipoComp as IdComp. Every value is sent even when left at 0 or Nothing.
    ''' </summary>
    Public Shared Function GetCotizaciones(Optional ByVal codigo As Integer = 0, Optional ByVal cliente As String = Nothing, Optional ByVal tipoComp As String = Nothing, Optional ByVal idTipoComp As Integer = 0, Optional ByVal secComp As Integer = 0) As (VelraRo.ApiResponse, List(Of Cotizacion))
        Dim objEnviar As New With {.Codigo = codigo, .IdentificacionCliente = cliente, .TipoComp = tipoComp, .IdComp = idTipoComp, .SecComp = secComp}
        ' Quotations are read from the Inventario service here, while GuardarCotizacion and
        ' GetBusquedaCotizacion use the Facturacion services.
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/GetInventario.asmx/GetCotizaciones", objEnviar, Nothing, False)
        Dim res As New List(Of Cotizacion)
        ' The IsNothing guard means an OK reply with no payload returns the empty list rather than
        ' reaching ToString.
        If apiRes.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiRes.ObjetoRes) Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Cotizacion))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetBusquedaCotizacion(Optional ByVal fechaDesde As Date? = Nothing, Optional ByVal fechaHasta As Date? = Nothing) As (VelraRo.ApiResponse, List(Of BusquedaCotizacion))
        Dim objEnviar As New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetBusquedaCotizacion", objEnviar, Nothing, False)
        Dim res As New List(Of BusquedaCotizacion)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of BusquedaCotizacion))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' Unlike the order and remission lookups, no flag for invoiced details is sent; only
    ''' Secuencial.
    ''' </summary>
    Public Shared Function GetCotizacionPorSecuencial(ByVal Secuencial As Integer) As (VelraRo.ApiResponse, CotizacionConsulta)
        Dim objEnviar As New With {.Secuencial = Secuencial}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetCotizacionPorSecuencial", objEnviar, Nothing, False)
        Dim res As New CotizacionConsulta
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of CotizacionConsulta)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetOrdenDetalle(Optional ByVal secuencial As Integer = 0, Optional ByVal numOrden As Integer = 0) As (VelraRo.ApiResponse, List(Of OrdenDetalle))
        ' Either value can be left at 0; both are always sent, and the server decides how they
        ' combine.
        Dim objEnviar As New With {.Secuencial = secuencial, .NumeroOrden = numOrden}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/GetInventario.asmx/GetOrdenDetalle", objEnviar, Nothing, False)
        Dim res As New List(Of OrdenDetalle)
        If apiRes.Resultado = ApiEstado.OK Then
            Dim lista As List(Of OrdenDetalle) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of OrdenDetalle))(apiRes.ObjetoRes.ToString)
            ' An empty reply leaves res as the list created above and a non-empty one replaces it,
            ' so an empty list results either way.
            If lista.Count > 0 Then
                res = lista
            End If
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetSuscripcionPlantilla(Optional ByVal codigo As Integer = 0) As (VelraRo.ApiResponse, List(Of SuscripcionPlantilla))
        Dim objEnviar As New With {.Codigo = codigo}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetSuscripcionPlantilla", objEnviar, Nothing, False)
        Dim res As New List(Of SuscripcionPlantilla)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of SuscripcionPlantilla))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetSuscripcionPlantillaDetalle(Optional ByVal codigo As Integer = 0, Optional ByVal plantilla As Integer = 0) As (VelraRo.ApiResponse, List(Of SuscripcionPlantillaDetalle))
        ' codigo and plantilla both go out even at their 0 defaults.
        Dim objEnviar As New With {.Codigo = codigo, .Plantilla = plantilla}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetSuscripcionPlantillaDetalle", objEnviar, Nothing, False)
        Dim res As New List(Of SuscripcionPlantillaDetalle)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of SuscripcionPlantillaDetalle))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GuardarSuscripcionPlantilla(ByVal PlantillaActual As SuscripcionPlantilla) As (VelraRo.ApiResponse, SuscripcionPlantilla)
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetSuscripcionPlantilla", PlantillaActual, Nothing, False)
        Dim res As New SuscripcionPlantilla
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SuscripcionPlantilla)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetSuscripcionDetalle(Optional ByVal codigo As Integer = 0, Optional ByVal suscripcion As Integer = 0) As (VelraRo.ApiResponse, List(Of SuscripcionDetalle))
        ' The property names here are lower case (codigo, suscripcion), as in
        ' GetCalcularPeriodosPorFacturar, while most other requests in this class capitalise them.
        Dim objEnviar As New With {.codigo = codigo, .suscripcion = suscripcion}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetSuscripcionDetalle", objEnviar, Nothing, False)
        Dim res As New List(Of SuscripcionDetalle)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of SuscripcionDetalle))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GuardarSuscripcion(ByVal SuscripcionActual As Suscripcion) As (VelraRo.ApiResponse, Suscripcion)
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetSuscripcion", SuscripcionActual, Nothing, False)
        Dim res As New Suscripcion
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Suscripcion)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetCalcularPeriodosPorFacturar(ByVal plantilla As Integer, Optional ByVal agrupado As Boolean = False) As (VelraRo.ApiResponse, List(Of ClienteFacturable))
        ' agrupado defaults to False and is sent with the plantilla number. The reply is parsed as
        ' a list of ClienteFacturable.
        Dim objEnviar As New With {.plantilla = plantilla, .agrupado = agrupado}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/CalcularPeriodosPorFacturar", objEnviar, Nothing, False)
        Dim res As New List(Of ClienteFacturable)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ClienteFacturable))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetListaPlantilla() As (VelraRo.ApiResponse, List(Of SuscripcionPlantilla))
        ' The method takes no arguments and posts the literal string "{}" as the body instead of
        ' an anonymous object.
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetListaPlantilla", "{}", Nothing, False)
        Dim res As New List(Of SuscripcionPlantilla)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of SuscripcionPlantilla))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' Returns a message instead of an object: a fixed confirmation text on OK, otherwise
    ''' apiRes.DetalleTexto(). The caller can show the string in both cases but must read the
    ''' response to tell success from failure.
    ''' </summary>
    Public Shared Function EliminarPlantilla(ByVal Plan As SuscripcionPlantilla) As (VelraRo.ApiResponse, String)
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarPlantilla", Plan, Nothing, False)
        Dim res As String
        If apiRes.Resultado = ApiEstado.OK Then
            res = "Plan eliminado correctamente"
        Else
            res = apiRes.DetalleTexto()
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetSuscripcionesCompleta(Optional ByVal codigo As Integer = 0, Optional ByVal cargarDatosCompletos As Boolean = False) As (VelraRo.ApiResponse, List(Of Suscripcion))
        ' cargarDatosCompletos defaults to False and is sent under that lower-case name, next to a
        ' capitalised Codigo.
        Dim objEnviar As New With {.Codigo = codigo, .cargarDatosCompletos = cargarDatosCompletos}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetSuscripcionesCompleta", objEnviar, Nothing, False)
        Dim res As New List(Of Suscripcion)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Suscripcion))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' Returns a single SuscripcionPlantilla for the given code. GetSuscripcionPlantilla returns a
    ''' list instead.
    ''' </summary>
    Public Shared Function GetPlanCompleto(ByVal codigo As Integer) As (VelraRo.ApiResponse, SuscripcionPlantilla)
        Dim objEnviar As New With {.Codigo = codigo}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPlanCompleto", objEnviar, Nothing, False)
        Dim res As New SuscripcionPlantilla
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SuscripcionPlantilla)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetListaPreciosClientes(Optional ByVal lista As Integer = 0, Optional ByVal clienteDocumento As Long = 0) As (VelraRo.ApiResponse, List(Of ListaPreciosCliente))
        ' Both filters default to 0 and are always sent. clienteDocumento is a Long, unlike the
        ' Integer codes used elsewhere in this class.
        Dim objEnviar As New With {.Lista = lista, .ClienteDocumento = clienteDocumento}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetListasPreciosClientes", objEnviar, Nothing, False)
        Dim res As New List(Of ListaPreciosCliente)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ListaPreciosCliente))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GuardarListaPreciosClientes(ByVal ListaPreciosCliente As ListaPreciosCliente) As (VelraRo.ApiResponse, ListaPreciosCliente)
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetListaPreciosClientes", ListaPreciosCliente, Nothing, False)
        Dim res As New ListaPreciosCliente
        ' The IsNothing guard keeps the empty ListaPreciosCliente when an OK reply carries no
        ' payload.
        If apiRes.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiRes.ObjetoRes) Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of ListaPreciosCliente)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    ''' <summary>
    ''' Only the response is returned, so the verdict comes from its Resultado and detail rather
    ''' than from a payload.
    ''' </summary>
    Public Shared Function VerificarDocumentoUnico(ByVal tipoComprobante As String, ByVal IdTipoComprobante As Integer, ByVal secComprobante As Integer) As VelraRo.ApiResponse
        Dim objEnviar As New With {.TipoComprobante = tipoComprobante, .IdTipoComprobante = IdTipoComprobante, .SecComprobante = secComprobante}
        Return VelraRo.Api.ApiPOST("/Facturacion/GetFacturacion.asmx/VerificarDocumentoUnico", objEnviar, Nothing, False)
    End Function

    Public Shared Function GetConteos(Optional ByVal Codigo As Integer = 0) As (VelraRo.ApiResponse, List(Of ConteoNew))
        Dim objEnviar As New With {.Codigo = Codigo}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/GetInventario.asmx/GetConteos", objEnviar, Nothing, False)
        Dim res As New List(Of ConteoNew)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ConteoNew))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GuardarConteo(ByVal ConteoActual As ConteoNew) As (VelraRo.ApiResponse, ConteoNew)
        ' Same save pattern as the other Guardar methods: the caller gets the server's parsed
        ' ConteoNew, or an empty one when not OK.
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/SetInventario.asmx/SetConteo", ConteoActual, Nothing, False)
        Dim res As New ConteoNew
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of ConteoNew)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function EliminarConteo(ByVal IdConteo As Integer) As (VelraRo.ApiResponse, String)
        ' Only the id is sent, wrapped in an object. The result message follows the same pattern
        ' as EliminarPlantilla.
        Dim objEnviar As New With {.IdConteo = IdConteo}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarConteo", objEnviar, Nothing, False)
        Dim res As String
        If apiRes.Resultado = ApiEstado.OK Then
            res = "Conteo eliminado correctamente"
        Else
            res = apiRes.DetalleTexto()
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GetConteoDatos(Optional ByVal Codigo As Integer = 0) As (VelraRo.ApiResponse, List(Of ConteoDatosNew))
        Dim objEnviar As New With {.Codigo = Codigo}
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/GetInventario.asmx/GetConteoDatos", objEnviar, Nothing, False)
        Dim res As New List(Of ConteoDatosNew)
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ConteoDatosNew))(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)
    End Function

    Public Shared Function GuardarConteoDatos(ByVal ConteoDatos As ConteoDatosNew) As (VelraRo.ApiResponse, ConteoDatosNew)

        ' Posts the whole ConteoDatosNew and replaces the empty result only on an OK reply.
        Dim apiRes As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/SetInventario.asmx/SetConteoDatos", ConteoDatos, Nothing, False)
        Dim res As New ConteoDatosNew
        If apiRes.Resultado = ApiEstado.OK Then
            res = Newtonsoft.Json.JsonConvert.DeserializeObject(Of ConteoDatosNew)(apiRes.ObjetoRes.ToString)
        End If

        Return (apiRes, res)

    End Function


    ''' <summary>
    ''' Filtering happens locally, unlike the other methods. The serial list comes from
    ''' ListaSeriales and is narrowed in memory, while objEnviar only holds the filter values and is
    ''' never posted. Filters combine, so a serial must pass every filter that was given.
    ''' </summary>
    Public Shared Function GetSeriales(Optional ByVal Serial As String = Nothing, Optional ByVal Producto As String = Nothing, Optional ByVal bodega As Integer = 0, Optional ByVal estado As String = Nothing) As (VelraRo.ApiResponse, List(Of Seriales))
        Dim apiRes As New VelraRo.ApiResponse
        Dim res As New List(Of Seriales)

        Dim objEnviar As New With {.Serial = Serial, .Producto = Producto, .Bodega = bodega, .Estado = estado}

        Try

            ' A non-empty ListaSeriales is reused and an OK response is built by hand, so no
            ' refresh happens.
            If ListaSeriales.Count > 0 Then
                apiRes = New VelraRo.ApiResponse With {.Estado = "OK"}
                res = ListaSeriales
            Else

                ' When ListaSeriales is empty, GetSerialesFecha is called and ListaSeriales is
                ' read again. In this branch apiRes stays the default ApiResponse created at the
                ' top.
                GetSerialesFecha()
                res = ListaSeriales
            End If

            ' Serial matches by substring with the ordinal, case-sensitive String.Contains: filter
            ' "12" keeps "A123" but not "a-1-2". An item whose Serial is Nothing makes Contains
            ' throw, which lands in the Catch below. Each filter builds a new list with ToList.
            If Not String.IsNullOrWhiteSpace(objEnviar.Serial) Then
                res = res.Where(Function(fa) fa.Serial.Contains(objEnviar.Serial)).ToList()
            End If

            If Not String.IsNullOrWhiteSpace(objEnviar.Producto) Then
                ' Producto is compared with the serial's Producto by exact, case-sensitive equality.
                res = res.Where(Function(fa) fa.Producto = objEnviar.Producto).ToList()
            End If

            ' Estado, like Producto, must match exactly.
            If Not String.IsNullOrWhiteSpace(objEnviar.Estado) Then
                res = res.Where(Function(fa) fa.Estado = objEnviar.Estado).ToList()
            End If

            ' A Bodega of 0 or less applies no Bodega filter. For example, 3 keeps only serials
            ' whose Bodega is 3.
            If objEnviar.Bodega > 0 Then
                res = res.Where(Function(fa) fa.Bodega = objEnviar.Bodega).ToList()
            End If

        Catch ex As System.Exception
            ' Anything gathered before the failure is discarded.
            apiRes = VelraRo.ApiResponse.CreateErrorResponse(ex.Message)
            res = New List(Of Seriales)

#If DEBUG Then
            ' In DEBUG builds the error propagates. Otherwise the pair is returned as an ERROR
            ' response carrying the message, with an empty list.
            Throw ex
#End If
        End Try

        Return (apiRes, res)
    End Function

End Class
