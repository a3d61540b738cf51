' Wraps remote inventory, billing and restaurant service endpoints as shared functions of the
' partial ApiFacturacion class. Each function builds a request body, usually an anonymous object
' holding the filter or key values, and posts it through Api.ApiPOST. It then returns a tuple of
' the raw ApiResponse and a typed result. The JSON in ObjetoRes is decoded with Newtonsoft only
' when Resultado equals ApiEstado.OK. Otherwise the second item keeps its default: an empty list,
' a blank new instance, Nothing, or the service's DetalleTexto. The functions share no state, so
' they can be called in any order, but callers must check the ApiResponse before trusting the
' second item.
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor.Modelo
Imports ZalvaBex.ApiFacturacion

Partial Public Class ApiFacturacion

    ''' <summary>
    ''' Posts the document code under the property name CodigoDocumento, not the parameter's name.
    ''' ObjetoRes is turned back into text with ToString and deserialized as a list. If Resultado is
    ''' not OK, the caller gets the empty list created beforehand, so a failure and a document with
    ''' no movements look alike unless the response is checked.
    ''' </summary>
    Public Shared Function GetConversionDocumentoMovimiento(CodigoDocumentoConversion As Integer) As (ApiResponse, List(Of ConversionDocumentoMovimiento))
        Dim obj = New With {.CodigoDocumento = CodigoDocumentoConversion}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConversionDocumentoMovimiento", obj)
        Dim Conversiones As New List(Of ConversionDocumentoMovimiento)
        If resp.Resultado = ApiEstado.OK Then
            Conversiones = JsonConvert.DeserializeObject(Of List(Of ConversionDocumentoMovimiento))(resp.ObjetoRes.ToString)
        End If

        Return (resp, Conversiones)
    End Function

    ''' <summary>
    ''' The report comes back as base64 text in ObjetoRes and is returned as raw bytes. Unlike the
    ''' list functions, the default here is Nothing, so callers must null-check the byte array even
    ''' when they ignore the response.
    ''' </summary>
    Public Shared Function GetReporteDocumentoPorSecuencial(Secuencial As Integer, TipoDoc As String) As (ApiResponse, Byte())
        Dim obj = New With {.Secuencial = Secuencial, .TipoDoc = TipoDoc}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetReporteDocumentoPorSecuencial", obj)
        Dim documentoConvertido As Byte() = Nothing
        ' The blank check makes an OK response with an empty or whitespace payload return Nothing
        ' instead of a zero-length array, which is what decoding empty text would give.
        If resp.Resultado = ApiEstado.OK AndAlso
            Not String.IsNullOrWhiteSpace(resp.ObjetoRes) Then
            ' Base64 turns every 4 characters into at most 3 bytes, so a 4,000-character payload
            ' yields at most 3,000 bytes.
            documentoConvertido = Convert.FromBase64String(resp.ObjetoRes.ToString)
        End If

        Return (resp, documentoConvertido)
    End Function

    ''' <summary>
    ''' Sends the assembly note and its inventory document together in one body, under
    ''' EnsambleActual and DocumentoInventario, so the service receives both in a single call. The
    ''' decoded ConversionDocumento is the saved version returned by the service.
    ''' </summary>
    Public Shared Function GuardarNotaEnsamble(ensambleActual As ConversionDocumento, documentoInventario As DocumentoInventario) As (ApiResponse, ConversionDocumento)
        Dim obj = New With {.EnsambleActual = ensambleActual, .DocumentoInventario = documentoInventario}
        Dim resp = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetNotaEnsamble", obj)
        ' The blank instance stays the result whenever Resultado is not OK.
        Dim ensambleGuardado As New ConversionDocumento
        If resp.Resultado = ApiEstado.OK Then
            ' Besides the OK check, an OK response whose ObjetoRes is Nothing also leaves the
            ' blank instance as the result.
            If Not IsNothing(resp.ObjetoRes) Then
                ensambleGuardado = JsonConvert.DeserializeObject(Of ConversionDocumento)(resp.ObjetoRes.ToString)
            End If
        End If

        Return (resp, ensambleGuardado)
    End Function

    'Descuentos
    Public Shared Function GetDescuentos(Optional Codigo As Integer = 0) As (ApiResponse, List(Of Descuentos))
        ' Codigo is always sent, including its default of 0; this function does not decide what
        ' the service does with 0.
        Dim obj = New With {.Codigo = Codigo}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetDescuentos", obj)
        Dim ListaDescuentos As New List(Of Descuentos)
        If resp.Resultado = ApiEstado.OK Then
            ListaDescuentos = JsonConvert.DeserializeObject(Of List(Of Descuentos))(resp.ObjetoRes.ToString)
        End If

        Return (resp, ListaDescuentos)
    End Function

    ''' <summary>
    ''' The Descuentos object itself is the request body, not wrapped in another object. On success
    ''' the message is fixed text and any payload in ObjetoRes is ignored. On failure the service's
    ''' DetalleTexto is passed through, so the string is meaningful in both cases.
    ''' </summary>
    Public Shared Function GuardarDescuento(DescuentoActual As Descuentos) As (ApiResponse, String)
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetDescuentos", DescuentoActual)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Descuento Agregado Correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function

    Public Shared Function EliminarDescuento(Codigo As Integer) As (ApiResponse, String)
        Dim obj = New With {.Codigo = Codigo}
        ' Only the code identifies the discount to delete. The caller learns the outcome from
        ' Resultado; the message is fixed text on OK and DetalleTexto otherwise.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarDescuento", obj)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Descuento eliminado correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function

    ''' <summary>
    ''' Posts the whole ConversionDocumento and returns only the response, with no decoded payload,
    ''' so success is judged solely from Resultado.
    ''' </summary>
    Public Shared Function AnularConversionDocumento(ensamble As ConversionDocumento) As ApiResponse
        Dim resp = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/AnularConversionDocumento", ensamble)

        Return resp
    End Function

#Region "Cajero"
    ''' <summary>
    ''' Same pattern as GetDescuentos: the code is always posted, 0 included, and the result is an
    ''' empty list unless Resultado is OK.
    ''' </summary>
    Public Shared Function GetCajero(Optional Codigo As Integer = 0) As (ApiResponse, List(Of Cajero))
        Dim obj = New With {.Codigo = Codigo}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetCajero", obj)
        Dim ListaCajeros As New List(Of Cajero)
        If resp.Resultado = ApiEstado.OK Then
            ListaCajeros = JsonConvert.DeserializeObject(Of List(Of Cajero))(resp.ObjetoRes.ToString)
        End If

        Return (resp, ListaCajeros)
    End Function

    Public Shared Function GuardarCajero(CajeroActual As Cajero) As (ApiResponse, String)
        ' The Cajero object is posted unwrapped to SetCajeros. The message is fixed success text
        ' or the service's DetalleTexto.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetCajeros", CajeroActual)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Cajero Agregado Correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function

    Public Shared Function EliminarCajero(Codigo As Integer) As (ApiResponse, String)
        Dim obj = New With {.Codigo = Codigo}
        ' Sends the cashier code under Codigo. The message on failure comes straight from
        ' DetalleTexto.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarCajero", obj)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Cajero eliminado correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function
#End Region

#Region "Tipo iva condicionado"
    ''' <summary>
    ''' soloVigentes is three-state and defaults to Nothing. traerConfiguraciones defaults to False
    ''' instead, so omitting it posts false, not an empty value. Changing either default changes the
    ''' request sent when callers leave the argument out.
    ''' </summary>
    Public Shared Function GetTipoIvaCondicionado(Optional secuencial As Integer = 0, Optional soloVigentes As Boolean? = Nothing, Optional traerConfiguraciones As Boolean? = False) As (ApiResponse, List(Of TipoIvaCondicionado))
        Dim obj = New With {.Secuencial = secuencial, .SoloVigentes = soloVigentes, .TraerConfiguraciones = traerConfiguraciones}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetTipoIvaCondicionado", obj)
        Dim listado As New List(Of TipoIvaCondicionado)
        If resp.Resultado = ApiEstado.OK Then
            listado = JsonConvert.DeserializeObject(Of List(Of TipoIvaCondicionado))(resp.ObjetoRes.ToString)
        End If

        Return (resp, listado)
    End Function

    Public Shared Function GetTipoIvaCondicionadoConfiguracion(Optional TipoIvaCondicinado As Integer = 0) As (ApiResponse, List(Of TipoIvaCondicionadoConfiguracion))
        ' The anonymous property keeps the spelling TipoIvaCondicinado. Renaming it changes the
        ' body handed to ApiPOST, not just a local name.
        Dim obj = New With {.TipoIvaCondicinado = TipoIvaCondicinado}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetTipoIvaCondicionadoConfiguracion", obj)
        Dim listado As New List(Of TipoIvaCondicionadoConfiguracion)
        If resp.Resultado = ApiEstado.OK Then
            listado = JsonConvert.DeserializeObject(Of List(Of TipoIvaCondicionadoConfiguracion))(resp.ObjetoRes.ToString)
        End If

        Return (resp, listado)
    End Function
    Public Shared Function GuardarTipoIvaCondicionado(tipoIvaActual As TipoIvaCondicionado) As (ApiResponse, TipoIvaCondicionado)
        ' The saved TipoIvaCondicionado is decoded from ObjetoRes whenever Resultado is OK.
        ' Otherwise a blank new instance is returned, so callers must check the response before
        ' using its fields.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetTipoIvaCondicionado", tipoIvaActual)
        Dim tipoGuardado As New TipoIvaCondicionado
        If resp.Resultado = ApiEstado.OK Then
            tipoGuardado = JsonConvert.DeserializeObject(Of TipoIvaCondicionado)(resp.ObjetoRes.ToString)
        End If

        Return (resp, tipoGuardado)
    End Function

    Public Shared Function GuardarTipoIvaCondicionadoConfiguracion(configuracionActual As TipoIvaCondicionadoConfiguracion) As (ApiResponse, TipoIvaCondicionadoConfiguracion)
        ' Works like GuardarTipoIvaCondicionado but for one configuration row. The blank instance
        ' is returned on any non-OK result.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetTipoIvaCondicionadoConfiguracion", configuracionActual)
        Dim configuracionGuardada As New TipoIvaCondicionadoConfiguracion
        If resp.Resultado = ApiEstado.OK Then
            configuracionGuardada = JsonConvert.DeserializeObject(Of TipoIvaCondicionadoConfiguracion)(resp.ObjetoRes.ToString)
        End If

        Return (resp, configuracionGuardada)
    End Function

    Public Shared Function EliminarTipoIvaCondicionado(secuencial As Integer) As (ApiResponse, String)
        ' The parameter secuencial is posted under the name SecuencialTipoIva.
        Dim obj = New With {.SecuencialTipoIva = secuencial}
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarTipoIvaCondicionado", obj)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Tipo iva condicionado eliminado correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function

    Public Shared Function EliminarTipoIvaCondicionadoConfiguracion(codigo As String, tipoProducto As String, tipoIva As Integer) As (ApiResponse, String)
        ' A configuration row is identified by codigo, tipoProducto and tipoIva together. All
        ' three are sent, so a wrong value in any one targets a different row.
        Dim obj = New With {.Codigo = codigo, .TipoProducto = tipoProducto, .TipoIva = tipoIva}
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarTipoIvaCondicionadoConfiguracion", obj)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Configuracion eliminada correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function
#End Region

    ''' <summary>
    ''' producto defaults to Nothing, so an omitted product is sent as an empty value. oficina and
    ''' vendedor are sent as 0 when omitted.
    ''' </summary>
    Public Shared Function GetProductoVentas(Optional producto As String = Nothing, Optional oficina As Integer = 0, Optional vendedor As Integer = 0) As (ApiResponse, List(Of ProductoVentas))
        Dim obj = New With {.Producto = producto, .Oficina = oficina, .Vendedor = vendedor}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoVentas", obj)
        Dim data As New List(Of ProductoVentas)

        If resp.Resultado = ApiEstado.OK Then
            Dim respData = JsonConvert.DeserializeObject(Of List(Of ProductoVentas))(resp.ObjetoRes.ToString)
            ' The decoded list replaces the default only when it has entries. An OK response with
            ' zero rows therefore still returns the original empty list.
            If respData.Count > 0 Then data = respData
        End If

        Return (resp, data)
    End Function

    Public Shared Function ValidarImpuestoCondicionado(producto As String, fecha As DateTime) As (ApiResponse, List(Of ImpuestoCondicionado))
        Dim obj = New With {.Producto = producto, .Fecha = fecha}
        ' Checks conditioned tax for one product at one moment. fecha is a DateTime, so its time
        ' of day is posted along with the date.
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/ValidarImpuestoCondicionado", obj)
        Dim Data As New List(Of ImpuestoCondicionado)

        If resp.Resultado = ApiEstado.OK Then
            Data = JsonConvert.DeserializeObject(Of List(Of ImpuestoCondicionado))(resp.ObjetoRes.ToString)
        End If

        Return (resp, Data)
    End Function

    Public Shared Function ObtenerImpuestoCondicionadoporProductoCliFech(producto As String, nit As Long, fecha As DateTime) As (ApiResponse, List(Of ImpuestoCondicionado))
        Dim obj = New With {.Producto = producto, .Nit = nit, .Fecha = fecha}
        ' Narrows the lookup of ValidarImpuestoCondicionado by also posting the Long value nit.
        ' The list is empty unless Resultado is OK.
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/ObtenerImpuestoCondicionadoporProductoCliFech", obj)
        Dim Data As New List(Of ImpuestoCondicionado)

        If resp.Resultado = ApiEstado.OK Then
            Data = JsonConvert.DeserializeObject(Of List(Of ImpuestoCondicionado))(resp.ObjetoRes.ToString)
        End If

        Return (resp, Data)
    End Function

    Public Shared Function GetServicioIndividualizado(fechaDesde As Date, fechaHasta As Date, producto As String, Optional tercero As Long = 0) As (ApiResponse, List(Of ServicioIndividualizado))
        ' The date range and product are required. tercero defaults to 0 and is always posted.
        Dim obj = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Producto = producto, .Tercero = tercero}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetServicioIndividualizado", obj)
        Dim Data As New List(Of ServicioIndividualizado)

        If resp.Resultado = ApiEstado.OK Then
            Data = JsonConvert.DeserializeObject(Of List(Of ServicioIndividualizado))(resp.ObjetoRes.ToString)
        End If

        Return (resp, Data)
    End Function

    Public Shared Function GetSupervisionProductosConsulta(Optional CodProducto As String = "", Optional ValOk As Boolean? = Nothing, Optional EstaSurtido As Boolean? = Nothing, Optional Categoria As Integer = 0, Optional CodigoBodega As Integer = 0) As (ApiResponse, List(Of SupervisionProductoConsulta))
        ' CodProducto defaults to an empty string, not Nothing, so an omitted product posts ""
        ' rather than an empty value. ValOk and EstaSurtido are three-state: True, False or
        ' Nothing. Categoria and CodigoBodega are posted as 0 when omitted.
        Dim obj = New With {.CodProducto = CodProducto, .ValOk = ValOk, .EstaSurtido = EstaSurtido, .Categoria = Categoria, .CodigoBodega = CodigoBodega}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetSupervisionProductosConsulta", obj)
        Dim datosProducto As New List(Of SupervisionProductoConsulta)

        If resp.Resultado = ApiEstado.OK Then
            Dim respData = JsonConvert.DeserializeObject(Of List(Of SupervisionProductoConsulta))(resp.ObjetoRes.ToString)
            ' As in GetProductoVentas, a zero-row OK response keeps the pre-built empty list.
            If respData.Count > 0 Then datosProducto = respData
        End If

        Return (resp, datosProducto)
    End Function

    Public Shared Function GetMovimientosTercero(oficina As Integer, tercero As Long) As (ApiResponse, List(Of MovimientosTercero))
        ' Both oficina and tercero are required here. The list stays empty on any non-OK result.
        Dim obj = New With {.Oficina = oficina, .Tercero = tercero}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetMovimientosTercero", obj)
        Dim data As New List(Of MovimientosTercero)

        If resp.Resultado = ApiEstado.OK Then
            data = JsonConvert.DeserializeObject(Of List(Of MovimientosTercero))(resp.ObjetoRes.ToString)
        End If

        Return (resp, data)
    End Function

    Public Shared Function GetTransportador(Optional codigo As Integer = 0) As (ApiResponse, List(Of Transportador))
        Dim obj = New With {.Codigo = codigo}
        ' Same filter pattern as GetCajero, with codigo posted as Codigo.
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetTransportador", obj)
        Dim listado As New List(Of Transportador)
        If resp.Resultado = ApiEstado.OK Then
            listado = JsonConvert.DeserializeObject(Of List(Of Transportador))(resp.ObjetoRes.ToString)
        End If

        Return (resp, listado)
    End Function

    Public Shared Function GuardarTransportador(TransportadorActual As Transportador) As (ApiResponse, Transportador)
        ' Returns the Transportador decoded from the response, so the caller gets the version the
        ' service stored. On failure it gets a blank instance.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetTransportador", TransportadorActual)
        Dim transportadorGuardado As New Transportador
        If resp.Resultado = ApiEstado.OK Then
            transportadorGuardado = JsonConvert.DeserializeObject(Of Transportador)(resp.ObjetoRes.ToString)
        End If

        Return (resp, transportadorGuardado)
    End Function

    Public Shared Function EliminarTransportador(codigoTransportador As Integer) As (ApiResponse, String)
        ' The key is posted as CodigoTransportador, unlike the Codigo name used by the getter.
        Dim obj = New With {.CodigoTransportador = codigoTransportador}
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarTransportador", obj)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Transportador eliminado correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function

    Public Shared Function GetMesas(Optional numero As Integer = 0, Optional oficina As Integer = 0, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse, List(Of Mesa))
        Dim obj = New With {.Numero = numero, .Oficina = oficina, .SoloVigentes = soloVigentes}
        ' The table and waiter functions post to the Restaurante service paths instead of
        ' Inventario or Facturacion. They follow the same decode-on-OK rule.
        Dim resp = Api.ApiPOST("/Restaurante/GetRestaurante.asmx/GetMesas", obj)
        Dim listado As New List(Of Mesa)
        If resp.Resultado = ApiEstado.OK Then
            listado = JsonConvert.DeserializeObject(Of List(Of Mesa))(resp.ObjetoRes.ToString)
        End If

        Return (resp, listado)
    End Function

    Public Shared Function GuardarMesa(MesaActual As Mesa) As (ApiResponse, Mesa)
        ' The returned Mesa comes from the service on success and is a blank instance otherwise.
        Dim resp = Api.ApiPOST("/Restaurante/SetRestaurante.asmx/SetMesa", MesaActual)
        Dim mesaGuardada As New Mesa
        If resp.Resultado = ApiEstado.OK Then
            mesaGuardada = JsonConvert.DeserializeObject(Of Mesa)(resp.ObjetoRes.ToString)
        End If

        Return (resp, mesaGuardada)
    End Function

    Public Shared Function EliminarMesa(oficinaMesa As Integer, numeroMesa As Integer) As (ApiResponse, String)
        ' A table is identified by office and number together. Both go in the body as OficinaMesa
        ' and NumeroMesa, so the same number in another office is a different table.
        Dim obj = New With {.OficinaMesa = oficinaMesa, .NumeroMesa = numeroMesa}
        Dim resp = Api.ApiPOST("/Restaurante/SetRestaurante.asmx/EliminarMesa", obj)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Mesa eliminada correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function

    Public Shared Function GetMeseros(Optional codigo As Integer = 0, Optional oficina As Integer = 0, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse, List(Of Mesero))
        Dim obj = New With {.Codigo = codigo, .Oficina = oficina, .SoloVigentes = soloVigentes}
        ' soloVigentes is three-state, as in GetMesas; Nothing is passed through as is.
        Dim resp = Api.ApiPOST("/Restaurante/GetRestaurante.asmx/GetMeseros", obj)
        Dim listado As New List(Of Mesero)
        If resp.Resultado = ApiEstado.OK Then
            listado = JsonConvert.DeserializeObject(Of List(Of Mesero))(resp.ObjetoRes.ToString)
        End If

        Return (resp, listado)
    End Function

    Public Shared Function GuardarMesero(MeseroActual As Mesero) As (ApiResponse, Mesero)
        ' Same save pattern as GuardarMesa: the decoded Mesero on OK, a blank instance otherwise.
        Dim resp = Api.ApiPOST("/Restaurante/SetRestaurante.asmx/SetMesero", MeseroActual)
        Dim meseroGuardado As New Mesero
        If resp.Resultado = ApiEstado.OK Then
            meseroGuardado = JsonConvert.DeserializeObject(Of Mesero)(resp.ObjetoRes.ToString)
        End If

        Return (resp, meseroGuardado)
    End Function

    Public Shared Function EliminarMesero(codigoMesero As Integer) As (ApiResponse, String)
        Dim obj = New With {.CodigoMesero = codigoMesero}
        ' The waiter is deleted by CodigoMesero alone, with no office, unlike EliminarMesa.
        Dim resp = Api.ApiPOST("/Restaurante/SetRestaurante.asmx/EliminarMesero", obj)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Mesero eliminado correctamente"
        Else
            mensaje = resp.DetalleTexto
        End If

        Return (resp, mensaje)
    End Function
