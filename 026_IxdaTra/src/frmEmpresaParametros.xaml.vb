' Edits and saves the order parameters of the logged-in company and office. On Loaded the control
' prepares its images and the threshold grid, fetches the stored record into EmpresaActual, fills
' each lookup list in turn, then either prefills defaults from Parametros or copies the record
' into the controls, and finally loads the threshold table. Saving validates required fields,
' writes the controls back into the same EmpresaActual instance and sends it to ApiPedidos. The
' comprobante lookup depends on the tipo, and the tipo list depends on the forma factura, so those
' handlers clear and reload the dependent controls.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Editors
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports RenraVik
Imports AlbeNor

Public Class frmEmpresaParametros
	''' <summary>
	''' Record being edited. CargarEmpresaParametros replaces it with the server record when one
	''' exists, and Loaded treats an Id of 0 as no stored record.
	''' </summary>
	Private EmpresaActual As New RenraVik.EmpresaParams
	''' <summary>
	''' Guards Loaded so it does its work only once per control instance.
	''' </summary>
	Private CargoForm As Boolean
	''' <summary>
	''' Rows bound to gridUmbral. CargarUmbral may replace this instance with a deserialized list,
	''' and BtnEliminar_Click removes rows from whichever instance is current.
	''' </summary>
	Private ListaUmbral As New List(Of RangoEnvio)

	Private Sub CargarImagenesFormulario()

		ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
		ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
	End Sub

	''' <summary>
	''' Builds a new column list with the two editable money columns first and appends the grid's
	''' existing columns after them. The list is then assigned back so the grid rebuilds with that
	''' order.
	''' </summary>
	Private Sub CrearGrillaUmbral()
		Dim cols As New ListaColumnaGrilla From {
			New ColumnaGrilla With {
				.Dato = "Umbral",
				.Titulo = "Umbral",
				.TipoDato = TipoDatoGrilla.Moneda,
				.AlineacionHeader = HorizontalAlignment.Center,
				.Alineacion = HorizontalAlignment.Right,
				.AutoAncho = True,
				.Editable = True},
			New ColumnaGrilla With {
				.Dato = "ValorEnvio",
				.Titulo = "Valor Envio",
				.TipoDato = TipoDatoGrilla.Moneda,
				.AlineacionHeader = HorizontalAlignment.Center,
				.Alineacion = HorizontalAlignment.Right,
				.AutoAncho = True,
				.Editable = True}
		}
		For Each col In gridUmbral.Columnas
			cols.Add(col)
		Next
		gridUmbral.Columnas = cols
	End Sub

	''' <summary>
	''' Loads the company image when the office uses the company logo, otherwise the office image.
	''' Both requests use the session token. UriSource must be set between BeginInit and EndInit.
	''' </summary>
	Private Sub CargarImagenEmpresa()
		Dim logoEmp As New BitmapImage
		logoEmp.BeginInit()
		If Parametros.OficinaIngreso.UsaLogoEmpresa Then
			logoEmp.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "empresa" & "&id=" & Parametros.EmpresaIngreso.Codigo & "&token=" & Parametros.TokenApi)
		Else
			logoEmp.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "oficina" & "&id=" & Parametros.OficinaIngreso.Codigo & "&token=" & Parametros.TokenApi)
		End If

		logoEmp.EndInit()
		imgEmpresa.Source = logoEmp
	End Sub

	''' <summary>
	''' Comprobantes belong to a tipo, so a tipo change clears the chosen comprobante. The new list
	''' is loaded later in TxbTipoComprobante_SaleControl.
	''' </summary>
	Private Sub TxbTipoComprobante_CambioValor(sender As Object, e As EditValueChangedEventArgs)
		txbComprobante.ValordelControl = Nothing
	End Sub

	''' <summary>
	''' When unchecked, the service product is cleared and disabled, so GetEmpresaParametros does
	''' not save a product while FacturarDomicilio is false.
	''' </summary>
	Private Sub ChbFacturaDomicilio_Checked(sender As Object, e As RoutedEventArgs)

		txbServicioDomicilio.IsEnabled = chbFacturaDomicilio.IsChecked
		If Not chbFacturaDomicilio.IsChecked Then
			txbServicioDomicilio.ValordelControl = Nothing
		End If
	End Sub

	''' <summary>
	''' An empty ConfEnvio gives five default brackets, for example Umbral 10000 with ValorEnvio
	''' 5000 and Umbral 500000 with ValorEnvio 20000. Otherwise the JSON saved by
	''' GetEmpresaParametros is read back. This must run after the record is loaded, because it
	''' reads EmpresaActual.ConfEnvio.
	''' </summary>
	Private Sub CargarUmbral()
		If String.IsNullOrWhiteSpace(EmpresaActual.ConfEnvio) Then
			ListaUmbral.Add(New RangoEnvio With {
				.Umbral = 10000,
				.ValorEnvio = 5000
			})
			ListaUmbral.Add(New RangoEnvio With {
				.Umbral = 50000,
				.ValorEnvio = 7000
			})
			ListaUmbral.Add(New RangoEnvio With {
				.Umbral = 100000,
				.ValorEnvio = 10000
			})
			ListaUmbral.Add(New RangoEnvio With {
				.Umbral = 200000,
				.ValorEnvio = 15000
			})
			ListaUmbral.Add(New RangoEnvio With {
				.Umbral = 500000,
				.ValorEnvio = 20000
			})
		Else
			' Replaces the list instance, so the grid and BtnEliminar_Click both use the
			' deserialized rows from here on.
			ListaUmbral = JsonConvert.DeserializeObject(Of List(Of RangoEnvio))(EmpresaActual.ConfEnvio)
		End If
		gridUmbral.Datos = ListaUmbral
	End Sub

	''' <summary>
	''' Writes into the loaded EmpresaActual rather than a new object, so Id and any fields not
	''' bound to a control are kept and the save updates the same record.
	''' </summary>
	Private Function GetEmpresaParametros() As EmpresaParams

		EmpresaActual.Nombre = txbNombreMostrar.ValordelControl
		EmpresaActual.Telefono = txbTelefono.ValordelControl
		EmpresaActual.Direccion = txbDireccion.ValordelControl
		EmpresaActual.Correo = txbCorreo.ValordelControl

		' Company and office keys always come from the session, not from the form.
		EmpresaActual.EmpNumero = Parametros.EmpresaIngreso.Codigo
		EmpresaActual.EmpOficina = Parametros.OficinaIngreso.Codigo

		EmpresaActual.EmpTipoComp = txbTipoComprobante.ValordelControl
		EmpresaActual.EmpIdComp = txbComprobante.ValordelControl

		EmpresaActual.VrTransporte = txbValorTransporte.ValordelControl

		EmpresaActual.PorcDisponibilad = sldPorcentaje.Value
		EmpresaActual.EmpVendedor = txbVendedor.ValordelControl
		EmpresaActual.FormaFactura = cbxFormaFactura.ValordelControl
		EmpresaActual.ValorMinimoPedido = txbValorMinimo.ValordelControl
		EmpresaActual.EmpListaPrecios = txbListaPrecio.ValordelControl

		EmpresaActual.EmpFPefectivo = txbFormaPagoEfectivo.ValordelControl
		EmpresaActual.EmpFPdatafono = txbFormaPagoDatafono.ValordelControl
		EmpresaActual.FacturarDomicilio = chbFacturaDomicilio.IsChecked
		EmpresaActual.ProdDomicilio = txbServicioDomicilio.ValordelControl
		' Stored as JSON of the grid rows. CargarUmbral reads the same shape back on the next
		' load.
		EmpresaActual.ConfEnvio = JsonConvert.SerializeObject(gridUmbral.Datos)

		' Needs a selected bodega, because both the code and the cost centre come from the
		' selected item. BtnGuardar_Click rejects a blank bodega value before this runs.
		Dim bd As Bodegas = txbBodega.ItemSeleccionado
		EmpresaActual.EmpBodega = bd.Codigo
		EmpresaActual.EmpCentroCosto = bd.Centrocosto

		Return EmpresaActual
	End Function

	''' <summary>
	''' Supplies the object for a row added in the grid, so new rows are RangoEnvio and serialize
	''' like the stored rows.
	''' </summary>
	Private Sub GridUmbral_AgregarFila(sender As Object, e As AddingNewEventArgs)

		e.NewObject = New RangoEnvio()
	End Sub

	Private Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
		' Tag holds the row object bound in the ColumnaAcciones template. A row not found in ListaUmbral
		' gives -1 and nothing is removed.
		Dim index = ListaUmbral.IndexOf(sender.Tag)
		If index < 0 Then Return
		ListaUmbral.RemoveAt(index)
		' Reassigns the list and refreshes it, so the grid redraws without the removed row.
		gridUmbral.Datos = ListaUmbral
		gridUmbral.RefrescarDatos()
	End Sub

	Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
		PeldenixVentana.Cerrar(Nothing, Me)
	End Sub

	''' <summary>
	''' Each loader runs its API call on the thread pool and resumes on the UI thread to set
	''' ListaDatos. The result is a tuple of status and list. Failures are only shown as a message,
	''' and the returned True does not reflect them.
	''' </summary>
	Private Async Function CargarListasPrecios() As Task(Of Boolean)
		Dim ld = Await Task.Run(Function() ApiFacturacion.GetListaPrecios(0, True, Nothing, 0, Nothing))
		If ld.Item1.Resultado = ApiEstado.OK Then
			If ld.Item2.Count > 0 Then
				' Both outcomes replace the list, so an empty result clears any earlier items.
				txbListaPrecio.ListaDatos = ld.Item2
			Else
				txbListaPrecio.ListaDatos = Nothing
			End If

		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Listas de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarFormasPago() As Task(Of Boolean)
		Dim ld = Await Task.Run(Function() ApiFacturacion.GetFormaPago(0, True, True, Nothing, 0))
		If ld.Item1.Resultado = ApiEstado.OK Then
			If ld.Item2.Count > 0 Then
				' One payment-method list feeds both the cash control and the card-terminal
				' control.
				txbFormaPagoEfectivo.ListaDatos = ld.Item2
				txbFormaPagoDatafono.ListaDatos = ld.Item2

			Else
				txbFormaPagoEfectivo.ListaDatos = Nothing
				txbFormaPagoDatafono.ListaDatos = Nothing
			End If

		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Formas de Pago", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarProductos() As Task(Of Boolean)
		Dim ld = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, "S", Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
		If ld.Item1.Resultado = ApiEstado.OK Then
			' An empty result leaves the current product list unchanged.
			If ld.Item2.Count > 0 Then
				txbServicioDomicilio.ListaDatos = ld.Item2
			End If

		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarTiposComprobante(numFormato As Integer) As Task(Of Boolean)
		Dim ld = Await Task.Run(Function() ApiContabilidad.GetComprobanteTipos(Nothing, True, numFormato, True))
		If ld.Item1.Resultado = ApiEstado.OK Then
			' When no tipos come back, the control is cleared and disabled so no tipo can be
			' picked for this format.
			If ld.Item2 IsNot Nothing AndAlso ld.Item2.Count > 0 Then
				txbTipoComprobante.ListaDatos = ld.Item2
				txbTipoComprobante.IsEnabled = True
			Else
				txbTipoComprobante.ListaDatos = Nothing
				txbTipoComprobante.IsEnabled = False

			End If

		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Tipos de Comprobante", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	''' <summary>
	''' "ORDEN" selects format 19 and any other value selects 6. The comprobante stays disabled
	''' until a tipo is chosen again and its list has loaded.
	''' </summary>
	Private Async Sub TxbFormaFactura_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
		txbComprobante.IsEnabled = False
		Dim numFormato As Integer
		If cbxFormaFactura.ValordelControl = "ORDEN" Then
			numFormato = 19
		Else
			numFormato = 6
		End If
		txbTipoComprobante.ValordelControl = Nothing
		Await CargarTiposComprobante(numFormato)
	End Sub

	''' <summary>
	''' The comprobante control is enabled only when the tipo returns at least one comprobante.
	''' </summary>
	Private Async Function CargarComprobantes(tipo As String) As Task(Of Boolean)
		Dim ld = Await Task.Run(Function() ApiContabilidad.GetComprobante(tipo, 0, 0, True, 0, True, True))

		If ld.Item1.Resultado = ApiEstado.OK Then
			If ld.Item2.Count > 0 Then
				txbComprobante.ListaDatos = ld.Item2
				txbComprobante.IsEnabled = True

			Else
				txbComprobante.ListaDatos = Nothing
				txbComprobante.IsEnabled = False

			End If

		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	''' <summary>
	''' Leaving the tipo control with nothing selected loads nothing. The comprobante stays disabled
	''' if the forma factura handler disabled it.
	''' </summary>
	Private Async Sub TxbTipoComprobante_SaleControl(sender As Object, e As EventArgs)
		If IsNothing(txbTipoComprobante.ItemSeleccionado) Then Return
		Dim tipo As String = txbTipoComprobante.ValordelControl
		Await CargarComprobantes(tipo)
	End Sub

	''' <summary>
	''' The tipo is set and its comprobantes are awaited before EmpIdComp is assigned, so the stored
	''' comprobante has a list to match. The lookup lists filled by Loaded must also be present
	''' before the other values are assigned.
	''' </summary>
	Private Async Function SetEmpresaParametros() As Task
		cbxFormaFactura.ValordelControl = EmpresaActual.FormaFactura
		txbTipoComprobante.ValordelControl = EmpresaActual.EmpTipoComp
		Await CargarComprobantes(EmpresaActual.EmpTipoComp)
		txbComprobante.ValordelControl = EmpresaActual.EmpIdComp
		txbNombreMostrar.ValordelControl = EmpresaActual.Nombre
		txbBodega.ValordelControl = EmpresaActual.EmpBodega
		txbValorTransporte.ValordelControl = EmpresaActual.VrTransporte
		sldPorcentaje.Value = EmpresaActual.PorcDisponibilad
		txbTelefono.ValordelControl = EmpresaActual.Telefono
		txbDireccion.ValordelControl = EmpresaActual.Direccion
		txbCorreo.ValordelControl = EmpresaActual.Correo
		txbListaPrecio.ValordelControl = EmpresaActual.EmpListaPrecios
		txbValorMinimo.ValordelControl = EmpresaActual.ValorMinimoPedido
		txbVendedor.ValordelControl = EmpresaActual.EmpVendedor
		txbFormaPagoEfectivo.ValordelControl = EmpresaActual.EmpFPefectivo
		txbFormaPagoDatafono.ValordelControl = EmpresaActual.EmpFPdatafono
		chbFacturaDomicilio.IsChecked = EmpresaActual.FacturarDomicilio
		txbServicioDomicilio.ValordelControl = EmpresaActual.ProdDomicilio
	End Function

	''' <summary>
	''' Every blank required field is flagged, not only the first, so the user sees all errors at
	''' once. A null grid source is also rejected.
	''' </summary>
	Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

		Dim novalido As Boolean
		If String.IsNullOrWhiteSpace(txbTelefono.ValordelControl) Then
			txbTelefono.TieneErrorControl = True
			novalido = True
		End If
		If String.IsNullOrWhiteSpace(txbBodega.ValordelControl) Then
			txbBodega.TieneErrorControl = True
			novalido = True
		End If
		If String.IsNullOrWhiteSpace(txbComprobante.ValordelControl) Then
			txbComprobante.TieneErrorControl = True
			novalido = True
		End If
		If String.IsNullOrWhiteSpace(txbListaPrecio.ValordelControl) Then
			txbListaPrecio.TieneErrorControl = True
			novalido = True
		End If
		If String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then
			txbVendedor.TieneErrorControl = True
			novalido = True
		End If
		If String.IsNullOrWhiteSpace(txbFormaPagoDatafono.ValordelControl) Then
			txbFormaPagoDatafono.TieneErrorControl = True
			novalido = True
		End If
		If String.IsNullOrWhiteSpace(txbFormaPagoEfectivo.ValordelControl) Then
			txbFormaPagoEfectivo.TieneErrorControl = True
			novalido = True
		End If
		If IsNothing(gridUmbral.Datos) Then
			novalido = True
			PeldenixMensaje.Mostrar("Debe incluir valores de umbral", "ERROR")

		End If


		If novalido Then Return
		Dim obj = GetEmpresaParametros()
		' The loading overlay covers the thread-pool save and is removed before the result message
		' is shown.
		PeldenixCargando.SetCargando(Me, "Guardando...")
		Dim resp = Await Task.Run(Function() ApiPedidos.GuardarEmpresaParametros(obj))
		PeldenixCargando.RemoveCargando(Me)
		If resp.Item1.Resultado = ApiEstado.OK Then
			PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
		Else
			PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
		End If

	End Sub

	Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
		' Loaded can fire again when the control re-enters the visual tree. CargoForm is set before
		' the first Await, so the lookups and the threshold table are built once.
		If CargoForm Then Return
		CargoForm = True
		CargarImagenesFormulario()
		CrearGrillaUmbral()
		CargarImagenEmpresa()

		lbEmpresaNombre.Text = Parametros.EmpresaIngreso.Nombre
		lbOficinaNombre.Text = Parametros.OficinaIngreso.Nombre
		PeldenixCargando.SetCargando(Me, "Cargando Parametros...")
		' Awaited first, because the Id check and SetEmpresaParametros below read EmpresaActual.
		Await CargarEmpresaParametros(Parametros.EmpresaIngreso.Codigo)
		PeldenixCargando.SetText("Cargando Vendedores...", Me)
		Await CargarVendedores()
		PeldenixCargando.SetText("Cargando Bodegas...", Me)
		Await CargarBodegas()
		PeldenixCargando.SetText("Cargando Listas de Precios...", Me)
		Await CargarListasPrecios()
		PeldenixCargando.SetText("Cargando Formas de Pago...", Me)
		Await CargarFormasPago()
		PeldenixCargando.SetText("Cargando Productos...", Me)
		Await CargarProductos()
		' With no stored record, the fields are prefilled from the session. The phone falls back
		' from Telefono1 to Telefono2, and if both are blank it stays empty, which
		' BtnGuardar_Click then rejects.
		If EmpresaActual.Id = 0 Then
			txbNombreMostrar.ValordelControl = String.Format("{0} {1}", Parametros.EmpresaIngreso.Nombre, Parametros.OficinaIngreso.Nombre)
			txbDireccion.ValordelControl = Parametros.OficinaIngreso.Direccion
			txbCorreo.ValordelControl = Parametros.EmpresaIngreso.Email
			If Not String.IsNullOrWhiteSpace(Parametros.OficinaIngreso.Telefono1) Then
				txbTelefono.ValordelControl = Parametros.OficinaIngreso.Telefono1
			ElseIf Not String.IsNullOrWhiteSpace(Parametros.OficinaIngreso.Telefono2) Then
				txbTelefono.ValordelControl = Parametros.OficinaIngreso.Telefono2
			End If

		Else
			Await SetEmpresaParametros()
		End If
		PeldenixCargando.RemoveCargando(Me)

		' Runs after the loading overlay is removed and after EmpresaActual holds the loaded
		' record.
		CargarUmbral()
		txbServicioDomicilio.ControlDestinoFoco = btnGuardar
		CargoForm = True
	End Sub

	''' <summary>
	''' If several records come back, only the first is used. If none come back, EmpresaActual keeps
	''' its current instance.
	''' </summary>
	Private Async Function CargarEmpresaParametros(idEmpresa As Integer) As Task(Of Boolean)

		Dim ld = Await Task.Run(Function() ApiPedidos.GetEmpresaParametros(idEmpresa))
		If ld.Item1.Resultado = ApiEstado.OK Then
			If ld.Item2.Count > 0 Then
				EmpresaActual = ld.Item2.First
			End If

		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Parametros de la Empresa", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarVendedores() As Task(Of Boolean)
		Dim ld = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0, 0, 0, False))
		If ld.Item1.Resultado = ApiEstado.OK Then
			If ld.Item2.Count > 0 Then
				txbVendedor.ListaDatos = ld.Item2
			End If
		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

	Private Async Function CargarBodegas() As Task(Of Boolean)
		' Only bodegas of the logged-in office are listed.
		Dim ld = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo, True, Nothing))
		If ld.Item1.Resultado = ApiEstado.OK Then
			If ld.Item2.Count > 0 Then
				txbBodega.ListaDatos = ld.Item2
			End If
		Else
			PeldenixMensaje.Mostrar(ld.Item1.DetalleTexto, "Error Cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function

End Class
