' Provides a WPF query screen for dispatches: the user picks filters, runs a search, browses each
' dispatch's item movements and image, voids a dispatch, and prints either the listed dispatches
' or the selected one. On the first load it sets the date range to the working year and fills the
' lookup lists one after another through background API calls. If CodFacturaSelect was set before
' loading, it instead locks the search buttons and runs the query for that invoice straight away.
' Buscar stores its result in ListaConsultaDespacho, and the selection handler reads that list to
' fill the movement grid. Voiding and printing act on the selected grid row, and a successful void
' runs Buscar again.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Input
Imports VelraRo
Imports AlbeNor
Imports ZalvaBex
Imports BrariNor
Imports MelnoLia
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.Editors
Imports BelneLio
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports System.Windows.Media.Imaging


Public Class frmDespachoConsultar

	''' <summary>
	''' Every flag starts as True and is read only by Transacciones, which copies them onto the
	''' print, void and export controls at the end of the first load.
	''' </summary>
	<PermisoSistema(10003)> Dim PermiteImprimirDespachos As Boolean = True
	<PermisoSistema(10004)> Dim PermiteExportarDespachos As Boolean = True
	<PermisoSistema(10005)> Dim PermiteImprimirDetalleDespachos As Boolean = True
	<PermisoSistema(10006)> Dim PermiteAnularDespachos As Boolean = True

	''' <summary>
	''' When this is not Nothing at load time, the form runs in single-invoice mode, and
	''' ListaFacturas is used as it stands as the invoice lookup source, so both must be set before
	''' the control loads.
	''' </summary>
	Property CodFacturaSelect As String
	''' <summary>
	''' Filled by CargarFacturas in normal mode; txbCliente_SaleControl filters it by customer to
	''' narrow the invoice lookup.
	''' </summary>
	Property ListaFacturas As List(Of DocumentoInventarioConsulta)
	''' <summary>
	''' Holds the last successful Buscar result; GridListaDespachos_EnfocaItem looks up the selected
	''' row here to get its item list.
	''' </summary>
	Private Property ListaConsultaDespacho As List(Of ConsultarDespacho)

	''' <summary>
	''' Set at the end of the first Loaded run so later Loaded events, which WPF raises again when
	''' the control re-enters the visual tree, do not reload data or reset the filters.
	''' </summary>
	Dim cargoform As Boolean


#Region "FORMULARIO"

  
	''' <summary>
	''' Loads the button icons as relative pack URIs from the AlbeNor assembly's embedded resources.
	''' </summary>
	Private Sub CargarImagenesFormulario()
		ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
		ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
		ImgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
		ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
		ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
	End Sub

	Private Sub Transacciones()
		BtnImprimeListaDespachos.IsEnabled = PermiteImprimirDespachos
		BtnImprimeDespachoSelect.IsEnabled = PermiteImprimirDetalleDespachos
		btnAnular.IsEnabled = PermiteAnularDespachos
		GridListaDespachos.MostrarBotonExportar = PermiteExportarDespachos
	End Sub

	''' <summary>
	''' Each Dato value names the row field a column shows. The fecha format uses a 12-hour "h" with
	''' no AM/PM token, so a time of 14:05:09 displays as 2:05:09.
	''' </summary>
	Private Sub CargarGrillaListaDespachos()
		Dim Columnas As New ListaColumnaGrilla
		Columnas.Add(New ColumnaGrilla With {.Dato = "codigodespacho", .Titulo = "Despacho", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})
		Columnas.Add(New ColumnaGrilla With {.Dato = "fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Texto, .FormatoDato = "MM/dd/yy h:mm:ss", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
		Columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Doc. Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
		Columnas.Add(New ColumnaGrilla With {.Dato = "nombretercero", .Titulo = "Nom. Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
		Columnas.Add(New ColumnaGrilla With {.Dato = "docRetira", .Titulo = "Doc. Retirador", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
		Columnas.Add(New ColumnaGrilla With {.Dato = "nombreRetira", .Titulo = "Nom. Retirador", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "comentario", .Titulo = "Comentarios", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "anulado", .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})

		GridListaDespachos.Columnas = Columnas
	End Sub

	''' <summary>
	''' Columns for the rows in a dispatch's ListaItemsDespacho; the "#0.00" format shows a quantity
	''' of 3 as 3.00 and 0.5 as 0.50.
	''' </summary>
	Private Sub CargarGrillaMovimientoDespacho()
		Dim Columnas As New ListaColumnaGrilla
		Columnas.Add(New ColumnaGrilla With {.Dato = "NDoc", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})
		Columnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right})
		Columnas.Add(New ColumnaGrilla With {.Dato = "itemid", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right})
		Columnas.Add(New ColumnaGrilla With {.Dato = "producto", .Titulo = "producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})
		Columnas.Add(New ColumnaGrilla With {.Dato = "nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
		Columnas.Add(New ColumnaGrilla With {.Dato = "cantidad", .Titulo = "cantidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right, .FormatoDato = "#0.00"})
		GridListaMovimientos.Columnas = Columnas
	End Sub

#End Region

#Region "BOTONES"
   
	Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
		Buscar()
	End Sub

	''' <summary>
	''' Leaving the From date empty puts back January 1 of the working year, so Buscar's Date
	''' conversion always has a value.
	''' </summary>
	Private Sub txbFechaDesde_SaleControl(sender As Object, e As EventArgs)
		If IsNothing(txbFechaDesde.ValordelControl) Then
			txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 1, 1)
		End If
	End Sub

	''' <summary>
	''' Same guard for the To date, using December 31 of the working year.
	''' </summary>
	Private Sub txbFechaHasta_SaleControl(sender As Object, e As EventArgs)
		If IsNothing(txbFechaHasta.ValordelControl) Then
			txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 12, 31)
		End If
	End Sub


	Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
		PeldenixVentana.Cerrar(Nothing, Me)
	End Sub

	''' <summary>
	''' Runs when the focused dispatch row changes: it fills the movement grid, shows or hides the
	''' void button, and loads the dispatch image.
	''' </summary>
	Private Sub GridListaDespachos_EnfocaItem(sender As Object, e As EventArgs)
		If IsNothing(GridListaDespachos.ItemSeleccionado) Then Return
		Dim DespachoItem As ConsultarDespacho = CType(GridListaDespachos.ItemSeleccionado, ConsultarDespacho)
		Dim Efactura As String = DespachoItem.codigodespacho
		If ListaConsultaDespacho.Count > 0 Then
			' The grid's rows come from this same list, so a row with a matching code is present
			' for First to return.
			Dim DespachoSeleccionado As ConsultarDespacho = (From d In ListaConsultaDespacho Where d.codigodespacho = Efactura).First
			' A dispatch that is already voided cannot be voided again, so the button is hidden
			' for it.
			If DespachoItem.anulado = True Then
				btnAnular.Visibility = Visibility.Collapsed
			Else
				btnAnular.Visibility = Visibility.Visible
			End If
			GridListaMovimientos.Datos = DespachoSeleccionado.ListaItemsDespacho
			GridListaMovimientos.Titulo = "Movimiento Despacho " + DespachoItem.codigodespacho
			' Any exception while building the image is swallowed, which leaves the previous image
			' on screen.
			Try
				Dim imagenRetirador As BitmapImage = New BitmapImage()
				imagenRetirador.BeginInit()
				' The rn parameter is a random number from 10 to 9998. It makes each request URL
				' different, so WPF downloads the image again instead of reusing a cached copy.
				imagenRetirador.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx?tipo=" & "Despacho" & "&id=" & DespachoItem.despachoid & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
				imagenRetirador.EndInit()
				Me.ImgRetirador.EditValue = imagenRetirador
			Catch ex As Exception
			End Try
		Else
			Me.ImgRetirador.EditValue = Nothing
			GridListaMovimientos.Datos = Nothing
		End If
	End Sub

	''' <summary>
	''' Resets the filters to the working-year range and empties both grids and the image;
	''' ListaConsultaDespacho keeps the last search result.
	''' </summary>
	Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
		txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 1, 1)
		txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 12, 31)
		txbCliente.ValordelControl = Nothing
		txbInfoProducto.ValordelControl = Nothing
		txbDocumento.ValordelControl = Nothing
		txbDespacho.ValordelControl = Nothing
		ImgRetirador.EditValue = Nothing
		GridListaDespachos.Datos = Nothing
		GridListaMovimientos.Datos = Nothing
		txbCliente.Enfocar()
	End Sub

	Private Sub GridListaMovimientos_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
		GridListaMovimientos.ExportarExcel("", Nothing)
	End Sub

	Private Sub GridListaDespachos_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
		GridListaDespachos.ExportarExcel("", Nothing)
	End Sub

	Private Sub txbCliente_SaleControl(sender As Object, e As EventArgs)
		If IsNothing(txbCliente.ItemSeleccionado) Then Return
		' Choosing a customer narrows the invoice lookup to that customer's invoices. If no
		' invoices are loaded (or the invoice load failed), the invoice list is left as it was.
		Dim codigoCliente As Long = CType(txbCliente.ValordelControl, Long)
		If Not IsNothing(ListaFacturas) AndAlso ListaFacturas.Count > 0 Then
			txbDocumento.ListaDatos = (From f In ListaFacturas Where f.Tercero = codigoCliente).ToList
		End If
	End Sub


	''' <summary>
	''' The print choices live in the button's context menu, which opens anchored below the button
	''' on a normal click.
	''' </summary>
	Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
		btnImprimir.ContextMenu.PlacementTarget = btnImprimir
		btnImprimir.ContextMenu.IsOpen = True
	End Sub

#End Region

#Region "EVENTOS DE CONTROLES"
	Private Sub txbDespacho_PresionaTecla(sender As Object, e As KeyEventArgs)
		' Enter moves focus to the search button; it does not run the search itself.
		If e.Key = Key.Enter = True Then
			Helpers.EnfocarControlAsync(btnBuscar)
		End If
	End Sub
#End Region

#Region "METODOS"
	''' <summary>
	''' Normal mode loads the product, customer, invoice and dispatch lookups in that order,
	''' awaiting each one before the next while a loading overlay is shown. The dates are set first
	''' because CargarFacturas reads them.
	''' </summary>
	Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
		If cargoform = True Then Return
		txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 1, 1)
		txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 12, 31)
		CargarImagenesFormulario()
		CargarGrillaListaDespachos()
		CargarGrillaMovimientoDespacho()
		' Single-invoice mode skips the lookup loads, locks Clear and Search so the query stays on
		' this invoice, and hides the dispatch image.
		If Not IsNothing(CodFacturaSelect) Then
			txbDocumento.ListaDatos = ListaFacturas
			txbDocumento.ValordelControl = CodFacturaSelect
			btnLimpiar.IsEnabled = False
			btnBuscar.IsEnabled = False
			ImgRetirador.Visibility = Visibility.Collapsed
			Buscar()
		Else
			PeldenixCargando.SetCargando(Me, "Cargando Lista Productos...")

			' Each loader returns True even when its call fails, after showing its own error, so
			' these results do not stop the sequence.
			Dim productosCargados As Boolean = Await CargarListaProductos()
			PeldenixCargando.SetText("Cargando Lista Terceros...", Me)
			Dim tercerosCargados As Boolean = Await CargarTerceros()
			PeldenixCargando.SetText("Consultando Facturas...", Me)
			Dim facturasCargadas As Boolean = Await CargarFacturas()
			PeldenixCargando.SetText("Consulta Despachos...", Me)
			Dim despachosCargados As Boolean = Await CargarListaDespachos()

			PeldenixCargando.RemoveCargando(Me)
		End If

		txbCliente.Enfocar()
		' Permissions are applied after everything else, so they also apply in single-invoice
		' mode.
		Transacciones()
		cargoform = True
	End Sub

	''' <summary>
	''' Replaces the customer lookup only on success; on failure it shows the error and keeps the
	''' current list.
	''' </summary>
	Private Async Function CargarTerceros() As Task(Of Boolean)
		Dim Respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
		If Respuesta.Item1.Resultado = ApiEstado.OK Then
			txbCliente.ListaDatos = Respuesta.Item2
		Else
			PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error Consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarListaProductos() As Task(Of Boolean)
		Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
		If Respuesta.Item1.Resultado = ApiEstado.OK Then
			' An empty product result leaves the existing lookup list in place.
			If Respuesta.Item2.Count > 0 Then
				txbInfoProducto.ListaDatos = Respuesta.Item2
			End If
		Else
			PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarFacturas() As Task(Of Boolean)
		Dim FechaDesde = txbFechaDesde.ValordelControl
		Dim FechaHasta = txbFechaHasta.ValordelControl

		' Fetches the "VE" inventory documents in the current date range. On failure ListaFacturas
		' keeps its old value, which may be Nothing.
		Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GetDocumentosInventarioBusqueda(FechaDesde, FechaHasta, Nothing, "VE", Nothing, Nothing, Nothing, Nothing, Nothing))
		If Respuesta.Item1.Resultado = ApiEstado.OK Then
			ListaFacturas = Respuesta.Item2
		Else
			PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error Consultando Facturas ", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarListaDespachos() As Task(Of Boolean)
		Dim Respuesta = Await Task.Run(Function() ApiDespacho.GetDespachos(Nothing, 0))
		If Respuesta.Item1.Resultado = ApiEstado.OK Then
			' The dispatch-code lookup is replaced only when the service returns at least one
			' dispatch.
			If Respuesta.Item2.Count > 0 Then
				txbDespacho.ListaDatos = Respuesta.Item2
			End If
		Else
			PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error Consultando Despachos", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Sub Buscar()
		' Both dates must hold values here; the Loaded, Clear and leave-field handlers keep them
		' filled.
		Dim FechaDesde As Date = CType(txbFechaDesde.ValordelControl, Date)
		Dim FechaHasta As Date = CType(txbFechaHasta.ValordelControl, Date)
		' Results are limited to the office the user logged into.
		Dim bodega As Integer = Parametros.OficinaIngreso.Codigo
        Dim cliente As String = txbCliente.ValordelControl
        Dim Codfactura As String = txbDocumento.ValordelControl
        Dim codproducto As String = txbInfoProducto.ValordelControl
        Dim coddespacho As String = txbDespacho.ValordelControl
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Despachos...")
		' The filters are copied into locals before Task.Run, so the background call never touches
		' UI controls.
		Dim R = Await Task.Run(Function() ApiDespacho.GetconsultaDespacho(FechaDesde, FechaHasta, bodega, cliente, Codfactura, codproducto, coddespacho))
		PeldenixCargando.RemoveCargando(Me)
		If R.Item1.Resultado = ApiEstado.OK Then
			ListaConsultaDespacho = R.Item2
			' An empty result shows a notice and clears both grids. A failed call only shows the
			' error and leaves the grids as they were.
			If ListaConsultaDespacho.Count > 0 Then
				GridListaDespachos.Datos = ListaConsultaDespacho
			Else
				PeldenixMensaje.Mostrar("No se encontraron Despachos", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
				GridListaDespachos.Datos = Nothing
				GridListaMovimientos.Datos = Nothing
			End If
		Else
			PeldenixMensaje.Mostrar(R.Item1.DetalleTexto, "Error Consultando Despachos ", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
	End Sub

	Private Async Sub btnAnular_Click(sender As Object, e As RoutedEventArgs)
		If IsNothing(GridListaDespachos.ItemSeleccionado) Then Return
		Dim DespachoSelect As ConsultarDespacho = CType(GridListaDespachos.ItemSeleccionado, ConsultarDespacho)
		If PeldenixMensaje.Mostrar("¿Está seguro que desea Anular el despacho seleccionado?", "Información", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then

			' The grid row is only a query result, so the full Despacho record is fetched by id
			' and saved with the void fields set. A failed fetch shows its error; if the fetch
			' returns no record, nothing is saved and no message is shown.
			Dim Respuesta = Await Task.Run(Function() ApiDespacho.GetDespachos(Nothing, DespachoSelect.despachoid))
			If Respuesta.Item1.Resultado <> ApiEstado.OK Then
				PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error Anulando despacho ", MessageBoxButton.OK, MessageBoxImage.Error)
			ElseIf Respuesta.Item2.Count > 0 Then
				Dim Despacho As Despacho = Respuesta.Item2.First
				' Records who voided the dispatch and when, using the current user, terminal and
				' local time, before the record is saved back.
				Despacho.Anulado = True
				Despacho.FechaAnula = Date.Now
				Despacho.UsuarioAnula = Parametros.UsuarioIngreso.Login
				Despacho.TerminalAnula = Parametros.UsuarioIngreso.Terminal
				Dim RespuestaGuardar = Await Task.Run(Function() ApiDespacho.GuardarDespacho(Despacho))

				If RespuestaGuardar.Item1.Resultado = ApiEstado.OK Then
					PeldenixMensaje.Mostrar("Despacho Anulado Correctamente ", "Guardado Correcto", MessageBoxButton.OK, MessageBoxImage.Asterisk)
					' Searching again reloads the grid, so the row now shows as voided.
					Buscar()
				Else
					PeldenixMensaje.Mostrar(RespuestaGuardar.Item1.DetalleTexto, "Error Anulando despacho ", MessageBoxButton.OK, MessageBoxImage.Error)
				End If
			End If
		End If
	End Sub

	Private Async Sub BtnImprimeListaDespachos_Click(sender As Object, e As RoutedEventArgs)
		' Prints whatever the dispatch grid holds. The date range is read from the controls at
		' print time, so it can differ from the range of the last search if the dates were edited
		' since.
		If IsNothing(GridListaDespachos.Datos) Then Return
		Dim ListaDespacho As List(Of ConsultarDespacho) = GridListaDespachos.Datos
		Dim FechaDesde = txbFechaDesde.ValordelControl
		Dim FechaHasta = txbFechaHasta.ValordelControl

		PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
		' The report is built off the UI thread; the overlay is removed before the preview opens.
		Dim Reporte As XtraReport = Await Task.Run(Function() ReportControllerDespacho.GetRptListaDespachos(Parametros.GetReportSesion, ListaDespacho, FechaDesde, FechaHasta))
		PeldenixCargando.RemoveCargando(Me)
		PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)
	End Sub
	'Imprime el Despacho Seleccionado

	Private Async Sub BtnImprimeDespachoSelect_Click(sender As Object, e As RoutedEventArgs)
		' Fetches the document lines for the selected dispatch. If the call fails or returns no
		' lines, nothing is printed and no message appears.
		If IsNothing(GridListaDespachos.ItemSeleccionado) Then Return
		Dim DespachoSeleccionado As ConsultarDespacho = CType(GridListaDespachos.ItemSeleccionado, ConsultarDespacho)
		Dim ResGD = Await Task.Run(Function() ApiDespacho.GetGeneraDocumento(DespachoSeleccionado.despachoid))
		If ResGD.Item1.Resultado = ApiEstado.OK Then
			If ResGD.Item2.Count > 0 Then
				Dim Reporte As XtraReport = Nothing
				PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
				' The row's comment, code and voided flag are passed along with the fetched lines
				' to build the single-dispatch report.
				Reporte = Await Task.Run(Function() ReportControllerDespacho.GetRptDocumentoDespacho(Parametros.GetReportSesion, ResGD.Item2, Nothing, DespachoSeleccionado.comentario, DespachoSeleccionado.codigodespacho, DespachoSeleccionado.anulado))
				PeldenixCargando.RemoveCargando(Me)
				PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)
			End If
		End If
	End Sub

#End Region

#Region "COMANDOS BOTON DE MENU"

  
#End Region

End Class