#Region "Aforos"
    Public Shared Function GuardarAforo(aforoActual As Aforos) As (ApiResponse, Aforos)
        ' Returns the stored Aforos decoded from ObjetoRes when Resultado is OK, and a blank new
        ' Aforos otherwise.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetAforo", aforoActual)
        Dim aforoAlmacenado As New Aforos
        If resp.Resultado = ApiEstado.OK Then
            aforoAlmacenado = JsonConvert.DeserializeObject(Of Aforos)(resp.ObjetoRes.ToString)
        End If

        Return (resp, aforoAlmacenado)
    End Function
    Public Shared Function GetAforos(Optional Secuencial As Integer = 0, Optional Tercero As Long = 0, Optional Transportadora As Integer = 0, Optional fechaDesde As Date? = Nothing, Optional fechaHasta As DateTime? = Nothing) As (ApiResponse, List(Of Aforos))
        ' fechaDesde is declared Date? and fechaHasta DateTime?. In Visual Basic these are the
        ' same type, so both bounds behave alike, and Nothing leaves a bound empty.
        Dim obj = New With {.Secuencial = Secuencial, .Tercero = Tercero, .Transportadora = Transportadora, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta}
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetAforos", obj)
        Dim listado As New List(Of Aforos)
        If resp.Resultado = ApiEstado.OK Then
            listado = JsonConvert.DeserializeObject(Of List(Of Aforos))(resp.ObjetoRes.ToString)
        End If
        Return (resp, listado)
    End Function

    Public Shared Function GetReporteAforo(Aforo As Integer) As (ApiResponse, List(Of AforoReporte))
        Dim obj = New With {.Aforo = Aforo}
        ' The Aforo parameter is the integer key of one record. The result is a list of report
        ' rows, not an Aforos object.
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetReporteAforo", obj)
        Dim listado As New List(Of AforoReporte)
        If resp.Resultado = ApiEstado.OK Then
            listado = JsonConvert.DeserializeObject(Of List(Of AforoReporte))(resp.ObjetoRes.ToString)
        End If

        Return (resp, listado)
    End Function
    Public Shared Function AnularAforo(aforo As Aforos) As ApiResponse
        ' Like AnularConversionDocumento, it returns only the response, so success is judged from
        ' Resultado alone.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/AnularAforo", aforo)
        Return resp
    End Function

