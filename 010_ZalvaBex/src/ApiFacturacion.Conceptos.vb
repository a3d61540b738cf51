' Client-side calls to the invoicing and inventory web services, each posting a small anonymous
' body through Api.ApiPOST and reading ObjetoRes with Json.NET into the requested type. Most
' methods return a tuple of the raw ApiResponse and the result, and the result is a fresh empty
' object whenever the call did not report OK, so callers must judge success from the response
' item. Two routines keep local tables up to date by incremental sync: they read the last sync
' date from "Tablas", ask the server for changes since then, upsert what arrives and publish the
' reloaded table into the shared ListaBodegas or ListaCargosDeducciones.
' GetCargosDeduccionesConcepto reads that shared list, filling it first when it is empty, and
' filters it locally.
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixOffline

Partial Public Class ApiFacturacion

	''' <summary>
	''' Syncs the local "DatosBodegas" table with the server and publishes it in ListaBodegas. Any
	''' exception, including a bad Base64 or JSON payload, is logged through GuardarErroresOffline,
	''' and ListaBodegas then keeps its previous value because the assignment at the end is skipped.
	''' </summary>
	Public Shared Sub GetBodegasFecha()
		Try
			' Loaded before the call so ListaBodegas still gets the cached rows when the server
			' returns nothing new.
			Dim datosBodegas As List(Of Bodegas) = DatabaseActual.TraerListadeTabla(Of Bodegas)("DatosBodegas")
			Dim balFecha As IList(Of BdLocalTablas) = DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
			' The row with id 14 holds the last sync date for "DatosBodegas", as the record
			' written below shows. With no such row FechaBusca stays empty, which is the request
			' sent on a first sync.
			Dim oRegAux = If(balFecha.Count > 0, balFecha.FirstOrDefault(Function(x) x.id = 14), Nothing)
			Dim OCuerpo = New With {.FechaBusca = ""}
			If Not IsNothing(oRegAux) Then
				' The date goes as text in day/month/year order with a 24-hour time, so a time of
				' 9:05:03 in the afternoon is sent as 21:05:03.
				OCuerpo.FechaBusca = Format(oRegAux.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
			End If
			Dim oLista As New List(Of Bodegas)
			Dim oDatosSinc As New DatosSincroniza

			Dim oRes = Api.ApiPOST("/Inventario/GetInventario.asmx/GetBodegasFecha", OCuerpo)
			If oRes.Resultado = ApiEstado.OK Then
				' The payload is unwrapped in layers: Base64 text, decompressed to JSON for a
				' DatosSincroniza, whose DatosJson field is itself JSON for the list of bodegas.
				oDatosSinc = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(oRes.ObjetoRes.ToString)))
				oLista = JsonConvert.DeserializeObject(Of List(Of Bodegas))(oDatosSinc.DatosJson)
			End If
			' Only a non-empty answer moves the stored date. A failed call or an empty list leaves
			' both the cache and the date as they were, so the next call asks again from the same
			' point.
			If oLista.Count > 0 Then
				DatabaseActual.GuardarLista_InsertaOactualiza(Of Bodegas)(oLista, "DatosBodegas")
				datosBodegas = DatabaseActual.TraerListadeTabla(Of Bodegas)("DatosBodegas")
				' The new date comes from the server's FechaActualiza rather than the local clock,
				' so the next request follows the server's own idea of time.
				oRegAux = New BdLocalTablas() With {.id = 14, .FechaUltSincronizacion = oDatosSinc.FechaActualiza, .NombreTabla = "DatosBodegas"}
				DatabaseActual.GuardaTipo_InsertaOactualiza(oRegAux, "Tablas")
			End If

			' If any cached bodega lacks ModuloPropietario, the full request is repeated with an
			' empty date, the same body a first sync sends, and the result is upserted over the
			' cache.
			If datosBodegas.Any(Function(b) String.IsNullOrWhiteSpace(b.ModuloPropietario)) Then
				Dim o2 = New With {.FechaBusca = ""}
				Dim oRes2 = Api.ApiPOST("/Inventario/GetInventario.asmx/GetBodegasFecha", o2)
				If oRes2.Resultado = ApiEstado.OK Then
					Dim oDatosSinc2 As DatosSincroniza = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(oRes2.ObjetoRes.ToString)))
					Dim oLista2 As List(Of Bodegas) = JsonConvert.DeserializeObject(Of List(Of Bodegas))(oDatosSinc2.DatosJson)
					If oLista2.Count > 0 Then
						DatabaseActual.GuardarLista_InsertaOactualiza(Of Bodegas)(oLista2, "DatosBodegas")
						datosBodegas = DatabaseActual.TraerListadeTabla(Of Bodegas)("DatosBodegas")
						oRegAux = New BdLocalTablas() With {.id = 14, .FechaUltSincronizacion = oDatosSinc2.FechaActualiza, .NombreTabla = "DatosBodegas"}
						DatabaseActual.GuardaTipo_InsertaOactualiza(oRegAux, "Tablas")
					End If
				End If
			End If

			ListaBodegas = datosBodegas
		Catch ex As Exception
			Helper.GuardarErroresOffline(ex.Message, "DatosBodegas")
		End Try
	End Sub

	''' <summary>
	''' Like the other tuple-returning calls here: on anything but OK the second item is a new empty
	''' object, not Nothing.
	''' </summary>
	Public Shared Function GuardarProductoCampoIND(campoActual As ProductoConfiguracionINDCampos) As (ApiResponse, ProductoConfiguracionINDCampos)
		Dim res = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoCampoIND", campoActual)
		Dim OLista As New ProductoConfiguracionINDCampos
		If res.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of ProductoConfiguracionINDCampos)(res.ObjetoRes.ToString)
		End If
		Return (res, OLista)
	End Function

	Public Shared Function GetUsuariosModificaDocumentos() As (ApiResponse, List(Of Usuario))
		' Sends the fixed text "{}" instead of a body object.
		Dim res = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetUsuariosModificaDocumento", "{}")
		Dim OLista As New List(Of Usuario)
		If res.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of List(Of Usuario))(res.ObjetoRes.ToString)
		End If
		Return (res, OLista)
	End Function

#Region "CargosDeduccionesConcepto"
	Public Shared Function GuardarConcepto(conceptoActual As CargoDeduccionesConcepto) As (ApiResponse, CargoDeduccionesConcepto)
		Dim res = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetConcepto", conceptoActual)
		Dim OLista As New CargoDeduccionesConcepto
		If res.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of CargoDeduccionesConcepto)(res.ObjetoRes.ToString)
		End If
		Return (res, OLista)
	End Function

	Public Shared Function GetConceptoPorCodigo(CodConcepto As Short) As (ApiResponse, CargoDeduccionesConcepto)
		Dim oCuerpo = New With {.Codigo = CodConcepto}
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetConceptoPorCodigo", oCuerpo)
		Dim OLista As New CargoDeduccionesConcepto
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of CargoDeduccionesConcepto)(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

	Public Shared Function GetPerfilImpuestoPorCodigo(codigo As Short, Optional IncluyePerfilConfig As Boolean = False) As (ApiResponse, PerfilImpuesto)
		Dim oCuerpo = New With {.Codigo = codigo, .IncluyePerfilConfig = IncluyePerfilConfig}
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPerfilImpuestoPorCodigo", oCuerpo)
		Dim OLista As New PerfilImpuesto
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of PerfilImpuesto)(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

	''' <summary>
	''' The local product data is removed only after the server accepts the deletion. A failure of
	''' that local delete is ignored, so the success message is still returned.
	''' </summary>
	Public Shared Function EliminarProducto(codProducto As String) As (ApiResponse, String)
		Dim oCuerpo = New With {.CodigoProducto = codProducto}
		Dim oRes = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarProducto", oCuerpo)
		Dim strResul As String
		If oRes.Resultado = ApiEstado.OK Then
			strResul = "Producto eliminado correctamente"
			Try
				DatabaseActual.BorrarDatosProductoPorCodigo(codProducto)
			Catch ex As Exception
			End Try
		Else
			' On failure the message comes from the server response's DetalleTexto.
			strResul = oRes.DetalleTexto
		End If
		Return (oRes, strResul)
	End Function

	''' <summary>
	''' Filters the cached concepts on the client. Codigo 0 and a blank Tipo mean no filter. For
	''' soloVentas and soloCompras, Nothing means no filter, while True or False keeps only concepts
	''' whose Ventas or Compras flag equals that value.
	''' </summary>
	Public Shared Function GetCargosDeduccionesConcepto(
		Optional codigo As Integer = 0,
		Optional soloVigentes As Boolean? = Nothing,
		Optional soloTercero As Boolean? = Nothing,
		Optional soloCompras As Boolean? = Nothing,
		Optional soloVentas As Boolean? = Nothing,
		Optional Tipo As String = Nothing
		) As (ApiResponse, List(Of CargoDeduccionesConcepto))
		Dim oCuerpo = New With {.Codigo = codigo, .SoloVigente = soloVigentes, .SoloTercero = soloTercero, .SoloCompras = soloCompras, .SoloVentas = soloVentas, .Tipo = Tipo}
		Dim oRes As New ApiResponse
		Dim oLista As New List(Of CargoDeduccionesConcepto)
		Try
			' A non-empty cache is used with a made-up OK response and no network call. Otherwise
			' the sync routine fills ListaCargosDeducciones first.
			If ListaCargosDeducciones.Count > 0 Then
				oRes = New ApiResponse With {.Estado = "OK"}
				oLista = ListaCargosDeducciones
			Else
				GetCargosDeduccionesConceptoFecha()
				oLista = ListaCargosDeducciones
			End If
			If oCuerpo.Codigo > 0 Then
				oLista = oLista.Where(Function(c) c.Codigo = oCuerpo.Codigo).ToList
			End If
			If oCuerpo.SoloVigente.HasValue Then
				If oCuerpo.SoloVigente.GetValueOrDefault = True Then
					oLista = oLista.Where(Function(c) c.Estado = False).ToList
				Else
					oLista = oLista.Where(Function(c) c.Estado = True).ToList
				End If
			End If
			If Not String.IsNullOrWhiteSpace(oCuerpo.Tipo) Then
				oLista = oLista.Where(Function(c) c.Tipo = oCuerpo.Tipo).ToList
			End If

			' Example: soloVentas = True with soloCompras left as Nothing keeps every concept with
			' Ventas True, whatever its Compras flag.
			oLista = oLista.Where(Function(c) (Not oCuerpo.SoloVentas.HasValue OrElse c.Ventas = oCuerpo.SoloVentas.Value) AndAlso (Not oCuerpo.SoloCompras.HasValue OrElse c.Compras = oCuerpo.SoloCompras.Value)).ToList
		Catch ex As Exception

		End Try
		Return (oRes, oLista)
	End Function

	''' <summary>
	''' Same sync pattern as GetBodegasFecha, but for "DatosCargosDeducciones", with its date kept
	''' in the "Tablas" row with id 23 and no second full-download pass.
	''' </summary>
	Public Shared Sub GetCargosDeduccionesConceptoFecha()
		Try
			Dim datosCargosDeducciones As List(Of CargoDeduccionesConcepto) = DatabaseActual.TraerListadeTabla(Of CargoDeduccionesConcepto)("DatosCargosDeducciones")
			Dim balFecha As IList(Of BdLocalTablas) = DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
			Dim oRegAux = If(balFecha.Count > 0, balFecha.FirstOrDefault(Function(x) x.id = 23), Nothing)
			Dim OCuerpo = New With {.FechaBusca = ""}
			If Not IsNothing(oRegAux) Then
				OCuerpo.FechaBusca = Format(oRegAux.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
			End If
			Dim oLista As New List(Of CargoDeduccionesConcepto)
			Dim oDatosSinc As New DatosSincroniza

			Dim oRes = Api.ApiPOST("/Inventario/GetInventario.asmx/GetCargoDeduccionesConceptoFecha", OCuerpo)
			If oRes.Resultado = ApiEstado.OK Then
				oDatosSinc = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(oRes.ObjetoRes.ToString)))
				oLista = JsonConvert.DeserializeObject(Of List(Of CargoDeduccionesConcepto))(oDatosSinc.DatosJson)
			End If
			If oLista.Count > 0 Then
				DatabaseActual.GuardarLista_InsertaOactualiza(Of CargoDeduccionesConcepto)(oLista, "DatosCargosDeducciones")
				datosCargosDeducciones = DatabaseActual.TraerListadeTabla(Of CargoDeduccionesConcepto)("DatosCargosDeducciones")
				oRegAux = New BdLocalTablas() With {.id = 23, .FechaUltSincronizacion = oDatosSinc.FechaActualiza, .NombreTabla = "DatosCargosDeducciones"}
				DatabaseActual.GuardaTipo_InsertaOactualiza(oRegAux, "Tablas")
			End If
			' Runs even when the server sent nothing, so the shared list is filled from the local
			' table on an offline start.
			ListaCargosDeducciones = datosCargosDeducciones
		Catch ex As Exception
			Helper.GuardarErroresOffline(ex.Message, "DatosCargosDeducciones")
		End Try
	End Sub

	Public Shared Function GetIvaTipoPorCodigo(codigo As Integer) As (ApiResponse, IvaTipo)
		Dim oCuerpo = New With {.Codigo = codigo}
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetIvaTipoPorCodigo", oCuerpo)
		Dim OLista As New IvaTipo
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of IvaTipo)(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

	Public Shared Function GetCodigoSiguienteConcepto() As (ApiResponse, Integer)
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetCodigoSiguienteConcepto", "{}")
		' If the call fails the tuple carries 0, so a 0 code means the response must be checked.
		Dim OLista As New Integer
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of Integer)(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

	Public Shared Function GuardarCategoria(CategoriaActual As Categorias) As (ApiResponse, Categorias)
		Dim res = Api.ApiPOST("/Inventario/SetInventario.asmx/SetCategoria", CategoriaActual)
		Dim OLista As New Categorias
		If res.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of Categorias)(res.ObjetoRes.ToString)
		End If
		Return (res, OLista)
	End Function

	''' <summary>
	''' Unlike the product and IVA deletions, no local copy is removed here.
	''' </summary>
	Public Shared Function EliminarCategoria(codCategoria As Integer) As (ApiResponse, String)
		Dim oCuerpo = New With {.CodigoCategoria = codCategoria}
		Dim oRes = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarCategoria", oCuerpo)
		Dim strResul As String
		If oRes.Resultado = ApiEstado.OK Then
			strResul = "Categoria eliminada correctamente"
		Else
			strResul = oRes.DetalleTexto
		End If
		Return (oRes, strResul)
	End Function

	Public Shared Function EliminarConcepto(codConcepto As Integer) As (ApiResponse, String)
		Dim oCuerpo = New With {.Codigo = codConcepto}
		Dim oRes = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarConcepto", oCuerpo)
		Dim strResul As String
		If oRes.Resultado = ApiEstado.OK Then
			strResul = "Concepto eliminado correctamente"
		Else
			strResul = oRes.DetalleTexto
		End If
		Return (oRes, strResul)
	End Function

	Public Shared Function GetConceptoRetencionConsulta() As (ApiResponse, List(Of CargoDeduccionesConcepto))
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetConceptoRetencionConsulta", "{}")
		Dim OLista As New List(Of CargoDeduccionesConcepto)
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of List(Of CargoDeduccionesConcepto))(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

	Public Shared Function GetConceptoContrapartida() As (ApiResponse, List(Of CargoDeduccionesConcepto))
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetConceptoContrapartida", "{}")
		Dim OLista As New List(Of CargoDeduccionesConcepto)
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of List(Of CargoDeduccionesConcepto))(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

	Public Shared Function GetAutoRetenciones(Optional conceptoRetencion As Integer = 0, Optional conceptoCotrapartida As Integer = 0) As (ApiResponse, List(Of RetencionesAuto))
		Dim oCuerpo = New With {.CodConceptoRetencion = conceptoRetencion, .CodConceptoContrapartida = conceptoCotrapartida}
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetAutoRetenciones", oCuerpo)
		Dim OLista As New List(Of RetencionesAuto)
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of List(Of RetencionesAuto))(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

#End Region

#Region "Tipos de iva"
	Public Shared Function GuardarTipoIva(tipoIvaActual As IvaTipo) As (ApiResponse, IvaTipo)
		Dim res = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetTipoIva", tipoIvaActual)
		Dim OLista As New IvaTipo
		If res.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of IvaTipo)(res.ObjetoRes.ToString)
		End If
		Return (res, OLista)
	End Function

	''' <summary>
	''' Both the code and ClaseImp go to the server, but the local rows are deleted by codIva alone.
	''' </summary>
	Public Shared Function EliminarTipoIva(codIva As Integer, ClaseImp As Integer) As (ApiResponse, String)
		Dim oCuerpo = New With {.CodIva = codIva, .ClaseImp = ClaseImp}
		Dim oRes = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarTipoIva", oCuerpo)
		Dim strResul As String
		If oRes.Resultado = ApiEstado.OK Then
			strResul = "Tipo de Iva eliminado correctamente"
			Try
				DatabaseActual.BorrarDatosTiposIvaPorCodigo(codIva)
			Catch ex As Exception
			End Try
		Else
			strResul = oRes.DetalleTexto
		End If
		Return (oRes, strResul)
	End Function

	''' <summary>
	''' The optional values are sent as they are (0 or Nothing), leaving their meaning to the
	''' service.
	''' </summary>
	Public Shared Function GetPrecioProducto(producto As String, presentacion As Integer, fecha As Date, oficina As Integer, Optional clienteDoc As Long = 0, Optional bodega As Integer = 0, Optional TipoDoc As String = Nothing) As (ApiResponse, PreciosPresentacion)
		Dim oCuerpo = New With {.Producto = producto, .Presentacion = presentacion, .Fecha = fecha, .Oficina = oficina, .ClienteDoc = clienteDoc, .Bodega = bodega, .TipoDoc = TipoDoc}
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPrecioProducto", oCuerpo)
		Dim OLista As New PreciosPresentacion
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of PreciosPresentacion)(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function


	Public Shared Function GetDocumentoPorSecuencial(Secuencial As Integer, Optional TipoDoc As String = "", Optional SecComp As Integer = 0, Optional BaseDatos As String = Nothing) As (ApiResponse, DocumentoInventarioConsulta)
		Dim oCuerpo = New With {.Secuencial = Secuencial, .TipoDoc = TipoDoc, .SecComp = SecComp, .BaseDatos = BaseDatos}
		Dim oRes = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentoPorSecuencial", oCuerpo)
		Dim OLista As New DocumentoInventarioConsulta
		If oRes.Resultado = ApiEstado.OK Then
			OLista = JsonConvert.DeserializeObject(Of DocumentoInventarioConsulta)(oRes.ObjetoRes.ToString)
		End If
		Return (oRes, OLista)
	End Function

	''' <summary>
	''' The inventory document with that sequence number, for the form that asks. The form is not
	''' sent: the document is read as GetDocumentoPorSecuencial reads it.
	''' </summary>
	Public Shared Function GetDocumento(formulario As Object, Secuencial As Integer) As (ApiResponse, DocumentoInventarioConsulta)
		Return GetDocumentoPorSecuencial(Secuencial)
	End Function

	''' <summary>
	''' An OK response with no ObjetoRes still yields an empty ParametrosGeneralesInv instead of
	''' failing on ToString.
	''' </summary>
	Public Shared Function GetParametrosGenerales(Optional secuencial As Integer = 0) As (ApiResponse, ParametrosGeneralesInv)
		Dim oCuerpo = New With {.Secuencial = secuencial}
		Dim oRes = Api.ApiPOST("/Inventario/GetInventario.asmx/GetParametrosGenerales", oCuerpo)
		Dim OLista As New ParametrosGeneralesInv
		If oRes.Resultado = ApiEstado.OK Then
			If Not IsNothing(oRes.ObjetoRes) Then
				OLista = JsonConvert.DeserializeObject(Of ParametrosGeneralesInv)(oRes.ObjetoRes.ToString)
			Else
				OLista = New ParametrosGeneralesInv
			End If
		End If
		Return (oRes, OLista)
	End Function

	Public Shared Function GuardarParametrosGenerales(parametroActual As ParametrosGeneralesInv) As (ApiResponse, ParametrosGeneralesInv)
		Dim res = Api.ApiPOST("/Inventario/SetInventario.asmx/SetParametrosGenerales", parametroActual)
		Dim OLista As New ParametrosGeneralesInv
		If res.Resultado = ApiEstado.OK Then
			' The same null check as GetParametrosGenerales, so an OK response without a payload
			' returns the empty instance.
			If Not IsNothing(res.ObjetoRes) Then
				OLista = JsonConvert.DeserializeObject(Of ParametrosGeneralesInv)(res.ObjetoRes.ToString)
			End If
		End If
		Return (res, OLista)
	End Function

	Public Shared Function EliminarFormadePago(codFormaPago As Integer) As (ApiResponse, String)
		Dim oCuerpo = New With {.CodigoFormaPago = codFormaPago}
		Dim oRes = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarFormadePago", oCuerpo)
		Dim strResul As String
		If oRes.Resultado = ApiEstado.OK Then
			strResul = "Forma de Pago eliminada correctamente"
			' This local delete is outside any Try, so an exception from it reaches the caller
			' even though the server has already deleted the record. The code is passed to it as
			' text.
			DatabaseActual.BorrarDatosTablas("DatosFormaPago", codFormaPago.ToString)
		Else
			strResul = oRes.DetalleTexto
		End If
		Return (oRes, strResul)
	End Function
#End Region


End Class
