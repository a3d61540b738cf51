' Builds a dispatch of invoiced goods. At load it fills the product, third-party and
' sales-document pickers, then requires a voucher type to be chosen or the window closes. A query
' by client or by document fills invoice cards, and clicking a card toggles its items into the
' upper grid. Picking an item there, through a quantity dialog when more than one unit is pending,
' moves it into the dispatch grid, and selecting a dispatch row reopens its quantity under the
' estaEditando flag that several methods read. Saving turns the form and the dispatch list into a
' Despacho, sends it to the API, clears the form and previews the printed document.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports BrariNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports MelnoLia
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core
Imports DevExpress.XtraReports.UI

Public Class frmDespachoGenerar

    ''' <summary>
    ''' Set once the load sequence finishes with a voucher chosen, so Loaded does not repeat the API
    ''' loads or add the menu item twice.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Invoices returned by the last query. The card list is bound to this instance, so queries
    ''' refill it rather than replace it.
    ''' </summary>
    Private RListaFacturas As New List(Of DespachoConsultaFacturas)
    ''' <summary>
    ''' Items of every invoice card currently toggled on, shown in GridItems. Items are matched back
    ''' to their card by Documento equal to the card's Secuencial.
    ''' </summary>
    Private PListaItemsFacturas As New List(Of ProductoConsultarFacturas)
    ''' <summary>
    ''' Rows chosen for dispatch, shown in GridProductos. There is one row per document and product
    ''' pair.
    ''' </summary>
    Private ListaProductosDespachar As New List(Of ProductoConsultarFacturas)
    Private DespachoAct As New Despacho
    ''' <summary>
    ''' Detail lines built for the save. GetDatosDespacho resets it before
    ''' GetListadeProductosADespachar appends to it.
    ''' </summary>
    Private DetalleDespachoAct As New List(Of DespachoDetalle)
    Private ListaDocumentosVE As List(Of DocumentoInventarioConsulta)
    ''' <summary>
    ''' Query mode copied from cbxMostrarpor: 1 queries by client, and any other value queries by
    ''' document.
    ''' </summary>
    Private tipoConsulta As Integer
    ''' <summary>
    ''' Voucher type picked at load. GetDatosDespacho reads it, so a save needs it set.
    ''' </summary>
    Private ComprobanteSelec As Comprobante
    ''' <summary>
    ''' True while a GridProductos row is being given a new quantity. It makes CambiaCantidad,
    ''' BtnAddProducto_Click and IngresarProd use the dispatch grid instead of GridItems, and it
    ''' skips the duplicate check.
    ''' </summary>
    Private estaEditando As Boolean
    ''' <summary>
    ''' Guards btnGuardar_Click against a second run while the save is being awaited.
    ''' </summary>
    Private OcupadoGuardando As Boolean = False


    Private Sub cargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Columns bind by property name through Dato. The pending quantity cantdis is shown as text
    ''' with a two-decimal format.
    ''' </summary>
    Private Sub CrearGrillaListaItems()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "pronombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad Facturada", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "cantdis", .FormatoDato = "0.00", .Titulo = "Cantidad Pendiente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left}
            }
        GridItems.Columnas = columnas
    End Sub

    ''' <summary>
    ''' The dispatch grid shows the quantity to dispatch and Res, the quantity still left after it,
    ''' which IngresarProd computes.
    ''' </summary>
    Private Sub CrearGrillaProdDespachar()


        Dim columnas As New ListaColumnaGrilla() From {
            New ColumnaGrilla With {.Dato = "pronombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad Desp.", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Res", .Titulo = "Cantidad Faltante", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right}
            }
        GridProductos.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Shows only the input for the chosen query mode and empties the hidden one, so
    ''' ConsultarFacturas and CambioTerceroChecked never read a stale client or document.
    ''' </summary>
    Private Sub CotrlCambio()
        If cbxMostrarpor.ValordelControl = 1 Then
            txbCliente.Visibility = Windows.Visibility.Visible
            txbDocumento.Visibility = Windows.Visibility.Collapsed
            txbDocumento.ValordelControl = Nothing
        Else
            txbCliente.Visibility = Windows.Visibility.Collapsed
            txbDocumento.Visibility = Windows.Visibility.Visible
            txbCliente.ValordelControl = Nothing
        End If
        tipoConsulta = cbxMostrarpor.ValordelControl
        ' Switching mode drops the cards from the previous query.
        RListaFacturas.Clear()
        CtrlItemsDocumentos.Items.Refresh()
    End Sub

    ''' <summary>
    ''' ConsultarFacturas is an Async Sub, so it returns at its first Await and CambioTerceroChecked
    ''' runs before the invoices arrive. That order works because CambioTerceroChecked reads only
    ''' the client and document pickers.
    ''' </summary>
    Private Sub Consultar(sender As Object, e As EventArgs)
        ConsultarFacturas()
        CambioTerceroChecked()
    End Sub

    Private Sub CardItemFactura_Click(sender As Object, e As RoutedEventArgs)
        ' The card's DataContext is its invoice. Cards with no items do nothing.
        Dim _Factura As DespachoConsultaFacturas = e.OriginalSource.DataContext
        If Not IsNothing(_Factura) AndAlso _Factura.Items.Count > 0 Then
            ' The card acts as a toggle: if any of its items are already listed they are all
            ' removed, otherwise all are added. For example, a card with three items adds three
            ' rows on the first click and removes those three on the next.
            Dim ProductosQuitar As List(Of ProductoConsultarFacturas) = PListaItemsFacturas.Where(Function(p) p.Documento = _Factura.Secuencial).ToList
            If ProductosQuitar.Count = 0 Then
                For Each item As ProductoConsultarFacturas In _Factura.Items
                    PListaItemsFacturas.Add(item)
                Next
                ' Green marks a card whose items are listed, and light blue marks one whose items
                ' are not.
                e.OriginalSource.Background = New BrushConverter().ConvertFromString("#9ccc65")
                e.OriginalSource.BorderBrush = New BrushConverter().ConvertFromString("#9ccc65")
            Else
                For Each itemp As ProductoConsultarFacturas In ProductosQuitar
                    PListaItemsFacturas.Remove(itemp)
                Next
                ' Products already moved into the dispatch list stay there; only the quantity box
                ' is locked.
                txbCantidad.IsEnabled = False
                e.OriginalSource.Background = New BrushConverter().ConvertFromString("#FFADD8E6")
                e.OriginalSource.BorderBrush = New BrushConverter().ConvertFromString("#FFADD8E6")
            End If
            ' Datos is set to Nothing and back so the grid reloads from the list even though the
            ' list instance is unchanged.
            GridItems.Datos = Nothing
            GridItems.Datos = PListaItemsFacturas
        End If
    End Sub

    ''' <summary>
    ''' Replaces the lists with new instances rather than clearing them, so the card control is
    ''' unbound here and is only rebound by the next query. Dates go back to the whole calendar year
    ''' of the working date, and the mode goes back to by-client.
    ''' </summary>
    Private Sub Limpiar()
        PListaItemsFacturas = New List(Of ProductoConsultarFacturas)
        RListaFacturas = New List(Of DespachoConsultaFacturas)
        ListaProductosDespachar = New List(Of ProductoConsultarFacturas)
        DetalleDespachoAct = New List(Of DespachoDetalle)
        DespachoAct = New Despacho
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        txbDocumento.ValordelControl = Nothing
        txbCliente.ValordelControl = Nothing
        cbxMostrarpor.ValordelControl = 1
        txbRetirador.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing
        txbFechaRetiro.ValordelControl = Parametros.FechaTrabajo
        txbCantidad.ValordelControl = Nothing
        txbInfoProducto.ValordelControl = Nothing
        ImgRetirador.EditValue = Nothing
        GridItems.Datos = Nothing
        GridProductos.Datos = Nothing
        ' Checked means the client who bought is the one who collects the goods.
        chbOpcionClienteRetira.IsChecked = True
        CtrlItemsDocumentos.ItemsSource = Nothing
        estaEditando = False
        cbxMostrarpor.Enfocar()
    End Sub

    ''' <summary>
    ''' If more than one unit is pending, the quantity dialog opens; otherwise the item goes
    ''' straight into the dispatch list with quantity 1. For example, cantdis 4 opens the dialog,
    ''' while cantdis 1 adds one unit.
    ''' </summary>
    Private Sub GridItems_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(GridItems.ItemSeleccionado) Then
            Dim prod As ProductoConsultarFacturas = GridItems.ItemSeleccionado
            If prod.cantdis > 1 Then
                txbInfoProducto.ValordelControl = prod.Producto
                txbCantidad.IsEnabled = True
                ' A pick from GridItems is always a new row, so any edit in progress ends.
                estaEditando = False
                CambiaCantidad()
                txbCantidad.Enfocar()
            Else
                IngresarProd(prod)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts a dispatch row back into edit mode with its current quantity preloaded. Rows with less
    ''' than one unit pending cannot be edited.
    ''' </summary>
    Private Sub GridProductos_SeleccionaItem(sender As Object, e As EventArgs)

        Dim prod As ProductoConsultarFacturas = GridProductos.ItemSeleccionado
        If prod IsNot Nothing Then

            If Not prod.cantdis < 1 Then

                txbInfoProducto.ValordelControl = prod.Producto
                txbCantidad.ValordelControl = prod.Cantidad
                txbCantidad.IsEnabled = True
                estaEditando = True
                CambiaCantidad()
                txbCantidad.Enfocar()

            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens only when a product is chosen and a row is selected in GridItems, or in GridProductos
    ''' while a dispatch row is being edited. The pending quantity shown is taken from that row. A
    ''' Nothing result means the dialog was cancelled, and clearing product and quantity then makes
    ''' the Add button refuse.
    ''' </summary>
    Private Sub CambiaCantidad()
        If Not IsNothing(txbInfoProducto.ItemSeleccionado) Then
            If Not IsNothing(If(estaEditando, GridProductos, GridItems).ItemSeleccionado) Then
                Dim _Producto As Producto = txbInfoProducto.ItemSeleccionado
                Dim _cantidad As Double = txbCantidad.ValordelControl
                Dim prod As ProductoConsultarFacturas = If(estaEditando, GridProductos, GridItems).ItemSeleccionado
                Dim _Result = PeldenixVentana.Mostrar(New frmDespachoCantidad With {.Producto = _Producto.Nombre, .CantidadPendiente = prod.cantdis, .CantidadDigitada = _cantidad}, "Digite la Cantidad a Despachar ", Me, 140, 500, False, False, 0, SizeToContent.Manual)
                If Not _Result Is Nothing Then
                    txbCantidad.ValordelControl = _Result
                    ' On confirm, focus goes to the Add button, so the value is applied by
                    ' BtnAddProducto_Click and not here.
                    Helpers.EnfocarControlAsync(BtnAddProducto)
                Else
                    txbInfoProducto.ValordelControl = Nothing
                    txbCantidad.ValordelControl = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the quantity box moves focus to Add, so keyboard entry continues there.
    ''' </summary>
    Private Sub txbCantidad_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(BtnAddProducto)
    End Sub

    Private Sub BtnAddProducto_Click(sender As Object, e As RoutedEventArgs)
        Dim cantidad = txbCantidad.ValordelControl
        ' While a dispatch row is being edited, the quantity belongs to the GridProductos row.
        Dim Prod As ProductoConsultarFacturas = If(estaEditando, GridProductos, GridItems).ItemSeleccionado
        ' All three values are required. On success the product and quantity are cleared and the
        ' edit ends, so the next pick starts empty.
        If Not IsNothing(Prod) And Not IsNothing(cantidad) And Not IsNothing(txbInfoProducto.ValordelControl) Then
            IngresarProd(Prod, cantidad)
            txbInfoProducto.ValordelControl = Nothing
            txbCantidad.ValordelControl = Nothing
            estaEditando = False
        Else
            PeldenixMensaje.Mostrar("Necesita Seleccionar un Item.", "Informacion", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
    End Sub

    ''' <summary>
    ''' Adds or updates a dispatch row. A document and product pair that is already listed is
    ''' refused unless the row is being edited. In that case the old entry is removed first, so the
    ''' add below does not duplicate it.
    ''' </summary>
    Private Sub IngresarProd(producto As ProductoConsultarFacturas, Optional cantidad As Double = 0)
        If ListaProductosDespachar.Where(Function(p) p.Documento = producto.Documento And p.Producto = producto.Producto).Count > 0 And Not estaEditando Then
            PeldenixMensaje.Mostrar("Producto Seleccionado ya se encuentra en la lista.", "Informacion", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        Else
            If estaEditando Then ListaProductosDespachar.Remove(producto)
            ' With more than one unit pending, the typed quantity is used and Res keeps the rest:
            ' cantdis 5 and cantidad 2 give Res 3. Otherwise one unit is dispatched and the
            ' optional cantidad is ignored.
            If producto.cantdis > 1 Then
                producto.Res = Convert.ToDouble(producto.cantdis) - cantidad
                producto.Cantidad = cantidad
            Else
                producto.Cantidad = 1
            End If
            ' Add appends, so an edited row moves to the end of the grid.
            ListaProductosDespachar.Add(producto)
            GridProductos.Datos = Nothing
            GridProductos.Datos = ListaProductosDespachar
        End If

    End Sub

    ''' <summary>
    ''' Converts each dispatch row into a detail line keyed by document, item and product, and
    ''' appends it to DetalleDespachoAct. An exception partway through stops the loop and returns
    ''' the lines built so far.
    ''' </summary>
    Private Function GetListadeProductosADespachar() As List(Of DespachoDetalle)
        Try
            For Each item As ProductoConsultarFacturas In ListaProductosDespachar
                Dim Detalle As New DespachoDetalle
                Detalle.Cantidad = item.Cantidad
                Detalle.DocumentoId = item.Documento
                Detalle.ItemID = item.Item
                Detalle.Producto = item.Producto
                Detalle.Nombre = item.pronombre
                DetalleDespachoAct.Add(Detalle)
            Next
        Catch ex As Exception

        End Try
        Return DetalleDespachoAct
    End Function

    ''' <summary>
    ''' Fills DespachoAct from the form. The detail list is reset first because
    ''' GetListadeProductosADespachar appends; without the reset, a second save attempt would carry
    ''' the earlier lines twice.
    ''' </summary>
    Private Function GetDatosDespacho() As Despacho
        DetalleDespachoAct = New List(Of DespachoDetalle)
        DespachoAct.Fecha = txbFechaRetiro.ValordelControl
        DespachoAct.Comentario = txbComentario.ValordelControl
        DespachoAct.FechaDelSistema = DateTime.Now()
        DespachoAct.UsuarioCrea = Parametros.UsuarioIngreso.Login
        DespachoAct.TerminalCrea = Parametros.UsuarioIngreso.Terminal
        ' ComprobanteSelec comes from SelecionaComprobante at load.
        DespachoAct.IdTipoComprobante = ComprobanteSelec.IdComprobante
        DespachoAct.DescTipoComprobante = ComprobanteSelec.TipoComprobante
        DespachoAct.tercero = txbCliente.ValordelControl
        DespachoAct.Oficina = Parametros.OficinaIngreso.Codigo
        Try
            ' In document mode, the document's third party replaces the client value set above. If
            ' no document is selected, or the conversion throws, the client value stays.
            Dim _DocumentoInventarioConsulta As DocumentoInventarioConsulta = txbDocumento.ItemSeleccionado
            DespachoAct.tercero = If(IsNothing(_DocumentoInventarioConsulta), txbCliente.ValordelControl, CObj(CType(_DocumentoInventarioConsulta, DocumentoInventario).Tercero))
        Catch ex As Exception

        End Try
        Try
            DespachoAct.DocRetira = txbRetirador.ValordelControl
            DespachoAct.NombreRetira = txbNombreRetirador.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ' The picture arrives either as raw bytes or as a BitmapImage that Helpers.toByteArray
            ' converts. With no picture, ImagenRetira keeps whatever DespachoAct already held.
            If Not IsNothing(ImgRetirador.EditValue) Then
                If ImgRetirador.EditValue.GetType() = GetType(Byte()) Then
                    DespachoAct.ImagenRetira = CType(ImgRetirador.EditValue, Byte())
                Else
                    DespachoAct.ImagenRetira = Helpers.toByteArray(CType(ImgRetirador.EditValue, BitmapImage))
                End If
            End If
        Catch ex As Exception

        End Try
        ' This must come after the reset at the top of this method.
        DespachoAct.ListaDespachoDetalle = GetListadeProductosADespachar()
        Return DespachoAct
    End Function

    ''' <summary>
    ''' Removes the selected dispatch row after a Yes confirmation and rebinds the grid. The row's
    ''' item stays in GridItems, so it can be picked again.
    ''' </summary>
    Private Sub QuitarItem(Prod As ProductoConsultarFacturas)
        If Not IsNothing(Prod) Then
            If PeldenixMensaje.Mostrar("¿Está Seguro que quiere Quitar el Item de la lista de Despachos?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim index As Integer = ListaProductosDespachar.IndexOf(Prod)
                ListaProductosDespachar.RemoveAt(index)
                GridProductos.Datos = Nothing
                GridProductos.Datos = ListaProductosDespachar
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the collector's name in step with the picked third party; clearing the picker clears
    ''' the name.
    ''' </summary>
    Private Sub txbRetirador_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim cliente As ClientesEstabConsulta = txbRetirador.ItemSeleccionado
        If Not IsNothing(cliente) Then
            txbNombreRetirador.ValordelControl = cliente.NombreTercero
        Else
            txbNombreRetirador.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' When checked, the collector is the client (mode 1) or the selected document's third party,
    ''' and both fields are locked. When unchecked, both fields are unlocked and emptied for manual
    ''' entry. In document mode with no document chosen, the collector keeps its previous value.
    ''' </summary>
    Private Sub CambioTerceroChecked()
        Dim _Documento As DocumentoInventarioConsulta = txbDocumento.ItemSeleccionado
        If chbOpcionClienteRetira.IsChecked Then
            If tipoConsulta = 1 Then
                txbRetirador.ValordelControl = txbCliente.ValordelControl
            Else
                If Not _Documento Is Nothing Then
                    txbRetirador.ValordelControl = CType(_Documento, DocumentoInventario).Tercero
                End If
            End If
            txbRetirador.SoloLectura = True
            txbNombreRetirador.SoloLectura = True
        Else
            txbRetirador.SoloLectura = False
            txbNombreRetirador.SoloLectura = False
            txbRetirador.ValordelControl = Nothing
            txbNombreRetirador.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Handles the Quitar Item menu entry that UserControl_Loaded adds to GridProductos.
    ''' </summary>
    Private Sub QuitarItem_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim Prod As ProductoConsultarFacturas = GridProductos.ItemSeleccionado
        QuitarItem(Prod)
    End Sub

    ''' <summary>
    ''' Enter on the pickup date moves focus to Save.
    ''' </summary>
    Private Sub txbFechaRetiro_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Closes the window with a Nothing result.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    ''' <summary>
    ''' Loads the product catalogue into the product picker; an empty result leaves the previous
    ''' list in place. It always returns True, and errors are only shown to the user.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim _response As (ApiResponse As ApiResponse, Lista As List(Of Producto)) = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If _response.ApiResponse.Resultado = ApiEstado.OK Then
            If _response.Lista.Count > 0 Then
                txbInfoProducto.ListaDatos = _response.Lista
            End If
        Else
            PeldenixMensaje.Mostrar(_response.ApiResponse.DetalleTexto, "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' The same third-party list feeds both the client picker and the collector picker. Exceptions
    ''' from the call, such as a lost connection, are caught and shown.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Try
            Dim _response As (ApiResponse As ApiResponse, Lista As List(Of ClientesEstabConsulta)) = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabBD())
            If _response.ApiResponse.Resultado = ApiEstado.OK Then
                txbCliente.ListaDatos = _response.Lista
                txbRetirador.ListaDatos = _response.Lista
            Else
                PeldenixMensaje.Mostrar(_response.ApiResponse.DetalleTexto, "Error Consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"No fue posible cargar los terceros, revise la conexion con el servidor. {ex.Message}", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Reads the date pickers at call time. At load they are set by cargarlistaAños, which is
    ''' started without being awaited. Only "VE" documents are requested.
    ''' </summary>
    Private Async Function CargarFacturas() As Task(Of Boolean)
        Dim FechaDesde = txbFechaDesde.ValordelControl
        Dim FechaHasta = txbFechaHasta.ValordelControl
        Dim _response As (ApiResponse As ApiResponse, Listado As List(Of DocumentoInventarioConsulta)) = Await Task.Run(Function() ApiFacturacion.GetDocumentosInventarioBusqueda(FechaDesde, FechaHasta, Nothing, "VE", Nothing, Nothing, Nothing, Nothing, Nothing))
        If _response.ApiResponse.Resultado = ApiEstado.OK Then
            ListaDocumentosVE = _response.Listado
            For Each _DocumentoInventarioConsulta As DocumentoInventarioConsulta In ListaDocumentosVE
                ' Valor is raised by the tax so the picker shows the total: Valor 100 and ValorIva
                ' 19 become 119. The objects are changed in place, so this runs once per loaded
                ' list, from the guarded load.
                _DocumentoInventarioConsulta.Valor += _DocumentoInventarioConsulta.ValorIva
            Next
            txbDocumento.ListaDatos = ListaDocumentosVE
        Else
            PeldenixMensaje.Mostrar(_response.ApiResponse.DetalleTexto, "Error Consultando Facturas ", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function
    ''' <summary>
    ''' Validates before querying: both dates are required, plus the client in mode 1 or the
    ''' document otherwise. Each missing value is flagged on its control, and nothing is sent.
    ''' </summary>
    Private Async Sub ConsultarFacturas()
        Dim error1 As Boolean = False
        Dim codoficina As String = Parametros.OficinaIngreso.Codigo
        Dim tercero = txbCliente.ValordelControl
        Dim documento = txbDocumento.ValordelControl
        Dim FechaDesde As String = txbFechaDesde.ValordelControl
        Dim FechaHasta As String = txbFechaHasta.ValordelControl
        If IsNothing(FechaDesde) Then
            error1 = True
            txbFechaDesde.TieneErrorControl = True
        End If
        If IsNothing(FechaHasta) Then
            error1 = True
            txbFechaHasta.TieneErrorControl = True
        End If

        If tipoConsulta = 1 Then
            If String.IsNullOrWhiteSpace(tercero) Then
                error1 = True
                txbCliente.TieneErrorControl = True
            End If
        Else
            If String.IsNullOrWhiteSpace(documento) Then
                error1 = True
                txbDocumento.TieneErrorControl = True
            End If
        End If
        If error1 Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Cargando Lista de Facturas...")
        ' Dates read as strings from the pickers are converted back with CDate. Both client and
        ' document are passed; the mode tells the API which one applies, and CotrlCambio has
        ' already emptied the hidden one.
        Dim _response As (response As ApiResponse, Lista As List(Of DespachoConsultaFacturas)) = Await Task.Run(Function() ApiDespacho.GetConsultaFacturas(CDate(FechaDesde), CDate(FechaHasta), tipoConsulta, codoficina, tercero, documento))
        PeldenixCargando.RemoveCargando(Me)
        If _response.response.Resultado = ApiEstado.OK Then
            ' A successful query drops the previous cards and their toggled items, so GridItems is
            ' emptied too. RListaFacturas is refilled in place because the card control is bound
            ' to it.
            RListaFacturas.Clear()
            PListaItemsFacturas.Clear()
            If _response.Lista.Count > 0 Then
                For Each item As DespachoConsultaFacturas In _response.Lista
                    RListaFacturas.Add(item)
                Next
            Else
                RListaFacturas.Clear()
                ' An empty result shows a message that fits the mode and refocuses the field so
                ' the user can retry.
                If tipoConsulta = 1 Then
                    PeldenixMensaje.Mostrar("No Se encontraron Documentos del Cliente por Despachar ", "Informacion", MessageBoxButton.OK, MessageBoxImage.Information)
                    txbCliente.Enfocar()
                Else
                    PeldenixMensaje.Mostrar("Este Documento no tiene Items Pendientes ", "Informacion", MessageBoxButton.OK, MessageBoxImage.Information)
                    txbDocumento.Enfocar()
                End If
            End If
            ' Rebinds the card control, which Limpiar leaves unbound.
            CtrlItemsDocumentos.ItemsSource = RListaFacturas
            CtrlItemsDocumentos.Items.Refresh()
            txbRetirador.Enfocar()
            GridItems.Datos = Nothing
        Else
            PeldenixMensaje.Mostrar(_response.response.DetalleTexto, "Error Consultando Facturas ", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Fetches the office's voucher types and asks the user to choose one. Cancelling closes the
    ''' whole window and returns False, which stops UserControl_Loaded before it marks the form as
    ''' loaded.
    ''' </summary>
    Private Async Function SelecionaComprobante() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Comprobantes...")
        Dim _response As (response As ApiResponse, Lista As List(Of Comprobante)) = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, 20, False, False))
        PeldenixCargando.RemoveCargando(Me)
        Dim ListaCajas As List(Of Comprobante) = _response.Lista
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Cod"},
            New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"},
            New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."},
            New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True}
           }

        Dim Busqueda As New PeldenixBusqueda With {
              .Datos = ListaCajas,
              .Columnas = columnas
            }

        Dim result = PeldenixVentana.Mostrar(Busqueda, $"Seleccione Comprobante, Oficina - {Parametros.OficinaIngreso.Codigo} {Parametros.OficinaIngreso.Nombre}", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        If IsNothing(result) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If
        ' A confirmed dialog sets the voucher that GetDatosDespacho stamps on every save.
        ComprobanteSelec = Busqueda.ItemSeleccionado
        Return True
    End Function


    ''' <summary>
    ''' The busy flag is set before the first Await, so a second click during the save returns at
    ''' once. The flag is cleared at the end.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        If OcupadoGuardando Then Exit Sub
        OcupadoGuardando = True
        Dim msnError As String = ""
        Dim DespachoGuardar As Despacho = GetDatosDespacho()
        If DespachoGuardar.ListaDespachoDetalle.Count = 0 Then
            msnError = "Lista de Productos a Despachar está vacía, Seleccione Items para Despachar "
        End If
        ' This check runs after the list check, so when both are missing only the collector
        ' message is shown.
        If String.IsNullOrWhiteSpace(DespachoGuardar.DocRetira) Or String.IsNullOrWhiteSpace(DespachoGuardar.NombreRetira) Then
            msnError = "El Despacho que desea guardar no tiene los datos de un tercero Retirador"
        End If
        If String.IsNullOrWhiteSpace(msnError) Then
            PeldenixCargando.SetCargando(Me, "Guardando Despacho...")
            Dim _response As (ApiResponse As ApiResponse, t2 As String) = Await Task.Run(Function() ApiDespacho.GuardarDespacho(DespachoGuardar))
            PeldenixCargando.RemoveCargando(Me)
            If _response.ApiResponse.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Despacho Guardado Correctamente ", "Guardado Correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                ' The form is cleared before printing because the report uses the Despacho
                ' returned by the API, not the form.
                Limpiar()
                If Not IsNothing(_response.ApiResponse.ObjetoRes) Then
                    ' ObjetoRes is cast through JSON into a Despacho, whose CodDespacho drives the
                    ' report.
                    Dim despachoActual = Helper.JsonCastObject(Of Despacho)(_response.ApiResponse.ObjetoRes)
                    Await GenerarReporte(despachoActual)
                End If
            Else
                PeldenixMensaje.Mostrar(_response.ApiResponse.DetalleTexto, "Error Guardando despacho ", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(msnError, "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        OcupadoGuardando = False
    End Sub
    ''' <summary>
    ''' Fetches the printable lines of the saved dispatch, builds the report off the UI thread and
    ''' previews it. Nothing happens when the argument is Nothing, the API returns an error, or
    ''' there are no lines. An exception only removes the loading overlay, so the window is not left
    ''' blocked. It always returns True.
    ''' </summary>
    Private Async Function GenerarReporte(Optional despachoActual As Despacho = Nothing) As Task(Of Boolean)

        Try
            If Not IsNothing(despachoActual) Then
                Dim resultado As (response As ApiResponse, Lista As List(Of ConsultaGeneraDocumento)) = Await Task.Run(Function() ApiDespacho.GetGeneraDocumento(despachoActual.CodDespacho))
                If resultado.response.Resultado = ApiEstado.OK Then
                    If resultado.Lista.Count > 0 Then

                        Dim Rpt As XtraReport
                        Dim ListaDocumento As List(Of ConsultaGeneraDocumento) = resultado.Lista
                        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
                        Rpt = Await Task.Run(Function() ReportControllerDespacho.GetRptDocumentoDespacho(Parametros.GetReportSesion(), ListaDocumento, despachoActual, Nothing, Nothing, False))

                        PeldenixCargando.RemoveCargando(Me)
                        PeldenixRptVisualizar.PrevisualizarReporte(Rpt, Nothing, True)
                    End If
                End If
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loaded can fire more than once in WPF, so CargoForm limits the setup to the first run that
    ''' completes.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            txbFechaRetiro.ValordelControl = Parametros.FechaTrabajo
            cbxMostrarpor.ValordelControl = 1
            ' An ItemsControl's Items must be empty before its ItemsSource is set.
            CtrlItemsDocumentos.Items.Clear()
            CtrlItemsDocumentos.ItemsSource = RListaFacturas
            cargarlistaAños()
            cargarImagenesFormulario()
            CrearGrillaListaItems()
            CrearGrillaProdDespachar()
            ' The three loads run one after another under one overlay whose text changes. Each
            ' returns True even on error, so a failed load does not stop the others.
            PeldenixCargando.SetCargando(Me, "Cargando Lista Productos...")

            Await CargarListaProductos()
            PeldenixCargando.SetText("Cargando Lista Terceros...", Me)
            Await CargarTerceros()
            PeldenixCargando.SetText("Consultando Facturas...", Me)
            Await CargarFacturas()
            PeldenixCargando.RemoveCargando(Me)
            ' Only when a voucher is picked does the grid get its Quitar Item menu entry and the
            ' form count as loaded; otherwise the window has already been closed.
            Dim CargoModulo As Boolean = Await SelecionaComprobante()
            If CargoModulo Then
                Dim QuitarItem As New BarButtonItem() With {
                    .Content = "Quitar Item",
                    .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
                    }
                AddHandler QuitarItem.ItemClick, AddressOf QuitarItem_ItemClick
                GridProductos.AccionesMenu.Add(QuitarItem)
                txbCliente.Enfocar()
                CargoForm = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Limits both date pickers to the range from 1 January of the year in the first entry to 31
    ''' December of the year in the last entry the company has. If the call fails, the limits fall
    ''' back to the working year. Either way, both pickers default to the whole working year. This
    ''' runs unawaited from UserControl_Loaded.
    ''' </summary>
    Private Async Sub cargarlistaAños()
        Dim _respuesta As (ApiResponse As ApiResponse, Lista As List(Of EmpresaAñoDatabase)) = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
        If _respuesta.ApiResponse.Resultado = ApiEstado.OK Then
            Dim listaAños As List(Of EmpresaAñoDatabase) = _respuesta.Lista
            Dim añoMinimo As EmpresaAñoDatabase = listaAños.First
            Dim añoMaximo As EmpresaAñoDatabase = listaAños.Last
            txbFechaDesde.ValorMinimo = New Date(añoMinimo.Año, 1, 1)
            txbFechaDesde.ValorMaximo = New Date(añoMaximo.Año, 12, 31)
            txbFechaHasta.ValorMinimo = New Date(añoMinimo.Año, 1, 1)
            txbFechaHasta.ValorMaximo = New Date(añoMaximo.Año, 12, 31)
        Else
            txbFechaDesde.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaDesde.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
            txbFechaHasta.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaHasta.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        End If
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 12, 31)
    End Sub

End Class
