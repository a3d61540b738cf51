' Fills the product form from a Producto, loads its dependent lists, and saves products and
' presentations through the billing API. Each API call runs on a worker thread while the UI awaits
' it. SetProducto copies the fields into the controls, then loads presentations, sizes,
' promotions, barcodes and the extra tax grid one after another. It locks key fields once the
' product has stock movements. BtnGuardar_Click builds the product with GetProducto, saves it, and
' on success resets the form and reloads the product list.
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraPrinting.Native
Imports Newtonsoft.Json
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports AlbeNor.PeldenixMensaje

Partial Public Class frmProductoCrear
    Inherits UserControl

#Region "Cargue inicial"

    ''' <summary>
    ''' Scalar fields come from the Product argument, while the dependent lists, movements and
    ''' balance flag use ProductoActual.Codigo. The two are expected to refer to the same product.
    ''' </summary>
    Private Async Function SetProducto(Product As Producto) As Task

        txbNombreProducto.ValordelControl = Product.Nombre
        cbxTipoProducto.ValordelControl = Product.TipoProducto
        chbPedirPrecioPOS.IsChecked = Product.PedirPrecioPOS
        txbDescripcionProducto.ValordelControl = Product.NombrePos
        txbReferencia.ValordelControl = Product.Referencia
        cbxEstadoProducto.ValordelControl = Product.Estado
        txbPrecioMinimo.ValordelControl = Product.PrecioMinimo
        txbPrecioMedio.ValordelControl = Product.PrecioVenta
        txbPrecioMaximo.ValordelControl = Product.PrecioMaximo
        chbIncluyeImpuesto.IsChecked = Product.PrecioIncluyeIva
        txbPerfilImpuestos.ValordelControl = Product.PerfilImpuesto
        txbUnidadMedida.ValordelControl = Product.UnidadMedida
        chbPermiteDecimales.IsChecked = Product.PermiteCantDecimales
        txbCategoria.ValordelControl = Product.Categoria
        txbMarca.ValordelControl = Product.Marca
        chbControlaIndividualizado.IsChecked = Product.Individualizado
        txbControlIndividualizado.ValordelControl = Product.CodConfigIND
        txbImpuestoConsumo.ValordelControl = Product.VrConsumo
        chbControlaTalla.IsChecked = Product.ManejaTallas
        chbControlaSerie.IsChecked = Product.ManejaSerie
        chbControlaLote.IsChecked = Product.ManejaVencimiento
        chbRequiereBalanza.IsChecked = ProductoActual.RequiereBalanza

        btnKardex.IsEnabled = True

        ' The loaders are awaited in sequence. CargoPnlImpuestoSaludable reads the profile
        ' selected in txbPerfilImpuestos, so it must run after that control is set above.
        Await CargarPresentaciones(ProductoActual.Codigo)
        Await CargarProductoTalla(ProductoActual.Codigo)
        Await CargarProductoPromociones(ProductoActual.Codigo)
        Await CargarCodigosBarras(ProductoActual.Codigo)
        Await CargoPnlImpuestoSaludable(ProductoActual.Codigo)
        ' If the product already has movements, its type, tax profile, category and customization
        ' options are disabled. Otherwise they are explicitly re-enabled, because the same form is
        ' reused for the next product loaded.
        Dim tieneMovimientos As Boolean = Await BuscaMovimientoProducto(ProductoActual.Codigo)
        If tieneMovimientos Then
            pnlOpcionesPersonalizacion.IsEnabled = False
            cbxTipoProducto.IsEnabled = False
            txbPerfilImpuestos.IsEnabled = False
            txbCategoria.IsEnabled = False
        Else
            pnlOpcionesPersonalizacion.IsEnabled = True
            cbxTipoProducto.IsEnabled = True
            txbPerfilImpuestos.IsEnabled = True
            txbCategoria.IsEnabled = True
        End If

        ' abre la imagen

        Dim bitmapImage As New BitmapImage()

        bitmapImage.BeginInit()
        ' The rn parameter is a random number from 10 to 9998, since Next excludes its upper
        ' bound. It changes the URL on each load, so a cached response for an earlier URL is not
        ' reused.
        bitmapImage.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" _
                                        & "?tipo=" & "producto" _
                                        & "&id=" & Product.Codigo _
                                        & "&token=" & Parametros.TokenApi _
                                        & "&rn=" & New Random().Next(10, 9999))
        bitmapImage.EndInit()

        imgProducto.EditValue = bitmapImage




        ' The detail, presentation, price and statistics areas become usable only after a product
        ' has been loaded.
        pnlDatosDetalles.IsEnabled = True
        pnlDatosPresentaciones.IsEnabled = True
        btnPrecios.IsEnabled = True
        btnEstadisticas.IsEnabled = True
        txbDescripcionProducto.Enfocar()

    End Function
    ''' <summary>
    ''' With no code passed, the code is taken from txbProducto. With no profile selected, the panel
    ''' is hidden and the grid cleared. A non-OK response leaves the panel and grid as they were.
    ''' </summary>
    Private Async Function CargoPnlImpuestoSaludable(Optional codProductoActual As String = Nothing) As Task
        Dim codProduct = codProductoActual
        Dim perfilImpuesto As PerfilImpuesto = txbPerfilImpuestos.ItemSeleccionado
        If Not IsNothing(perfilImpuesto) Then
            Dim codigoPerfil = perfilImpuesto.Codigo
            If IsNothing(codProduct) Then codProduct = txbProducto.ValordelControl
            Dim getProductImp = Await Task.Run(Function()
                                                   Return ProductoImpuestosConfig.GetProductByPerfil(codigoPerfil, codProduct)
                                               End Function)
            If getProductImp.Item1.Resultado = ApiEstado.OK Then
                Dim productImp = getProductImp.Item2
                ' An empty result hides the panel and clears the grid, so rows from a previous
                ' product are not shown.
                If (productImp.Count > 0) Then
                    gridImpuestoNoBase.Datos = productImp
                    pnlDatosImpuestoNoBase.Visibility = Visibility.Visible
                Else
                    pnlDatosImpuestoNoBase.Visibility = Visibility.Collapsed
                    gridImpuestoNoBase.Datos = Nothing
                End If
            End If
        Else
            pnlDatosImpuestoNoBase.Visibility = Visibility.Collapsed
            gridImpuestoNoBase.Datos = Nothing
        End If
    End Function

