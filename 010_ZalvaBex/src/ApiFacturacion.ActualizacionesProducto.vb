' Wraps inventory, billing and accounting web-service calls as shared functions. Each one builds
' an anonymous request object, sends it through the shared Api client, and turns the reply into
' typed results with Newtonsoft.Json. Most functions return the raw ApiResponse together with a
' parsed payload, which defaults to an empty list or Nothing when the reply is not usable. The
' only shared state touched is Api.TimeoutSegundos, which the product-tax import changes and then
' resets. Exceptions from Api propagate, except in the external acquirer lookup and the
' serial-document query, which catch them and report an ERROR response instead.
Imports VelraRo
Imports ElreNor
Imports Newtonsoft.Json
Partial Public Class ApiFacturacion

	Public Shared Function SetImportaProductosImpConfiguracion(listaImpProductosConfig As List(Of ProductoImpuestosConfig)) As (respuesta As ApiResponse, listaImpProductosConfig As List(Of ProductoImpuestosConfig))
		Dim request = New With {.listaImpProducto = listaImpProductosConfig}
		' The shared timeout is changed only for this import call. The Finally sets it back to 0
		' even if ApiPOST throws, so later calls through Api do not inherit it.
		Api.TimeoutSegundos = -1
		Dim r As ApiResponse
		Try
			r = Api.ApiPOST("/Inventario/SetInventario.asmx/SetImportarProductoImpConfiguracion", request, Nothing, False)
		Finally
			Api.TimeoutSegundos = 0
		End Try
		Dim listaImpProductosConfigRes As New List(Of ProductoImpuestosConfig)
		' The list is parsed from ObjetoRes only when the result is ERROR and a payload came back.
		' On OK the returned list is empty.
		If r.Resultado = ApiEstado.ERROR AndAlso Not IsNothing(r.ObjetoRes) Then
			listaImpProductosConfigRes = JsonConvert.DeserializeObject(Of List(Of ProductoImpuestosConfig))(r.ObjetoRes.ToString)
		End If
		Return (r, listaImpProductosConfigRes)
	End Function

	Public Shared Function ActualizaSerialesMovDocGuardado(DatosSeriales As DatosSerialActualizar) As ApiResponse
		Dim request = New With {.SerialesModificados = DatosSeriales}
		Dim r = Api.ApiPOST("/Inventario/SetInventario.asmx/ActualizaSerialesMovDocGuardado", request, Nothing, False)
		Return r
	End Function

	Public Shared Function ActualizaLoteMovDocGuardado(listaLotesModificados As List(Of LoteModificado)) As ApiResponse
		Dim request = New With {.ListaLotesModificados = listaLotesModificados}
		Dim r = Api.ApiPOST("/Inventario/SetInventario.asmx/ActualizaLoteMovDocGuardado", request, Nothing, False)
		Return r
	End Function

	Public Shared Function GetConceptoRetencionPersonalizada(Optional CodConcepto As Int16 = 0, Optional PorCargosDeducciones As Boolean = False) As (respuesta As ApiResponse, ListaConceptoRetencion As List(Of ConsultaConceptoRetencion))
		' With the defaults, concept 0 and PorCargosDeducciones False are sent as they are. A
		' non-OK reply yields an empty list rather than Nothing.
		Dim request = New With {.CodConcepto = CodConcepto, .PorCargosDeducciones = PorCargosDeducciones}
		Dim r As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConceptoRetencionConsulta", request, Nothing, False)
		Dim lista As New List(Of ConsultaConceptoRetencion)
		If r.Resultado = ApiEstado.OK Then
			lista = JsonConvert.DeserializeObject(Of List(Of ConsultaConceptoRetencion))(r.ObjetoRes.ToString)
		End If
		Return (r, lista)
	End Function

	Public Shared Function ActualizarDatosProducto(listadoProductos As Object) As (respuesta As ApiResponse, mensaje As String)
		Dim request = New With {.ListadoProductos = listadoProductos}
		Dim resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/ActualizarDatosProducto", request, Nothing, False)
		Dim retorno As String
		' The message is a fixed success text on OK and the server's detail text otherwise, so the
		' tuple always carries a non-empty description on success.
		If resp.Resultado = ApiEstado.OK Then
			retorno = "Productos actualizados correctamente."
		Else
			retorno = resp.DetalleTexto()
		End If
		Return (respuesta:=resp, mensaje:=retorno)
	End Function

	' consulta tercero dian kiai
	' https://apps.kiai.co/api/Adquirientes/ObtenerDIAN/{TipoDocumento}/{NumeroDocumento}
	Public Shared Function ObtenerAdquirienteDesdeKiai(tipoDocumento As String, numeroDocumento As String) As (respuestaApi As ApiResponse, resultadoKiai As RespuestaObtenerAdquirienteDIAN)
		Dim apiRes = New ApiResponse
		Dim kiaiRes = New RespuestaObtenerAdquirienteDIAN
		Try
			' The raw JSON from the external lookup is unwrapped by hand: its Status becomes
			' Estado and its Data becomes the second tuple value.
			Dim resJson = Api.NativeGET($"https://apps.kiai.co/api/Adquirientes/ObtenerDIAN/{tipoDocumento}/{numeroDocumento}", True)
			Dim r = JsonConvert.DeserializeObject(Of ApiResponseWrapperOfRespuestaObtenerAdquirienteDIAN)(resJson)

			' A new ApiResponse replaces the initial one, so only Status is carried over from the
			' reply.
			apiRes = New ApiResponse With {.Estado = r.Status}
			kiaiRes = r.Data
		Catch ex As Exception
			apiRes.Estado = "ERROR"
			apiRes.Detalle.Add($"Error consultando tercero dian kiai: {ex.Message}")
		End Try
		Return (apiRes, kiaiRes)
	End Function

	Public Shared Function ObtenerDocumentosSeriales(fechaDesde As Date, fechaHasta As Date) As ApiResponse
		Dim r As New ApiResponse
		Try
			Dim request = New With {
				.FechaDesde = fechaDesde,
				.FechaHasta = fechaHasta
			}
			Dim resApi As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentosSeriales", request, Nothing, False)
			' A non-OK reply is not returned as is. Its detail text is copied into a fresh ERROR
			' response with a service-error prefix, while exceptions get a connection-error
			' prefix.
			If resApi.Estado = "OK" Then
				Return resApi
			Else
				r.Estado = "ERROR"
				r.Detalle.Add($"Error en servicio: {resApi.DetalleTexto()}")
				Return r
			End If
		Catch ex As Exception
			r.Estado = "ERROR"
			r.Detalle.Add($"Error al conectar con el servicio: {ex.Message}")
			Return r
		End Try
	End Function

	Public Shared Function ObtenerDocumentoOrigen(NumDoc As String, Tercero As Long, Cuenta As String, Oficina As Integer) As (respuesta As ApiResponse, resultado As Object)
		Dim request = New With {.NumDoc = NumDoc, .Tercero = Tercero, .Cuenta = Cuenta, .Oficina = Oficina}
		Dim r = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/ObtenerDocumentoOrigen", request, Nothing, False)

		Dim resultado As Object = Nothing
		If r.Resultado = ApiEstado.OK Then
			' An OK reply with no payload leaves resultado as Nothing, the same as a failed call.
			If Not IsNothing(r.ObjetoRes) Then
				' The payload is parsed twice: first as the base type only to read TipoDocumento,
				' then as the concrete type. "IN" selects the inventory shape, and any other value
				' selects the accounting shape.
				Dim docOrigenBase = JsonConvert.DeserializeObject(Of DocumentoOrigenBase)(r.ObjetoRes.ToString)
				If docOrigenBase.TipoDocumento = "IN" Then
					resultado = JsonConvert.DeserializeObject(Of DocumentoOrigenInventario)(r.ObjetoRes.ToString)
				Else
					resultado = JsonConvert.DeserializeObject(Of DocumentoOrigenContabilidad)(r.ObjetoRes.ToString)
				End If
			End If
		Else
			resultado = Nothing
		End If
		Return (r, resultado)
	End Function

	'Pantalla Gestion Combos
	Public Shared Function GetGruposProductosHeredados() As (respuesta As ApiResponse, resultado As List(Of GrupoProductoHeredado))
		' This query takes no parameters, so an empty JSON object string is passed as the request.
		Dim r As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetGruposProductosHeredados", "{}", Nothing, False)
		Dim lista As New List(Of GrupoProductoHeredado)
		If r.Resultado = ApiEstado.OK Then
			lista = JsonConvert.DeserializeObject(Of List(Of GrupoProductoHeredado))(r.ObjetoRes.ToString)
		End If
		Return (r, lista)
	End Function


	' Pantalla Productos Heredados
	Public Shared Function GetProductosGravadosSinTarifaHeredados() As (respuesta As ApiResponse, resultado As List(Of ProductoHeredadoSinTarifa))
		' Same pattern as the grouped query: a non-OK reply returns an empty list alongside the
		' response.
		Dim r As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductosGravadosSinTarifaHeredados", "{}", Nothing, False)
		Dim lista As New List(Of ProductoHeredadoSinTarifa)
		If r.Resultado = ApiEstado.OK Then
			lista = JsonConvert.DeserializeObject(Of List(Of ProductoHeredadoSinTarifa))(r.ObjetoRes.ToString)
		End If
		Return (r, lista)
	End Function


	' Pantalla Gestion Combos
	Public Shared Function AsignarPerfilAGruposProductosHeredados(asignaciones As List(Of AsignacionGrupoPerfilHeredado)) As ApiResponse
		' All assignments go in a single request, and the server reply is returned without
		' inspection.
		Dim request = New With {.Asignaciones = asignaciones}
		Dim r = Api.ApiPOST("/Inventario/SetInventario.asmx/AsignarPerfilAGruposProductosHeredados", request, Nothing, False)
		Return r
	End Function

	' Offline sales upload: releases the customer order held by the uploaded sale document.
	Public Shared Function PedidoLiberarByDocId(idDocumento As Integer) As ApiResponse
		' Only the document id is sent, and the server's reply is returned unchanged.
		Dim request = New With {.IdDocumento = idDocumento}
		Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/PedidoLiberarByDocId", request, Nothing, False)
	End Function

End Class
