Imports System.Windows.Input
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports AlbeNor.Parametros

Partial Public Class ctrlMovimientoItem
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

#Region "Autocompletar"

#Region "Producto"

    ''' <summary>
    ''' Handles Enter on the product box. It is an Async Sub, so Enter can fire again while a lookup
    ''' is still awaiting. The consultandoProducto flag below guards against that.
    ''' </summary>
    Private Async Sub TxbProducto_PresionaTecla(sender As Object, e As KeyEventArgs)
        TxbProducto.TieneErrorControl = False
        If e.Key = Key.Enter Then
            e.Handled = True

            'Enfocar el control en un hilo de la aplicacion
            Await Task.Run(Sub()
                               ' The wait runs on a pool thread so the UI keeps responding. After
                               ' the Await, WPF's captured context resumes the handler on the UI
                               ' thread before any control is touched.
                               Threading.Thread.Sleep(200)
                           End Sub)

            If String.IsNullOrWhiteSpace(TxbProducto.ValordelControl) Then
                'Item vacio, enfocar en control final
                If NumItem > 1 Then
                    If Not IsNothing(ControlDestinoFoco) Then
                        ControlDestinoFoco.Focus()
                        Helpers.EnfocarControlAsync(ControlDestinoFoco)
                    End If
                    ' Only lines after the first leave on an empty code. On the first line an
                    ' empty code falls through, and with nothing selected no search is made.
                    Return
                End If
            End If

            'Buscar el producto y cargar la lista de presentaciones
            If Not consultandoProducto Then

                ' Set before the first Await so a second Enter during the lookup is ignored rather
                ' than starting another search.
                consultandoProducto = True

                Dim productoSeleccionado As Producto = TxbProducto.ItemSeleccionado

                If IsNothing(productoSeleccionado) Then
                    Dim tCodigo As String = TxbProducto.ValordelControl

                    If Not String.IsNullOrWhiteSpace(tCodigo) Then
                        'Buscar el Producto por Codigo segun Parametros
                        If ParametrosInventario.BusquedaProductosPorCodigo Then
                            'Buscar por referencia
                            If tCodigo.Length < LargoCodigosProducto Then
                                ' Only shorter codes are padded. With a standard length of 6,
                                ' "123" becomes "000123". Codes at or above the length are used as
                                ' typed.
                                tCodigo = tCodigo.PadLeft(LargoCodigosProducto, "0"c)
                                TxbProducto.ValordelControl = tCodigo
                                ' Validation resolves ItemSeleccionado from the padded text, so it
                                ' must run before the check below.
                                TxbProducto.ValidarControl()

                                If Not IsNothing(TxbProducto.ItemSeleccionado) Then
                                    Await CargarProducto(tCodigo)
                                    TxbProducto.MoveToNextUIElement(e)
                                Else
                                    TxbProducto.ErrorControl("El producto no fue encontrado")
                                End If
                            Else
                                TxbProducto.ValidarControl()
                                If Not IsNothing(TxbProducto.ItemSeleccionado) Then
                                    Await CargarProducto(tCodigo)
                                    TxbProducto.MoveToNextUIElement(e)
                                Else
                                    TxbProducto.ErrorControl("El producto no fue encontrado")
                                End If
                            End If
                        Else
                            PeldenixCargando.SetCargando(Me, "Buscando...")
                            Dim respuesta = Await Task.Run(Function()
                                                               Dim productosEncontrados As List(Of Producto) = Nothing
                                                               ' The search fills the list through an argument, so
                                                               ' the list travels back in the tuple with the
                                                               ' response.
                                                               Dim busqueda = buscarProductoPorCodigoODescripcion(tCodigo, productosEncontrados)
                                                               Return (busqueda, productosEncontrados)
                                                           End Function)

                            ' Removed before any dialog or focus change so the loading overlay
                            ' does not cover the picker.
                            PeldenixCargando.RemoveCargando(Me)

                            If respuesta.Item1.Resultado = ApiEstado.OK Then
                                Dim productos As List(Of Producto) = respuesta.Item2
                                If productos.Count = 0 Then
                                    TxbProducto.Enfocar()
                                ElseIf productos.Count = 1 Then
                                    Dim producto = productos(0)
                                    TxbProducto.ValordelControl = producto.Codigo
                                    TxbProducto.ValidarControl()
                                    If Not IsNothing(TxbProducto.ItemSeleccionado) Then
                                        Await CargarProducto(TxbProducto.ValordelControl)
                                        TxbProducto.MoveToNextUIElement(e)

                                        ' If the typed text was one of the product's barcodes, its
                                        ' presentation is preselected. This runs after
                                        ' CargarProducto has loaded the presentation list.
                                        Dim PresentacionEncontrada As ProductoCodBarras = producto.ListaCodigosBarras.Find(Function(c) c.CodigoBarras = tCodigo)
                                        If Not IsNothing(PresentacionEncontrada) Then
                                            cbxPresentacion.ValordelControl = PresentacionEncontrada.Presentacion
                                        End If
                                    End If
                                Else
                                    ' With several matches the user chooses one. The value
                                    ' returned is the Codigo column, which is fed back into the
                                    ' box.
                                    Dim productoTemp = PeldenixBusqueda.AbrirBusqueda(productos, frmProductoCrear.ColumnasBusquedaProducto, Nothing, $"Concidencias de productos '{tCodigo}'", Nothing, "Codigo", False)

                                    If Not IsNothing(productoTemp) Then
                                        TxbProducto.ValordelControl = CStr(productoTemp)
                                        TxbProducto.ValidarControl()
                                        If Not IsNothing(TxbProducto.ItemSeleccionado) Then
                                            Await CargarProducto(TxbProducto.ValordelControl)
                                            TxbProducto.MoveToNextUIElement(e)
                                        End If
                                    Else
                                        TxbProducto.Enfocar()
                                    End If
                                End If
                            Else
                                'Hubo un error en la busqueda del producto
                                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Buscando el Producto")
                                TxbProducto.Enfocar()

                            End If

                        End If
                    End If
                Else
                    'Cargar Presentacion del producto seleccionado
                    Await CargarProducto(productoSeleccionado.Codigo)
                    TxbProducto.MoveToNextUIElement(e)
                End If
                consultandoProducto = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches the products whose code or description matches the text. The matches come back
    ''' in productosEncontrados.
    ''' </summary>
    Private Function buscarProductoPorCodigoODescripcion(texto As String, ByRef productosEncontrados As List(Of Producto)) As ApiResponse
        Dim busqueda = ApiFacturacion.GetProductos(parametroBusqueda:=texto)
        productosEncontrados = busqueda.ListaProductos
        Return busqueda.ApiResponse
    End Function
