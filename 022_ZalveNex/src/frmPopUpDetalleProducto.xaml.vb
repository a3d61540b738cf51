' A popup that maps a supplier invoice line (itemFactura) to an internal product, presentation,
' warehouse, cost center and municipality. On load it reshapes the reused product panel, loads
' products and then municipalities on worker threads, and drops products listed in
' listaCodigosProdExcluir. It then prefills the fields, either from the line's earlier movement or
' from the document defaults. The caller must set the public properties before the control loads,
' because UserControl_Loaded reads them there. Accept validates and closes with a new
' ProductoProveedor, while Exit closes with Nothing.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Controls
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports AlbeNor.Helpers

Public Class frmPopUpDetalleProducto
    ''' <summary>
    ''' Replaced wholesale by CargarListaProductos and filtered in place by AjustarListadoProductos
    ''' before it is bound to the product selector.
    ''' </summary>
    Private ListaProductos As New List(Of Producto)
    Public Property itemFactura As DetalleFacturaExtendido
    ''' <summary>
    ''' Products whose code appears here are removed from the selectable list; a null or empty list
    ''' means no filtering.
    ''' </summary>
    Public Property listaCodigosProdExcluir As New List(Of ProductoProveedor)

    Public Property codProveedor As String
    Public Property BodegaDocumento As Integer
    Public Property CCostoDocumento As Integer
    Public Property Municipio As String

    ''' <summary>
    ''' Adapts the shared movement-entry panel for product picking only: it hides the quantity,
    ''' price, item and add controls, shows cost center, narrows the warehouse box to one column and
    ''' makes the name read-only.
    ''' </summary>
    Private Sub AjustarPanel()
        With pnlProductoItem
            ' Ocultar los elementos que no se utilizan en el Detalle de Producto
            .lbFormMovimiento.Visibility = Visibility.Collapsed
            .btnLimpiarMovimiento1.Visibility = Visibility.Collapsed
            .txbDetalleItem.Visibility = Visibility.Collapsed
            .lbTextoValorTotal.Visibility = Visibility.Collapsed
            .btnAgregar.Visibility = Visibility.Collapsed
            .txbItem.Visibility = Visibility.Collapsed
            .lbItem.Visibility = Visibility.Collapsed
            .txbCantidad.Visibility = Visibility.Collapsed
            .lbCantidad.Visibility = Visibility.Collapsed
            .lbTextoPrecioUnitario.Visibility = Visibility.Collapsed
            .txbPrecioUnitario.Visibility = Visibility.Collapsed

            .txbCentroCosto.Visibility = Visibility.Visible
            Grid.SetColumnSpan(.txbBodega, 1)

            .txbNombre.SoloLectura = True
            .txbNombre.Focusable = False
            .colValUnitario.Width = New GridLength(1, GridUnitType.Star)
        End With

    End Sub

    Private Sub AjustarListadoProductos()

        ' Skips filtering when either list is null or empty, so RemoveAll never runs on a null
        ' list.
        If listaCodigosProdExcluir IsNot Nothing AndAlso listaCodigosProdExcluir.Count <> 0 AndAlso ListaProductos IsNot Nothing AndAlso ListaProductos.Count <> 0 Then

            ' Both sides are trimmed, so an exclusion entry " A1 " removes product "A1"; blank
            ' exclusion entries are ignored, and a product with a null Codigo is never matched.
            Dim prodCod = New HashSet(Of String)(From x In listaCodigosProdExcluir
                                                 Where Not String.IsNullOrWhiteSpace(x.Producto)
                                                 Select x.Producto.Trim)

            ListaProductos.RemoveAll(Function(p) prodCod.Contains(p.Codigo?.Trim))
        End If

    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' TryCast yields Nothing when no Producto is selected, which ValidarCampos then flags.
        Dim productoElegido = TryCast(pnlProductoItem.txbProducto.ItemSeleccionado, Producto)
        Dim centroCosto As Integer = pnlProductoItem.txbCentroCosto.ValordelControl
        Dim bodega As Integer = pnlProductoItem.txbBodega.ValordelControl
        Dim codMunicipio As String = pnlProductoItem.txbMunicipio.ValordelControl
        If ValidarCampos(productoElegido, centroCosto, bodega, codMunicipio) Then
            ' Reads itemFactura.CodigoProductoProveedor, so itemFactura must be set before
            ' accepting or this line throws.
            PeldenixVentana.Cerrar(New ProductoProveedor With {
                                .ListaCodigo = itemFactura.CodigoProductoProveedor,
                                .Producto = productoElegido.Codigo,
                                .Presentacion = pnlProductoItem.cbxPresentacion.ValordelControl,
                                .Proveedor = codProveedor,
                                .Bodega = bodega,
                                .CCosto = centroCosto,
                                .Municipio = codMunicipio
                                }, Me)
        End If


    End Sub

    ''' <summary>
    ''' Runs every check without stopping early, so all missing fields are flagged in one pass. For
    ''' example, a chosen product with bodega 0 and a blank municipality flags two controls and
    ''' returns False. A value of 0 counts as not filled in.
    ''' </summary>
    Private Function ValidarCampos(productoElegido As Producto, centroCosto As Integer, bodega As Integer, codMunicipio As String) As Boolean
        ' Revisamos que todos los campos necesarios hayan sido llenados
        ValidarCampos = True
        If productoElegido Is Nothing Then
            pnlProductoItem.txbProducto.TieneErrorControl = True
            ValidarCampos = False
        End If

        If centroCosto = 0 Then
            pnlProductoItem.txbCentroCosto.TieneErrorControl = True
            ValidarCampos = False
        End If

        If bodega = 0 Then
            pnlProductoItem.txbBodega.TieneErrorControl = True
            ValidarCampos = False
        End If

        If String.IsNullOrWhiteSpace(codMunicipio) Then
            pnlProductoItem.txbMunicipio.TieneErrorControl = True
            ValidarCampos = False
        End If

    End Function

    Private Sub PnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)
        Dim item = CType(e.ItemObjeto, MovimientoInventario)

    End Sub

    Private Sub pnlProductoItem_Loaded(sender As Object, e As RoutedEventArgs)
        pnlProductoItem.txbTotal.Visibility = Visibility.Collapsed
        ' Pressing Enter in the presentation selector moves focus to the accept button, so
        ' keyboard entry ends at confirmation.
        AddHandler pnlProductoItem.cbxPresentacion.PresionaTecla, AddressOf PresentacionProducto

    End Sub

    Private Sub PresentacionProducto(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            EnfocarControlAsync(btnAceptar)
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Products load before municipalities, and the loading overlay text changes between the two
    ''' calls. The fields are prefilled only after both lists have been requested and the overlay is
    ''' removed.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        AjustarPanel()

        ' Definir el tipo de documento
        pnlProductoItem.TipoDoc = "CO" ' Compra

        ' Cargamos los Productos
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")

        Await CargarListaProductos()
        PeldenixCargando.SetText("Cargando Municipios...", Me)
        Await CargarMunicipios()

        PeldenixCargando.RemoveCargando(Me)

        If itemFactura IsNot Nothing Then
            lbCodigoEstandar.Text = itemFactura.CodigoProductoProveedor
            lbDescripcion.Text = itemFactura.Descripcion
            lbCodigoProveedor.Text = codProveedor

            ' Edit mode applies only when the line already has a movement and a chosen external
            ' code; otherwise the document-level warehouse, cost center and municipality are used.
            If itemFactura.MovimientoInv IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(itemFactura.CodigoExternoElegido) Then
                ' EditarMovimiento is an Async Sub and is not awaited, so the assignments below
                ' can run before CargarMovimientoEnForm finishes.
                EditarMovimiento(itemFactura.MovimientoInv)
                pnlProductoItem.cbxPresentacion.ValordelControl = itemFactura.PresentacionElegida
                pnlProductoItem.txbBodega.ValordelControl = itemFactura.MovimientoInv.Bodega
                pnlProductoItem.txbCentroCosto.ValordelControl = itemFactura.MovimientoInv.CC
                pnlProductoItem.txbMunicipio.ValordelControl = itemFactura.MovimientoInv.Municipio
                pnlProductoItem.cbxPresentacion.Enfocar()
            Else
                pnlProductoItem.txbBodega.ValordelControl = BodegaDocumento
                pnlProductoItem.txbCentroCosto.ValordelControl = CCostoDocumento
                pnlProductoItem.txbMunicipio.ValordelControl = Municipio
                pnlProductoItem.txbProducto.Enfocar()
            End If

        End If

        AddHandler pnlProductoItem.AgregarItem, AddressOf PnlMovimiento_AgregarItem


    End Sub

    ''' <summary>
    ''' Fetches products on a worker thread. On OK it replaces, filters and binds the list; on
    ''' failure it shows the error and leaves the selector unchanged. It returns True either way.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)

        Dim result = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))

        If result.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaProductos = New List(Of Producto)
            ListaProductos = result.Item2

            AjustarListadoProductos()

            pnlProductoItem.txbProducto.ListaDatos = ListaProductos

        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto,
                                 "Error consultando la Lista de Productos",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarMunicipios() As Task

        ' Runs on a worker thread. On failure the panel's municipality list is not assigned and
        ' only the error message is shown.
        Dim result = Await Task.Run(Function() ApiGeneral.GetMunicipios("", "", ""))
        If result.Item1.Resultado = VelraRo.ApiEstado.OK Then
            pnlProductoItem.ListaMunicipios = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto,
                                 "Error consultando los Municipios",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Sub EditarMovimiento(movimiento As MovimientoInventario)

        ' Guard clause, so CargarMovimientoEnForm is never called with Nothing.
        If IsNothing(movimiento) Then Exit Sub

        Await pnlProductoItem.CargarMovimientoEnForm(movimiento)

    End Sub

End Class