#End Region

#Region "Guardar Producto"

    ''' <summary>
    ''' A code already present in ListaProductos is treated as an edit, and an edit requires
    ''' PuedeModificarProducto. New codes skip this check.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim producto = GetProducto()

        If ListaProductos.Where(Function(a) a.Codigo = producto.Codigo).Count > 0 Then
            If Not PuedeModificarProducto Then
                PeldenixMensaje.Mostrar("Transaccion no autorizada (3002) no se puede modificar el Producto.", "Error",
                                     MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
        End If

        ' The loading overlay covers the control only while the save request is in flight. It is
        ' removed before either result is handled.
        PeldenixCargando.SetCargando(Me, "Guardando...")

        Dim responseGuardar = Await Task.Run(Function()
                                                 Return ApiFacturacion.GuardarProducto(producto)
                                             End Function)

        PeldenixCargando.RemoveCargando(Me)

        If responseGuardar.Item1.Resultado = ApiEstado.OK Then

            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK,
                                 MessageBoxImage.Information)
            ' After a successful save, the product, presentation, barcode and extra tax inputs are
            ' cleared. The list is reloaded before observers are notified, so they refresh against
            ' current data.
            LimpiarProducto(True)
            LimpiarPresentacion(True)
            LimpiaCodigosBarra()
            LimpiaImpuestosNoBase()
            Await CargarListaProductos()

            Observable.Notify(TiposEventosObservables.ActualizarProductos)

            txbProducto.Enfocar()

        Else
            PeldenixMensaje.Mostrar(responseGuardar.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK,
                                 MessageBoxImage.Error)
            ' The validation payload is parsed as JSON. Error code 100 triggers generation of a
            ' new product code. Any parsing failure is swallowed, so the user sees only the error
            ' message above.
            Try
                If Not IsNothing(responseGuardar.Item1.ObjetoValidacion) Then
                    Dim resValida = JsonConvert.DeserializeObject(Of ResValidaProducto)(responseGuardar.Item1.ObjetoValidacion.ToString)
                    If resValida.CodigoError = 100 Then
                        PeldenixMensaje.Mostrar("El codigo del producto se actualizara al numero siguiente", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
                        Await Me.GenerarCodigoProducto(True)
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

    End Sub
#End Region

#Region "Guardar Presentacion"
    ''' <summary>
    ''' Returns True only when the API status is OK. The response details are discarded, so the
    ''' caller must report failures itself.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Function GuardarPresentacion(presenta As Presentacion) As Task(Of Boolean)

        Dim responseGuardar = Await Task.Run(Function()
                                                 Return ApiFacturacion.GuardarPresentacion(presenta)
                                             End Function)

        Return responseGuardar.Item1.Resultado = ApiEstado.OK

    End Function
#End Region

End Class
