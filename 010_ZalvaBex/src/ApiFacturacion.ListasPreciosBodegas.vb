' These shared methods are the client side of the billing and inventory web services: price lists,
' fixed and calculated prices, sales reports, warehouses and their locations, sales zones and
' electronic invoices. Each method packs its arguments into an anonymous object (or passes the
' entity itself) and posts it with Api.ApiPOST to a Facturacion or Inventario asmx endpoint. It
' then deserializes the JSON text in ObjetoRes with Newtonsoft into the expected type and returns
' that with the ApiResponse. Long-running calls raise the shared Api.TimeoutSegundos before
' posting and set it back to Nothing afterwards, so later calls are not left with the longer
' timeout.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports VelraRo
Imports BelneLio
Imports System.Management
Imports System.Security.Cryptography
Imports ElreNor
Imports Newtonsoft.Json

Partial Public Class ApiFacturacion

    ''' <summary>
    ''' Every method here posts to one web method and returns the raw ApiResponse with the parsed
    ''' payload. The payload is parsed only when Resultado is OK, so callers must check
    ''' respuesta before trusting the second item.
    ''' </summary>
    Public Shared Function GetInformeVentas(fechaDesde As Date, fechaHasta As Date, Optional oficina As Integer = 0, Optional centrocosto As Integer = 0, Optional vendedor As String = Nothing) As (respuesta As ApiResponse, listado As List(Of InformeDiarioVentas))

        ' Omitted filters are still sent: oficina and centrocosto go as 0 and vendedor as Nothing,
        ' so the service always receives all five fields.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Oficina = oficina, .CentroCosto = centrocosto, .Vendedor = vendedor}
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeVentas", Parametros, Nothing, False)

        ' The list has three possible outcomes. It stays empty when the call fails, holds the
        ' parsed rows when the result is OK with a payload, and becomes Nothing when the result is
        ' OK but ObjetoRes is Nothing. Callers should test for Nothing as well as for an empty
        ' list.
        Dim ListaResultados As New List(Of InformeDiarioVentas)
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                ListaResultados = JsonConvert.DeserializeObject(Of List(Of InformeDiarioVentas))(Res.ObjetoRes.ToString())
            Else
                ListaResultados = Nothing
            End If
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GuardarListaPrecios(ListaPrecioActual As ListaPrecios) As (respuesta As ApiResponse, ListaPrecioResultado As ListaPrecios)

        ' The whole ListaPrecios entity is posted as the request body, with no wrapper object
        ' around it.
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetListaPrecios", ListaPrecioActual, Nothing, False)

        ' A fresh ListaPrecios is returned unchanged when the result is not OK, so a non-Nothing
        ' second item does not by itself mean the list was saved.
        Dim BodResultado As New ListaPrecios
        If Res.Resultado = ApiEstado.OK Then
            ' This relies on the service sending a payload whenever it reports OK, because
            ' ObjetoRes is read without a Nothing check.
            BodResultado = JsonConvert.DeserializeObject(Of ListaPrecios)(Res.ObjetoRes.ToString())
        End If

        Return (Res, BodResultado)
    End Function

    Public Shared Function EliminarListaPrecio(codListaPrecio As Integer) As (respuesta As ApiResponse, msj As String)
        Dim param = New With {.CodigoListaPrecio = codListaPrecio}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarListaPrecios", param, Nothing, False)

        ' On success the caller gets a fixed confirmation text; otherwise it gets the service's
        ' own DetalleTexto, so the message is meant to be shown to the user as is.
        Dim vrMsj As String
        If Res.Resultado = ApiEstado.OK Then
            vrMsj = "Lista de Precios eliminada correctamente"
        Else
            vrMsj = Res.DetalleTexto
        End If

        Return (Res, vrMsj)
    End Function

    Public Shared Function GetPreciosPresentacionCalculados(producto As String, presentacion As Integer) As (respuesta As ApiResponse, Precios As List(Of PrecioCalculado))
        Dim param = New With {.Producto = producto, .Presentacion = presentacion}

        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPreciosPresentacionCalculados", param, Nothing, False)
        ' Unlike GetInformeVentas, there is no separate branch for a Nothing payload here: the
        ' list is empty on failure and parsed on OK.
        Dim Precios As New List(Of PrecioCalculado)
        If Res.Resultado = ApiEstado.OK Then
            Precios = JsonConvert.DeserializeObject(Of List(Of PrecioCalculado))(Res.ObjetoRes.ToString)
        End If

        Return (Res, Precios)
    End Function

    ''' <summary>
    ''' The request sends a whole list of PrecioCalculado, but the reply is parsed as a single
    ''' PrecioCalculado object, not as a list.
    ''' </summary>
    Public Shared Function GuardarPreciosPresentacionCalculados(listaPreciosPresentacionActual As List(Of PrecioCalculado)) As (respuesta As ApiResponse, ListaPrecios As PrecioCalculado)

        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetPreciosPresentacionCalculados", listaPreciosPresentacionActual, Nothing, False)

        Dim PresResultado As New PrecioCalculado
        If Res.Resultado = ApiEstado.OK Then
            PresResultado = JsonConvert.DeserializeObject(Of PrecioCalculado)(Res.ObjetoRes.ToString())
        End If

        Return (Res, PresResultado)
    End Function

    ''' <summary>
    ''' marca and categoria default to 0 and are always sent along with the list code.
    ''' </summary>
    Public Shared Function GetPreciosFijosProductosPorListaPrecio(lista As Integer, Optional marca As Integer = 0, Optional categoria As Integer = 0) As (respuesta As ApiResponse, Listado As List(Of PreciosFijosProductos))

        Dim param = New With {.Lista = lista, .Marca = marca, .Categoria = categoria}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetPreciosFijosProductosPorListaPrecio", param, Nothing, False)

        ' Same three-way result as GetInformeVentas: empty on failure, parsed on OK, and Nothing
        ' when OK arrives without a payload.
        Dim Listado As New List(Of PreciosFijosProductos)
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                Listado = JsonConvert.DeserializeObject(Of List(Of PreciosFijosProductos))(Res.ObjetoRes.ToString())
            Else
                Listado = Nothing
            End If
        End If
        Return (Res, Listado)
    End Function

    Public Shared Function GuardarPreciosFijosProductosPorListaPrecio(listaPreciosProductos As Object) As ApiResponse
        ' The caller's object is wrapped under a ListaPrecios property and is not serialized at
        ' the top level, so the service receives an object with a single field.
        Dim param = New With {.ListaPrecios = listaPreciosProductos}

        ' The shared timeout is raised for this save only and set back to Nothing right after the
        ' post. Any other call made through Api while this one is running sees the 600 value as
        ' well.
        Api.TimeoutSegundos = 600
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetPreciosFijosProductosPorListaPrecio", param, Nothing, False)
        Api.TimeoutSegundos = Nothing

        Return Res
    End Function
    Public Shared Function ImportarListaPreciosPorProducto(listaPreciosProductos As List(Of PreciosFijosProductos)) As (respuesta As ApiResponse, Listado As List(Of PreciosFijosProductos))
        ' The price rows are wrapped under ListaPrecios, the same request shape that
        ' GuardarPreciosFijosProductosPorListaPrecio uses.
        Dim param = New With {.ListaPrecios = listaPreciosProductos}
        ' The timeout is set to -1 for the import. The Finally block below sets it back to Nothing
        ' even if ApiPOST throws.
        Api.TimeoutSegundos = -1
        Dim Res As ApiResponse
        Try
            Res = Api.ApiPOST("/Inventario/SetInventario.asmx/ImportarListaPreciosPorProducto", param, Nothing, False)
        Finally
            Api.TimeoutSegundos = Nothing
        End Try
        ' For this method the returned list carries the rows that the service sent back together
        ' with an ERROR result. An empty list therefore comes with an OK result, or with an ERROR
        ' that had no payload.
        Dim _listado As New List(Of PreciosFijosProductos)
        ' Only an ERROR result is parsed. On OK the returned list
        ' is empty.
        If Res.Resultado = ApiEstado.ERROR Then
            ' An ERROR without ObjetoRes leaves the list empty instead of setting it to Nothing.
            If Not IsNothing(Res.ObjetoRes) Then
                _listado = JsonConvert.DeserializeObject(Of List(Of PreciosFijosProductos))(Res.ObjetoRes.ToString())
            End If
        End If

        Return (Res, _listado)
    End Function

    Public Shared Function GetMovimientosVentas(fechadesde As Date, fechahasta As Date, tipoDocumento As String, Optional tercero As Long = Nothing, Optional producto As String = Nothing,
                                                Optional bodega As Integer = Nothing, Optional oficina As Integer = Nothing, Optional vendedor As Integer = Nothing,
                                                Optional presentacion As Integer = Nothing, Optional serial As String = Nothing, Optional tipoComp As String = Nothing,
                                                Optional idtipoComp As String = Nothing, Optional ignorarAdvertenciaObligatorios As Boolean = False, Optional CodPres As String = Nothing, Optional Categoria As Integer = Nothing, Optional mostrarDetallesMov As Boolean = False, Optional listaPrecio As String = Nothing, Optional incluirPendientesPorAprobar As Boolean = False) As (respuesta As ApiResponse, listado As List(Of MovimientosVentas))
        ' The optional Long and Integer parameters are declared with the default Nothing, which
        ' Visual Basic turns into 0. An omitted tercero, bodega, oficina, vendedor, presentacion
        ' or Categoria is therefore sent as 0. Omitted strings are sent as Nothing.
        Dim Parametros = New With {.FechaDesde = fechadesde, .FechaHasta = fechahasta, .TipoDocumento = tipoDocumento, .Producto = producto, .Tercero = tercero, .Bodega = bodega, .Oficina = oficina, .Vendedor = vendedor, .Presentacion = presentacion, .Serial = serial, .Tipocomp = tipoComp, .IdTipoComp = idtipoComp, .IgnorarAdvertencia = ignorarAdvertenciaObligatorios, .CodPres = CodPres, .listaPrecio = listaPrecio, .mostrarDetallesMov = mostrarDetallesMov, .Categoria = Categoria, .IncluirPendientesPorAprobar = incluirPendientesPorAprobar}
        ' This is the only call in this class that passes True as the last argument of ApiPOST.
        ' Every other call passes False.
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetMovimientosVentas", Parametros, Nothing, True)

        ' The list is empty on failure. On OK the payload is parsed without a Nothing check.
        Dim ListaResultados As New List(Of MovimientosVentas)
        If Res.Resultado = ApiEstado.OK Then
            ListaResultados = JsonConvert.DeserializeObject(Of List(Of MovimientosVentas))(Res.ObjetoRes.ToString())
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GetResumenFormaPago(fechaDesde As Date, fechaHasta As Date, TipoDoc As String, Optional oficina As Integer = 0, Optional centroCosto As Integer = 0, Optional formaPago As String = Nothing, Optional esInformeFormaPago As Boolean = False, Optional CadenaVendedor As String = Nothing) As (respuesta As ApiResponse, listado As List(Of ResumenFormaPagoAgrupada))
        ' The CadenaVendedor argument is sent under the field name Vendedor. TipoDoc is sent as
        ' TipoDocumento.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .TipoDocumento = TipoDoc, .Oficina = oficina, .CentroCosto = centroCosto, .FormaPago = formaPago, .EsInformeFormaPago = esInformeFormaPago, .Vendedor = CadenaVendedor}
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetResumenFormaPago", Parametros, Nothing, False)

        ' A Nothing payload on OK keeps the empty list here instead of returning Nothing, unlike
        ' GetResumenVentasPorPC below.
        Dim ListaResultados As New List(Of ResumenFormaPagoAgrupada)
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                ListaResultados = JsonConvert.DeserializeObject(Of List(Of ResumenFormaPagoAgrupada))(Res.ObjetoRes.ToString())
            End If
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GetResumenVentasPorPC(fechaDesde As Date, fechaHasta As Date, tipoDoc As String, Optional oficina As Integer = 0, Optional centroCosto As Integer = 0, Optional CadenaVendedores As String = Nothing) As (respuesta As ApiResponse, listado As List(Of ResumenVentasPorPC))
        ' CadenaVendedores is sent under the field name Vendedor, the same field name the other
        ' report methods use.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .TipoDocumento = tipoDoc, .Oficina = oficina, .CentroCosto = centroCosto, .Vendedor = CadenaVendedores}
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetResumenVentasPorPC", Parametros, Nothing, False)
        ' Three-way result: empty on failure, parsed on OK, and Nothing when OK arrives without a
        ' payload.
        Dim ListaResultados As New List(Of ResumenVentasPorPC)
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                ListaResultados = JsonConvert.DeserializeObject(Of List(Of ResumenVentasPorPC))(Res.ObjetoRes.ToString())
            Else
                ListaResultados = Nothing
            End If
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GetResumenDiarioVentas(fechaDesde As Date, fechaHasta As Date, Optional oficina As Integer = 0, Optional centroCosto As Integer = 0, Optional vendedor As String = Nothing) As (respuesta As ApiResponse, listado As List(Of ResumenDiarioVentas))
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Oficina = oficina, .CentroCosto = centroCosto, .Vendedor = vendedor}
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetResumenDiarioVentas", Parametros, Nothing, False)

        ' As in GetResumenFormaPago, a missing payload on OK leaves the list empty, not Nothing.
        Dim ListaResultados As New List(Of ResumenDiarioVentas)
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                ListaResultados = JsonConvert.DeserializeObject(Of List(Of ResumenDiarioVentas))(Res.ObjetoRes.ToString())
            End If
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GetConsecutivosDocumentoPorTipo(fechaDesde As Date, fechaHasta As Date, tipoDoc As String, Optional oficina As Integer = 0, Optional centroCosto As Integer = 0, Optional vendedor As String = Nothing) As (respuesta As ApiResponse, listado As List(Of ConsecutivoDocumentoPorTipo))
        ' The request carries the same filter fields as the other report calls, plus TipoDocumento
        ' for the document type.
        Dim Parametros = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .TipoDocumento = tipoDoc, .Oficina = oficina, .CentroCosto = centroCosto, .Vendedor = vendedor}
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetConsecutivosDocumentoPorTipo", Parametros, Nothing, False)

        ' Three-way result: empty on failure, parsed on OK, and Nothing when OK comes back without
        ' a payload.
        Dim ListaResultados As New List(Of ConsecutivoDocumentoPorTipo)
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                ListaResultados = JsonConvert.DeserializeObject(Of List(Of ConsecutivoDocumentoPorTipo))(Res.ObjetoRes.ToString())
            Else
                ListaResultados = Nothing
            End If
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GetMaquinasFacturadoras() As (respuesta As ApiResponse, ListaMaquinasFact As List(Of MaquinasFacturadoras))
        ' No filter is needed, so the literal text of an empty JSON object is passed as the
        ' parameter instead of an anonymous object.
        Dim Param As String = "{}"
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetMaquinasFacturadorasPorEmpresa", Param, Nothing, False)
        ' Three-way result, matching the report methods: empty on failure, parsed on OK, and
        ' Nothing when OK carries no payload.
        Dim ListaMaquinas As New List(Of MaquinasFacturadoras)
        If Res.Resultado = ApiEstado.OK Then

            If Not IsNothing(Res.ObjetoRes) Then
                ListaMaquinas = JsonConvert.DeserializeObject(Of List(Of MaquinasFacturadoras))(Res.ObjetoRes.ToString)
            Else
                ListaMaquinas = Nothing
            End If
        End If
        Return (Res, ListaMaquinas)
    End Function
    Public Shared Function GetDocumentoContableInventario(secuencial As Integer) As (respuesta As ApiResponse, DocumentoConsulta As DocumentoInventarioConsulta)
        Dim param = New With {.Secuencial = secuencial}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetDocumentoContableInventario", param, Nothing, False)

        ' The document starts as Nothing. The caller gets Nothing both when the call fails and
        ' when OK comes back without a payload, and must use respuesta to tell these cases apart.
        Dim MovDoc As DocumentoInventarioConsulta = Nothing
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                MovDoc = JsonConvert.DeserializeObject(Of DocumentoInventarioConsulta)(Res.ObjetoRes.ToString())

            End If
        End If
        Return (Res, MovDoc)
    End Function
    Public Shared Function EliminarPresentacion(codPresentacion As Integer, codProducto As String) As (respuesta As ApiResponse, msj As String)
        ' The product code is sent along with the presentation code, so the service can find the
        ' presentation under that product.
        Dim param = New With {.CodigoPresentacion = codPresentacion, .CodigoProducto = codProducto}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarPresentacion", param, Nothing, False)

        ' Fixed success text or the service's DetalleTexto, the same rule as the other Eliminar
        ' methods.
        Dim vrMsj As String
        If Res.Resultado = ApiEstado.OK Then
            vrMsj = "Presentacion eliminada correctamente"
        Else
            vrMsj = Res.DetalleTexto
        End If

        Return (Res, vrMsj)
    End Function

    Public Shared Function EliminarProductoConfiguracionIND(codProductoConfigIND As Integer) As (respuesta As ApiResponse, msj As String)
        ' Only the configuration code is sent. The confirmation text below is fixed, and the
        ' service's detail text is used on failure.
        Dim param = New With {.CodigoProductoConfigIND = codProductoConfigIND}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarProductoConfiguracionIND", param, Nothing, False)

        Dim vrMsj As String
        If Res.Resultado = ApiEstado.OK Then
            vrMsj = "Configuración del Producto Individualizado, eliminado correctamente"
        Else
            vrMsj = Res.DetalleTexto
        End If
        Return (Res, vrMsj)
    End Function

    Public Shared Function EliminarProductoCampoIND(codProductoCampoIND As Integer, codConfiguracion As Integer) As (respuesta As ApiResponse, msj As String)
        ' Both the field code and its configuration code are sent, so the service can find the
        ' field within that configuration.
        Dim param = New With {.CodigoProductoCampoIND = codProductoCampoIND, .CodigoConfiguracionIND = codConfiguracion}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarProductoCampoIND", param, Nothing, False)

        Dim vrMsj As String
        If Res.Resultado = ApiEstado.OK Then
            vrMsj = "Campo del Producto Individualizado, eliminado correctamente"
        Else
            vrMsj = Res.DetalleTexto
        End If
        Return (Res, vrMsj)
    End Function

    Public Shared Function GetConfiguracionFacturaElectronica(numEmpresa As Integer) As (respuesta As ApiResponse, objFacturaElectronica As FacturaElectronica)
        Dim param = New With {.NumEmpresa = numEmpresa}
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetConfiguracionFacturaElectronica", param, Nothing, False)
        ' A default FacturaElectronica is returned when the call fails or OK carries no payload,
        ' so the caller gets an object in every case and must check respuesta.
        Dim ConfigFactura As New FacturaElectronica
        If Res.Resultado = ApiEstado.OK Then
            If Not IsNothing(Res.ObjetoRes) Then
                ConfigFactura = JsonConvert.DeserializeObject(Of FacturaElectronica)(Res.ObjetoRes.ToString())
            End If
        End If
        Return (Res, ConfigFactura)
    End Function

    Public Shared Function GuardarConfiguracionFacturaElectronica(ConfiguracionFactura As FacturaElectronica) As (respuesta As ApiResponse, ConfiguracionActual As FacturaElectronica)
        ' The configuration entity itself is the request body.
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetConfiguracionFacturaElectronica", ConfiguracionFactura, Nothing, False)
        Dim ConfiguracionActualEmpresa As New FacturaElectronica
        If Res.Resultado = ApiEstado.OK Then
            ' The reply is parsed as a list and only its first element is kept. An empty list
            ' gives Nothing, and so does any non-OK result in the branch below, unlike the other
            ' Guardar methods, which return a new object.
            ConfiguracionActualEmpresa = JsonConvert.DeserializeObject(Of List(Of FacturaElectronica))(Res.ObjetoRes.ToString).FirstOrDefault
        Else
            ConfiguracionActualEmpresa = Nothing
        End If

        Return (Res, ConfiguracionActualEmpresa)
    End Function

    Public Shared Function GetAuditoriaConfiguracionFacturaElectronica() As (respuesta As ApiResponse, html As String)
        Try
            ' The parameter is the text of an empty JSON object, typed as Object because ApiPOST
            ' takes any value.
            Dim params As Object = "{}"
            Dim res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/GetAuditoriaConfiguracionFacturaElectronica", params, Nothing, False)

            If res.Resultado = ApiEstado.OK Then
                Dim htmlResult As String = res.ObjetoRes.ToString
                ' ObjetoRes is replaced by its string form, so the response returned to the caller
                ' holds the same HTML text as the second tuple item.
                res.ObjetoRes = htmlResult
            Else
                ' On failure ObjetoRes is set to an empty string, so the ToString call in the
                ' return statement has a value to work on, and the caller gets "" as the html.
                res.ObjetoRes = ""
            End If

            Return (res, res.ObjetoRes.ToString)
        Catch ex As Exception
        End Try

        ' This is reached only when an exception is thrown inside the Try. The caller then gets
        ' Nothing for both the response and the html, so it must test respuesta for Nothing before
        ' reading Resultado.
        Return (Nothing, Nothing)
    End Function

    Public Shared Function EnviarFacturaElectronica(secuencial As Integer, usuarioLogin As String, Optional tipoDoc As String = Nothing) As ApiResponse
        ' The cash-register information is built from usuarioLogin before the timeout is changed.
        ' SubirAdjuntos is sent as False, and attachments are sent through
        ' SubirAdjuntosFacturaElectronica with the same secuencial.
        Dim Param = New With {.SecuencialDocumento = secuencial, .TipoDocumento = tipoDoc, .SubirAdjuntos = False, .InformacionCaja = HelpersFacturacion.ObtieneInformacionCajaJson(usuarioLogin)}
        ' The shared timeout is raised to 10000 for the send and set back to Nothing right after
        ' the post returns.
        Api.TimeoutSegundos = 10000
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EnviarFacturaElectronica", Param, Nothing, False)
        Api.TimeoutSegundos = Nothing
        Return Res

    End Function
    Public Shared Function SubirAdjuntosFacturaElectronica(secuencial As Integer) As ApiResponse
        Dim Param = New With {.SecuencialDocumento = secuencial}
        ' Same timeout handling as EnviarFacturaElectronica: 10000 around the post, then Nothing
        ' again.
        Api.TimeoutSegundos = 10000
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SubirAdjuntosFacturaElectronica", Param, Nothing, False)
        Api.TimeoutSegundos = Nothing
        Return Res
    End Function
    Public Shared Function VerificarFacturaElectronica(secuencial As Integer) As ApiResponse
        ' The default timeout is used here, and the response is returned raw with no payload
        ' parsing.
        Dim Param = New With {.SecuencialDocumento = secuencial}
        ' Asks the service whether the document sent for secuencial was approved.
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/VerificarFacturaElectronica", Param, Nothing, False)
        Return Res
    End Function
    Public Shared Function EnviarEmailFacturaElectronica(secuencial As Integer) As ApiResponse
        ' This uses only the document sequence number and returns the raw response. Whether the
        ' email went out must be read from Resultado and DetalleTexto.
        Dim Param = New With {.SecuencialDocumento = secuencial}
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EnviarEmailFacturaElectronica", Param, Nothing, False)
        Return Res
    End Function

    Public Shared Function GuardarBodega(BodegaActual As Bodegas) As (respuesta As ApiResponse, BodegaResultado As Bodegas)

        ' The Bodegas entity is posted as the request body.
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetBodega", BodegaActual, Nothing, False)

        ' A fresh Bodegas object comes back on failure. On OK, ObjetoRes is parsed without a
        ' Nothing check.
        Dim BodResultado As New Bodegas
        If Res.Resultado = ApiEstado.OK Then
            BodResultado = JsonConvert.DeserializeObject(Of Bodegas)(Res.ObjetoRes.ToString())
        End If

        Return (Res, BodResultado)
    End Function

    Public Shared Function EliminarBodega(codBodega As Integer) As (respuesta As ApiResponse, msj As String)
        Dim param = New With {.CodigoBodega = codBodega}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarBodega", param, Nothing, False)

        ' Fixed success text or the service's DetalleTexto on failure.
        Dim vrMsj As String
        If Res.Resultado = ApiEstado.OK Then
            vrMsj = "Bodega eliminada correctamente"
        Else
            vrMsj = Res.DetalleTexto
        End If

        Return (Res, vrMsj)
    End Function

    Public Shared Function GetBodegaUbicaciones(Optional secuencial As Integer = 0, Optional bodega As Integer = 0, Optional traerSubObjetos As Boolean = False) As (respuesta As ApiResponse, listado As List(Of BodegaUbicacion))
        ' All three filters are always sent. Omitted values go as 0 and False, and traerSubObjetos
        ' controls whether nested data is requested.
        Dim param = New With {.Secuencial = secuencial, .Bodega = bodega, .TraerSubObjetos = traerSubObjetos}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetBodegaUbicacion", param, Nothing, False)

        ' The list is empty on failure. On OK the payload is parsed without a Nothing check.
        Dim ListaResultados As New List(Of BodegaUbicacion)
        If Res.Resultado = ApiEstado.OK Then
            ListaResultados = JsonConvert.DeserializeObject(Of List(Of BodegaUbicacion))(Res.ObjetoRes.ToString())
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GetBodegaUbicacionesEspecificas(Optional secUbicacion As Integer = 0) As (respuesta As ApiResponse, listado As List(Of BodegaUbicacionEspecifica))
        ' secUbicacion defaults to 0 when omitted and is the only filter sent.
        Dim param = New With {.SecuencialUbicacion = secUbicacion}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetBodegaUbicacionEspecifica", param, Nothing, False)

        ' The list is empty on failure and parsed on OK. There is no Nothing branch.
        Dim ListaResultados As New List(Of BodegaUbicacionEspecifica)
        If Res.Resultado = ApiEstado.OK Then
            ListaResultados = JsonConvert.DeserializeObject(Of List(Of BodegaUbicacionEspecifica))(Res.ObjetoRes.ToString())
        End If
        Return (Res, ListaResultados)
    End Function

    Public Shared Function GuardarBodegaUbicaciones(BodegaUbicacionActual As BodegaUbicacion) As (respuesta As ApiResponse, BodegaUbicacionResultado As BodegaUbicacion)

        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetBodegaUbicaciones", BodegaUbicacionActual, Nothing, False)

        ' A fresh BodegaUbicacion is returned when the save fails, so success must be read from
        ' respuesta.
        Dim BodUbiResultado As New BodegaUbicacion
        If Res.Resultado = ApiEstado.OK Then
            BodUbiResultado = JsonConvert.DeserializeObject(Of BodegaUbicacion)(Res.ObjetoRes.ToString())
        End If

        Return (Res, BodUbiResultado)
    End Function

    Public Shared Function GuardarBodegaUbicacionesEspecificas(UbicacionEspecificaActual As BodegaUbicacionEspecifica) As (respuesta As ApiResponse, BodegaUbicacionResultado As BodegaUbicacionEspecifica)

        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetBodegaUbicacionesEspecificas", UbicacionEspecificaActual, Nothing, False)

        ' Same pattern: a new empty object on failure and the parsed saved entity on OK.
        Dim BodUbicaEspeResultado As New BodegaUbicacionEspecifica
        If Res.Resultado = ApiEstado.OK Then
            BodUbicaEspeResultado = JsonConvert.DeserializeObject(Of BodegaUbicacionEspecifica)(Res.ObjetoRes.ToString())
        End If

        Return (Res, BodUbicaEspeResultado)
    End Function

    Public Shared Function EliminarBodegaUbicaciones(secUbicacion As Integer) As (respuesta As ApiResponse, msj As String)
        Dim param = New With {.SecuencialUbicacion = secUbicacion}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarBodegaUbicaciones", param, Nothing, False)

        ' Fixed confirmation text on OK, otherwise the service's DetalleTexto.
        Dim vrMsj As String
        If Res.Resultado = ApiEstado.OK Then
            vrMsj = "Ubicación eliminada correctamente"
        Else
            vrMsj = Res.DetalleTexto
        End If

        Return (Res, vrMsj)
    End Function

    Public Shared Function EliminarBodegaUbicacionesEspecificas(secUbicacion As Integer, codigo As String) As (respuesta As ApiResponse, msj As String)
        ' The specific location is identified by its parent location sequence plus its own codigo,
        ' and both are needed.
        Dim param = New With {.SecuencialUbicacion = secUbicacion, .Codigo = codigo}
        Dim Res As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarBodegaUbicacionesEspecificas", param, Nothing, False)

        ' Fixed confirmation text on OK, otherwise the service's DetalleTexto.
        Dim vrMsj As String
        If Res.Resultado = ApiEstado.OK Then
            vrMsj = "Ubicación Específica eliminada correctamente"
        Else
            vrMsj = Res.DetalleTexto
        End If

        Return (Res, vrMsj)
    End Function


    Public Shared Function GuardarZonasVentas(ZonaActual As ZonaVentas) As (respuesta As ApiResponse, zonaVentas As ZonaVentas)
        ' The zone entity is posted as the request body to the Facturacion set service, not the
        ' Inventario one.
        Dim Res As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetZonasVentas", ZonaActual, Nothing, False)

        ' A new ZonaVentas object is returned on failure. On OK the parsed zone is returned, and
        ' ObjetoRes is read without a Nothing check.
        Dim BodResultado As New ZonaVentas
        If Res.Resultado = ApiEstado.OK Then
            BodResultado = JsonConvert.DeserializeObject(Of ZonaVentas)(Res.ObjetoRes.ToString())
        End If

        Return (Res, BodResultado)
    End Function

End Class