#End Region

    Public Shared Function GetProductoInforme() As (ApiResponse, List(Of ConsultaProductoInforme))
        ' Passes the literal text "{}" as the body instead of an anonymous object, because no
        ' filter values are supplied.
        Dim resp = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetProductoInforme", "{}")
        Dim ConsultaProductoInforme As New List(Of ConsultaProductoInforme)
        If resp.Resultado = ApiEstado.OK Then
            ConsultaProductoInforme = JsonConvert.DeserializeObject(Of List(Of ConsultaProductoInforme))(resp.ObjetoRes.ToString)
        End If

        Return (resp, ConsultaProductoInforme)
    End Function

    Public Shared Function GetProductosParametrizados() As (ApiResponse, List(Of Producto))
        ' Also posts "{}" with no filters. The list stays empty unless Resultado is OK.
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductosParametrizados", "{}")
        Dim data As New List(Of Producto)
        If resp.Resultado = ApiEstado.OK Then
            data = JsonConvert.DeserializeObject(Of List(Of Producto))(resp.ObjetoRes.ToString)

        End If

        Return (resp, data)
    End Function
#Region "Producto Datos Web"
    Public Shared Function GetProductoDatosWeb(Optional producto As String = Nothing, Optional presentacion As Integer = 0) As (ApiResponse, List(Of ProductoDatosWeb))
        ' The anonymous body is built inline. producto defaults to Nothing and presentacion to 0,
        ' and both are always posted.
        Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoDatosWeb", New With {.Producto = producto, .Presentacion = presentacion})
        Dim data As New List(Of ProductoDatosWeb)
        If resp.Resultado = ApiEstado.OK Then
            data = JsonConvert.DeserializeObject(Of List(Of ProductoDatosWeb))(resp.ObjetoRes.ToString)

        End If

        Return (resp, data)
    End Function

    Public Shared Function GuardarProductoDatosWeb(ProductoActual As ProductoDatosWeb) As (ApiResponse, ProductoDatosWeb)
        ' The ProductoDatosWeb object is posted unwrapped. The stored version is decoded on OK,
        ' and a blank instance is returned otherwise.
        Dim resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoDatosWeb", ProductoActual)
        Dim ProductoGuardado As New ProductoDatosWeb
        If resp.Resultado = ApiEstado.OK Then
            ProductoGuardado = JsonConvert.DeserializeObject(Of ProductoDatosWeb)(resp.ObjetoRes.ToString)
        End If

        Return (resp, ProductoGuardado)
    End Function
#End Region
End Class
