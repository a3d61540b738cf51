' Lets the user create, edit and delete assemblies, which are Conversion records tied to a product
' and, when the product uses sizes, to a size. On first load it builds the grid columns and
' fetches the conversion and product lists from ApiFacturacion on a background task while a
' loading overlay is shown. Selecting a grid row copies that object into EnsambleActual and the
' input controls. Saving reads the controls back into EnsambleActual. After a successful save or
' delete the grid is reloaded, the form is cleared and an ActualizarConversiones notification is
' raised.
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media
Imports VelraRo
Imports ZalvaBex

Partial Public Class frmEnsambleDefinir
	''' <summary>
	''' Holds the same object the grid returned on selection, so GetEnsamble writes the edits into
	''' that row's object. After LimpiarFormulario it holds a fresh Conversion instead.
	''' </summary>
	Private EnsambleActual As Conversion = New Conversion
	''' <summary>
	''' Set at the end of the first Loaded run, so a later Loaded event (the control re-entering the
	''' visual tree) does not rebuild columns or re-fetch data.
	''' </summary>
	Private CargoForm As Boolean
	''' <summary>
	''' Replaced wholesale by each successful CargarConversiones call; a failed call leaves the
	''' previous list in place.
	''' </summary>
	Private ListaEnsambles As List(Of Conversion) = New List(Of Conversion)
	Private Sub CargarImagenesFormulario()
		ImgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
		ImgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
	End Sub
	Private Sub CrearGrillaListaProducto()
		Dim ListaColumnas As New ListaColumnaGrilla
		ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
		ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreConversion", .Titulo = "Nombre Ensamble", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
		ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
		ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
		ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CalcularImp", .Titulo = "Calcula Imp.", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
		ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
		gridEnsamblesProductos.Columnas = ListaColumnas
	End Sub
	''' <summary>
	''' The size box is enabled only when the conversion carries a size; CargarListaTallas may later
	''' change that state again once the product's sizes are fetched.
	''' </summary>
	Private Sub SetEnsamble(ensamble As Conversion)
		txbNombreEnsamble.ValordelControl = ensamble.NombreConversion
		txbProducto.ValordelControl = ensamble.Producto
		chbCalcularImpuestos.IsChecked = ensamble.CalcularImp
		cbxEstadoEnsamble.ValordelControl = ensamble.Estado
		txbTalla.ValordelControl = ensamble.Talla
		If String.IsNullOrWhiteSpace(ensamble.Talla) Then
			txbTalla.IsEnabled = False
		Else
			txbTalla.IsEnabled = True
		End If
	End Sub

	''' <summary>
	''' ItemSeleccionado can be Nothing, for example when the grid is emptied, and then the form is
	''' left unchanged.
	''' </summary>
	Private Sub gridEnsamblesProductos_SeleccionaItem(sender As Object, e As EventArgs)
		Dim dataProducto As Conversion = gridEnsamblesProductos.ItemSeleccionado
		If Not IsNothing(dataProducto) Then
			EnsambleActual = dataProducto
			SetEnsamble(EnsambleActual)
			BtnEliminarEnsamble.IsEnabled = True
		End If

	End Sub
	''' <summary>
	''' Mutates and returns EnsambleActual rather than building a new object.
	''' </summary>
	Private Function GetEnsamble() As Conversion
		EnsambleActual.NombreConversion = txbNombreEnsamble.ValordelControl
		EnsambleActual.Producto = txbProducto.ValordelControl
		EnsambleActual.Talla = txbTalla.ValordelControl
		EnsambleActual.CalcularImp = chbCalcularImpuestos.IsChecked
		EnsambleActual.Estado = cbxEstadoEnsamble.ValordelControl
		Return EnsambleActual
	End Function
	''' <summary>
	''' Restores the same defaults UserControl_Loaded sets: state "A" and the delete button disabled
	''' until a row is selected again.
	''' </summary>
	Private Sub LimpiarFormulario()
		EnsambleActual = New Conversion
		txbNombreEnsamble.ValordelControl = Nothing
		txbProducto.ValordelControl = Nothing
		txbTalla.ValordelControl = Nothing
		cbxEstadoEnsamble.ValordelControl = "A"
		chbCalcularImpuestos.IsChecked = False
		BtnEliminarEnsamble.IsEnabled = False
	End Sub

	Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
		LimpiarFormulario()
	End Sub

	Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
		PeldenixVentana.Cerrar(Nothing, Me)
	End Sub

	''' <summary>
	''' Async Sub, so the event returns before the sizes arrive; nothing happens when no product is
	''' selected.
	''' </summary>
	Private Async Sub txbProducto_SaleControl(sender As Object, e As EventArgs)
		Dim producto As Producto = txbProducto.ItemSeleccionado
		If Not IsNothing(producto) Then
			Await CargarListaTallas(producto.Codigo)
		End If
	End Sub

	''' <summary>
	''' Every check runs before deciding, so all invalid fields are flagged together. For example, a
	''' blank name and no product marks both and makes no API call. A size is demanded only when the
	''' chosen product has ManejaTallas set.
	''' </summary>
	Private Async Sub btnAgregarEnsamble_Click(sender As Object, e As RoutedEventArgs)
		Dim Prod As Producto = txbProducto.ItemSeleccionado
		Dim HayError As Boolean = False
		If String.IsNullOrWhiteSpace(txbNombreEnsamble.ValordelControl) Then
			txbNombreEnsamble.TieneErrorControl = True
			HayError = True
		End If

		If IsNothing(Prod) Then
			txbProducto.TieneErrorControl = True
			HayError = True
		Else
			If Prod.ManejaTallas Then
				If String.IsNullOrWhiteSpace(txbTalla.ValordelControl) Then
					txbTalla.TieneErrorControl = True
					HayError = True
				End If
			End If
		End If
		If Not HayError Then
			Dim ensamble As Conversion = GetEnsamble()
			PeldenixCargando.SetCargando(Me, "Guardando...")
			' The blocking API call runs on a worker thread so the UI keeps rendering the overlay;
			' the overlay is removed before the result is inspected, on success or failure.
			Dim Result As (estadoApi As ApiResponse, Mensaje As String) = Await Task.Run(Function() ApiFacturacion.GuardarEnsamble(ensamble))
			PeldenixCargando.RemoveCargando(Me)
			If Result.estadoApi.Resultado = ApiEstado.Ok Then
				' The grid is reloaded before clearing so the form ends empty with the fresh list
				' shown, and listeners are notified only after both.
				Await CargarConversiones()
				LimpiarFormulario()
				Observable.Notify(TiposEventosObservables.ActualizarConversiones)
			Else
				PeldenixMensaje.Mostrar(Result.estadoApi.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
			End If
		End If

	End Sub
	Private Async Sub BtnEliminarEnsamble_Click(sender As Object, e As RoutedEventArgs)
		' Deletes the grid's current selection, not EnsambleActual, so edits typed into the form
		' do not affect which record is removed.
		Dim EnsambleEliminar As Conversion = gridEnsamblesProductos.ItemSeleccionado
		If IsNothing(EnsambleEliminar) Then
			Exit Sub
		End If
		If PeldenixMensaje.Mostrar($"¿Está Seguro que desea eliminar la Conversion {EnsambleEliminar.NombreConversion} ?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
			PeldenixCargando.SetCargando(Me, "Guardando Datos...")
			' The record is identified to the API only by its Secuencial.
			Dim result As (estadoApi As ApiResponse, Mensaje As String) = Await Task.Run(Function() ApiFacturacion.EliminarConversion(EnsambleEliminar.Secuencial))
			PeldenixCargando.RemoveCargando(Me)
			If result.estadoApi.Resultado = ApiEstado.Ok Then
				Await CargarConversiones()
				LimpiarFormulario()
				Observable.Notify(TiposEventosObservables.ActualizarConversiones)
			Else
				PeldenixMensaje.Mostrar(result.estadoApi.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
			End If
		End If
	End Sub


	''' <summary>
	''' Conversions load before products, with the overlay text updated between the two awaits; the
	''' flag is set last, so an exception before it lets a later Loaded retry.
	''' </summary>
	Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
		If CargoForm Then Exit Sub
		CargarImagenesFormulario()
		CrearGrillaListaProducto()
		PeldenixCargando.SetCargando(Me, "Cargando Lista de Ensambles...")
		Await CargarConversiones()
		PeldenixCargando.SetText("Cargando Lista de Productos...", Me)
		Await CargarListaProductos()
		PeldenixCargando.RemoveCargando(Me)
		cbxEstadoEnsamble.ValordelControl = "A"
		BtnEliminarEnsamble.IsEnabled = False
		CargoForm = True
	End Sub
	''' <summary>
	''' Always returns True, even when the API reports an error, so callers cannot detect failure
	''' from the result. An empty list sets the grid data to Nothing rather than to an empty list.
	''' </summary>
	Private Async Function CargarConversiones() As Task(Of Boolean)
		Dim result As (estadoApi As ApiResponse, ListaConversiones As List(Of Conversion)) = Await Task.Run(Function() ApiFacturacion.GetConversiones(Nothing, False, False))
		If result.estadoApi.Resultado = ApiEstado.Ok Then
			ListaEnsambles = result.ListaConversiones
			If ListaEnsambles.Count > 0 Then
				gridEnsamblesProductos.Datos = ListaEnsambles
			Else
				gridEnsamblesProductos.Datos = Nothing
			End If
		Else
			PeldenixMensaje.Mostrar(result.estadoApi.DetalleTexto, "Error Cargando la lista de Ensambles", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function
	Private Async Function CargarListaProductos() As Task(Of Boolean)
		' Passing Nothing and zero for every filter requests the product list without restriction.
		Dim result As (estadoApi As ApiResponse, ListaProductos As List(Of Producto)) = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
		If result.estadoApi.Resultado = ApiEstado.Ok Then
			' An empty product list leaves any previous ListaDatos on the product box unchanged.
			If result.ListaProductos.Count > 0 Then
				txbProducto.ListaDatos = result.ListaProductos
			End If
		Else
			PeldenixMensaje.Mostrar(result.estadoApi.DetalleTexto, "Error Cargando la lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True

	End Function
	''' <summary>
	''' Enables the size box only when the product has at least one size. An empty result clears the
	''' list and disables the box. An API error leaves the box as it was.
	''' </summary>
	Private Async Function CargarListaTallas(ByVal CodProducto As String) As Task(Of Boolean)
		Dim result As (estadoApi As ApiResponse, ListaProductoTallas As List(Of ProductoTalla)) = Await Task.Run(Function() ApiFacturacion.GetProductoTalla(CodProducto, False))
		If result.estadoApi.Resultado = ApiEstado.Ok Then
			If result.ListaProductoTallas.Count > 0 Then
				txbTalla.ListaDatos = result.ListaProductoTallas
				txbTalla.IsEnabled = True
			Else
				txbTalla.ListaDatos = Nothing
				txbTalla.IsEnabled = False
			End If
		Else
			PeldenixMensaje.Mostrar(result.estadoApi.DetalleTexto, "Error Cargando la lista de Tallas del Producto", MessageBoxButton.OK, MessageBoxImage.Error)
		End If
		Return True
	End Function
End Class