#End Region
#End Region

#Region "Stock en Bodega"
    ''' <summary>
    ''' Returns whether cantidadPedida fits, and the quantity available. Available is stock, plus
    ''' reserved pending orders, minus other lines of the same product, warehouse and size, minus
    ''' delivered-but-unbilled stock. Example: 10 + 0 - 4 - 1 = 5, so 5 passes and 6 fails.
    ''' </summary>
    Private Async Function ValidarExistenciaEnBodega(productoActual As String, cantidadPedida As Decimal, bodega As Integer, Optional productoHijoPromo As String = Nothing, Optional ListaPromocion As List(Of Promocion) = Nothing, Optional listaExistenciasBodegas As List(Of ProductoBodega) = Nothing, Optional consultaSaldoPorTalla As Boolean = False, Optional codigoTalla As String = Nothing) As Task(Of (Boolean, Decimal))
        Dim existenciaEnBodega As Decimal = 0
        Dim remisionadoProducto As Decimal = 0

        'Si no se proporcionan los saldos de productos de todas las bodegas, se obtienen del servidor
        If IsNothing(listaExistenciasBodegas) Then
            Dim FechaConsulta As Date? = FechaDocumento
            If Not FechaConsulta.HasValue Then FechaConsulta = FechaTrabajo
            Dim respuesta = Await Task.Run(Function()
                                               Dim existenciaProducto As List(Of InformeSaldoProductos) = Nothing
                                               Dim apiResp As ApiResponse = saberSiHayExistenciasDeProducto(productoActual, existenciaProducto, productoHijoPromo, consultaSaldoPorTalla, codigoTalla)

                                               Return (apiResp, existenciaProducto)
                                           End Function)

            If respuesta.Item1.Resultado = ApiEstado.OK Then
                If respuesta.Item2.Count > 0 Then
                    ' Only the first row is used. An empty result leaves stock and remisionado at
                    ' zero, so any positive quantity fails.
                    Dim ProductoBodegaActual = respuesta.Item2.First
                    existenciaEnBodega = ProductoBodegaActual.Cantidad
                    remisionadoProducto = ProductoBodegaActual.Remisionado
                End If
            Else
                ' After the message the calculation continues with zero stock.
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Validando la Existencia del Producto en Inventario")
            End If

        Else
            'Los saldos de todas las bodegas ya fueron consultados
            existenciaEnBodega = listaExistenciasBodegas.First.CantidadFinal
            remisionadoProducto = listaExistenciasBodegas.First.Remisionado
        End If


        'Sumar o restar el impacto de los items de pedidos en el inventario
        Dim listadeMovimientosInventario As Object = New Object
        If TipoItem = TipoMovimientoItem.InventarioItem Then
            listadeMovimientosInventario = DirectCast(ControlDocumento.ListaMovimientos, List(Of MovimientoInventario))
        ElseIf TipoItem = TipoMovimientoItem.RemisionItem Then
            listadeMovimientosInventario = DirectCast(ControlDocumento.ListaMovimientos, List(Of RemisionDetalle))
        End If
        If listadeMovimientosInventario.Count > 0 Then
            Dim ItemActual As Object = New Object

            Dim SumaItemsPedidos As Decimal = 0
            For Each ItemDetalleProducto In listadeMovimientosInventario
                ' Late-bound, because both list types expose Producto, Bodega, Talla and Item.
                If ItemDetalleProducto.Producto = productoActual _
                    AndAlso ItemDetalleProducto.Bodega = bodega _
                    AndAlso ItemDetalleProducto.Talla = codigoTalla Then

                    Dim CantPres As Decimal
                    'Este movimiento no se tiene en cuenta en la suma del impacto a Existencias,
                    'pues ya se encuentra reflejado en la base del calculo
                    If TipoItem = TipoMovimientoItem.InventarioItem Then
                        ItemActual = MovimientoActual
                        CantPres = CDec(ItemDetalleProducto.cantidad)
                    ElseIf TipoItem = TipoMovimientoItem.RemisionItem Then
                        ItemActual = MovimientoActual.ToRemisionDetalle
                        CantPres = CDec(ItemDetalleProducto.CantPres)
                    End If

                    Dim Multiplicador As Decimal
                    If Not IsNothing(productoHijoPromo) Then
                        ' For a promotion child, the line quantity is scaled by the child's total
                        ' promotion quantity. For example, 3 units with child quantities 1 and 1
                        ' give 6.
                        Multiplicador = ListaPromocion.Where(Function(c) c.CodigoProducto = productoHijoPromo).Sum(Function(c) c.Cantidad)
                        CantPres = CDec(ItemDetalleProducto.Cantidad * Multiplicador)
                    End If

                    'Sumar reservado en Pedidos
                    If Not IsNothing(ListaMovFacturado) AndAlso SumaItemsPedidos = 0 Then
                        'Habilitado Para Promociones que manejan la suma total de los hijos asi no tengan pedidos
                        If IsNothing(productoHijoPromo) Then
                            SumaItemsPedidos = ListaMovFacturado.Where(Function(c) c.ProductoPadre = productoHijoPromo).Sum(Function(c) c.CantidadPresentacion)
                            existenciaEnBodega = existenciaEnBodega + SumaItemsPedidos
                        Else
                            SumaItemsPedidos = CantPres
                            existenciaEnBodega = existenciaEnBodega + SumaItemsPedidos
                        End If
                    End If

                    'Descontar la cantidad del producto actual para obtener el impacto de las existencias
                    'si los productos no son iguales. esto debido a que un mismo producto podria no
                    'tener restriccion de existencias, pero tampoco congelamiento, por lo cual se puede repetir.
                    'por supuesto, en caso de tener este comportamiento, se excluye al actual.
                    If ItemDetalleProducto.Item <> ItemActual.Item Then
                        ' The current line is skipped; its own quantity is the cantidadPedida
                        ' being compared.
                        existenciaEnBodega = existenciaEnBodega - CantPres
                    End If
                End If
            Next
        End If

        ' Delivered stock is subtracted once, after all lines.
        existenciaEnBodega = existenciaEnBodega - remisionadoProducto

        'Existencia suficiente, la cantidad restante luego de descontar el movimiento es mayor a cero
        If cantidadPedida <= existenciaEnBodega Then
            ' Equal counts as enough, so the remaining stock can reach exactly zero.
            Return (True, existenciaEnBodega)
        Else
            Return (False, existenciaEnBodega)
        End If
    End Function

    ''' <summary>
    ''' Reads the stock of the product in the warehouse chosen on the line, by size when asked. For
    ''' a promotion child the child's own stock is read. The rows come back in existenciaProducto.
    ''' It runs off the UI thread, so the warehouse box is read through the dispatcher.
    ''' </summary>
    Private Function saberSiHayExistenciasDeProducto(producto As String, ByRef existenciaProducto As List(Of InformeSaldoProductos), productoHijoPromo As String, consultaSaldoPorTalla As Boolean, codigoTalla As String) As ApiResponse
        Dim codigoProducto = If(String.IsNullOrEmpty(productoHijoPromo), producto, productoHijoPromo)
        Dim codigoBodega = Dispatcher.Invoke(Function() txbBodega.ValordelControl)
        Dim saldos = ApiFacturacion.GetSaldosProductos(ProductoD:=codigoProducto, ProductoH:=codigoProducto, ConsultaPorTalla:=consultaSaldoPorTalla, BodegaDesde:=codigoBodega, Bodegahasta:=codigoBodega, talla:=codigoTalla)
        existenciaProducto = saldos.listSaldos
        Return saldos.res
    End Function
#End Region

End Class
