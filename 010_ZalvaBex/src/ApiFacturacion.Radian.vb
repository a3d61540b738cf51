' Thin client wrappers for inventory and billing web-service endpoints. Each method packs its
' arguments into an anonymous object and sends it with Api.ApiPOST to a fixed path. It returns the
' ApiResponse, often paired with a typed value built from ObjetoRes with Newtonsoft.Json. Failed
' calls usually yield a default value (an empty list, a new object, 0 or Nothing) instead of
' throwing, so callers must read Resultado to tell failure from an empty result. Long-running
' calls change the shared Api.TimeoutSegundos setting just around their request and set it back to
' 0 afterwards.
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports BelneLio

Partial Public Class ApiFacturacion

    ''' <summary>
    ''' The message is a fixed success text only when Resultado is OK. Any other Resultado, not just
    ''' ERROR, makes the message the server's DetalleTexto, so a caller can show the string in
    ''' either case.
    ''' </summary>
    Public Shared Function EliminarProductoDatosWeb(producto As String, presentacion As Integer) As (ApiResponse, String)

        ' The property names of the anonymous object, not the parameter names, are what ApiPOST
        ' receives. Renaming one changes the request the endpoint sees.
        Dim objetoEnvio = New With {.Producto = producto, .Presentacion = presentacion}
        Dim ApiResp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarProductoDatosWeb", objetoEnvio)
        Dim msjRespuesta As String
        If ApiResp.Resultado = ApiEstado.OK Then
            msjRespuesta = "Producto eliminado correctamente"
        Else
            msjRespuesta = ApiResp.DetalleTexto
        End If
        Return (ApiResp, msjRespuesta)

    End Function

    ''' <summary>
    ''' Returns 0 both when the call fails and when the server reports a cost of zero or below, so 0
    ''' alone does not tell a failure from a real zero.
    ''' </summary>
    Public Shared Function GetCostoUnitarioEnBodega(producto As String, bodega As Integer) As (ApiResponse, Decimal)
        Dim objetoEnvio = New With {.Producto = producto, .Bodega = bodega}
        Dim ApiResp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetCostoUnitarioEnBodega", objetoEnvio)
        Dim costoDevuelto As Decimal = 0
        If ApiResp.Resultado = ApiEstado.OK Then
            ' ObjetoRes is read as JSON text for a single decimal, which assumes the server fills
            ' ObjetoRes whenever Resultado is OK.
            Dim co As Decimal = JsonConvert.DeserializeObject(Of Decimal)(ApiResp.ObjetoRes.ToString)
            ' Negative costs are clamped: a reply of -3.5 gives 0, while 12.75 passes through
            ' unchanged.
            costoDevuelto = If(co > 0, co, 0)
        End If
        Return (ApiResp, costoDevuelto)
    End Function

    ''' <summary>
    ''' Only the document's Secuencial and the transaction code are sent, so the document's other
    ''' fields play no part in this request.
    ''' </summary>
    Public Shared Function GuardarRegTransaccion(DocumentoAct As DocumentoInventario, Tipo As DocumentoInventarioTran.CodTransaccion) As ApiResponse

        Dim ApiRespGuardar As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/GuardarTransaccionDocumento", New With {.SecuencialDocumento = DocumentoAct.Secuencial, .Tipo = Tipo})

        Return ApiRespGuardar
    End Function
    ''' <summary>
    ''' TipoDoc defaults to Nothing and is still sent as a field, so callers can omit the type
    ''' filter without changing the request's shape.
    ''' </summary>
    Public Shared Function GetDocConDevolucion(Documento As Integer, Optional TipoDoc As String = Nothing) As (ApiResponse, List(Of DocumentoInventario))
        Dim objEnvio = New With {.Documento = Documento, .TipoDoc = TipoDoc}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocConDevolucion", objEnvio)
        Dim listDocs As New List(Of DocumentoInventario)

        ' Parsing needs both an OK result and a non-null ObjetoRes. The If fallback also covers a
        ' JSON null body, which deserializes to Nothing, so the caller always gets a list.
        If Api_Resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(Api_Resp.ObjetoRes) Then
            listDocs = If(JsonConvert.DeserializeObject(Of List(Of DocumentoInventario))(Api_Resp.ObjetoRes.ToString),
                          New List(Of DocumentoInventario))
        End If
        Return (Api_Resp, listDocs)
    End Function

    Public Shared Function GetBusquedaProductoImpuesto(ProductoImpuesto As Integer) As (ApiResponse, List(Of IvaTipo))
        Dim objEnvio = New With {.ProductoImpuesto = ProductoImpuesto}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetBusquedaProductoImpuesto", objEnvio)
        Dim listIva As New List(Of IvaTipo)
        If Api_Resp.Resultado = ApiEstado.OK Then
            ' No null check here: an OK response is expected to carry ObjetoRes, and the list
            ' stays empty when the call fails.
            listIva = JsonConvert.DeserializeObject(Of List(Of IvaTipo))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listIva)
    End Function

    ''' <summary>
    ''' The import can outlast the normal request time, so the timeout is widened for this one call.
    ''' </summary>
    Public Shared Function SetImportarDocumentos(ListaDocumentos As List(Of DatosImportarDocumento), tipoDoc As String, comprobante As Comprobante, formaPago As Integer,
                                                 fechaVence As Date, oficina As Integer) As (ApiResponse, List(Of DatosImportarDocumento))
        Dim objEnviar = New With {.Documentos = ListaDocumentos, .TipoDocumento = tipoDoc, .Comprobante = comprobante, .FormaPago = formaPago, .FechaVence = fechaVence, .Oficina = oficina}
        ' TimeoutSegundos belongs to Api, not to this call. The Finally block puts it back to 0
        ' even if ApiPOST throws, so later requests do not inherit -1.
        Api.TimeoutSegundos = -1
        Dim Api_Resp As ApiResponse
        Try
            Api_Resp = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetImportarDocumentos", objEnviar)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim listDocs As New List(Of DatosImportarDocumento)
        ' The result is parsed whenever ObjetoRes is non-null, whatever Resultado says. An error
        ' response that still carries per-document rows is returned to the caller alongside it.
        If Not IsNothing(Api_Resp.ObjetoRes) Then
            listDocs = JsonConvert.DeserializeObject(Of List(Of DatosImportarDocumento))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listDocs)

    End Function
    Public Shared Function ExisteNumeroCompraParaTercero(Tercero As Long, NumeroComprobante As String) As ApiResponse
        ' NumeroComprobante travels as NumComprobante. The answer is carried only by the
        ' ApiResponse, with no typed value returned.
        Dim objEnvio = New With {.Tercero = Tercero, .NumComprobante = NumeroComprobante}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ExisteNumeroCompraParaTercero", objEnvio)
        Return Api_Resp
    End Function

    Public Shared Function EnviarDocumentoSoporte(secuencial As Integer) As ApiResponse
        Dim objEnvio = New With {.SecuencialDocumento = secuencial}
        ' The timeout is raised to 10000 only for this request and set back to 0 once ApiPOST
        ' returns.
        Api.TimeoutSegundos = 10000
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EnviarDocumentoSoporte", objEnvio)
        Api.TimeoutSegundos = 0
        Return Api_Resp
    End Function

    Public Shared Function ExistePrefijoYNumero(Prefijo As String, NumeroComprobante As String) As ApiResponse
        ' Unlike ValidaPrefijoNumeroUnicoTercero, no company key or document type goes with this
        ' check.
        Dim objEnvio = New With {.Prefijo = Prefijo, .NumeroComprobante = NumeroComprobante}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ExistePrefijoYNumero", objEnvio)
        Return Api_Resp
    End Function

    Public Shared Function ValidarNumeroDocumento(TipoDoc As String, Datos As DatosNumeroComprobante) As ApiResponse
        ' Datos and Datos.Sesion are both dereferenced here, so neither may be Nothing.
        Dim objEnvio = New With {.TipoDoc = TipoDoc, .Secuencial = Datos.Secuencial, .Comprobante = Datos.Comprobante, .Prefijo = Datos.Prefijo, .cKeyEmpresa = Datos.Sesion.cKeyEmpresa}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ValidarNumeroDocumento", objEnvio)
        Return Api_Resp
    End Function

    ''' <summary>
    ''' Next number of the voucher and prefix for this document type in the session's company; 0 on
    ''' a failed call.
    ''' </summary>
    Public Shared Function GetSecuencial(TipoDoc As String, Comprobante As String, Prefijo As String, Sesion As SesionFacturacion) As (ApiResponse, Integer)
        ' Sesion supplies the company key and must not be Nothing. The other three values are sent
        ' as given.
        Dim objEnvio = New With {.TipoDoc = TipoDoc, .Comprobante = Comprobante, .Prefijo = Prefijo, .cKeyEmpresa = Sesion.cKeyEmpresa}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetSecuencial", objEnvio)
        Dim secuencial As Integer
        If Api_Resp.Resultado = ApiEstado.OK Then
            ' The reply is parsed as a bare JSON integer. On any other Resultado the local keeps
            ' its default of 0.
            secuencial = JsonConvert.DeserializeObject(Of Integer)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, secuencial)
    End Function

    Public Shared Function ValidaNumeroUnicoTercero(Tercero As Long, NumeroComprobante As String, TipoDoc As String, Sesion As SesionFacturacion) As ApiResponse
        ' This check sends the same tercero and number as ExisteNumeroCompraParaTercero, plus the
        ' document type and the session's company key.
        Dim objEnvio = New With {.Tercero = Tercero, .NumComprobante = NumeroComprobante, .TipoDoc = TipoDoc, .cKeyEmpresa = Sesion.cKeyEmpresa}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ValidaNumeroUnicoTercero", objEnvio)
        Return Api_Resp
    End Function

    Public Shared Function ValidaPrefijoNumeroUnicoTercero(Prefijo As String, NumeroComprobante As String, TipoDoc As String, cKeyEmpresa As String) As ApiResponse
        ' Here the caller passes the company key directly rather than a session object.
        Dim objEnvio = New With {.Prefijo = Prefijo, .NumeroComprobante = NumeroComprobante, .TipoDoc = TipoDoc, .cKeyEmpresa = cKeyEmpresa}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ValidaPrefijoNumeroUnicoTercero", objEnvio)
        Return Api_Resp
    End Function

    Public Shared Function GetDocumentoRadian(Optional idRadian As Integer = 0, Optional emisor As Long = 0, Optional fechaDesde As Date? = Nothing,
                                              Optional fechaHasta As Date? = Nothing, Optional traerEventos As Boolean = False) As (ApiResponse, List(Of DocumentoRadian))
        ' All five filters are always sent, including their defaults of 0, Nothing and False.
        Dim objEnvio = New With {.IdRadian = idRadian, .Emisor = emisor, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .TraerEventos = traerEventos}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentoRadian", objEnvio)
        Dim listDoc As New List(Of DocumentoRadian)
        If Api_Resp.Resultado = ApiEstado.OK Then
            Dim listRta As List(Of DocumentoRadian) = JsonConvert.DeserializeObject(Of List(Of DocumentoRadian))(Api_Resp.ObjetoRes.ToString)
            ' A non-empty reply replaces the fresh list. An empty reply leaves it in place, so the
            ' caller gets an empty, non-null list on failure and on no matches alike.
            If listRta.Count > 0 Then
                listDoc = listRta
            End If
        End If
        Return (Api_Resp, listDoc)
    End Function

    Public Shared Function GuardarDocumentoRadian(radianActual As DocumentoRadian) As (ApiResponse, DocumentoRadian)
        ' The parentheses do not wrap anything: the DocumentoRadian itself is the request body,
        ' not a field inside an anonymous object.
        Dim objEnvio = (radianActual)
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetDocumentoRadian", objEnvio)
        ' On failure the caller gets a new, empty DocumentoRadian rather than Nothing, so success
        ' has to be read from Resultado.
        Dim documento As New DocumentoRadian
        If Api_Resp.Resultado = ApiEstado.OK Then
            documento = JsonConvert.DeserializeObject(Of DocumentoRadian)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, documento)
    End Function

    Public Shared Function ConsultarXmlDian(cufe As String) As ApiResponse
        ' The XML reply stays inside the ApiResponse unparsed. Callers read it from ObjetoRes
        ' themselves.
        Dim objEnvio = New With {.Cufe = cufe}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ConsultarXmlDian", objEnvio)
        Return Api_Resp
    End Function

    Public Shared Function EmitirRadian(idRadian As Integer, evento As String, tercero As Long) As ApiResponse
        Dim objEnvio = New With {.Radian = idRadian, .Evento = evento, .Tercero = tercero}
        ' Same temporary 10000 timeout as EnviarDocumentoSoporte, reset to 0 after the call
        ' returns.
        Api.TimeoutSegundos = 10000
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EmitirRadian", objEnvio)
        Api.TimeoutSegundos = 0
        Return Api_Resp
    End Function

    Public Shared Function GuardarDocumentoXml(documentoXml As DocumentoXml) As ApiResponse
        ' The DocumentoXml is posted as the whole body. Only the response comes back, with no
        ' saved copy returned.
        Dim objEnvio = (documentoXml)
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetDocumentoXml", objEnvio)
        Return Api_Resp
    End Function
    Public Shared Function ConsultarDocumentoXml(cufe As String) As (ApiResponse, DocumentoXml)
        Dim objEnvio = New With {.Cufe = cufe}
        ' The lookup is by CUFE alone, through the GetDocumentoXmlPorCufe endpoint.
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentoXmlPorCufe", objEnvio)
        Dim DocumentoXml As New DocumentoXml
        ' As in SetImportarDocumentos, parsing depends only on a non-null ObjetoRes, not on
        ' Resultado. When nothing is found, a new empty DocumentoXml comes back.
        If Not IsNothing(Api_Resp.ObjetoRes) Then
            DocumentoXml = JsonConvert.DeserializeObject(Of DocumentoXml)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, DocumentoXml)
    End Function

    Public Shared Function SetImportarMovimientos(documento As DocumentoInventario, ListaMovimientos As List(Of DatosGenerarMovimiento),
                                                  Optional listaMovsEnGrilla As List(Of MovimientoInventario) = Nothing) As (ApiResponse, RespuestaImportaMovimientos)
        ' From the document only TipoDocumento is sent. listaMovsEnGrilla goes out as Nothing when
        ' the caller omits it.
        Dim objEnvio = New With {.TipoDocumento = documento.TipoDocumento, .Movimientos = ListaMovimientos, .MovsEnGrilla = listaMovsEnGrilla}
        ' The same -1 timeout is set, with a Finally reset, as in SetImportarDocumentos.
        Api.TimeoutSegundos = -1
        Dim Api_Resp As ApiResponse
        Try
            Api_Resp = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetImportarMovimientos", objEnvio)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim respuesta As New RespuestaImportaMovimientos
        ' A RespuestaImportaMovimientos is parsed whenever ObjetoRes is set, so error responses
        ' can still return the server's import details.
        If Not IsNothing(Api_Resp.ObjetoRes) Then
            respuesta = JsonConvert.DeserializeObject(Of RespuestaImportaMovimientos)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, respuesta)
    End Function

    Public Shared Function GetObjetosConsultarPrecio(CodigoProducto As String, CodigoPresentacion As Integer, Optional Oficina As Integer = 0,
                                                     Optional Tercero As Long = 0, Optional Bodega As Integer = 0) As (ApiResponse, ObjetosConsultaPrecios)
        ' Oficina, Tercero and Bodega default to 0 and are always sent, so an omitted filter
        ' reaches the endpoint as 0.
        Dim objEnvio = New With {.Producto = CodigoProducto, .Presentacion = CodigoPresentacion, .Oficina = Oficina, .Tercero = Tercero, .Bodega = Bodega}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetObjetosConsultarPrecio", objEnvio)
        Dim objetos As New ObjetosConsultaPrecios
        If Api_Resp.Resultado = ApiEstado.OK Then
            objetos = JsonConvert.DeserializeObject(Of ObjetosConsultaPrecios)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, objetos)
    End Function

    Public Shared Function EliminarDocumentoRadian(IdDocumento As Integer) As ApiResponse
        Dim objEnvio = New With {.IdDocumento = IdDocumento}
        ' Only the id is sent. The outcome is read from the returned ApiResponse alone.
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarDocumentoRadian", objEnvio)
        Return Api_Resp
    End Function
    Public Shared Function GetEventosRadian(idDocumento As Integer) As (ApiResponse, List(Of EventoRadian))
        Dim objEnvio = New With {.IdDocumento = idDocumento}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetEventosRadian", objEnvio)
        Dim listEventos As New List(Of EventoRadian)
        If Api_Resp.Resultado = ApiEstado.OK Then
            Dim listRta As List(Of EventoRadian) = JsonConvert.DeserializeObject(Of List(Of EventoRadian))(Api_Resp.ObjetoRes.ToString)
            ' An empty reply keeps the fresh list, so the caller never gets Nothing from a
            ' successful call.
            If listRta.Count > 0 Then
                listEventos = listRta
            End If
        End If
        Return (Api_Resp, listEventos)
    End Function

    Public Shared Function GuardarPresentacion(presentaActual As Presentacion) As (ApiResponse, Presentacion)
        ' The Presentacion is the request body itself. On OK the server's returned copy replaces
        ' the empty one, so callers should use the returned value rather than their own instance.
        Dim objEnvio = (presentaActual)
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetPresentacion", objEnvio)
        Dim Presentacion As New Presentacion
        If Api_Resp.Resultado = ApiEstado.OK Then
            Presentacion = JsonConvert.DeserializeObject(Of Presentacion)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, Presentacion)
    End Function

    Public Shared Function GetResumenCantidadDocumentos(Optional mes As Integer = 0) As (ApiResponse, DataTable)
        Dim objEnvio = New With {.Mes = mes}
        ' This summary query also runs with the -1 timeout, reset to 0 in the Finally block.
        Api.TimeoutSegundos = -1
        Dim Api_Resp As ApiResponse
        Try
            Api_Resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetResumenCantidadDocumentos", objEnvio)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim dt As New DataTable
        If Api_Resp.Resultado = ApiEstado.OK Then
            ' Newtonsoft builds the DataTable's columns from the JSON rows it receives, so the
            ' columns follow the server's reply rather than a fixed schema.
            dt = JsonConvert.DeserializeObject(Of DataTable)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, dt)
    End Function

    Public Shared Function GetDocsRecalcularIVaVenta(Oficina As Integer, Tercero As Long, FormaPago As Short,
                                                     fechaDesde As Date, fechaHasta As Date) As (ApiResponse, List(Of DocumentoInventario))
        ' FormaPago is a Short here, while other methods in this class pass forma de pago as an
        ' Integer.
        Dim objEnvio = New With {.Oficina = Oficina, .Tercero = Tercero, .FormaPago = FormaPago, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocsRecalcularIVaVenta", objEnvio)
        Dim listDocs As New List(Of DocumentoInventario)
        If Api_Resp.Resultado = ApiEstado.OK Then
            Dim listRta As List(Of DocumentoInventario) = JsonConvert.DeserializeObject(Of List(Of DocumentoInventario))(Api_Resp.ObjetoRes.ToString)
            ' Same pattern as GetDocumentoRadian: only a non-empty reply replaces the empty list.
            If listRta.Count > 0 Then
                listDocs = listRta
            End If
        End If
        Return (Api_Resp, listDocs)
    End Function

    Public Shared Function GetBusquedaCostosCorrecion(Oficina As Integer, producto As String, Fecha As Date) As (ApiResponse, List(Of ConsultaCostosDocumentos))
        Dim objEnvio = New With {.Oficina = Oficina, .Producto = producto, .Fecha = Fecha}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetBusquedaCostosCorrecion", objEnvio)
        Dim listCostosDoc As New List(Of ConsultaCostosDocumentos)
        If Api_Resp.Resultado = ApiEstado.OK Then
            Dim listRta As List(Of ConsultaCostosDocumentos) = JsonConvert.DeserializeObject(Of List(Of ConsultaCostosDocumentos))(Api_Resp.ObjetoRes.ToString)
            ' An empty result leaves listCostosDoc as the fresh empty list.
            If listRta.Count > 0 Then
                listCostosDoc = listRta
            End If
        End If
        Return (Api_Resp, listCostosDoc)
    End Function

    Public Shared Function GetRemisionEnNegativo() As (ApiResponse, List(Of RemisionDetalle))
        ' With no parameters, the body is the literal text "{}" rather than an anonymous object.
        Dim objEnvio = ("{}")
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetRemisionEnNegativo", objEnvio)
        Dim listRemiDet As New List(Of RemisionDetalle)
        If Api_Resp.Resultado = ApiEstado.OK Then
            ' On an OK reply this list is exactly what Newtonsoft produced, with no fallback to an
            ' empty list.
            listRemiDet = JsonConvert.DeserializeObject(Of List(Of RemisionDetalle))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listRemiDet)
    End Function

    Public Shared Function RecuperaRemisiones() As ApiResponse
        ' This sends the same parameterless "{}" body as GetRemisionEnNegativo. The result lives
        ' only in the ApiResponse.
        Dim objEnvio = ("{}")
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/RecuperaRemisiones", objEnvio)
        Return Api_Resp
    End Function

    Public Shared Function GuardarCambiosDocumentoNuevo(SecDocumentoOrigen As Integer, AnulaDocOrigen As Boolean,
                                                        EsDocOrigenElectronico As Boolean, documento As DocumentoInventario) As (ApiResponse, DocumentoInventario)
        ' The caller's EsDocOrigenElectronico flag is sent under the name EsDocumentoElectronico.
        Dim objEnviar = New With {.SecDocumentoOrigen = SecDocumentoOrigen, .AnulaDocOrigen = AnulaDocOrigen, .EsDocumentoElectronico = EsDocOrigenElectronico, .Documento = documento}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/CambioDatosDocummentoInventario", objEnviar)
        Dim documentoM As New DocumentoInventario
        If Api_Resp.Resultado = ApiEstado.OK Then
            ' The server answers with a list, but only its first element is kept. An empty list
            ' leaves a new, empty DocumentoInventario.
            Dim listRta As List(Of DocumentoInventario) = JsonConvert.DeserializeObject(Of List(Of DocumentoInventario))(Api_Resp.ObjetoRes.ToString)
            If listRta.Count > 0 Then
                documentoM = listRta(0)
            End If
        End If
        Return (Api_Resp, documentoM)

    End Function

    Public Shared Function RecalcularCostoMes(Mes As Integer, Oficina As Integer, AplicaCostos As Boolean, VerDebitos As Boolean, Optional Producto As String = "") As (ApiResponse, List(Of RecalculaCostos))
        ' Producto defaults to an empty string and is always sent, alongside both flags.
        Dim objetoEvnio = New With {.Mes = Mes, .Oficina = Oficina, .Producto = Producto, .AplicaCostos = AplicaCostos, .VerDebitos = VerDebitos}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/RecalcularCostoMes", objetoEvnio)
        Dim listaConsulta As New List(Of RecalculaCostos)
        ' As in GetDocConDevolucion, both OK and a non-null ObjetoRes are needed before parsing,
        ' so the list stays empty otherwise.
        If Api_Resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(Api_Resp.ObjetoRes) Then
            listaConsulta = JsonConvert.DeserializeObject(Of List(Of RecalculaCostos))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listaConsulta)
    End Function
    ''' <summary>
    ''' The request sends only Mes, default 0, yet the reply has the same RecalculaCostos rows as
    ''' RecalcularCostoMes.
    ''' </summary>
    Public Shared Function ActualizaCostosMes(Optional Mes As Integer = 0) As (ApiResponse, List(Of RecalculaCostos))
        Dim objetoEvnio = New With {.Mes = Mes}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/ActualizaCostosMes", objetoEvnio)
        Dim listaConsulta As New List(Of RecalculaCostos)
        If Api_Resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(Api_Resp.ObjetoRes) Then
            listaConsulta = JsonConvert.DeserializeObject(Of List(Of RecalculaCostos))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listaConsulta)
    End Function

    Public Shared Function GetDocumentosInformacion(FechaDesde As Date, FechaHasta As Date) As (ApiResponse, List(Of ConsultaInformacionDocumentos))
        Dim objetoEvnio = New With {.FechaDesde = FechaDesde, .FechaHasta = FechaHasta}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetDocumentosInformacion", objetoEvnio)
        Dim listaConsulta As New List(Of ConsultaInformacionDocumentos)
        ' Both dates are sent as given. The list is replaced only on an OK reply.
        If Api_Resp.Resultado = ApiEstado.OK Then
            listaConsulta = JsonConvert.DeserializeObject(Of List(Of ConsultaInformacionDocumentos))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listaConsulta)
    End Function

    Public Shared Function GetListasPreciosProductos(Optional lista As Integer = 0, Optional producto As String = Nothing, Optional presentacion As Integer = 0,
                                                     Optional traerUnicoPrecioPorProductoPres As Boolean? = Nothing) As (ApiResponse, List(Of PrecioProducto))
        ' traerUnicoPrecioPorProductoPres is nullable, so omitting it sends a null instead of
        ' False.
        Dim objEnvio = New With {.Lista = lista, .Producto = producto, .Presentacion = presentacion, .TraerUnicoPrecioPorProductoPres = traerUnicoPrecioPorProductoPres}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetListasPreciosProductos", objEnvio)
        Dim listaPrecios As New List(Of PrecioProducto)
        If Api_Resp.Resultado = ApiEstado.OK Then
            listaPrecios = JsonConvert.DeserializeObject(Of List(Of PrecioProducto))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listaPrecios)
    End Function

    Public Shared Function GetUltimosValoresComprarProducto(producto As String) As (ApiResponse, List(Of UltValCompraProducto))
        Dim objEnvio = New With {.Producto = producto}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetUltimosValoresComprarProducto", objEnvio)
        Dim listaPrema As New List(Of UltValCompraProducto)
        ' On OK the list is whatever Newtonsoft returns for the reply text.
        If Api_Resp.Resultado = ApiEstado.OK Then
            listaPrema = JsonConvert.DeserializeObject(Of List(Of UltValCompraProducto))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listaPrema)
    End Function

    Public Shared Function GetCodigoSiguienteProducto() As (ApiResponse, String)
        Dim objEnvio = ("{}")
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetCodigoSiguienteProducto", objEnvio)
        ' The local starts as Nothing, so a failed call returns Nothing rather than an empty
        ' string.
        Dim siguiente As String = Nothing
        If Api_Resp.Resultado = ApiEstado.OK Then
            ' ObjetoRes is converted with CStr, not deserialized as JSON, unlike the other methods
            ' here.
            siguiente = CStr(Api_Resp.ObjetoRes)
        End If
        Return (Api_Resp, siguiente)
    End Function

    Public Shared Function EliminarPrecioProducto(precioActual As PrecioProducto) As (ApiResponse, String)
        ' The price is nested under PrecioActual instead of being the body itself, as it is in
        ' GuardarPresentacion.
        Dim objEnvio = New With {.PrecioActual = precioActual}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarPrecioProducto", objEnvio)
        Dim msg As String
        ' This uses the same success-or-DetalleTexto message rule as EliminarProductoDatosWeb.
        If Api_Resp.Resultado = ApiEstado.OK Then
            msg = "Precio del producto eliminado correctamente."
        Else
            msg = Api_Resp.DetalleTexto
        End If
        Return (Api_Resp, msg)
    End Function

    ''' <summary>
    ''' Nothing for an Integer parameter is 0, so an omitted CodTipoIva is sent as 0. An omitted
    ''' CodProducto is sent as Nothing.
    ''' </summary>
    Public Shared Function ConsultaProductoImpuestoSaludable(Optional CodProducto As String = Nothing, Optional CodTipoIva As Integer = Nothing) As (ApiResponse, List(Of ProductoImpuestosConfig))
        Dim objEnvio = New With {.CodProducto = CodProducto, .CodTipoIva = CodTipoIva}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/ConsultaProductoImpuestoSaludable", objEnvio)
        Dim listaRta As New List(Of ProductoImpuestosConfig)
        If Api_Resp.Resultado = ApiEstado.OK Then
            listaRta = JsonConvert.DeserializeObject(Of List(Of ProductoImpuestosConfig))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listaRta)
    End Function

    Public Shared Function SetDatosTablaFacturaLatam(codigoTabla As Integer) As ApiResponse
        Dim objEnvio = New With {.CodigoTabla = codigoTabla}
        ' The method name and the endpoint name differ. Only CodigoTabla is sent.
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetUnidadMedidaFacturaLatam", objEnvio)
        If Api_Resp.Resultado = ApiEstado.OK Then
            ' On OK a success line is appended to Detalle, so callers that show the details see it
            ' after the server's own entries.
            Api_Resp.Detalle.Add("Parametros creados correctamente")
        End If
        Return Api_Resp
    End Function

    Public Shared Function ActualizarListaPrecioPresentacion(listaPresentacion As Integer, codigoProducto As String, codigoPresentacion As Integer) As (ApiResponse, String)
        ' CodigoListaPesentacion is the key as it stands, and the endpoint receives it under that
        ' exact spelling.
        Dim objEnvio = New With {.CodigoListaPesentacion = listaPresentacion, .CodigoPresentacion = codigoPresentacion, .CodigoProducto = codigoProducto}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/ActualizarListaPrecioPresentacion", objEnvio)
        Dim mensaje = ""
        ' Only an ERROR fills the message. OK returns an empty string,
        ' so callers must read Resultado to tell success from error.
        If Api_Resp.Resultado = ApiEstado.ERROR Then
            mensaje = Api_Resp.DetalleTexto
        End If
        Return (Api_Resp, mensaje)
    End Function

    Public Shared Function ArreglarCostosDecimales() As ApiResponse

        ' The request has no arguments and runs with the -1 timeout. The Finally block resets it
        ' to 0.
        Api.TimeoutSegundos = -1
        Dim Api_Resp As ApiResponse
        Try
            Api_Resp = Api.ApiPOST("/Inventario/SetInventario.asmx/ArreglarDecimalesCostos", "{}")
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return Api_Resp

    End Function
    Public Shared Function ReportarSuscriptorTuFactura(documento As Long) As ApiResponse

        ' The Long documento is sent as Documento to the ReportarClienteTuFactura endpoint. Only
        ' the ApiResponse comes back.
        Dim objEnvio = New With {.Documento = documento}
        Dim ApiResp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/ReportarClienteTuFactura", objEnvio)
        Return ApiResp

    End Function

End Class
